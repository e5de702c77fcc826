''' <summary>
''' Talks to a device over a serial port using single-byte commands that must each be answered with
''' byte 114, then moves fixed-size records in either direction. On the download path ReadDataBlock
''' is called once per block: it checks the 4-character hex address, appends the record text to
''' m_dataString, verifies the checksum, and SaveDataToFile later writes out everything gathered. On
''' the upload path SendNextDataBlock sends one record from a string array plus a checksum byte, and
''' WaitForAckNack reads the device's one-byte answer. Nothing here calls Open, so the caller must
''' open m_comPort before any exchange.
''' </summary>
Public Class class_TIURemoteEEDataSerialPort

    Public m_portName As String = ""
    Public m_comPort As System.IO.Ports.SerialPort = New System.IO.Ports.SerialPort
    ''' <summary>
    ''' Grows across ReadDataBlock calls, one record per block followed by vbCr, and nothing in this
    ''' class resets it, so one instance gathers one download.
    ''' </summary>
    Public m_dataString As String = ""
    ''' <summary>
    ''' The upper bound is 131072, so the array holds 131073 bytes.
    ''' </summary>
    Public m_byteCharArray(131072) As Byte

    Public Sub New()
        Dim index As Integer

        ' Sets 9600 baud, 8 data bits, no parity and one stop bit. A 500 ms ReadTimeout makes
        ' ReadByte and Read throw instead of waiting forever.
        m_comPort.BaudRate = 9600
        m_comPort.Parity = IO.Ports.Parity.None
        m_comPort.DataBits = 8
        m_comPort.StopBits = IO.Ports.StopBits.One
        m_comPort.ReadTimeout = 500


        For index = 0 To m_byteCharArray.Length - 1
            m_byteCharArray(index) = 70
        Next

    End Sub

    Sub CheckForTIUReady()
        Try
            Dim tiu_buffer() As Byte = {84}
            Dim reply As Byte

            ' Pending input is discarded first so that ReadByte sees the reply to this command
            ' rather than leftover bytes.
            m_comPort.ReadExisting()
            m_comPort.Write(tiu_buffer, 0, 1)
            reply = m_comPort.ReadByte()
            If reply <> 114 Then
                ' An ApplicationException does not derive from SystemException, so this error
                ' passes the Catch below unchanged. A read timeout is a SystemException and is
                ' rewrapped as System Error #1.
                Throw New ApplicationException("Application Error #2 - CheckForTIUReady()" & vbCrLf & "Incorrect reply to command, expected 'r'." & vbCrLf & "Received : " & reply.ToString)
            End If


        Catch ex As System.SystemException
            Throw New ApplicationException("System Error #1 - CheckForTIUReady()" & vbCrLf & _
                                           "No reply to command, expected 'r'.  Timeout=" & m_comPort.ReadTimeout.ToString & "ms." & vbCrLf & _
                                           ex.Message)
        End Try

    End Sub

    Sub CheckForDownloadResponse()
        Try
            Dim tiu_buffer() As Byte = {68}
            Dim reply As Byte

            ' Same exchange as CheckForTIUReady with a different command byte: flush, send one
            ' byte, expect 114 back.
            m_comPort.ReadExisting()
            m_comPort.Write(tiu_buffer, 0, 1)
            reply = m_comPort.ReadByte()
            If reply <> 114 Then
                Throw New ApplicationException("Application Error #2 - CheckForDownloadResponse()" & vbCrLf & "Incorrect reply to command, expected 'r'." & vbCrLf & "Received : " & reply.ToString)
            End If


        Catch ex As System.SystemException
            Throw New ApplicationException("System Error #1 - CheckForDownloadResponse()" & vbCrLf & _
                                           "No reply to command, expected 'r'.  Timeout=" & m_comPort.ReadTimeout.ToString & "ms." & vbCrLf & _
                                           ex.Message)
        End Try

    End Sub

    Sub CheckForUploadResponse()
        Try
            Dim tiu_buffer() As Byte = {85}
            Dim reply As Byte

            ' Same exchange again with its own command byte. All three checks differ only in the
            ' byte sent and the text of the message.
            m_comPort.ReadExisting()
            m_comPort.Write(tiu_buffer, 0, 1)
            reply = m_comPort.ReadByte()
            If reply <> 114 Then
                Throw New ApplicationException("Application Error #2 - CheckForUploadResponse()" & vbCrLf & "Incorrect reply to command, expected 'r'." & vbCrLf & "Received : " & reply.ToString)
            End If


        Catch ex As System.SystemException
            Throw New ApplicationException("System Error #1 - CheckForUploadResponse()" & vbCrLf & _
                                           "No reply to command, expected 'r'.  Timeout=" & m_comPort.ReadTimeout.ToString & "ms." & vbCrLf & _
                                           ex.Message)
        End Try

    End Sub

    Function ReadDataBlock(ByVal Address As Integer, ByVal BlockSize As Integer) As Integer

        Dim readBlock(BlockSize - 1) As Byte
        Dim addrString As String
        Dim index As Integer
        Dim checkSum As Integer
        Dim recieveCheckSum As Integer
        Dim length As Integer
        Dim readAddress As Integer

        'Initialise string buffers
        addrString = ""
        ' The timeout is reset to 500 ms here in case a caller changed it.
        m_comPort.ReadTimeout = 500

        Try
            ' Read is repeated until the whole block has arrived, since a block may arrive in pieces.
            length = m_comPort.Read(readBlock, 0, BlockSize)
            ' After this loop length equals BlockSize, unless a timeout exception ends the read
            ' first.
            Do While length < BlockSize
                length += m_comPort.Read(readBlock, length, BlockSize - length)
            Loop
            If length = BlockSize Then
                For index = 0 To 3
                    addrString &= Chr(readBlock(index))
                Next

                ' The first four bytes are a hex address, for example "00A0" gives 160. Only a
                ' block whose address matches the one requested is accepted.
                readAddress = Val("&H" & addrString.Trim)
                If readAddress = Address Then
                    ' Every byte except the last, which is the checksum, is appended as text.
                    For index = 0 To readBlock.Length - 2
                        m_dataString &= Chr(readBlock(index))
                    Next
                    m_dataString &= vbCr

                    ' The checksum index is fixed at 36, so a BlockSize of 37 makes it the last
                    ' byte: 36 data characters plus one checksum.
                    recieveCheckSum = readBlock(36)
                    checkSum = CalculateCheckSum(readBlock)
                    If recieveCheckSum <> checkSum Then
                        Throw New ApplicationException("Application Error #4 - ReadDataBlock()" & vbCrLf & "Incorrect Checksum Recieved, Expected : " & checkSum.ToString & "  Got : " & recieveCheckSum.ToString)
                    End If

                ElseIf readAddress = -1 Then
                    'End Of File signal
                Else
                    Throw New ApplicationException("Application Error #3 - ReadDataBlock()" & vbCrLf & "Incorrect Address Recieved, Expected : " & Address.ToString & "  Got : " & readAddress.ToString)
                End If

            Else
                Throw New ApplicationException("Application Error #2 - ReadDataBlock()" & vbCrLf & "Incorrect block size recieved, Expected : " & BlockSize.ToString & "Got : " & length.ToString)
            End If

        Catch ex As System.SystemException
            Throw New ApplicationException("System Error #1 - ReadDataBlock()" & vbCrLf & _
                                           "No request for data packet transfer.  Timeout=" & m_comPort.ReadTimeout.ToString & "ms." & vbCrLf & _
                                           ex.Message)
        End Try

        Return readAddress
    End Function

    ''' <summary>
    ''' Sends the record text as characters, then only the first byte of checkSum. The caller should
    ''' follow with WaitForAckNack.
    ''' </summary>
    Sub SendNextDataBlock(ByVal recordNumber As Integer, ByRef dataRecords() As String)
        Dim dataBlock As String = Nothing
        Dim checkSum(1) As Byte

        m_comPort.ReadTimeout = 500
        Try
            dataBlock = dataRecords(recordNumber)
            ' For example, a record "0A" sums 48 + 65 = 113, and the low byte 113 is sent.
            checkSum(0) = CalculateCheckSum(dataBlock)
            m_comPort.ReadExisting()
            m_comPort.Write(dataBlock)
            m_comPort.Write(checkSum, 0, 1)
        Catch ex As System.SystemException
            Throw New ApplicationException("System Error #1 - SendNextDataBlock()" & vbCrLf & _
                                           "Write error when sending data packet, " & dataBlock.ToString & vbCrLf & _
                                           ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the reply byte as a character for the caller to compare. A timeout is rewrapped as
    ''' System Error #1.
    ''' </summary>
    Function WaitForAckNack() As Char
        Dim result As Integer

        Try
            result = m_comPort.ReadByte()
        Catch ex As System.SystemException
            Throw New ApplicationException("System Error #1 - WaitForAckNack()" & vbCrLf & _
                                           "No reply to data packet sent, expected ACK or NACK.  Timeout=" & m_comPort.ReadTimeout.ToString & "ms." & vbCrLf & _
                                           ex.Message)
        End Try

        WaitForAckNack = Chr(result)
    End Function

    Sub SendAck()
        ' Sends the single character "A". SendNack below sends "N" the same way, after discarding
        ' pending input.
        Dim comBuffer() As Byte = {Asc("A")}

        Try
            m_comPort.ReadExisting()
            m_comPort.Write(comBuffer, 0, 1)
        Catch ex As System.SystemException
            Throw New ApplicationException("System Error #1 - SendAck()" & vbCrLf & _
                                           "Write error when sending ACK, " & comBuffer(0).ToString & vbCrLf & _
                                           ex.Message)
        End Try
    End Sub

    Sub SendNack()
        Dim comBuffer() As Byte = {Asc("N")}

        Try
            m_comPort.ReadExisting()
            m_comPort.Write(comBuffer, 0, 1)
        Catch ex As System.SystemException
            Throw New ApplicationException("System Error #1 - SendNack()" & vbCrLf & _
                                           "Write error when sending NACK, " & comBuffer(0).ToString & vbCrLf & _
                                           ex.Message)
        End Try
    End Sub

    Sub SaveDataToFile(ByVal FileName As String)
        Dim outputBytes() As Byte
        Dim index As Integer

        Try
            ' Each character becomes one byte through Asc. An empty m_dataString gives a
            ' zero-length array and so an empty file. Passing False overwrites any existing file.
            ReDim outputBytes(m_dataString.Length - 1)
            For index = 0 To m_dataString.Length - 1
                outputBytes(index) = Asc(m_dataString(index))
            Next
            My.Computer.FileSystem.WriteAllBytes(FileName, outputBytes, False)

        Catch ex As System.SystemException
            Throw New ApplicationException("System Error #1 - SaveDataToFile()" & vbCrLf & _
                                           "Unable to write data to file." & vbCrLf & _
                                           ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Sums every byte but the last, since the last slot holds the received checksum, and keeps the
    ''' low 8 bits. For example, a total of 300 returns 44.
    ''' </summary>
    Private Overloads Function CalculateCheckSum(ByVal data() As Byte) As Byte
        Dim total As Integer
        Dim index As Integer

        Try
            For index = 0 To data.Length - 2
                total += data(index)
            Next
        Catch ex As System.SystemException
            Throw New ApplicationException("System Error #1 - CalculateCheckSum()" & vbCrLf & _
                                           "Checksum Data array calculation error." & vbCrLf & _
                                           ex.Message)
        End Try

        Return total And &HFF
    End Function

    ''' <summary>
    ''' Unlike the byte overload, this sums every character, because the string carries no checksum
    ''' slot yet.
    ''' </summary>
    Private Overloads Function CalculateCheckSum(ByVal data As String) As Byte
        Dim total As Integer
        Dim index As Integer

        Try
            For index = 0 To data.Length - 1
                total += Asc(data(index))
            Next
        Catch ex As System.SystemException
            Throw New ApplicationException("System Error #1 - CalculateCheckSum()" & vbCrLf & _
                                           "Checksum Data array calculation error." & vbCrLf & _
                                           ex.Message)
        End Try

        Return total And &HFF
    End Function

End Class
