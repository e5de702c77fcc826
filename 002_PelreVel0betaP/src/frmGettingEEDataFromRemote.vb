''' <summary>
''' Runs a timer-driven state machine that fetches the EE data from a Remote through a TIU on a
''' serial port and saves it to a file the user picks. Each tick of tmrStateMachine handles the
''' state in m_PresentState, sets the next state and re-enables the timer, passing through file
''' selection, port discovery, TIU search, waiting for upload, block-by-block reading and the file
''' write. m_TIURemoteEEDataSerialPortAccess holds the open port and the received data between
''' states, and ErrorBox plus the shared retry counter decide whether a failing state is tried again
''' or the form closes. Closing from any state but CANCEL_STATE asks for confirmation, and every
''' close shuts the port and calls mdiLoaderParent.EnableChoices(True).
''' </summary>
Public Class frmGettingEEDataFromRemote
    ''' <summary>
    ''' One received packet is CHECKSUM_SIZE + ADDRESS_SIZE + DATA_SIZE = 1 + 4 + 32 = 37 bytes,
    ''' which is the byte count READ_DATA_STATE waits for and passes to ReadDataBlock.
    ''' </summary>
    Public Const ADDRESS_SIZE As Integer = 4
    Public Const DATA_SIZE As Integer = 32
    Public Const CHECKSUM_SIZE As Integer = 1

    Private Const START_ADDRESS As Integer = &H0
    ''' <summary>
    ''' END_ADDRESS is both the progress bar maximum and the mask that detects the final block: a
    ''' received value whose low 16 bits are all ones ends the read.
    ''' </summary>
    Private Const END_ADDRESS As Integer = &HFFFF
    ''' <summary>
    ''' Number of failures allowed in a state before ErrorBox asks the user whether to keep retrying
    ''' or cancel.
    ''' </summary>
    Private Const RETRY_COUNT As Integer = 3

    ''' <summary>
    ''' Builds up the messages from each failed attempt in the current state, so ErrorBox can show
    ''' the whole history; it is cleared whenever a state succeeds or the user chooses to retry.
    ''' </summary>
    Private m_errorMsg As String = ""
    Private m_stateRetryCount As Integer = RETRY_COUNT
    Public Enum STATE_MACHINE
        SELECT_FILE_STATE
        PREP_FOR_GET_PORTS_STATE
        GET_PORTS_STATE
        OPEN_PORT_STATE
        SEARCH_FOR_TIU_STATE
        CHECK_FOR_UPLOAD_STATE
        PREP_FOR_READ_DATA_STATE
        READ_DATA_STATE
        WRITE_DATA_TO_FILE_STATE
        COMPLETE_STATE
        CANCEL_STATE
    End Enum
    ''' <summary>
    ''' Starts at SELECT_FILE_STATE, and btnStartTIUSearch_Click also sets it there before starting
    ''' the timer.
    ''' </summary>
    Dim m_PresentState As STATE_MACHINE = STATE_MACHINE.SELECT_FILE_STATE

    Dim m_TIURemoteEEDataSerialPortAccess As New class_TIURemoteEEDataSerialPort
    Dim m_FileUtils As New class_FileUtils

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub frmGettingEEDataFromRemote_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Reaching CANCEL_STATE means the state machine itself asked to close, so no confirmation
        ' is needed; any other close, including btnCancel, is confirmed first.
        If (m_PresentState <> STATE_MACHINE.CANCEL_STATE) Then

            ' The timer is stopped while the question is open so no tick runs behind the modal
            ' box; answering No puts it back exactly as it was.
            Dim timerWasRunning As Boolean = tmrStateMachine.Enabled
            tmrStateMachine.Enabled = False
            If MsgBox("Are you sure you want to stop" & vbCrLf & "Getting the EE Data from the Remote?", vbQuestion + vbYesNo + vbDefaultButton2) = vbNo Then
                'Cancel closing of form.
                e.Cancel = True
                tmrStateMachine.Enabled = timerWasRunning
                Exit Sub
            End If
        End If
        ' Closing the port here frees it for other programs whichever way the form is left.
        If (m_TIURemoteEEDataSerialPortAccess.m_comPort.IsOpen) Then
            m_TIURemoteEEDataSerialPortAccess.m_comPort.Close()
        End If
        mdiLoaderParent.EnableChoices(True)

        'Disable the State Machine.
        tmrStateMachine.Enabled = False
    End Sub

    Private Sub tmrStateMachine_Tick(sender As System.Object, e As System.EventArgs) Handles tmrStateMachine.Tick
        ' Static locals keep their values between ticks for this form, which is how the port
        ' index, current block address and timeouts survive from one state to the next.
        Static CurrentAddress As Integer = 0
        Static m_RXComPortNumber As Integer = (-1)
        Static m_bytesTimeout As Integer = 50
        Static m_waitingCount As Integer = 0

        ' The timer is stopped for the whole tick so the modal dialogs and blocking port calls
        ' below cannot overlap a second tick; it is turned back on at the end unless the state
        ' closes the form.
        tmrStateMachine.Enabled = False
        Me.Cursor = Cursors.AppStarting

        Select Case (m_PresentState)
            Case STATE_MACHINE.SELECT_FILE_STATE
                Try
                    ' With no remembered file the dialog opens in the folder under the program's
                    ' startup path; otherwise it starts from what TrimFileName returns for the
                    ' last saved file.
                    If (My.Settings.LastEEPromFileName = Nothing) Then
                        dlgSaveEEDataFile.InitialDirectory = Application.StartupPath & "\My MELMEZA Files"
                    Else
                        dlgSaveEEDataFile.InitialDirectory = m_FileUtils.TrimFileName(My.Settings.LastEEPromFileName)
                    End If
                    If (dlgSaveEEDataFile.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                        m_PresentState = STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
                    Else
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    End If
                Catch ex As Exception
                    MsgBox("Critical Error. Unable to continue." & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Critical)
                    m_PresentState = STATE_MACHINE.CANCEL_STATE                    'We have to quit this program.
                End Try

            Case STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
                pnlProgramming.Visible = False
                pnlStatus.Visible = False
                grpStatusBox.Visible = True
                pnlInstructions.Visible = True
                btnCancel.Visible = True
                btnStartTIUSearch.Visible = False
                m_waitingCount = 0

                m_PresentState = STATE_MACHINE.GET_PORTS_STATE

            Case STATE_MACHINE.GET_PORTS_STATE
                If (My.Computer.Ports.SerialPortNames.Count = 0) Then
                    MsgBox("Critical Error. Unable to continue." & vbCrLf & "No serial ports are detected on this computer.", MsgBoxStyle.Critical)
                    m_PresentState = STATE_MACHINE.CANCEL_STATE                    'We have to quit this program.
                Else
                    ' Ports are tried from the highest index downward, wrapping to the top after
                    ' index 0: with three ports the order is 2, 1, 0, 2 and so on, and the bound
                    ' check also covers ports vanishing between passes.
                    If (m_RXComPortNumber = (-1)) Then                  'Just started.
                        m_RXComPortNumber = My.Computer.Ports.SerialPortNames.Count - 1
                    Else
                        m_RXComPortNumber -= 1                   'Got some, so try the next lower number.
                        If (m_RXComPortNumber < 0) OrElse (m_RXComPortNumber >= My.Computer.Ports.SerialPortNames.Count) Then m_RXComPortNumber = My.Computer.Ports.SerialPortNames.Count - 1
                    End If
                    m_PresentState = STATE_MACHINE.OPEN_PORT_STATE
                End If

            Case STATE_MACHINE.OPEN_PORT_STATE
                Dim desiredPort As String

                ' With a fixed ComPort setting the same named port is reopened on every pass, so
                ' the index walk above only matters in Auto mode.
                If (My.Settings.ComPort = "Auto") Then
                    desiredPort = My.Computer.Ports.SerialPortNames(m_RXComPortNumber)
                Else
                    desiredPort = My.Settings.ComPort
                End If
                Try
                    ' The port must be closed before PortName can be changed for the next
                    ' candidate.
                    If (m_TIURemoteEEDataSerialPortAccess.m_comPort.IsOpen = True) Then
                        m_TIURemoteEEDataSerialPortAccess.m_comPort.Close()
                    End If
                    m_TIURemoteEEDataSerialPortAccess.m_comPort.PortName = desiredPort
                    m_TIURemoteEEDataSerialPortAccess.m_comPort.BaudRate = 9600
                    m_TIURemoteEEDataSerialPortAccess.m_comPort.Open()
                    m_errorMsg = ""                 'reset for new state.
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SEARCH_FOR_TIU_STATE
                Catch ex As Exception
                    ' OK goes back to GET_PORTS_STATE, which moves on to the next port index;
                    ' Cancel ends the whole operation.
                    If (MsgBox("WARNING: Unable to search for TIU on " & desiredPort & vbCrLf & ex.Message & vbCrLf & vbCrLf & "Another running program may be using this port.", MsgBoxStyle.OkCancel + MsgBoxStyle.Critical + MsgBoxStyle.Question) = MsgBoxResult.Ok) Then
                        m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                    Else
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    End If
                End Try

            Case STATE_MACHINE.SEARCH_FOR_TIU_STATE
                ' The dots grow by one per attempt as a progress hint, since PadRight pads the
                ' single space out to m_waitingCount characters.
                lblStatus.Text = "Searching for TIU on " & m_TIURemoteEEDataSerialPortAccess.m_comPort.PortName & " ".PadRight(m_waitingCount, ".")
                m_waitingCount += 1
                ' After more than 50 failed searches the user is warned once and the count
                ' restarts, so the warning reappears roughly every 51 attempts while searching
                ' continues.
                If (m_waitingCount > 50) Then               'Give them an option to do something if it takes to long.
                    MsgBox("WARNING: The program is having a hard time finding a TIU connected." & vbCrLf & "Confirm that all the connections are correct and cycle power on the TIU.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                    m_waitingCount = 0          'reset for next time.
                End If
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    ' Success moves on to waiting for the upload; any exception is taken as no TIU
                    ' on this port, and control goes back to GET_PORTS_STATE for the next one.
                    m_TIURemoteEEDataSerialPortAccess.CheckForTIUReady()
                    m_errorMsg = ""                 'reset for new state.
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.CHECK_FOR_UPLOAD_STATE
                Catch ex As Exception
                    'Could not find TIU on this port, so try next port.
                    m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                End Try
            Case STATE_MACHINE.CHECK_FOR_UPLOAD_STATE
                lblStatus.Text = "Waiting for upload command from Remote using TIU on " & m_TIURemoteEEDataSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    ' On failure the state stays the same so the check runs again next tick; after
                    ' three failures ErrorBox either cancels or resets the counters for three more
                    ' tries.
                    m_TIURemoteEEDataSerialPortAccess.CheckForUploadResponse()
                    m_errorMsg = ""                 'reset for new state.
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.PREP_FOR_READ_DATA_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            Case STATE_MACHINE.PREP_FOR_READ_DATA_STATE
                ' The tick interval drops to 10 ms so the receive buffer is polled often during
                ' the bulk read.
                tmrStateMachine.Interval = 10
                pnlInstructions.Visible = False
                pnlStatus.Visible = False
                pnlProgramming.Visible = True
                lblFileName.Text = dlgSaveEEDataFile.FileName
                lblStartTime.Text = "Started at: " & TimeOfDay.ToShortTimeString
                ' Progress bars and the status line are set up only when starting from address 0,
                ' so a read that stopped part way keeps its position.
                If (CurrentAddress = START_ADDRESS) Then
                    CurrentAddress = START_ADDRESS            'Reset for next time.
                    pbSendData.Minimum = 0
                    pbSendData.Maximum = END_ADDRESS
                    pbSendDataTotal.Minimum = 0
                    pbSendDataTotal.Maximum = END_ADDRESS
                    lblStatus.Text = "Getting the EE Data from the Remote using TIU on " & m_TIURemoteEEDataSerialPortAccess.m_comPort.PortName & "  (" & Hex$(CurrentAddress).Trim.PadLeft(4, "0") & ")"
                End If
                ' m_bytesTimeout counts ticks without a full packet: 250 ticks at the 10 ms
                ' interval before one retry is used up.
                m_bytesTimeout = 250
                m_errorMsg = ""                 'reset for new state.
                m_stateRetryCount = RETRY_COUNT
                m_PresentState = STATE_MACHINE.READ_DATA_STATE

            Case STATE_MACHINE.READ_DATA_STATE
                lblStatus.Text = "Getting the EE Data from the Remote using TIU on " & m_TIURemoteEEDataSerialPortAccess.m_comPort.PortName & "  (" & Hex$(CurrentAddress).Trim.PadLeft(4, "0") & ")"
                Me.Update()

                Dim m_receivedPacketLength As Integer = m_TIURemoteEEDataSerialPortAccess.m_comPort.BytesToRead

                'Wait for entire packet to be received
                If (m_receivedPacketLength >= CHECKSUM_SIZE + (ADDRESS_SIZE + DATA_SIZE)) Then
                    Try
                        Dim receivedValue As Integer = m_TIURemoteEEDataSerialPortAccess.ReadDataBlock(CurrentAddress, CHECKSUM_SIZE + (ADDRESS_SIZE + DATA_SIZE))
                        pbSendDataTotal.Value = CurrentAddress
                        ' The inner bar cycles: for CurrentAddress = 32 it shows 32 * 16 Mod 65535
                        ' = 512.
                        pbSendData.Value = (CurrentAddress * 16) Mod END_ADDRESS
                        ' Percent is the address over the 0 to 65535 range: at address 32768 this
                        ' is 32768 / 65535 * 100, which CInt rounds to 50.
                        lblProgress.Text = CInt(((pbSendDataTotal.Value - pbSendDataTotal.Minimum) / (pbSendDataTotal.Maximum - pbSendDataTotal.Minimum)) * 100).ToString & "% Complete"
                        ' Each block moves the address by 16, and the address resets to 0 once the
                        ' final block arrives.
                        CurrentAddress += 16                            'Next address.

                        ' For example, a returned value of &HFFFF masks to &HFFFF and ends the
                        ' read, while &H0FF0 does not and an acknowledgement is sent instead.
                        If ((receivedValue And END_ADDRESS) >= END_ADDRESS) Then                      'High address bit after processing a block set mean this is the last block.
                            CurrentAddress = START_ADDRESS                         'Reset for next time.
                            m_PresentState = STATE_MACHINE.WRITE_DATA_TO_FILE_STATE
                        Else
                            ' SendAck is sent only for blocks that are not the last one.
                            m_TIURemoteEEDataSerialPortAccess.SendAck()
                        End If
                        m_errorMsg = ""                 'reset for new state.
                        m_stateRetryCount = RETRY_COUNT
                        m_bytesTimeout = 250
                    Catch ex As Exception
                        ' A failed block keeps the same CurrentAddress, so the next tick reads
                        ' that block again once enough bytes are buffered.
                        m_stateRetryCount -= 1
                        m_bytesTimeout = 250
                        m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                        If (m_stateRetryCount <= 0) Then
                            ErrorBox(m_errorMsg)
                        End If
                    End Try
                Else
                    ' Every 250 ticks without a full packet cost one retry, so three such gaps
                    ' lead to the timeout ErrorBox, which reports how many bytes were actually
                    ' waiting.
                    m_bytesTimeout -= 1
                    If (m_bytesTimeout <= 0) Then
                        m_bytesTimeout = 250
                        m_stateRetryCount -= 1
                        If (m_stateRetryCount <= 0) Then
                            ErrorBox("Timeout waiting for packet length, Expected : " & (CHECKSUM_SIZE + (ADDRESS_SIZE + DATA_SIZE)).ToString & " Got : " & m_receivedPacketLength.ToString)
                        End If
                    End If
                End If

            Case STATE_MACHINE.WRITE_DATA_TO_FILE_STATE
                ' Both bars are forced to their maximum, so the label reads 100% even though the
                ' last block's address was below END_ADDRESS.
                pbSendDataTotal.Value = pbSendDataTotal.Maximum
                pbSendData.Value = pbSendData.Maximum
                lblProgress.Text = CInt(((pbSendDataTotal.Value - pbSendDataTotal.Minimum) / (pbSendDataTotal.Maximum - pbSendDataTotal.Minimum)) * 100).ToString & "% Complete"

                Try
                    m_TIURemoteEEDataSerialPortAccess.SaveDataToFile(dlgSaveEEDataFile.FileName)
                    ' The saved name is remembered so the next SELECT_FILE_STATE opens in the same
                    ' place.
                    My.Settings.LastEEPromFileName = dlgSaveEEDataFile.FileName
                    m_errorMsg = ""                 'reset for new state.
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.COMPLETE_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            Case STATE_MACHINE.COMPLETE_STATE
                lblStatus.Text = "Completed Getting EE Data from Remote using TIU on " & m_TIURemoteEEDataSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                System.Media.SystemSounds.Exclamation.Play()
                MsgBox("Getting EE Data from Remote Complete!", MsgBoxStyle.Information)
                ' Passing through CANCEL_STATE on the next tick closes the form without the
                ' confirmation question.
                m_PresentState = STATE_MACHINE.CANCEL_STATE
            Case STATE_MACHINE.CANCEL_STATE
                ' Exit Sub skips re-enabling the timer, so no further tick runs on a closing form.
                Me.Close()
                Exit Sub
        End Select

        'Re-enable the State Machine.
        tmrStateMachine.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDetails.LinkClicked
        If (clbStatus.Visible) Then
            clbStatus.Visible = False
        Else
            clbStatus.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' With retryButton left True, as every call here does, Cancel switches to CANCEL_STATE, and
    ''' any other answer clears the error text and restores RETRY_COUNT so the same state is tried
    ''' again; with False, OK cancels.
    ''' </summary>
    Private Sub ErrorBox(ByVal errorMessage As String, Optional ByVal retryButton As Boolean = True)
        System.Media.SystemSounds.Asterisk.Play()
        If (retryButton) Then
            ' The message includes the title, the failing state's name and the last status line as
            ' well as the accumulated errors, so the user can see where it stopped.
            If (MsgBox("An Error has occured during " & vbCrLf & lblTitle.Text & vbCrLf & vbCrLf & "Logged as Error in" & vbCrLf & m_PresentState.ToString & vbCrLf & lblStatus.Text & vbCrLf & errorMessage, MsgBoxStyle.OkCancel + MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question) = MsgBoxResult.Cancel) Then
                m_PresentState = STATE_MACHINE.CANCEL_STATE
            Else
                m_errorMsg = ""
                m_stateRetryCount = RETRY_COUNT
            End If
        Else
            If (MsgBox("An Error has occured during " & vbCrLf & lblTitle.Text & vbCrLf & vbCrLf & "Logged as Error in" & vbCrLf & m_PresentState.ToString & vbCrLf & lblStatus.Text & vbCrLf & errorMessage, MsgBoxStyle.Exclamation) = MsgBoxResult.Ok) Then
                m_PresentState = STATE_MACHINE.CANCEL_STATE
            End If
        End If
    End Sub

    ''' <summary>
    ''' The cable warning must be accepted before the state machine restarts from file selection;
    ''' PREP_FOR_GET_PORTS_STATE then hides this button.
    ''' </summary>
    Private Sub btnStartTIUSearch_Click(sender As System.Object, e As System.EventArgs) Handles btnStartTIUSearch.Click
        If (MsgBox("Make sure the Remote tether cable is plugged into the TIU Remote Jack." & vbCrLf & "Plugging the Remote tether cable into the AIU jack will cause damage to the TIU/Remote.", MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, "WARNING") = MsgBoxResult.Ok) Then
            m_PresentState = STATE_MACHINE.SELECT_FILE_STATE
            tmrStateMachine.Enabled = True
        End If
    End Sub

End Class
