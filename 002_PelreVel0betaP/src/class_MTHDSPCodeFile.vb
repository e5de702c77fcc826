''' <summary>
''' Reads a binary file, sets an engine type and a trolley flag from flag bits, and stores each byte
''' as two uppercase ASCII hex characters in a large character buffer. The constructor fills that
''' buffer with code 70 ('F'), so positions past the converted data read as 'F'. After conversion,
''' the file length chooses a size label and a new highest character address.
''' </summary>
Public Class class_MTHDSPCodeFile

    Public m_fileEngineType As String
    Public m_fileTrolley As Boolean
    Public m_startCharAddress As Integer = 0
    Public m_maxCharAddress As Integer = &H3FFFFFF
    ''' <summary>
    ''' Sized once from the initial bound of 0x3FFFFFF, so it holds 0x4000000 characters, two per
    ''' file byte; later changes to m_maxCharAddress do not resize it.
    ''' </summary>
    Public m_dataCharSet(m_maxCharAddress) As Byte
    Public m_fileMemorySize As String = Nothing
    Public m_fileContentsLengthforHO4MB As Integer = 0

    Public Sub New()
        Dim i As Integer

        m_startCharAddress = 0

        For i = 0 To m_dataCharSet.Length - 1
            m_dataCharSet(i) = 70
        Next

    End Sub

    Public Sub ConvertFile(ByVal FileName As String)
        Dim FileBytes() As Byte
        Dim tmpByte As Byte
        Dim ascValue As Integer
        Dim byteIndex As Integer = 0
        Dim charIndex As Integer = 0

        FileBytes = My.Computer.FileSystem.ReadAllBytes(FileName)

        ' Files shorter than 0x8000 bytes are rejected before the flag bytes are read, so offsets
        ' 0x191F and 34 exist.
        If FileBytes.Length < &H8000 Then
            Throw New ApplicationException("File size incorrect")
        Else

            ' Reading the first Status byte to get the engine type
            If FileBytes(&H191F) And &H4 Then
                m_fileEngineType = "HO"
            ElseIf FileBytes(34) And &H20 Then ' Reading the first configuration byte to get the engine type
                m_fileEngineType = "3V"
            Else
                m_fileEngineType = "5V"
            End If

            ' Reading the first configuration byte to get the trolley type
            m_fileTrolley = (FileBytes(34) And &H4)

        End If
        ' Reading File Data into the memory

        Try
            For byteIndex = 0 To FileBytes.Length - &H1
                tmpByte = (FileBytes(byteIndex) And &HF0) >> 4
                ' Nibbles 0-9 plus 48 give '0'-'9' and 10-15 plus 55 give 'A'-'F'; for example
                ' byte 0x3C becomes 51 ('3'), then 67 ('C').
                ascValue = IIf(tmpByte >= 10, tmpByte + 55, tmpByte + 48)

                m_dataCharSet(charIndex) = ascValue
                charIndex += 1

                tmpByte = FileBytes(byteIndex) And &HF
                ascValue = IIf(tmpByte >= 10, tmpByte + 55, tmpByte + 48)

                m_dataCharSet(charIndex) = ascValue
                charIndex += 1

            Next byteIndex
        Catch e As Exception
            MsgBox(e.Message)
        End Try


        ' Setting the memory boundary for next sector writing
        Select Case FileBytes.Length
            ' Cases are tested from the top, so 3,000,000 bytes first exceeds 2,097,152, giving "4
            ' MB" and a bound of 8,388,606.
            Case Is > 8388608
                m_maxCharAddress = 33554430 '0x1FFFFFE
                m_fileMemorySize = "16 MB"

            Case Is > 4194304
                m_maxCharAddress = 16777214 '0x0FFFFFE
                m_fileMemorySize = "8 MB"

            Case Is > 2097152
                m_maxCharAddress = 8388606 '0x07FFFFE
                m_fileMemorySize = "4 MB"
                ' Only this tier records the raw file length.
                m_fileContentsLengthforHO4MB = FileBytes.Length

            Case Is > 1048576
                m_maxCharAddress = 4194302 '0x03FFFFE
                m_fileMemorySize = "2 MB"

            Case Else
                m_maxCharAddress = 2097150 '0x01FFFFE
                m_fileMemorySize = "1 MB"

        End Select

    End Sub
End Class
