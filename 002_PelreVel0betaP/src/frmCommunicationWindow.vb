#Region " Imports "
Imports System.IO.Ports
#End Region

''' <summary>
''' Serial diagnostic window. A timer opens the configured port and shows incoming text. Buttons and
''' typed keys write commands to the unit.
''' </summary>
Public Class frmCommunicationWindow

#Region " TypeDefs & Global Declarations "

    ''' <summary>
    ''' The timer drives these states: open the port, then poll for received text every tick until
    ''' the form closes.
    ''' </summary>
    Enum STATE_MACHINE
        OPEN_PORT_STATE = 0
        SEARCH_FOR_RECEIVE
        CANCEL_STATE
    End Enum

    Private Const RETRY_COUNT As Integer = 3

    Dim m_EngineSerialPortAccess As New class_EngineSerialPort
    Dim m_errorMsg As String = ""
    Dim m_stateRetryCount As Integer = RETRY_COUNT
    Dim m_PresentState As STATE_MACHINE = STATE_MACHINE.OPEN_PORT_STATE


#End Region

#Region " Form Events "

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub frmCommunicationWindow_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' CANCEL_STATE means an error box already chose to quit, so the close goes ahead without
        ' asking again.
        If m_PresentState = STATE_MACHINE.CANCEL_STATE Then
            'continue to close
        ElseIf MsgBox("Are you sure you want to close" & vbCrLf & "the Communications Window?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2) = MsgBoxResult.No Then
            ' Cancelling here leaves the port open and the parent's choices unchanged.
            e.Cancel = True
            Exit Sub
        End If

        If SerialPortAccess.IsOpen Then
            SerialPortAccess.Close()
        End If

        'enable GUI choices
        My.Forms.mdiLoaderParent.EnableChoices(True)

    End Sub

#End Region

#Region " States "

    Private Sub tmrStateMachine_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrStateMachine.Tick
        Static tick As Integer = -1

        'stop the state machine
        tmrStateMachine.Enabled = False

        Select Case m_PresentState
            Case STATE_MACHINE.OPEN_PORT_STATE

                'Get the serial port from the settings
                Dim com As String = My.Settings.ComPort
                ' The port name comes from the user setting on every open attempt, so a changed
                ' setting takes effect on a retry.
                SerialPortAccess.PortName = com
                SerialPortAccess.BaudRate = 57600
                ' N, 8, 1 matches the SerialPort defaults for parity, data bits and stop bits,
                ' which are not set here.
                lblStatus.Text = "Trying to open the Serial Port " & SerialPortAccess.PortName & " at " & SerialPortAccess.BaudRate.ToString & ", N, 8, 1"
                Try
                    ' Open throws if the port is already open, so it is closed first.
                    If SerialPortAccess.IsOpen Then
                        SerialPortAccess.Close()
                    End If
                    SerialPortAccess.Open()
                    ' The state advances only after Open succeeds. If Open throws, the state stays
                    ' OPEN_PORT_STATE and a retry reopens the port on the next tick.
                    m_PresentState = STATE_MACHINE.SEARCH_FOR_RECEIVE
                Catch ex As Exception
                    ErrorBox("Unable to open the specified serial port." & vbCrLf & ex.Message)
                End Try


            Case STATE_MACHINE.SEARCH_FOR_RECEIVE
                lblStatus.Text = "Connected to Serial Port " & SerialPortAccess.PortName & " at " & SerialPortAccess.BaudRate.ToString & ", N, 8, 1"
                ' Forces a repaint, because the receive box is updated from inside the tick.
                Me.Update()

                Dim strbuf As String
                Try
                    ' ReadExisting returns only what is already buffered, possibly an empty
                    ' string, and does not wait. Every 10 ms tick appends it to the receive box.
                    ' Errors are ignored and the state stays here.
                    strbuf = SerialPortAccess.ReadExisting
                    txtReceive.Text &= strbuf
                Catch ex As Exception
                    'nothing in buffer
                End Try

            Case STATE_MACHINE.CANCEL_STATE
                Me.Close()
                Exit Sub
        End Select

        ' Only reached by the open and receive states. CANCEL_STATE exits above, so the timer
        ' stays off once closing starts.
        tmrStateMachine.Enabled = True

    End Sub
#End Region

#Region " Error Handling "
    ''' <summary>
    ''' Reports an error from the current state. It either sets CANCEL_STATE, which makes the next
    ''' tick close the form, or resets the retry fields and leaves the state as it is.
    ''' </summary>
    Private Sub ErrorBox(ByVal errorMessage As String, Optional ByVal retryButton As Boolean = True)
        System.Media.SystemSounds.Asterisk.Play()
        If retryButton Then
            'ask to retry
            If MsgBox("An Error has occured during " & vbCrLf & Me.lblTitle.Text & vbCrLf & vbCrLf & _
                             "Logged as Error in" & vbCrLf & _
                             m_PresentState.ToString & vbCrLf & _
                             lblStatus.Text & vbCrLf & errorMessage, _
                             MsgBoxStyle.Critical + MsgBoxStyle.OkCancel + MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Cancel Then
                m_PresentState = STATE_MACHINE.CANCEL_STATE
            Else
                'reset for retry
                m_errorMsg = ""
                ' Reset to RETRY_COUNT, which is 3, before the failed step is retried.
                m_stateRetryCount = RETRY_COUNT
            End If
        Else
            ' OK is the only button here, so this always moves to CANCEL_STATE.
            If MsgBox("An Error has occured during " & vbCrLf & Me.lblTitle.Text & vbCrLf & vbCrLf & _
                             "Logged as Error in" & vbCrLf & _
                             m_PresentState.ToString & vbCrLf & _
                             lblStatus.Text & vbCrLf & errorMessage, _
                             MsgBoxStyle.Exclamation) = MsgBoxResult.Ok Then
                m_PresentState = STATE_MACHINE.CANCEL_STATE
            End If
        End If
    End Sub
#End Region

#Region " Form Control Events "
    Private Sub lnkShowInstructions_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkShowInstructions.LinkClicked
        pnlInstructions.Visible = True
    End Sub

    Private Sub lnkHideInstructions_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkHideInstructions.LinkClicked
        pnlInstructions.Visible = False
    End Sub

    Private Sub btnClearReceive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearReceive.Click
        txtReceive.Text = ""
    End Sub

    Private Sub btnClearSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearSend.Click
        txtSend.Text = ""
    End Sub

    Private Sub txtSend_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSend.KeyPress
        ' With the port closed, keys are only typed into the box and nothing is sent.
        If SerialPortAccess.IsOpen Then
            'CR -> CR/LF
            If CStr(e.KeyChar) = Chr(13) Or CStr(e.KeyChar) = Chr(10) Then
                SerialPortAccess.Write(vbCrLf)
            Else
                SerialPortAccess.Write(e.KeyChar.ToString)
            End If
        End If
    End Sub

    Private Sub btnUnlock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUnlock.Click
        If SerialPortAccess.IsOpen Then
            Dim code As String
            Dim tp As New class_TIUPassword
            Dim instr As String
            Dim keyIndex As Integer
            Dim buf As String

            Try
                ' Anything already pending is discarded so that the ReadLine below gets the reply
                ' to this command and not earlier output.
                buf = SerialPortAccess.ReadExisting
                ' WriteLine adds the port's NewLine after the explicit CR.
                SerialPortAccess.WriteLine("H2" & vbCr)
                ' Appending to txtSend.Text does not raise KeyPress, so the log line is not sent
                ' again.
                txtSend.Text &= "H2" & vbCrLf
                ' ReadLine blocks the UI thread until a full line arrives or ReadTimeout expires.
                ' Trimming removes the line ending, so EndsWith(" okay") can match.
                instr = SerialPortAccess.ReadLine.Trim
                txtReceive.Text &= instr
                keyIndex = instr.IndexOf("H2 ")
                If instr.Contains("H2 ") And instr.EndsWith(" okay") Then
                    ' IndexOf is 0-based but Mid is 1-based, so keyIndex + 4 is the first
                    ' character after "H2 ". For a reply "H2 ABCD okay", keyIndex is 0 and
                    ' Mid(instr, 4, 4) gives "ABCD", the four characters passed to
                    ' CalculatePassword.
                    code = tp.CalculatePassword(Mid(instr, keyIndex + 4, 4))
                    buf = SerialPortAccess.ReadExisting
                    SerialPortAccess.WriteLine("H3" & code & vbCr)
                    txtSend.Text &= "H3" & code & vbCrLf
                    instr = SerialPortAccess.ReadLine.Trim
                    txtReceive.Text &= instr
                    ' Success requires the unit to echo the full H3 command followed by " okay".
                    If instr.Contains("H3" & code & " okay") Then
                        'unlock successful
                    Else
                        ' ApplicationException does not derive from SystemException, so the catch
                        ' below does not take it. Both protocol failures leave this handler as
                        ' exceptions.
                        Throw New ApplicationException("Application Error ")
                    End If
                Else
                    Throw New ApplicationException("Application Error")
                End If
            Catch ex As SystemException
                ' Port errors such as a ReadLine timeout are rethrown as ApplicationException.
                ' Nothing in this form catches them.
                Throw New ApplicationException("System Error" & ex.Message)
            End Try
        End If

    End Sub

    Private Sub btnK004000_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnK004000.Click
        If SerialPortAccess.IsOpen Then
            Try
                ' Pending input is read and dropped before the command, so it never reaches the
                ' receive box.
                Dim buf As String = SerialPortAccess.ReadExisting
                SerialPortAccess.WriteLine("K004000" & vbCr)
                txtSend.Text &= "K004000" & vbCrLf
            Catch ex As SystemException
                Throw New ApplicationException("System Error" & ex.Message)
            End Try
        End If
    End Sub
    Private Sub btnR004000000100_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnR004000000100.Click
        If SerialPortAccess.IsOpen Then
            Try
                Dim buf As String = SerialPortAccess.ReadExisting
                SerialPortAccess.WriteLine("R004000000100" & vbCr)
                txtSend.Text &= "R004000000100" & vbCrLf
            Catch ex As SystemException
                Throw New ApplicationException("System Error" & ex.Message)
            End Try
        End If
    End Sub
    Private Sub btnSendData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendData.Click
        If SerialPortAccess.IsOpen Then
            Try
                Dim buf As String = SerialPortAccess.ReadExisting
                ' No CR is appended, so only the port's NewLine ends this line.
                SerialPortAccess.WriteLine("00112233445566778899AABBCCDDEEFF")
                ' The log entry has no line break, so the next entry continues on the same line.
                txtSend.Text &= "00112233445566778899AABBCCDDEEFF"
            Catch ex As SystemException
                Throw New ApplicationException("System Error" & ex.Message)
            End Try
        End If
    End Sub

    Private Sub btnW000000000008_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If SerialPortAccess.IsOpen Then
            Try
                Dim buf As String = SerialPortAccess.ReadExisting
                SerialPortAccess.WriteLine("W000000000008" & vbCr)
                txtSend.Text &= "W000000000008" & vbCrLf
            Catch ex As SystemException
                Throw New ApplicationException("System Error" & ex.Message)
            End Try
        End If
    End Sub
    Private Sub btnW000010000008_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If SerialPortAccess.IsOpen Then
            Try
                Dim buf As String = SerialPortAccess.ReadExisting
                SerialPortAccess.WriteLine("W000010000008" & vbCr)
                txtSend.Text &= "W000010000008" & vbCrLf
            Catch ex As SystemException
                Throw New ApplicationException("System Error" & ex.Message)
            End Try
        End If
    End Sub
    Private Sub btnW000020000008_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If SerialPortAccess.IsOpen Then
            Try
                Dim buf As String = SerialPortAccess.ReadExisting
                SerialPortAccess.WriteLine("W000020000008" & vbCr)
                txtSend.Text &= "W000020000008" & vbCrLf
            Catch ex As SystemException
                Throw New ApplicationException("System Error" & ex.Message)
            End Try
        End If
    End Sub

    Private Sub btnW000030000008_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If SerialPortAccess.IsOpen Then
            Try
                Dim buf As String = SerialPortAccess.ReadExisting
                SerialPortAccess.WriteLine("W000030000008" & vbCr)
                txtSend.Text &= "W000030000008" & vbCrLf
            Catch ex As SystemException
                Throw New ApplicationException("System Error" & ex.Message)
            End Try
        End If
    End Sub
    Private Sub btnSendData08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If SerialPortAccess.IsOpen Then
            Try
                Dim buf As String = SerialPortAccess.ReadExisting
                SerialPortAccess.WriteLine("0011223344556677")
                txtSend.Text &= "0011223344556677"
            Catch ex As SystemException
                Throw New ApplicationException("System Error" & ex.Message)
            End Try
        End If
    End Sub

    Private Sub btnW000009000008_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If SerialPortAccess.IsOpen Then
            Try
                Dim buf As String = SerialPortAccess.ReadExisting
                SerialPortAccess.WriteLine("W000008000008" & vbCr)
                txtSend.Text &= "W000008000008" & vbCrLf
            Catch ex As SystemException
                Throw New ApplicationException("System Error" & ex.Message)
            End Try
        End If
    End Sub
    Private Sub btnW000019000008_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If SerialPortAccess.IsOpen Then
            Try
                Dim buf As String = SerialPortAccess.ReadExisting
                SerialPortAccess.WriteLine("W000018000008" & vbCr)
                txtSend.Text &= "W000018000008" & vbCrLf
            Catch ex As SystemException
                Throw New ApplicationException("System Error" & ex.Message)
            End Try
        End If
    End Sub
    Private Sub btnW000029000008_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If SerialPortAccess.IsOpen Then
            Try
                Dim buf As String = SerialPortAccess.ReadExisting
                SerialPortAccess.WriteLine("W000028000008" & vbCr)
                txtSend.Text &= "W000028000008" & vbCrLf
            Catch ex As SystemException
                Throw New ApplicationException("System Error" & ex.Message)
            End Try
        End If
    End Sub

    Private Sub btnW000039000008_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If SerialPortAccess.IsOpen Then
            Try
                Dim buf As String = SerialPortAccess.ReadExisting
                SerialPortAccess.WriteLine("W000038000008" & vbCr)
                txtSend.Text &= "W000038000008" & vbCrLf
            Catch ex As SystemException
                Throw New ApplicationException("System Error" & ex.Message)
            End Try
        End If
    End Sub
    Private Sub btnW004000000010_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnW004000000010.Click
        If SerialPortAccess.IsOpen Then
            Try
                Dim buf As String = SerialPortAccess.ReadExisting
                SerialPortAccess.WriteLine("W004000000010" & vbCr)
                txtSend.Text &= "W004000000010" & vbCrLf
            Catch ex As SystemException
                Throw New ApplicationException("System Error" & ex.Message)
            End Try
        End If
    End Sub
    Private Sub btnW000010000010_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If SerialPortAccess.IsOpen Then
            Try
                Dim buf As String = SerialPortAccess.ReadExisting
                SerialPortAccess.WriteLine("W000010000010" & vbCr)
                txtSend.Text &= "W000010000010" & vbCrLf
            Catch ex As SystemException
                Throw New ApplicationException("System Error" & ex.Message)
            End Try
        End If
    End Sub
    Private Sub btnW000020000010_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If SerialPortAccess.IsOpen Then
            Try
                Dim buf As String = SerialPortAccess.ReadExisting
                SerialPortAccess.WriteLine("W000020000010" & vbCr)
                txtSend.Text &= "W000020000010" & vbCrLf
            Catch ex As SystemException
                Throw New ApplicationException("System Error" & ex.Message)
            End Try
        End If
    End Sub

    Private Sub btnW000030000010_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If SerialPortAccess.IsOpen Then
            Try
                Dim buf As String = SerialPortAccess.ReadExisting
                SerialPortAccess.WriteLine("W000030000010" & vbCr)
                txtSend.Text &= "W000030000010" & vbCrLf
            Catch ex As SystemException
                Throw New ApplicationException("System Error" & ex.Message)
            End Try
        End If
    End Sub
    Private Sub btnK010000_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If SerialPortAccess.IsOpen Then
            Try
                Dim buf As String = SerialPortAccess.ReadExisting
                SerialPortAccess.WriteLine("K010000" & vbCr)
                txtSend.Text &= "K010000" & vbCrLf
            Catch ex As SystemException
                Throw New ApplicationException("System Error" & ex.Message)
            End Try
        End If
    End Sub
    Private Sub btnK020000_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If SerialPortAccess.IsOpen Then
            Try
                Dim buf As String = SerialPortAccess.ReadExisting
                SerialPortAccess.WriteLine("K020000" & vbCr)
                txtSend.Text &= "K020000" & vbCrLf
            Catch ex As SystemException
                Throw New ApplicationException("System Error" & ex.Message)
            End Try
        End If
    End Sub
    Private Sub btnR000000100000_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If SerialPortAccess.IsOpen Then
            Try
                Dim buf As String = SerialPortAccess.ReadExisting
                SerialPortAccess.WriteLine("R000000010000" & vbCr)
                txtSend.Text &= "R000000010000" & vbCrLf
            Catch ex As SystemException
                Throw New ApplicationException("System Error" & ex.Message)
            End Try
        End If
    End Sub
    Private Sub btnR020000100000_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If SerialPortAccess.IsOpen Then
            Try
                Dim buf As String = SerialPortAccess.ReadExisting
                SerialPortAccess.WriteLine("R020000010000" & vbCr)
                txtSend.Text &= "R020000010000" & vbCrLf
            Catch ex As SystemException
                Throw New ApplicationException("System Error" & ex.Message)
            End Try
        End If
    End Sub

    Private Sub btnR010000010000_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If SerialPortAccess.IsOpen Then
            Try
                Dim buf As String = SerialPortAccess.ReadExisting
                SerialPortAccess.WriteLine("R010000010000" & vbCr)
                txtSend.Text &= "R010000010000" & vbCrLf
            Catch ex As SystemException
                Throw New ApplicationException("System Error" & ex.Message)
            End Try
        End If
    End Sub
    Private Sub btnK380000_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnK380000.Click
        If SerialPortAccess.IsOpen Then
            Try
                Dim buf As String = SerialPortAccess.ReadExisting
                SerialPortAccess.WriteLine("K380000" & vbCr)
                txtSend.Text &= "K380000" & vbCrLf
            Catch ex As SystemException
                Throw New ApplicationException("System Error" & ex.Message)
            End Try
        End If
    End Sub
    Private Sub btnR380000000100_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnR380000000100.Click
        If SerialPortAccess.IsOpen Then
            Try
                Dim buf As String = SerialPortAccess.ReadExisting
                SerialPortAccess.WriteLine("R380000000100" & vbCr)
                txtSend.Text &= "R380000000100" & vbCrLf
            Catch ex As SystemException
                Throw New ApplicationException("System Error" & ex.Message)
            End Try
        End If
    End Sub
    Private Sub btnW380000000010_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnW380000000010.Click
        If SerialPortAccess.IsOpen Then
            Try
                Dim buf As String = SerialPortAccess.ReadExisting
                SerialPortAccess.WriteLine("W380000000010" & vbCr)
                txtSend.Text &= "W380000000010" & vbCrLf
            Catch ex As SystemException
                Throw New ApplicationException("System Error" & ex.Message)
            End Try
        End If
    End Sub
    Private Sub btnSendEISData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendEISData.Click
        If SerialPortAccess.IsOpen Then
            Try
                Dim buf As String = SerialPortAccess.ReadExisting
                ' Sent as one line with only the port's NewLine after it, unlike the commands that
                ' add a CR.
                SerialPortAccess.WriteLine("45495321AFBB0300010000002400000001100400505200000220080000003B00000001000320080000003C000000020000000000")
                txtSend.Text &= "45495321AFBB0300010000002400000001100400505200000220080000003B00000001000320080000003C000000020000000000"
            Catch ex As SystemException
                Throw New ApplicationException("System Error" & ex.Message)
            End Try
        End If
    End Sub
    Private Sub btnW004000000034_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnW004000000034.Click
        If SerialPortAccess.IsOpen Then
            Try
                Dim buf As String = SerialPortAccess.ReadExisting
                SerialPortAccess.WriteLine("W004000000034" & vbCr)
                txtSend.Text &= "W004000000034" & vbCrLf
            Catch ex As SystemException
                Throw New ApplicationException("System Error" & ex.Message)
            End Try
        End If
    End Sub

#End Region

End Class
