' Part of the TIU stand-in (a device stand-in, not the program). This file is the remote behind the
' unit: it answers the remote data protocol of class_TIURemoteEEDataSerialPort at 9600 baud. 'T',
' 'U' and 'D' are answered with 'r'. After 'U' the remote sends its memory as 37-byte records (4 hex
' characters of address, 32 hex characters of data, then a checksum byte, the low 8 bits of the sum
' of the 36 characters), the next one on 'A', the same one again on 'N'; an address of FFFF ends the
' transfer. After 'D' it takes records the same way, answering 'A', or 'N' when the checksum or the
' characters are wrong, until the FFFF record. The remote's memory (MEMORY_SIZE bytes, erased 0xFF
' at first) is kept in remote-memory.bin in the stand-in's state folder.
Public Class RemoteDataHandler
    Inherits ProtocolHandler

    Public Const MEMORY_SIZE As Integer = &H2000
    Private Const RECORD_SIZE As Integer = 37
    Private Const DATA_BYTES As Integer = 16

    Private Enum Mode
        Idle
        Upload
        Download
    End Enum

    Private Shared s_mode As Mode = Mode.Idle
    Private Shared s_lastByte As DateTime = DateTime.MinValue
    Private m_memory() As Byte
    Private m_record As New List(Of Byte)
    Private m_address As Integer

    ''' <summary>
    ''' True while a transfer is under way, so that no other handler takes its bytes.
    ''' </summary>
    Public Shared ReadOnly Property Busy As Boolean
        Get
            Return s_mode <> Mode.Idle AndAlso (DateTime.Now - s_lastByte).TotalSeconds <= 2
        End Get
    End Property

    Private ReadOnly Property MemoryFile As String
        Get
            Return IO.Path.Combine(StateDir, "remote-memory.bin")
        End Get
    End Property

    Public Overrides Function Take(ByVal baud As Integer, ByVal data() As Byte) As Boolean
        If baud <> 9600 OrElse LoaderHandler.Busy OrElse Not TakeByte(data(0)) Then
            Return False
        End If
        For index As Integer = 1 To data.Length - 1
            TakeByte(data(index))
        Next
        Return True
    End Function

    ''' <summary>
    ''' Takes one byte from the PC; False when it is not part of this protocol. A pause of two
    ''' seconds ends any transfer that was under way.
    ''' </summary>
    Private Function TakeByte(ByVal b As Byte) As Boolean
        If (DateTime.Now - s_lastByte).TotalSeconds > 2 Then
            s_mode = Mode.Idle
        End If
        s_lastByte = DateTime.Now

        Select Case s_mode
            Case Mode.Download
                m_record.Add(b)
                If m_record.Count = RECORD_SIZE Then TakeRecord()
                Return True
            Case Mode.Upload
                If b = Asc("A") Then
                    m_address += DATA_BYTES
                    SendRecord()
                    Return True
                ElseIf b = Asc("N") Then
                    SendRecord()
                    Return True
                End If
                s_mode = Mode.Idle
        End Select

        Select Case b
            Case Asc("T")
                Send(New Byte() {Asc("r")})
            Case Asc("U")
                Send(New Byte() {Asc("r")})
                LoadMemory()
                m_address = 0
                s_mode = Mode.Upload
                SendRecord()
            Case Asc("D")
                Send(New Byte() {Asc("r")})
                LoadMemory()
                m_record.Clear()
                s_mode = Mode.Download
            Case Else
                Return False
        End Select
        Return True
    End Function

    ''' <summary>
    ''' The memory as the file keeps it.
    ''' </summary>
    Private Sub LoadMemory()
        ReDim m_memory(MEMORY_SIZE - 1)
        For index As Integer = 0 To MEMORY_SIZE - 1
            m_memory(index) = &HFF
        Next
        If IO.File.Exists(MemoryFile) Then
            Dim saved() As Byte = IO.File.ReadAllBytes(MemoryFile)
            Array.Copy(saved, m_memory, Math.Min(saved.Length, MEMORY_SIZE))
        Else
            IO.File.WriteAllBytes(MemoryFile, m_memory)
        End If
    End Sub

    Private Shared Function CheckSum(ByVal text As String) As Byte
        Dim total As Integer
        For Each c As Char In text
            total += Asc(c)
        Next
        Return CByte(total And &HFF)
    End Function

    ''' <summary>
    ''' Sends the record at m_address, or the FFFF record when the whole memory has been sent.
    ''' </summary>
    Private Sub SendRecord()
        Dim text As String
        If m_address >= MEMORY_SIZE Then
            text = New String("F"c, 36)
            s_mode = Mode.Idle
        Else
            text = Hex(m_address).PadLeft(4, "0"c)
            For index As Integer = m_address To m_address + DATA_BYTES - 1
                text &= Hex(m_memory(index)).PadLeft(2, "0"c)
            Next
        End If
        Dim packet(RECORD_SIZE - 1) As Byte
        For index As Integer = 0 To 35
            packet(index) = Asc(text(index))
        Next
        packet(36) = CheckSum(text)
        Send(packet)
    End Sub

    Private Sub TakeRecord()
        Dim text As String = ""
        For index As Integer = 0 To 35
            text &= Chr(m_record(index))
        Next
        Dim received As Byte = m_record(36)
        m_record.Clear()

        Dim address As Integer
        Dim data(DATA_BYTES - 1) As Byte
        Try
            If received <> CheckSum(text) Then Throw New FormatException("checksum")
            address = Convert.ToInt32(text.Substring(0, 4), 16)
            For index As Integer = 0 To DATA_BYTES - 1
                data(index) = Convert.ToByte(text.Substring(4 + 2 * index, 2), 16)
            Next
        Catch ex As Exception
            Send(New Byte() {Asc("N")})
            Return
        End Try

        If address = &HFFFF Then
            ' The end record: the memory is kept and no answer is sent.
            IO.File.WriteAllBytes(MemoryFile, m_memory)
            s_mode = Mode.Idle
            Return
        End If
        ' Addresses beyond the memory are acknowledged and dropped.
        If address + DATA_BYTES <= MEMORY_SIZE Then
            Array.Copy(data, 0, m_memory, address, DATA_BYTES)
        End If
        Send(New Byte() {Asc("A")})
    End Sub

    Private Sub Send(ByVal data() As Byte)
        Port.Write(data)
    End Sub

End Class
