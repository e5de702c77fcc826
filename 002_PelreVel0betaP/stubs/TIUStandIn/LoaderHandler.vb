' Part of the TIU stand-in (a device stand-in, not the program). This file is the byte-level code
' loader that class_TIUSerialPort talks to, at 9600 baud and, after the 0xB2 switch, at 38400: 0x00
' is a pause byte with no answer; 0xB0 and 0xB2 are echoed; 0x50 clears the status and 0x70 answers
' with the two status bytes (0x80 = ready; second byte 0x0C once the ID has been checked); 0xF5 with
' a 3-byte address (0FFFDF), a length (7) and seven ID bytes checks the ID, which is seven zero bytes
' here. Only after that do 0x75 (lock off), 0xA7 0xD0 (erase all) and 0x41 with two address bytes
' (bits 8-15, 16-23) and 256 data bytes (program one block) take effect. The loaded code is kept as
' S2 records in loaded-code.srec in the stand-in's state folder: emptied by the erase, then one line
' per 16 bytes of each block programmed.
Public Class LoaderHandler
    Inherits ProtocolHandler

    Private Shared ReadOnly s_commands() As Byte = {&H0, &HB0, &HB2, &H50, &H70, &H75, &HA7, &HF5, &H41}
    Private Shared s_busy As Boolean
    Private Shared s_lastByte As DateTime = DateTime.MinValue

    Private m_command As New List(Of Byte)
    Private m_idMatched As Boolean = False

    Public Overrides ReadOnly Property Order As Integer
        Get
            Return 200
        End Get
    End Property

    ''' <summary>
    ''' True while a command of more than one byte is being taken, so that no other handler takes
    ''' its bytes.
    ''' </summary>
    Public Shared ReadOnly Property Busy As Boolean
        Get
            Return s_busy AndAlso (DateTime.Now - s_lastByte).TotalSeconds <= 1
        End Get
    End Property

    Private ReadOnly Property CodeFile As String
        Get
            Return IO.Path.Combine(StateDir, "loaded-code.srec")
        End Get
    End Property

    Public Overrides Function Take(ByVal baud As Integer, ByVal data() As Byte) As Boolean
        If Not TakeByte(data(0), baud) Then
            Return False
        End If
        For index As Integer = 1 To data.Length - 1
            TakeByte(data(index), baud)
        Next
        Return True
    End Function

    ''' <summary>
    ''' Takes one byte from the PC; False when it is not part of this protocol. A pause of one
    ''' second drops a command left half sent.
    ''' </summary>
    Private Function TakeByte(ByVal b As Byte, ByVal baud As Integer) As Boolean
        If (DateTime.Now - s_lastByte).TotalSeconds > 1 Then
            m_command.Clear()
            s_busy = False
        End If
        If baud <> 9600 AndAlso baud <> 38400 Then
            Return False
        End If
        If m_command.Count = 0 AndAlso (Array.IndexOf(s_commands, b) < 0 OrElse RemoteDataHandler.Busy) Then
            Return False
        End If
        s_lastByte = DateTime.Now

        m_command.Add(b)
        s_busy = m_command.Count < CommandLength(m_command(0))
        If Not s_busy Then
            Run(m_command.ToArray())
            m_command.Clear()
        End If
        Return True
    End Function

    Private Shared Function CommandLength(ByVal command As Byte) As Integer
        Select Case command
            Case &HA7
                Return 2
            Case &HF5
                Return 12
            Case &H41
                Return 259
            Case Else
                Return 1
        End Select
    End Function

    Private Sub Run(ByVal command() As Byte)
        Select Case command(0)
            Case &HB0, &HB2
                Send(New Byte() {command(0)})
            Case &H70
                Send(New Byte() {&H80, If(m_idMatched, &HC, &H0)})
            Case &HF5
                m_idMatched = command(1) = &HDF AndAlso command(2) = &HFF AndAlso command(3) = &HF AndAlso command(4) = 7
                For index As Integer = 5 To 11
                    If command(index) <> 0 Then m_idMatched = False
                Next
            Case &HA7
                If m_idMatched AndAlso command(1) = &HD0 Then
                    IO.File.WriteAllText(CodeFile, "")
                End If
            Case &H41
                If m_idMatched Then
                    Dim address As Integer = command(1) * &H100 + command(2) * &H10000
                    Dim lines As New Text.StringBuilder
                    For line As Integer = 0 To 15
                        lines.AppendLine(SRecord(address + line * 16, command, 3 + line * 16))
                    Next
                    IO.File.AppendAllText(CodeFile, lines.ToString())
                End If
        End Select
    End Sub

    ''' <summary>
    ''' One S2 record of 16 data bytes: count, 24-bit address, data, and the ones' complement of the
    ''' low byte of their sum.
    ''' </summary>
    Private Shared Function SRecord(ByVal address As Integer, ByVal data() As Byte, ByVal start As Integer) As String
        Dim bytes As New List(Of Byte) From {20, CByte(address >> 16 And &HFF), CByte(address >> 8 And &HFF), CByte(address And &HFF)}
        For index As Integer = start To start + 15
            bytes.Add(data(index))
        Next
        Dim total As Integer = 0
        Dim text As String = "S2"
        For Each value As Byte In bytes
            total += value
            text &= value.ToString("X2")
        Next
        Return text & CByte(255 - (total And &HFF)).ToString("X2")
    End Function

    Private Sub Send(ByVal data() As Byte)
        Port.Write(data)
    End Sub

End Class
