Public Class class_MELMEZASoundFile

    Public m_fileEngineType As String  'this is the engine type that the file has been detected as being compatable with
    Public m_fileTrolley As Boolean    'this value is true if the file is compatible with a dcs94 trolley board
    Public m_startCharAddress As Integer = 0
    Public m_maxCharAddress As Integer = &H3FFFFFF
    ''' <summary>
    ''' Two hex characters per file byte, so &amp;H3FFFFFF + 1 entries hold a file of up to 32 MB.
    ''' The size is fixed here, and later changes to m_maxCharAddress do not resize it.
    ''' </summary>
    Public m_dataCharSet(m_maxCharAddress) As Char
    Public m_fileMemorySize As String = Nothing
    Public m_fileContentsLength As Integer = 0

    Public m_HO_D As Boolean = False
    Public m_HO_S As Boolean = False
    Public m_3V_O_G As Boolean = False
    Public m_5V_O As Boolean = False
    Public m_PS3 As Boolean = False

    '========================================================================================================
    Public Sub New()

        m_startCharAddress = 0

        For io As Integer = 0 To m_dataCharSet.Length - 1
            ' Any position that ConvertFile does not overwrite reads back as F, so unfilled byte
            ' pairs read as FF.
            m_dataCharSet(io) = "F"c
        Next io

    End Sub

    '========================================================================================================
    Public Sub ModifySoundFileBit(ByVal index As Integer, ByVal bitMask As Byte, ByVal bitTruthValue As Boolean)
        Dim newByte As Byte = 255
        Dim cTemp As Char

        Dim bTemp As Byte
        Dim pName As String

        Try
            ' Each entry holds one nibble, so bitMask must lie within &H1-&HF. For example, &H4
            ' gives a clearMask of &HFB.
            Dim clearMask As Byte = CByte(newByte - bitMask)
            cTemp = m_dataCharSet(index)
            bTemp = CByte(Val("&H0" & cTemp))

            ' Mask bTemp with clearMask to zero the desired bit
            bTemp = CByte(bTemp And clearMask)

            ' Set the bit to either high or low
            If bitTruthValue Then
                bTemp = CByte(bTemp Or bitMask)
            End If

            pName = Hex(bTemp)
            m_dataCharSet(index) = pName.ToCharArray()(0)
        Catch se As SystemException
            Throw New ApplicationException("System Error #1 - ModifySoundFileBit()" & vbCrLf & se.Message)
        End Try
    End Sub

    '========================================================================================================
    Public Sub ConvertFile(ByVal FileName As String)

        Dim TempByteBuffer(2) As Byte   'this is just enough to read the info we want
        Dim passByteBuffer(4) As Byte   'this is just enough to read the info we want
        Dim passByteBufferLength As Integer = 0
        Dim fileByteBuffer() As Byte                'this has to be big enough to hold the whole file

        Dim ii As Integer
        Dim index As Integer

        fileByteBuffer = My.Computer.FileSystem.ReadAllBytes(FileName)
        ' Files under 32 KB are rejected, which also keeps the reads at offsets 34-35 and
        ' 6428-6431 inside the buffer.
        If fileByteBuffer.Length < 32 * 1024 Then
            Throw New ApplicationException("File size incorrect")
        End If

        m_HO_D = False
        m_HO_S = False
        m_3V_O_G = False
        m_5V_O = False
        m_PS3 = False

        TempByteBuffer(0) = fileByteBuffer(34)
        TempByteBuffer(1) = fileByteBuffer(35)

        passByteBuffer(0) = fileByteBuffer(6428)
        passByteBuffer(1) = fileByteBuffer(6429)
        passByteBuffer(2) = fileByteBuffer(6430)
        passByteBuffer(3) = fileByteBuffer(6431)

        ' The order matters because only one flag is set. PS3 needs bit &H20 in both byte 6428 and
        ' byte 34, while bit &H20 in byte 34 alone means 3V O/G.
        If ((passByteBuffer(3) And &H4) <> 0) And ((TempByteBuffer(1) And &H7) = &H5) Then
            m_HO_D = True
        ElseIf ((passByteBuffer(3) And &H4) <> 0) And ((TempByteBuffer(1) And &H7) = &H0) Then
            m_HO_S = True
        ElseIf ((passByteBuffer(0) And &H20) <> 0) And (TempByteBuffer(0) And &H20) <> 0 Then
            m_PS3 = True
        ElseIf (TempByteBuffer(0) And &H20) <> 0 Then
            m_3V_O_G = True
        Else
            m_5V_O = True
        End If

        m_fileEngineType = "Unknown"
        If m_HO_D Then
            m_fileEngineType = "HO Diesel"
        ElseIf m_HO_S Then
            m_fileEngineType = "HO Steam"
        ElseIf m_3V_O_G Then
            m_fileEngineType = "3V O/G"
        ElseIf m_5V_O Then
            m_fileEngineType = "5V"
        ElseIf m_PS3 Then
            m_fileEngineType = "PS3 O"
        End If

        ' The trolley flag comes from bit &H4 of byte 34.
        m_fileTrolley = ((fileByteBuffer(34) And &H4) <> &H0)

        'now read the rest of the file into the array of Char
        index = 0
        ii = 0
        Dim temp As Byte

        Try
            For ii = 0 To fileByteBuffer.Length - 1
                temp = (fileByteBuffer(ii) And &HF0) >> 4
                ' Adding 55 maps 10-15 to "A"-"F" and adding 48 maps 0-9 to "0"-"9". For example,
                ' byte &H3C becomes "3" then "C" at index 2*ii.
                m_dataCharSet(index) = Chr(IIf(temp >= 10, temp + 55, temp + 48))
                index += 1
                temp = (fileByteBuffer(ii) And &HF)
                m_dataCharSet(index) = Chr(IIf(temp >= 10, temp + 55, temp + 48))
                index += 1
            Next
        Catch err As Exception
            ' A file over 32 MB runs past the array. The message is shown and the characters
            ' already written are kept.
            MsgBox(err.Message)
        End Try

        m_fileContentsLength = fileByteBuffer.Length

        ' The smallest listed size that holds the file is chosen. For example, a 3 MB file gives
        ' "4 MB" and a max address of 8M-2, the first character of the last byte.
        If fileByteBuffer.Length > 8 * 1024 * 1024 Then
            m_maxCharAddress = 32 * 1024 * 1024 - 2
            m_fileMemorySize = "16 MB"
        ElseIf fileByteBuffer.Length > 4 * 1024 * 1024 Then
            m_maxCharAddress = 16 * 1024 * 1024 - 2
            m_fileMemorySize = "8 MB"
        ElseIf fileByteBuffer.Length > 2 * 1024 * 1024 Then
            m_maxCharAddress = 8 * 1024 * 1024 - 2
            m_fileMemorySize = "4 MB"
        ElseIf fileByteBuffer.Length > 1 * 1024 * 1024 Then
            m_maxCharAddress = 4 * 1024 * 1024 - 2
            m_fileMemorySize = "2 MB"
        Else
            m_maxCharAddress = 2 * 1024 * 1024 - 2
            m_fileMemorySize = "1 MB"
        End If

    End Sub

    '========================================================================================================
    Public Function CheckSoundFileCompatability(ByVal engineType As String) As Boolean
        Dim isCompatible As Boolean = False

        ' Any other engineType returns False. Note that the PS3 key is "PS3", not "PS3 O".
        Select Case engineType
            Case "HO Steam"
                isCompatible = (m_HO_S Or m_3V_O_G) And (m_fileMemorySize = "1 MB")

            Case "3V O/G"
                isCompatible = (m_3V_O_G) And (m_fileMemorySize = "1 MB" Or m_fileMemorySize = "2 MB")

            Case "5V"
                isCompatible = m_5V_O And (m_fileMemorySize = "1 MB")

            Case "PS3"
                ' The PS3 board must accept a file that is HO D, 3V O/G, or is already a PS3 file
                ' The PS3 board has support for up to 4MB of memory.
                isCompatible = m_3V_O_G Or m_PS3 Or m_HO_D

                ' If the file is specifically marked as 5V, then it is not useable for PS3 file
                If m_5V_O Then
                    isCompatible = False

                ' Otherwise, if the file is one of those and fits in the PS3 board's memory, mark it
                ' as a PS3 file
                ElseIf isCompatible And ((m_fileMemorySize = "4 MB") Or _
                   (m_fileMemorySize = "2 MB") Or _
                   (m_fileMemorySize = "1 MB")) Then

                    isCompatible = True

                    m_3V_O_G = False
                    m_5V_O = False
                    m_HO_D = False
                    m_HO_S = False
                    m_PS3 = True
                Else
                    isCompatible = False
                End If
        End Select

        Return isCompatible

    End Function

End Class
