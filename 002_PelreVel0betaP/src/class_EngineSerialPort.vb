Imports System.IO.Ports

''' <summary>
''' Host side of the TIU and engine protocol (57600 baud, N, 8, 1).
''' Each command is one ASCII line ended by CR. The TIU answers with one line that repeats the
''' command, adds its data after a space and ends in " okay" (or another last word on failure):
'''   Y1 (is a TIU there: "Y1 okay" or "Y1 locked"), H2 / H3cccc (password), X0 / X1 (scan off/on),
'''   E (engines on the track: "E 4 okay", TIU-side addresses), y&lt;addr&gt; (working engine), Z1
'''   (SCS mode), s0000, v0000, aa0, u4, F0, o0 / o1 (power), Lf / Lc (fast / normal programming),
'''   q (quality in percent), La / Le (long / extended addressing: "okay" or "no"), T (engine
'''   type code), M (memory size in MB), If (flash ID), G ii / g ii vv (EE parameter read/write),
'''   R aaaaaa nnnnnn (read n bytes at a: the data as 2n hex characters), K aaaaaa (erase the
'''   sector holding a), W aaaaaa nnnnnn (write: after "okay" the host streams 2n hex characters,
'''   then the unit answers "W... done okay").
''' Addresses are byte addresses in six hex digits. Memory images (m_byteCharArray, the sound file)
''' hold two hex characters per byte, so a character index is twice the byte address.
''' </summary>
Public Class class_EngineSerialPort

#Region " Fields "
    Public m_comPort As New SerialPort

    Public m_engineType As String = Nothing
    Public m_engineMemorySize As String = Nothing
    ''' <summary>Character index of the first character of the engine's last byte.</summary>
    Public m_maxCharAddress As Integer = 0
    Public m_PS3 As Boolean = False
    Public m_HO_S As Boolean = False
    Public m_3V_O_G As Boolean = False
    Public m_5V_O As Boolean = False

    Public m_TIU_UpdateRequired As Boolean = False
    Public m_TIUSupportsLongAddress As Boolean = False
    Public m_TIUSupportsExtendedAddress As Boolean = False

    ' The kind of code file being sent (set by frmSendingDSPToEngine).
    Public m_BoilerCode As Boolean = False
    Public m_FPGACode As Boolean = False
    Public m_DSPCode As Boolean = False
    Public m_DCC_CV As Boolean = False
    Public m_HardwareTable As Boolean = False

    ''' <summary>
    ''' The EIS block: "EIS!", a 16 bit sum, the tuple count, a version and the tuple length (all
    ''' little endian), then tuples of tag (2 bytes), length (2 bytes) and value, ended by a zero
    ''' tag. Code tuples hold a start address and a maximum length (4 bytes each); the engine
    ''' data tuple holds the address where the sound file area ends.
    ''' </summary>
    Public m_EIS_PRIMARY_BASE_ADDRESS As Integer = &H380000
    Public ReadOnly m_EIS_TPL_ENGINE_DATA As Integer = &H1001
    Public ReadOnly m_EIS_TPL_DSP As Integer = &H2002
    Public ReadOnly m_EIS_TPL_FPGA As Integer = &H2003
    Public ReadOnly m_EIS_TPL_BOILER_FW As Integer = &H2001
    Public ReadOnly m_EIS_TPL_DCC_CV As Integer = &H2004
    Public ReadOnly m_EIS_TPL_HARDWARE As Integer = &H2005
    ' Values read from the EIS block, as hex text without leading zeros.
    Public m_EISDSPAddress As String = Nothing
    Public m_EISDSPMaxLength As String = Nothing
    Public m_EISFPGAAddress As String = Nothing
    Public m_EISFPGAMaxLength As String = Nothing
    Public m_EISBoilerAddress As String = Nothing
    Public m_EISBoilerMaxLength As String = Nothing
    Public m_EISDCC_CVAddress As String = Nothing
    Public m_EISDCC_CVMaxLength As String = Nothing
    Public m_EIS_HARDWARE_Address As String = Nothing
    Public m_EIS_HARDWARE_MaxLength As String = Nothing
    Public m_EndOfSoundFileAddress As String = Nothing

    ''' <summary>Engine memory as hex characters, filled by ReadDataBlock.</summary>
    Public m_byteCharArray() As Char

    ' Byte addresses of the data the sound loader carries over from the engine.
    Private Const MFG_DATA_ADDRESS As Integer = 7634
    Private Const MFG_DATA_LENGTH As Integer = 262
    Private Const ODOMETER_ADDRESS As Integer = &H1F00
    Private Const CHRONO_ADDRESS As Integer = &H1F08
    Private Const COUNTER_LENGTH As Integer = 8
    ' The loader record, as the Get forms read it: PC name (9), address (2), date (6).
    Private Const LOADER_DATA_ADDRESS As Integer = 6480
    Private Const LOADER_DATA_LENGTH As Integer = 17
    Private Const CHECKSUM_ADDRESS As Integer = &H1F1E
    ' EE parameters 0-127 and 128-255 sit at these character offsets of a sound file image.
    Private Const EE_PARAM_LOW_OFFSET As Integer = &H8000
    Private Const EE_PARAM_HIGH_OFFSET As Integer = &HC000
    ' Largest read asked for in one R command by the verify and EIS reads.
    Private Const READ_CHUNK As Integer = &H1000
    ' Bytes per block that the forms stream (512 characters).
    Private Const PAGE_SIZE As Integer = 256
    ' A change between neighbouring bytes larger than this needs a long command on the track.
    Private Const SHORT_COMMAND_STEP As Integer = 16

    Private m_flashID As String = Nothing
    ' The engine address last chosen with "y", which the loader record keeps.
    Private m_selectedAddress As String = Nothing
#End Region

    Public Sub New()
        m_comPort.BaudRate = 57600
        m_comPort.ReadTimeout = 500
        m_comPort.WriteTimeout = 2000
        m_comPort.NewLine = vbLf
        m_byteCharArray = New String("F"c, 2 * &H10000).ToCharArray
    End Sub

#Region " Line exchange "
    ''' <summary>
    ''' Sends one command line and returns the unit's answer line, trimmed. Anything still waiting
    ''' is dropped first (DiscardInBuffer: under Mono ReadExisting waits ReadTimeout when
    ''' nothing is waiting) so the answer belongs to this command. A missing answer throws a
    ''' TimeoutException.
    ''' </summary>
    Private Function Exchange(ByVal command As String) As String
        m_comPort.DiscardInBuffer()
        m_comPort.Write(command & vbCr)
        Return m_comPort.ReadLine.Trim
    End Function

    ''' <summary>
    ''' Sends a command and checks that the answer repeats it and ends with expectedEnd;
    ''' otherwise throws. Returns the answer line.
    ''' </summary>
    Public Function SendAndResponseLine(ByVal command As String, ByVal expectedEnd As String) As String
        Dim answer As String = Exchange(command)
        If Not answer.StartsWith(command) OrElse Not answer.EndsWith(expectedEnd) Then
            Throw New ApplicationException("The TIU answered """ & answer & """ to """ & command & """")
        End If
        If command.StartsWith("y") Then m_selectedAddress = command.Substring(1)
        Return answer
    End Function

    ''' <summary>The data part of an answer: what stands between the command and the last word.</summary>
    Private Function AnswerData(ByVal command As String) As String
        Dim answer As String = SendAndResponseLine(command, " okay")
        Return answer.Substring(command.Length, answer.Length - command.Length - " okay".Length).Trim
    End Function

    Private Shared Function Hex6(ByVal value As Long) As String
        Return Hex(value).PadLeft(6, "0"c)
    End Function
#End Region

#Region " TIU "
    ''' <summary>"Success" when an unlocked TIU answers, "Need Password" when it is locked.</summary>
    Public Function CheckForY1EchoAndResponse() As String
        Dim answer As String = Exchange("Y1")
        If answer = "Y1 okay" Then Return "Success"
        If answer = "Y1 locked" Then Return "Need Password"
        Return answer
    End Function

    ''' <summary>H2 gets the challenge, H3 sends the answer; throws unless the TIU accepts it.</summary>
    Public Sub UnlockTIUWithPassword()
        Dim challenge As String = AnswerData("H2")
        Dim tp As New class_TIUPassword
        SendAndResponseLine("H3" & tp.CalculatePassword(challenge), " okay")
    End Sub

    ''' <summary>
    ''' Scans the track. Returns the number of engines found and puts the first one's TIU-side
    ''' address (decimal) into engineAddress.
    ''' </summary>
    Public Function CheckForExistingEngines(ByRef engineAddress As String) As Integer
        Dim found() As String = AnswerData("E").Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
        If found.Length > 0 Then engineAddress = found(0)
        Return found.Length
    End Function

    Public Sub SetSCSMode()
        SendAndResponseLine("Z1", " okay")
    End Sub

    ''' <summary>Track signal quality in percent.</summary>
    Public Function CheckQuality() As Integer
        Return CInt(AnswerData("q"))
    End Function

    Public Sub TIULongAddressSupport()
        m_TIUSupportsLongAddress = (SendAndResponseLine("La", "") = "La okay")
    End Sub

    Public Sub TIUExtendedAddressSupport()
        m_TIUSupportsExtendedAddress = (SendAndResponseLine("Le", "") = "Le okay")
    End Sub
#End Region

#Region " Engine "
    ''' <summary>
    ''' Type code 0 = 5V O, 1 = 3V O/G, 2 = HO Steam, 3 = HO Diesel, 4 = PS3 O. HO and PS3 engines
    ''' need extended addressing, so run TIUExtendedAddressSupport first.
    ''' </summary>
    Public Sub GetEngineType()
        Dim code As Integer = CInt(AnswerData("T"))
        m_5V_O = (code = 0)
        m_3V_O_G = (code = 1)
        m_HO_S = (code = 2)
        m_PS3 = (code = 4)
        Select Case code
            Case 0 : m_engineType = "5V"
            Case 1 : m_engineType = "3V O/G"
            Case 2 : m_engineType = "HO Steam"
            Case 3 : m_engineType = "HO Diesel"
            Case 4 : m_engineType = "PS3"
            Case Else : Throw New ApplicationException("Unknown engine type " & code.ToString)
        End Select
        m_TIU_UpdateRequired = (code >= 2) And Not m_TIUSupportsExtendedAddress
    End Sub

    Public Sub EngineMemorySize()
        Dim megabytes As Integer = CInt(AnswerData("M"))
        m_engineMemorySize = megabytes.ToString & " MB"
        m_maxCharAddress = megabytes * 2 * 1024 * 1024 - 2
        EnsureCharArray(m_maxCharAddress + 2)
    End Sub

    ''' <summary>Reads the flash chip's maker and device ID; throws on a malformed answer.</summary>
    Public Sub Identify1MFlash()
        Dim ids() As String = AnswerData("If").Split(" "c)
        If ids.Length <> 2 Then Throw New ApplicationException("Unknown flash ID")
        m_flashID = Convert.ToInt32(ids(0), 16).ToString("X2") & Convert.ToInt32(ids(1), 16).ToString("X4")
    End Sub

    Public Sub GetHOEngineEEParameters(ByVal index As Integer)
        Dim value As String = AnswerData("G" & Hex(index).PadLeft(2, "0"c))
        Convert.ToByte(value, 16)
        Dim pos As Integer = EEParameterCharIndex(index)
        EnsureCharArray(pos + 2)
        m_byteCharArray(pos) = Char.ToUpper(value(0))
        m_byteCharArray(pos + 1) = Char.ToUpper(value(1))
    End Sub

    Public Sub WriteHOEngineEEParameters(ByVal index As Integer, ByVal value As String)
        SendAndResponseLine("g" & Hex(index).PadLeft(2, "0"c) & value.PadLeft(2, "0"c), " okay")
    End Sub

    ''' <summary>Character offset of an EE parameter in a sound file image.</summary>
    Public Shared Function EEParameterCharIndex(ByVal index As Integer) As Integer
        Return If(index > 127, EE_PARAM_HIGH_OFFSET, EE_PARAM_LOW_OFFSET) + (index And 127) * 2
    End Function
#End Region

#Region " Reading "
    ''' <summary>Reads count bytes from the engine as hex text (two characters per byte).</summary>
    Private Function ReadHex(ByVal address As Integer, ByVal count As Integer) As String
        Dim command As String = "R" & Hex6(address) & Hex6(count)
        Dim data As String = AnswerData(command)
        If data.Length <> 2 * count Then
            Throw New ApplicationException("Short read at " & Hex6(address) & ": " & data.Length.ToString & " characters")
        End If
        Return data.ToUpper
    End Function

    Private Function ReadBytes(ByVal address As Integer, ByVal count As Integer) As Byte()
        Return HexToBytes(ReadHex(address, count))
    End Function

    ''' <summary>Reads count bytes at a byte address into m_byteCharArray at twice that address.</summary>
    Public Sub ReadDataBlock(ByVal address As Integer, ByVal count As Integer)
        Dim data As String = ReadHex(address, count)
        HexToBytes(data)
        EnsureCharArray(2 * (address + count))
        data.CopyTo(0, m_byteCharArray, 2 * address, data.Length)
    End Sub

    ''' <summary>Reads length bytes at a byte address as text, one character per byte.</summary>
    Public Sub ReadDataString(ByVal address As Integer, ByVal length As Integer, ByRef text As String)
        Dim data() As Byte = ReadBytes(address, length)
        Dim sb As New System.Text.StringBuilder
        For Each b As Byte In data
            sb.Append(Chr(b))
        Next
        text = sb.ToString
    End Sub

    ''' <summary>
    ''' Reads the EIS block at baseAddress and keeps every field it holds; throws when the block
    ''' is missing or lacks the wanted tuple.
    ''' </summary>
    Public Sub ReadEISFields(ByVal baseAddress As Integer, ByVal tuple As Integer)
        Dim eis() As Byte = ReadBytes(baseAddress, 256)
        If System.Text.Encoding.ASCII.GetString(eis, 0, 4) <> "EIS!" Then
            Throw New ApplicationException("No EIS block at " & Hex6(baseAddress))
        End If
        Dim found As Boolean = False
        Dim pos As Integer = 16
        Do While pos + 4 <= eis.Length
            Dim tag As Integer = BitConverter.ToUInt16(eis, pos)
            Dim length As Integer = BitConverter.ToUInt16(eis, pos + 2)
            If tag = 0 OrElse pos + 4 + length > eis.Length Then Exit Do
            Dim first As String = If(length >= 4, Hex(BitConverter.ToUInt32(eis, pos + 4)), Nothing)
            Dim second As String = If(length >= 8, Hex(BitConverter.ToUInt32(eis, pos + 8)), Nothing)
            Select Case tag
                Case m_EIS_TPL_ENGINE_DATA : m_EndOfSoundFileAddress = first
                Case m_EIS_TPL_DSP : m_EISDSPAddress = first : m_EISDSPMaxLength = second
                Case m_EIS_TPL_FPGA : m_EISFPGAAddress = first : m_EISFPGAMaxLength = second
                Case m_EIS_TPL_BOILER_FW : m_EISBoilerAddress = first : m_EISBoilerMaxLength = second
                Case m_EIS_TPL_DCC_CV : m_EISDCC_CVAddress = first : m_EISDCC_CVMaxLength = second
                Case m_EIS_TPL_HARDWARE : m_EIS_HARDWARE_Address = first : m_EIS_HARDWARE_MaxLength = second
            End Select
            If tag = tuple Then found = True
            pos += 4 + length
        Loop
        If Not found Then Throw New ApplicationException("The EIS block has no field " & Hex(tuple))
    End Sub

    ''' <summary>The first five bytes of the flash code, as ten hex characters.</summary>
    Public Sub ReadDSPCodeData(ByRef version As String)
        ReadEISFields(m_EIS_PRIMARY_BASE_ADDRESS, m_EIS_TPL_DSP)
        version = ReadHex(CInt(Val("&H" & m_EISDSPAddress & "&")), 5)
    End Sub

    ''' <summary>Writes the bytes read so far, up to m_maxCharAddress, to a file.</summary>
    Public Sub SaveDataToFile(ByVal fileName As String)
        Dim data As New String(m_byteCharArray, 0, m_maxCharAddress + 2)
        My.Computer.FileSystem.WriteAllBytes(fileName, HexToBytes(data), False)
    End Sub
#End Region

#Region " Sectors "
    ''' <summary>
    ''' Start address of a sector. A 1 MB engine's flash has boot sectors of 16K, 8K, 8K and 32K
    ''' and then 64K sectors; larger flashes have eight 8K sectors and then 64K sectors. Either
    ''' way the EE parameter sectors start at 4000 and 6000 hex.
    ''' </summary>
    Public Function ConvertSectorToAddress(ByVal sector As Integer) As Integer
        If m_engineMemorySize = "1 MB" Then
            Dim boot() As Integer = {0, &H4000, &H6000, &H8000, &H10000}
            If sector <= 4 Then Return boot(sector)
            Return (sector - 3) * &H10000
        End If
        If sector <= 8 Then Return sector * &H2000
        Return (sector - 7) * &H10000
    End Function

    Public Function ConvertAddressToSector(ByVal address As Double) As Integer
        Dim sector As Integer = 0
        Do While ConvertSectorToAddress(sector + 1) <= address
            sector += 1
        Loop
        Return sector
    End Function

    ''' <summary>The last sector that a file of this many bytes reaches.</summary>
    Public Function GetFileDataMaxSector(ByVal fileLength As Integer) As Integer
        Return ConvertAddressToSector(fileLength - 1)
    End Function

    Public Sub EraseAndVerifySector(ByVal sector As Integer)
        Dim address As Integer = ConvertSectorToAddress(sector)
        SendAndResponseLine("K" & Hex6(address), " okay")
        Dim sectorEnd As Integer = ConvertSectorToAddress(sector + 1)
        For a As Integer = address To sectorEnd - 1 Step READ_CHUNK
            Dim data As String = ReadHex(a, Math.Min(READ_CHUNK, sectorEnd - a))
            Dim bad As Integer = data.TrimEnd("F"c).Length
            If bad > 0 Then Throw New ApplicationException("Sector " & sector.ToString & " is not erased at " & Hex6(a + (bad - 1) \ 2))
        Next
    End Sub

    ''' <summary>
    ''' Starts the write of a sector from an image of hex characters. charAddress becomes the
    ''' character index of the sector's start and charCount the number of characters to stream;
    ''' 256 byte pages at the end of the sector that are blank (FF) are left out. A sector that is
    ''' blank throughout is "Skipped" (charCount then spans the whole sector) when skipBlank is set.
    ''' </summary>
    Public Function SendWriteSectorCommand(ByVal sector As Integer, ByVal data() As Char, ByRef charAddress As Integer, _
                                           ByRef charCount As Integer, ByVal skipBlank As Boolean) As String
        Return StartSectorWrite(sector, data, charAddress, charCount, 0, skipBlank)
    End Function

    ''' <summary>As SendWriteSectorCommand, for a code image placed as ImageIndex says.</summary>
    Public Function SendWriteSectorCommandWithOffset(ByVal sector As Integer, ByVal data() As Char, ByRef charAddress As Integer, _
                                                     ByRef charCount As Integer, ByVal charOffset As Integer) As String
        Return StartSectorWrite(sector, data, charAddress, charCount, charOffset, True)
    End Function

    Private Function StartSectorWrite(ByVal sector As Integer, ByVal data() As Char, ByRef charAddress As Integer, _
                                      ByRef charCount As Integer, ByVal charOffset As Integer, ByVal skipBlank As Boolean) As String
        Dim address As Integer = ConvertSectorToAddress(sector)
        Dim size As Integer = ConvertSectorToAddress(sector + 1) - address
        charAddress = 2 * address
        Dim used As Integer = size
        Do While used > 0 AndAlso IsBlank(data, ImageIndex(charAddress + 2 * (used - PAGE_SIZE), charOffset), 2 * PAGE_SIZE)
            used -= PAGE_SIZE
        Loop
        If used = 0 AndAlso skipBlank Then
            charCount = 2 * size
            Return "Skipped"
        End If
        used = Math.Max(used, PAGE_SIZE)
        SendAndResponseLine("W" & Hex6(address) & Hex6(used), " okay")
        charCount = 2 * used
        Return "Success"
    End Function

    ''' <summary>Reads the unit's answer to the data streamed after a W command.</summary>
    Public Sub CheckWriteSectorResponse()
        Dim answer As String = m_comPort.ReadLine.Trim
        If Not answer.StartsWith("W") OrElse Not answer.EndsWith(" okay") Then
            Throw New ApplicationException("The TIU answered """ & answer & """ to the sector data")
        End If
    End Sub

    Public Sub VerifyWriteSector(ByVal sector As Integer, ByVal data() As Char)
        VerifyWriteSectorWithOffset(sector, data, 0)
    End Sub

    ''' <summary>Reads a sector back and throws at the first byte that differs from the image.</summary>
    Public Sub VerifyWriteSectorWithOffset(ByVal sector As Integer, ByVal data() As Char, ByVal charOffset As Integer)
        Dim sectorEnd As Integer = ConvertSectorToAddress(sector + 1)
        For a As Integer = ConvertSectorToAddress(sector) To sectorEnd - 1 Step READ_CHUNK
            Dim engine As String = ReadHex(a, Math.Min(READ_CHUNK, sectorEnd - a))
            For i As Integer = 0 To engine.Length - 1
                If engine(i) <> Char.ToUpper(ImageChar(data, ImageIndex(2 * a + i, charOffset))) Then
                    Throw New ApplicationException("Verify failed in sector " & sector.ToString & " at " & Hex6(a + i \ 2))
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' The share (0 to 1) of the block's bytes that differ from the byte before by more than
    ''' SHORT_COMMAND_STEP; the TIU passes those to the engine as long commands, so a block where
    ''' they are more than half needs a slower pace.
    ''' </summary>
    Public Function GetBlockInterval(ByVal data() As Char, ByVal charAddress As Integer, ByVal charCount As Integer, ByVal charOffset As Integer) As Double
        Dim start As Integer = ImageIndex(charAddress, charOffset)
        Dim longCommands As Integer = 0
        Dim previous As Integer = ImageByte(data, start - 2)
        For i As Integer = start To start + charCount - 2 Step 2
            Dim value As Integer = ImageByte(data, i)
            If Math.Abs(value - previous) > SHORT_COMMAND_STEP Then longCommands += 1
            previous = value
        Next
        Return longCommands / (charCount \ 2)
    End Function
#End Region

#Region " Sound file data carried over "
    ''' <summary>Copies the engine's serial number data into the sound file image.</summary>
    Public Sub TransferMfgData(ByVal data() As Char)
        CopyFromEngine(data, MFG_DATA_ADDRESS, MFG_DATA_LENGTH)
    End Sub

    Public Sub TransferOdometerData(ByVal data() As Char)
        CopyFromEngine(data, ODOMETER_ADDRESS, COUNTER_LENGTH)
    End Sub

    Public Sub TransferChronoData(ByVal data() As Char)
        CopyFromEngine(data, CHRONO_ADDRESS, COUNTER_LENGTH)
    End Sub

    ''' <summary>
    ''' Puts the loader record into the image: this PC's name, the engine address chosen with "y"
    ''' stored one less than the Get forms show it, and the date (yyMMdd).
    ''' </summary>
    Public Sub InsertLoaderData(ByVal data() As Char)
        Dim text As String = My.Computer.Name.PadRight(9).Substring(0, 9) & (CInt(m_selectedAddress) - 1).ToString("00") & Now.ToString("yyMMdd")
        PutBytes(data, LOADER_DATA_ADDRESS, System.Text.Encoding.ASCII.GetBytes(text.Substring(0, LOADER_DATA_LENGTH)))
    End Sub

    ''' <summary>
    ''' Stores the 16 bit sum (little endian) of all image bytes up to the last one that is not
    ''' blank, the checksum field itself left out.
    ''' </summary>
    Public Sub CalculateChecksumData(ByVal data() As Char)
        Dim last As Integer = data.Length - 1
        Do While last >= 0 AndAlso Char.ToUpper(data(last)) = "F"c
            last -= 1
        Loop
        Dim sum As Integer = 0
        For i As Integer = 0 To last Step 2
            If i \ 2 <> CHECKSUM_ADDRESS AndAlso i \ 2 <> CHECKSUM_ADDRESS + 1 Then sum = (sum + ImageByte(data, i)) And &HFFFF
        Next
        PutBytes(data, CHECKSUM_ADDRESS, New Byte() {CByte(sum And &HFF), CByte(sum >> 8)})
    End Sub

    Private Sub CopyFromEngine(ByVal data() As Char, ByVal address As Integer, ByVal length As Integer)
        ReadHex(address, length).CopyTo(0, data, 2 * address, 2 * length)
    End Sub

    Private Shared Sub PutBytes(ByVal data() As Char, ByVal address As Integer, ByVal bytes() As Byte)
        BitConverter.ToString(bytes).Replace("-", "").CopyTo(0, data, 2 * address, 2 * bytes.Length)
    End Sub
#End Region

#Region " Helpers "
    ''' <summary>
    ''' The image index of a character address. With no offset the image is the engine's memory.
    ''' A code image (frmSendingDSPToEngine) is streamed from index address - 2 * region + 2 * start,
    ''' where region is the EIS address of the code being sent and start the file's first address,
    ''' and the offset it passes is 2 * region + 2 * start.
    ''' </summary>
    Private Function ImageIndex(ByVal charAddress As Integer, ByVal charOffset As Integer) As Integer
        If charOffset = 0 Then Return charAddress
        Dim region As String = m_EISDSPAddress
        If m_BoilerCode Then
            region = m_EISBoilerAddress
        ElseIf m_FPGACode Then
            region = m_EISFPGAAddress
        ElseIf m_DCC_CV Then
            region = m_EISDCC_CVAddress
        ElseIf m_HardwareTable Then
            region = m_EIS_HARDWARE_Address
        End If
        Return charAddress + charOffset - 4 * CInt(Val("&H" & region & "&"))
    End Function

    Private Sub EnsureCharArray(ByVal length As Integer)
        If m_byteCharArray.Length < length Then
            Dim old As Integer = m_byteCharArray.Length
            ReDim Preserve m_byteCharArray(length - 1)
            For i As Integer = old To length - 1
                m_byteCharArray(i) = "F"c
            Next
        End If
    End Sub

    ''' <summary>A character of an image; outside the image it reads as blank ("F").</summary>
    Private Shared Function ImageChar(ByVal data() As Char, ByVal index As Integer) As Char
        If index < 0 OrElse index >= data.Length Then Return "F"c
        Return data(index)
    End Function

    Private Shared Function ImageByte(ByVal data() As Char, ByVal index As Integer) As Integer
        Return Convert.ToInt32(ImageChar(data, index) & ImageChar(data, index + 1), 16)
    End Function

    Private Shared Function IsBlank(ByVal data() As Char, ByVal index As Integer, ByVal count As Integer) As Boolean
        For i As Integer = index To index + count - 1
            If Char.ToUpper(ImageChar(data, i)) <> "F"c Then Return False
        Next
        Return True
    End Function

    ''' <summary>Hex text to bytes; throws on anything that is not hex.</summary>
    Public Shared Function HexToBytes(ByVal text As String) As Byte()
        Dim bytes(text.Length \ 2 - 1) As Byte
        For i As Integer = 0 To bytes.Length - 1
            bytes(i) = Convert.ToByte(text.Substring(2 * i, 2), 16)
        Next
        Return bytes
    End Function
#End Region

End Class
