Public Class class_TIUSerialPort
    Public m_portName As String = ""
    Public m_comPort As New IO.Ports.SerialPort

    Sub New()

        ' The port is not opened here. Write and Read throw InvalidOperationException until the
        ' caller opens it.
        m_comPort.BaudRate = 9600             'Set code at 9600 baud (default)
        m_comPort.Parity = IO.Ports.Parity.None
        m_comPort.DataBits = 8
        m_comPort.StopBits = IO.Ports.StopBits.One
        ' This bounds every single-byte read, including each pass of the wait loops in
        ' SetBaudto38400.
        m_comPort.ReadTimeout = 500           'Set a Read operation time out of 500ms
    End Sub


    'Method to check the signature of the device being programmed
    '1. Write command "B0" , wait for same on Read of COM port
    Public Sub CheckForB0Echo()
        Dim dataByte As Byte                                'Used for single byte read back from COM port
        Dim writeBuffer(0) As Byte                          'Create write buffer for 1 byte

        Try
            writeBuffer(0) = &HB0

            ' Stale bytes are dropped so the next read sees the reply to this command.
            m_comPort.ReadExisting()                        'Clean out the COM read buffer
            m_comPort.Write(writeBuffer, 0, writeBuffer.Length)  'Write 1 byte

            dataByte = m_comPort.ReadByte                   'Get one byte from COM port returned

            'Throw exception if the reply is not the same byte
            If dataByte <> writeBuffer(0) Then
                ' ApplicationException is not a SystemException, so this passes the catch below
                ' unchanged and is not reported as a timeout.
                Throw New ApplicationException("Application Error #2 - CheckForB0Echo()" & vbCrLf & "Incorrect response to  command." & vbCrLf & "Received : " & dataByte.ToString)
            End If
        Catch ex As SystemException
            ' This catches read timeouts and also writes on a closed port, and both are reported
            ' as "No reply".
            Throw New ApplicationException("System Error #1 - CheckForB0Echo()" & vbCrLf & _
                "No reply to command.  Timeout=" & m_comPort.ReadTimeout.ToString & "ms." & vbCrLf & ex.Message)
        End Try

    End Sub

    'Send NULL (0x00) as break in case comms got out of sync
    'Does NOT expect a reply from TIU
    Public Sub SendNull()
        Dim writeBuffer(0) As Byte                          'Create write buffer for 1 byte

        Try
            writeBuffer(0) = &H0

            m_comPort.ReadExisting()                        'Clean out the COM read buffer
            m_comPort.Write(writeBuffer, 0, writeBuffer.Length)  'Write 1 byte

        Catch ex As SystemException
            Throw New ApplicationException("System Error #1 - SendNull()" & vbCrLf & _
               "Write error when sending Null." & vbCrLf & ex.Message)
        End Try

    End Sub


    'Make sure the TIU responds with 0xB0
    '1. Wait for 0xB0 on Read of COM port
    'If MustHaveReply is false, we are trying to reset the board, so we don't need to error out  here
    Public Sub ConfirmResponseOfB0(MustHaveReply As Boolean)
        Dim dataByte As Byte                                'Used for single byte read back from COM port

        Try
            'Get one byte from COM port returned
            dataByte = m_comPort.ReadByte

            'Throw exception if the reply is not 0xB0
            If dataByte <> &HB0 Then
                ' A wrong byte always throws, even when MustHaveReply is False. Only a timeout or
                ' other SystemException is ignored then.
                Throw New ApplicationException("Application Error #2 - ConfirmResponseOfB0()" & vbCrLf & "Incorrect response to command." & vbCrLf & "Received : " & dataByte.ToString)
            End If

        Catch ex As SystemException
            If MustHaveReply Then
                Throw New ApplicationException("System Error #1 - ConfirmResponseOfB0()" & vbCrLf & _
                    "No reply to command.  Timeout=" & m_comPort.ReadTimeout.ToString & "ms." & vbCrLf & ex.Message)
            End If
        End Try
    End Sub

    'Set the byte array to send with command 0x41
    Public Sub Send256ByteDataBlock(ByRef DataToSend() As Byte, Address As Integer)
        ' 259 bytes in all: command 0x41 at index 0, the address at 1 and 2, and the 256 data
        ' bytes at 3 to 258.
        Dim DataPacket(258) As Byte                         '3 control bytes + 256 data bytes

        Try
            'Create the write buffer
            DataPacket(0) = &H41

            'The address we will write to has been loaded to the database array by the Load button
            DataPacket(1) = ((Address And &HFF00) / 256)       'Bits 8 - 15 of the 21bit address
            ' Only bits 8 to 23 of Address are sent, so Address should be a multiple of 256 for
            ' the unit to put the block where the data came from. Example: Address &H12300 sends
            ' &H23 then &H01. Both divisions are exact because the masks clear the lower bits.
            DataPacket(2) = (Address And &HFF0000) / 65536     'Bits 16 - 23 of the 21bit address
            For i = 0 To 255
                ' DataToSend must hold at least Address + 256 bytes. A short array raises
                ' IndexOutOfRangeException, which the catch below reports as a write error.
                DataPacket(i + 3) = DataToSend(Address + i)    'Add each data byte from database to send
            Next

            m_comPort.ReadExisting()                        'Clean out the COM read buffer
            'Write the command and data
            m_comPort.Write(DataPacket, 0, DataPacket.Length)
        Catch ex As SystemException
            Throw New ApplicationException("System Error #1 - Send256ByteDataBlock()" & vbCrLf & _
                  "Write error when sending data packet." & vbCrLf & ex.Message)
        End Try
    End Sub

    'Check on chip status register to see that all is well
    'Confirmation values:
    '      "ID Matched", "Erased", "Ready", "None"
    '1. Send command 0x50 0x70 to request Status Reading
    '2. Read back 2 bytes for status on SRD and SRD1
    Public Sub CheckStatusRegister(ByVal Confirmation As String)
        Dim writeBuffer(1) As Byte                          'Create write buffer for 2 bytes
        Dim dataByte(1) As Byte                             'Returned 2 bytes from read command

        Try
            'Request the status byte and SRD1
            writeBuffer(0) = &H50
            writeBuffer(1) = &H70

            dataByte = New Byte(1) {}

            m_comPort.ReadExisting()                        'Clean out the COM read buffer
            'Write the request for Status byte and SRD1
            m_comPort.Write(writeBuffer, 0, writeBuffer.Length)
            'Get SRD and SRD1 from COM port returned
            m_comPort.Read(dataByte, 0, 1)
            m_comPort.Read(dataByte, 1, 1)

            'Check if data received has status bits all good
            If ((dataByte(0) And &H80) = &H80) And ((dataByte(1) Or &HFD) = &HFD) Then
                Select Case Confirmation
                    Case "ID Matched"
                        'If the chip is in a PUN status, then 'ID1:0' = '11' and 'ID:0' = '00'.
                        'If the chip is in a neutral status, then both ID1:0 and ID:0 = 11'
                        If ((dataByte(1) And &HC) <> &HC) Then
                            Throw New ApplicationException("Application Error #4 - CheckStatusRegister()" & vbCrLf & _
                                "SRD1: 0x" & Hex(dataByte(1)))
                        End If

                    Case "Erased"
                        'Verify that bit 0x20 is clear on SRD.  Throw error if not..
                        If ((dataByte(0) Or &HDF) <> &HDF) Then
                            Throw New ApplicationException("Application Error #3 - CheckStatusRegister()" & vbCrLf & _
                                "SRD: 0x" & Hex(dataByte(0)))
                        End If

                    Case "Ready"

                    Case Else
                        'Case "None" and do nothing here

                End Select
            Else
                Throw New ApplicationException("Application Error #2 - CheckStatusRegister()" & vbCrLf & _
                    "Invalid status bits on SRD: 0x" & Hex(dataByte(0)) & _
                    "SRD1: 0x" & Hex(dataByte(1)))
            End If

        Catch ex As SystemException
            Throw New ApplicationException("System Error #1 - CheckStatusRegister()" & vbCrLf & ex.Message)

        End Try

    End Sub

    'Verify that the ID of the chip is allowing it be erased and reprogrammed
    'Steps:
    '   1.  Check that "ID Matched" if status register shows so..
    '   2.  If not, then use the Program sequence below to overwrite
    '   3.  Recheck status register to see that "ID Matched" is now good
    Public Sub VerifyTheIDRegister()
        ' Any failure, including a timeout, leads to the ID write below.
        Try
            'Check the status for "ID Match", throws error if the ID wasn't matched..
            CheckStatusRegister("ID Matched")

        Catch ex As Exception
            'If we end up here then we should write the data packet with the correct ID into the chip
            Dim sendData As Byte()

            ' New Byte(12) gives 13 elements, all zero, so bytes 5 to 12 go out as 0x00.
            sendData = New Byte(12) {}                          'Array must be 13 bytes long

            sendData(0) = &HF5
            sendData(1) = &HDF
            sendData(2) = &HFF
            sendData(3) = &HF
            sendData(4) = &H7
            'Bytes 5 to 12 stay 00

            m_comPort.ReadExisting()                        'Clean out the COM read buffer
            ' This write is outside the inner Try, so a failure here propagates without the
            ' VerifyTheIDRegister wrapper.
            m_comPort.Write(sendData, 0, sendData.Length)  'Write 13 bytes

            'Check status register again and confirm ID Matched
            Try
                'Check the status for "ID Match", throws error if the ID wasn't matched..
                CheckStatusRegister("ID Matched")
            Catch ex2 As Exception
                Throw New ApplicationException("System Error #1 - VerifyTheIDRegister()" & vbCrLf & _
                ex2.Message)
            End Try

        End Try

    End Sub


    'How to Load the New Executable Code:
    '   1.  Verify the lock disable and erase sequence
    '   2.  Program the new data
    '   3.  Verify the disable lock sequence after Programming is complete
    'Need to do the following code in sequence:
    '      Lock disable erase --> B0 --> B0 [00] [70 50] [20 D0] [70 50]  --> 00 --> [B0] --> [B0]
    '

    '1. Verify the lock disable and erase sequence
    'Erase the chip now by sending 0x75, 0xA7, 0xD0
    Public Sub LockDisableAndEraseSequence()
        Dim sendData As Byte()
        Try
            sendData = New Byte(2) {}
            sendData(0) = &H75
            sendData(1) = &HA7
            sendData(2) = &HD0

            m_comPort.ReadExisting()                        'Clean out the COM read buffer
            m_comPort.Write(sendData, 0, sendData.Length)  'Write 3 bytes to unlock chip and erase it

        Catch ex As SystemException
            Throw New ApplicationException("System Error #1 - LockDisableAndEraseSequence()" & vbCrLf & _
            ex.Message)
        End Try
    End Sub


    'Change baud rate to 38400 now
    'NOTE:  Baud rates tried and did not work: 115200, 76800
    Public Sub SetBaudto38400()
        Dim dataByte As Byte                                'Used for single byte read back from COM port
        Dim writeBuffer(0) As Byte                          'Create write buffer for 1 byte

        writeBuffer(0) = &HB2

        Try
            'Write 0xB2 and wait for one byte reply until it is 0xB2
            m_comPort.ReadExisting()                        'Clean out the COM read buffer
            m_comPort.Write(writeBuffer, 0, writeBuffer.Length)  'Write 1 byte

            'Loop until 0xB2 reply (a read timeout ends the loop with an error)
            Do
                'Wait for 1 byte from COM port returned
                dataByte = m_comPort.ReadByte

            Loop While (dataByte <> writeBuffer(0))

            'Set the COM port baud rate to 38400 on the port for both sides now
            m_comPort.Close()
            ' The speed is changed while the port is closed, and both sides must now run at 38400.
            m_comPort.BaudRate = 38400

            m_comPort.Open()
            m_comPort.ReadExisting()                        'Clean out the COM read buffer
            ' 0xB2 is sent again and must echo at the new speed before the switch counts as done.
            m_comPort.Write(writeBuffer, 0, writeBuffer.Length)  'Write 1 byte

            'Loop until 0xB2 reply (a read timeout ends the loop with an error)
            Do
                'Wait for 1 byte from COM port returned
                dataByte = m_comPort.ReadByte

            Loop While (dataByte <> writeBuffer(0))

        Catch ex As SystemException
            ' On failure the port is left open at 9600 so that later commands run at the starting
            ' speed.
            Try
                'Always start with the port closed and then set baud 
                'back to 9600 port is present on sets lacking DCS boards
                If m_comPort.IsOpen = True Then m_comPort.Close()
                m_comPort.BaudRate = 9600
                m_comPort.Open()

                Throw New ApplicationException("System Error #2 - SetBaudto38400()" & vbCrLf & _
                    "57600 Baud Rate Invalid - Reset back to 9600 " & dataByte.ToString & vbCrLf & ex.Message)

            Catch ex2 As Exception
                ' This lets the exception thrown just above through. Only a failure in Close or
                ' Open reaches the wrapper below.
                If TypeOf ex2 Is ApplicationException OrElse ex2.Message.Contains("Caught") Then Throw ex2
                Throw New ApplicationException("System Error #1 - SetBaudto38400()" & vbCrLf & _
                    "57600 Baud Rate Invalid - Unable to reset back to 9600 " & dataByte.ToString & vbCrLf & ex2.Message)

            End Try
        End Try

    End Sub

End Class
