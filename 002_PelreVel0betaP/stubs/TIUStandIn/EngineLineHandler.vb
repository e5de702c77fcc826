''' <summary>
''' Part of the TIU stand-in (a device stand-in, not the program): the TIU's command line protocol
''' at 57600 baud, with the engine behind it. A command is a line ended by CR (LF is ignored); the
''' answer is one line (CR LF) that repeats the command, adds data after a space and ends in
''' " okay", or in " error" / " locked" / " no". The unit starts locked: only Y1 and the password
''' exchange (H2 challenge, H3 answer) work until the right answer comes. After "W aaaaaa nnnnnn"
''' the unit takes 2n hex characters of data (other bytes between them are skipped) and then
''' answers "W... done okay". Commands are listed in class_EngineSerialPort's header.
''' </summary>
Public Class EngineLineHandler
    Inherits ProtocolHandler

    Private ReadOnly m_line As New System.Text.StringBuilder
    Private m_locked As Boolean = True
    Private m_challenge As String = Nothing
    Private m_selected As Boolean = False
    Private m_power As Boolean = True
    Private ReadOnly m_random As New Random
    ' Write in progress: its command, address and the hex characters still wanted.
    Private m_writeCommand As String = Nothing
    Private m_writeAddress As Integer
    Private ReadOnly m_writeData As New System.Text.StringBuilder
    Private m_writeLength As Integer
    Private m_lastByte As DateTime = DateTime.MinValue

    Public Overrides ReadOnly Property Order As Integer
        Get
            Return 1000
        End Get
    End Property

    Public Overrides Function Take(ByVal baud As Integer, ByVal data() As Byte) As Boolean
        If baud <> 57600 Then Return False
        ' A write whose data stopped coming for two seconds is dropped.
        If m_writeCommand IsNot Nothing AndAlso (Now - m_lastByte).TotalSeconds > 2 Then m_writeCommand = Nothing
        m_lastByte = Now
        For Each b As Byte In data
            Dim c As Char = Chr(b)
            If m_writeCommand IsNot Nothing Then
                If Uri.IsHexDigit(c) Then
                    m_writeData.Append(c)
                    If m_writeData.Length = 2 * m_writeLength Then FinishWrite()
                    Continue For
                ElseIf c = vbCr OrElse c = vbLf OrElse c = " "c Then
                    Continue For
                End If
                ' Anything else ends the write unfinished and starts a command.
                Port.Write(m_writeCommand & " error" & vbCrLf)
                m_writeCommand = Nothing
            End If
            If c = vbCr Then
                Dim command As String = m_line.ToString.Trim
                m_line.Length = 0
                If command.Length > 0 Then Port.Write(Answer(command) & vbCrLf)
            ElseIf c <> vbLf Then
                m_line.Append(c)
            End If
        Next
        Return True
    End Function

    Private Function Answer(ByVal command As String) As String
        If command = "Y1" Then Return If(m_locked, "Y1 locked", "Y1 okay")
        If command = "H2" Then
            m_challenge = m_random.Next(0, &H10000).ToString("X4")
            Return "H2 " & m_challenge & " okay"
        End If
        If command.StartsWith("H3") Then
            Dim tp As New class_TIUPassword
            If m_challenge IsNot Nothing AndAlso command.Substring(2) = tp.CalculatePassword(m_challenge) Then
                m_locked = False
                Return command & " okay"
            End If
            Return command & " error"
        End If
        If m_locked Then Return command & " locked"

        Select Case command
            Case "X0", "X1" : Return command & " okay"
            Case "o0" : m_power = False : Return command & " okay"
            Case "o1" : m_power = True : Return command & " okay"
            Case "La" : Return command & If(Engine.LongAddressing, " okay", " no")
            Case "Le" : Return command & If(Engine.ExtendedAddressing, " okay", " no")
            Case "E" : Return If(m_power, "E " & Engine.Address & " okay", "E okay")
        End Select
        If command.StartsWith("y") Then
            m_selected = m_power AndAlso command.Substring(1) = Engine.Address.ToString
            Return command & If(m_selected, " okay", " error")
        End If
        ' The rest goes to the engine, which must be powered and chosen.
        If Not (m_power AndAlso m_selected) Then Return command & " error"
        Try
            Return command & EngineCommand(command)
        Catch ex As Exception
            Return command & " error"
        End Try
    End Function

    ''' <summary>The engine's part of the answer, after the repeated command.</summary>
    Private Function EngineCommand(ByVal command As String) As String
        Select Case command
            Case "Z1", "u4", "F0", "Lf", "Lc", "aa0" : Return " okay"
            Case "q" : Return " " & Engine.Quality & " okay"
            Case "T" : Return " " & Engine.TypeCode & " okay"
            Case "M" : Return " " & Engine.MemoryMB & " okay"
            Case "If" : Return " 01 2249 okay"
        End Select
        Dim letter As Char = command(0)
        Dim args As String = command.Substring(1)
        Select Case letter
            Case "s"c, "v"c
                Convert.ToInt32(args, 16)
                Return " okay"
            Case "G"c
                Return " " & Engine.EE(Convert.ToInt32(args, 16)).ToString("X2") & " okay"
            Case "g"c
                Engine.SetEE(Convert.ToInt32(args.Substring(0, 2), 16), Convert.ToByte(args.Substring(2, 2), 16))
                Return " okay"
            Case "K"c
                Dim address As Integer = Convert.ToInt32(args, 16)
                If args.Length <> 6 OrElse address >= Engine.Memory.Length Then Return " error"
                Engine.EraseSector(address)
                Return " okay"
            Case "R"c, "W"c
                If args.Length <> 12 Then Return " error"
                Dim address As Integer = Convert.ToInt32(args.Substring(0, 6), 16)
                Dim length As Integer = Convert.ToInt32(args.Substring(6, 6), 16)
                If length = 0 OrElse length > &H10000 OrElse address + length > Engine.Memory.Length Then Return " error"
                If letter = "R"c Then
                    Return " " & BitConverter.ToString(Engine.Memory, address, length).Replace("-", "") & " okay"
                End If
                m_writeCommand = command
                m_writeAddress = address
                m_writeLength = length
                m_writeData.Length = 0
                Return " okay"
        End Select
        Return " error"
    End Function

    Private Sub FinishWrite()
        Dim text As String = m_writeData.ToString
        Dim data(m_writeLength - 1) As Byte
        For i As Integer = 0 To data.Length - 1
            data(i) = Convert.ToByte(text.Substring(2 * i, 2), 16)
        Next
        Engine.Program(m_writeAddress, data)
        Port.Write(m_writeCommand & " done okay" & vbCrLf)
        m_writeCommand = Nothing
    End Sub

End Class
