''' <summary>
''' Part of the TIU stand-in (a device stand-in, not the program): the one engine behind the
''' unit. Its flash memory (memory.bin), its 256 EE parameters (ee.bin) and its settings
''' (engine.cfg: type, memory, address, quality, longaddress, extendedaddress) are kept in the
''' state folder, so what the program writes can be read back later. A new engine's flash holds a
''' generated sound image, flash code and the EIS block.
''' </summary>
Public Class EngineState

    ''' <summary>0 = 5V O, 1 = 3V O/G, 2 = HO Steam, 3 = HO Diesel, 4 = PS3 O.</summary>
    Public TypeCode As Integer = 4
    Public MemoryMB As Integer = 4
    ''' <summary>The TIU-side address; the program shows one less.</summary>
    Public Address As Integer = 4
    Public Quality As Integer = 100
    Public LongAddressing As Boolean = True
    Public ExtendedAddressing As Boolean = True
    Public Memory() As Byte
    Public EE(255) As Byte

    Public Const EIS_BASE As Integer = &H380000
    ' Where a new engine's sound area ends and its code regions start.
    Private Const SOUND_END As Integer = &H40000

    Private ReadOnly m_dir As String

    Public Sub New(ByVal stateDir As String)
        m_dir = stateDir
        Directory.CreateDirectory(stateDir)
        Dim cfg As String = Path.Combine(stateDir, "engine.cfg")
        If File.Exists(cfg) Then
            For Each line As String In File.ReadAllLines(cfg)
                Dim kv() As String = line.Split("="c)
                If kv.Length <> 2 Then Continue For
                Dim v As Integer = CInt(kv(1).Trim)
                Select Case kv(0).Trim.ToLower
                    Case "type" : TypeCode = v
                    Case "memory" : MemoryMB = v
                    Case "address" : Address = v
                    Case "quality" : Quality = v
                    Case "longaddress" : LongAddressing = (v <> 0)
                    Case "extendedaddress" : ExtendedAddressing = (v <> 0)
                End Select
            Next
        Else
            File.WriteAllText(cfg, "type=" & TypeCode & vbLf & "memory=" & MemoryMB & vbLf & "address=" & Address & vbLf & _
                              "quality=" & Quality & vbLf & "longaddress=1" & vbLf & "extendedaddress=1" & vbLf)
        End If

        Dim mem As String = Path.Combine(stateDir, "memory.bin")
        If File.Exists(mem) AndAlso New FileInfo(mem).Length = MemoryMB * &H100000L Then
            Memory = File.ReadAllBytes(mem)
        Else
            Memory = NewImage()
            File.WriteAllBytes(mem, Memory)
        End If
        Dim eeFile As String = Path.Combine(stateDir, "ee.bin")
        If File.Exists(eeFile) Then
            Array.Copy(File.ReadAllBytes(eeFile), EE, 256)
        Else
            For i As Integer = 0 To 255
                EE(i) = CByte((i * 7) And &HFF)
            Next
            File.WriteAllBytes(eeFile, EE)
        End If
    End Sub

    ''' <summary>
    ''' A new engine: blank flash, a sound image (header bytes that mark the engine type, then a
    ''' smooth wave from 8000 hex up to the end of the sound area), and for 4 MB and more the flash
    ''' code at the end of the sound area and the EIS block that lists the code regions.
    ''' </summary>
    Private Function NewImage() As Byte()
        Dim image(MemoryMB * &H100000 - 1) As Byte
        For i As Integer = 0 To image.Length - 1
            image(i) = &HFF
        Next
        ' Configuration bytes 34 and 35 and status bytes 6428-6431 of a sound image.
        image(34) = 0 : image(35) = 0
        For i As Integer = 6428 To 6431
            image(i) = 0
        Next
        Select Case TypeCode
            Case 1 : image(34) = &H20
            Case 2 : image(6431) = &H4
            Case 3 : image(6431) = &H4 : image(35) = &H5
            Case 4 : image(34) = &H20 : image(6428) = &H20
        End Select
        Dim soundEnd As Integer = Math.Min(SOUND_END, image.Length)
        For i As Integer = &H8000 To soundEnd - 1
            image(i) = CByte(128 + Math.Round(100 * Math.Sin(2 * Math.PI * i / 64)))
        Next
        If MemoryMB >= 4 Then
            Dim version() As Byte = {&HE3, &H10, &H0, &H1, &H0}
            Array.Copy(version, 0, image, SOUND_END, version.Length)
            Dim eis() As Byte = BuildEIS({&H1001, SOUND_END}, {&H2002, SOUND_END, &H40000}, {&H2003, &H80000, &H40000}, _
                                         {&H2001, &HC0000, &H10000}, {&H2004, &HD0000, &H10000}, {&H2005, &HE0000, &H10000})
            Array.Copy(eis, 0, image, EIS_BASE, eis.Length)
        End If
        Return image
    End Function

    ''' <summary>
    ''' "EIS!", the 16 bit sum of the bytes after the sum field, the tuple count, version 1, the
    ''' length of the tuples and end mark, then each tuple (tag, length, 32 bit values), then a
    ''' zero tag (all little endian).
    ''' </summary>
    Public Shared Function BuildEIS(ByVal ParamArray tuples()() As Integer) As Byte()
        Dim body As New List(Of Byte)
        For Each t() As Integer In tuples
            body.AddRange(BitConverter.GetBytes(CUShort(t(0))))
            body.AddRange(BitConverter.GetBytes(CUShort(4 * (t.Length - 1))))
            For i As Integer = 1 To t.Length - 1
                body.AddRange(BitConverter.GetBytes(t(i)))
            Next
        Next
        body.AddRange(New Byte() {0, 0, 0, 0})
        Dim rest As New List(Of Byte)
        rest.AddRange(BitConverter.GetBytes(CUShort(tuples.Length)))
        rest.AddRange(BitConverter.GetBytes(1))
        rest.AddRange(BitConverter.GetBytes(body.Count))
        rest.AddRange(body)
        Dim sum As Integer = 0
        For Each b As Byte In rest
            sum = (sum + b) And &HFFFF
        Next
        Dim eis As New List(Of Byte)(System.Text.Encoding.ASCII.GetBytes("EIS!"))
        eis.AddRange(BitConverter.GetBytes(CUShort(sum)))
        eis.AddRange(rest)
        Return eis.ToArray
    End Function

    ''' <summary>
    ''' Start of sector n: a 1 MB flash has boot sectors of 16K, 8K, 8K and 32K, larger ones eight
    ''' 8K sectors; 64K sectors follow.
    ''' </summary>
    Public Function SectorStart(ByVal sector As Integer) As Integer
        If MemoryMB = 1 Then
            Dim boot() As Integer = {0, &H4000, &H6000, &H8000, &H10000}
            If sector <= 4 Then Return boot(sector)
            Return (sector - 3) * &H10000
        End If
        If sector <= 8 Then Return sector * &H2000
        Return (sector - 7) * &H10000
    End Function

    ''' <summary>Erases (sets to FF) the sector that holds the address.</summary>
    Public Sub EraseSector(ByVal address As Integer)
        Dim sector As Integer = 0
        Do While SectorStart(sector + 1) <= address
            sector += 1
        Loop
        Dim start As Integer = SectorStart(sector)
        Dim length As Integer = Math.Min(SectorStart(sector + 1), Memory.Length) - start
        For i As Integer = start To start + length - 1
            Memory(i) = &HFF
        Next
        Save(start, length)
    End Sub

    ''' <summary>Programs bytes as flash does: a bit can only go from 1 to 0 until the next erase.</summary>
    Public Sub Program(ByVal address As Integer, ByVal data() As Byte)
        For i As Integer = 0 To data.Length - 1
            Memory(address + i) = Memory(address + i) And data(i)
        Next
        Save(address, data.Length)
    End Sub

    Public Sub SetEE(ByVal index As Integer, ByVal value As Byte)
        EE(index) = value
        File.WriteAllBytes(Path.Combine(m_dir, "ee.bin"), EE)
    End Sub

    Private Sub Save(ByVal start As Integer, ByVal length As Integer)
        Using fs As New FileStream(Path.Combine(m_dir, "memory.bin"), FileMode.Open, FileAccess.Write)
            fs.Seek(start, SeekOrigin.Begin)
            fs.Write(Memory, start, length)
        End Using
    End Sub

End Class
