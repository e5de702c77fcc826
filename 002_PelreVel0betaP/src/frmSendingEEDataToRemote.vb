''' <summary>
''' Uploads an EE data file to a Remote through a TIU on a serial port, using a timer-paced state
''' machine whose current step is held in m_PresentState. btnStartTIUSearch_Click starts the timer,
''' and each tmrStateMachine_Tick runs one state's step and chooses the next. The steps are: pick
''' and convert a file, cycle through serial ports until a TIU answers, wait for the Remote's
''' download request, then send one record per tick and check its acknowledgement. m_errorMsg and
''' m_stateRetryCount are shared by the retrying states and ErrorBox, which either resets them for
''' another round or moves to CANCEL_STATE. Reaching CANCEL_STATE closes the form; FormClosing then
''' skips its confirmation, closes the port and re-enables the parent's choices.
''' </summary>
Public Class frmSendingEEDataToRemote  'Sending EEData to Remote
    Public Enum STATE_MACHINE
        SELECT_FILE_STATE
        LOAD_FILE_STATE
        PREP_FOR_GET_PORTS_STATE
        GET_PORTS_STATE
        OPEN_PORT_STATE
        SEARCH_FOR_TIU_STATE
        CHECK_FOR_DOWNLOAD_STATE
        PREP_FOR_SEND_DATA_STATE
        SEND_DATA_STATE
        WAIT_FOR_ACK_NACK_STATE
        COMPLETE_STATE
        CANCEL_STATE
    End Enum

    ''' <summary>
    ''' Number of consecutive failures a retrying state tolerates before ErrorBox asks the user
    ''' whether to keep going.
    ''' </summary>
    Private Const RETRY_COUNT As Integer = 3
    Public Const ADDRESS_SIZE As Integer = 4
    Public Const DATA_SIZE As Integer = 32
    Public Const CHECKSUM_SIZE As Integer = 1

    Private m_errorMsg As String = ""
    ''' <summary>
    ''' Counts down on each failure in CHECK_FOR_DOWNLOAD_STATE or SEND_DATA_STATE and is refilled
    ''' on success, on entering a state, or when the user chooses to retry.
    ''' </summary>
    Private m_stateRetryCount As Integer = RETRY_COUNT
    Private m_PresentState As STATE_MACHINE = STATE_MACHINE.SELECT_FILE_STATE
    Private m_TIURemoteEEDataSerialPortAccess As New class_TIURemoteEEDataSerialPort
    Private m_EERemoteFileAccess As New class_EERemoteFile
    Private m_FileUtils As New class_FileUtils

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    ''' <summary>
    ''' Closing from any state except CANCEL_STATE asks for confirmation first. The timer is paused
    ''' so no tick runs while the dialog is up, and it is restored to its earlier setting if the
    ''' user answers No.
    ''' </summary>
    Private Sub frmSendingEEDataToRemote_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If m_PresentState <> STATE_MACHINE.CANCEL_STATE Then
            Dim timerWasRunning As Boolean = tmrStateMachine.Enabled
            tmrStateMachine.Enabled = False
            Dim rtn As MsgBoxResult = MsgBox("Are you sure you want to stop" & ControlChars.CrLf & "Sending then EE Data to the Remote?", CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, MsgBoxStyle))
            If rtn = MsgBoxResult.No Then
                e.Cancel = True
                tmrStateMachine.Enabled = timerWasRunning
                Exit Sub
            End If
        End If

        ' This runs for every close that goes ahead, including the one made from CANCEL_STATE, so
        ' the port is released and the parent form's choices are re-enabled.
        If m_TIURemoteEEDataSerialPortAccess.m_comPort.IsOpen Then
            m_TIURemoteEEDataSerialPortAccess.m_comPort.Close()
        End If
        mdiLoaderParent.EnableChoices(True)
        tmrStateMachine.Enabled = False
    End Sub


    ''' <summary>
    ''' Static locals keep their values between ticks for this form instance. blocksSent is reset
    ''' only on completion, and lastPortIndex remembers where the port scan stopped.
    ''' </summary>
    Private Sub tmrStateMachine_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrStateMachine.Tick
        Static blocksSent As Integer = 0
        Static lastPortIndex As Integer = -1
        Static dataAccessCount As Integer = 0
        Static dotCount As Integer = 0

        ' The timer is stopped for the whole step so that modal dialogs and blocking serial calls
        ' cannot cause a second tick to run inside this one. It is re-enabled at the end unless
        ' the step closed the form.
        tmrStateMachine.Enabled = False
        Me.Cursor = Cursors.AppStarting

        Select Case m_PresentState
            Case STATE_MACHINE.SELECT_FILE_STATE         '0
                Try
                    ' With no remembered file, the dialog opens in a folder under the
                    ' application's startup path; otherwise the start folder comes from
                    ' m_FileUtils.TrimFileName applied to the last file name.
                    If My.Settings.LastEEPromFileName = Nothing Then
                        dlgOpenEEDataFile.InitialDirectory = Application.StartupPath & "\My MELMEZA Files"
                    Else
                        dlgOpenEEDataFile.InitialDirectory = m_FileUtils.TrimFileName(My.Settings.LastEEPromFileName)
                    End If
                    If dlgOpenEEDataFile.ShowDialog = DialogResult.OK Then
                        '=============================================================
                        m_PresentState = STATE_MACHINE.LOAD_FILE_STATE
                    Else
                        '=============================================================
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    End If

                Catch ex As Exception
                    '=============================================================
                    m_PresentState = STATE_MACHINE.CANCEL_STATE
                End Try

            Case STATE_MACHINE.LOAD_FILE_STATE            '1
                Try
                    ' The name is stored before conversion, so the next dialog starts from this
                    ' location even if ConvertFile throws.
                    My.Settings.LastEEPromFileName = dlgOpenEEDataFile.FileName
                    m_EERemoteFileAccess.ConvertFile(dlgOpenEEDataFile.FileName)
                    '=============================================================
                    m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                Catch ex As Exception
                    MsgBox("Remote EE Data File Error.   Try again or call for support." & _
                           ControlChars.CrLf & _
                           ControlChars.CrLf & dlgOpenEEDataFile.FileName & _
                           ControlChars.CrLf & ex.Message, MsgBoxStyle.Critical)
                    '=============================================================
                    m_PresentState = STATE_MACHINE.CANCEL_STATE
                End Try
                btnStartTIUSearch.Visible = False
                pnlInstructions.Visible = True
                grpStatusBox.Visible = True
                btnCancel.Visible = True
                dotCount = 0
                ' Long paths keep only their last 47 characters after an ellipsis, so the end of
                ' the path, including the file name, stays visible.
                If dlgOpenEEDataFile.FileName.Length < 47 Then
                    lblFileLoaded.Text = dlgOpenEEDataFile.FileName
                Else
                    lblFileLoaded.Text = "..." & Strings.Right(dlgOpenEEDataFile.FileName, 47)
                End If

            Case STATE_MACHINE.GET_PORTS_STATE             '3
                ' SerialPortNames is read again on every pass, so the port count can change
                ' between ticks.
                If My.Computer.Ports.SerialPortNames.Count = 0 Then
                    MsgBox("Critical Error. Unable to continue." & ControlChars.CrLf & "No serial ports are detected on this computer.", MsgBoxStyle.Critical)
                    '========================================================
                    m_PresentState = STATE_MACHINE.CANCEL_STATE
                    Exit Select
                End If

                ' Ports are tried from the last one downwards and wrap back to the last. For
                ' example, with three ports the order is index 2, 1, 0, 2, 1, and so on. The
                ' upper-bound check also covers the list having shrunk since the previous pass.
                If lastPortIndex = -1 Then
                    lastPortIndex = My.Computer.Ports.SerialPortNames.Count - 1
                Else
                    lastPortIndex = lastPortIndex - 1
                    If lastPortIndex < 0 OrElse lastPortIndex >= My.Computer.Ports.SerialPortNames.Count Then
                        lastPortIndex = My.Computer.Ports.SerialPortNames.Count - 1
                    End If
                End If

                '===================================================
                m_PresentState = STATE_MACHINE.OPEN_PORT_STATE

            Case STATE_MACHINE.OPEN_PORT_STATE             '4
                Dim port As String
                ' When the ComPort setting is "Auto", the scanned index chooses the port. Any
                ' other value pins every attempt to that one port, so a failed search just reopens
                ' the same port.
                If My.Settings.ComPort = "Auto" Then
                    port = My.Computer.Ports.SerialPortNames.Item(lastPortIndex)
                Else
                    port = My.Settings.ComPort
                End If

                Try
                    ' SerialPort does not allow PortName to change while the port is open, so the
                    ' port left open by a previous failed search is closed first.
                    If m_TIURemoteEEDataSerialPortAccess.m_comPort.IsOpen Then
                        m_TIURemoteEEDataSerialPortAccess.m_comPort.Close()
                    End If
                    m_TIURemoteEEDataSerialPortAccess.m_comPort.PortName = port
                    m_TIURemoteEEDataSerialPortAccess.m_comPort.BaudRate = 9600
                    m_TIURemoteEEDataSerialPortAccess.m_comPort.Open()
                    '===================================================
                    m_PresentState = STATE_MACHINE.SEARCH_FOR_TIU_STATE
                Catch ex As Exception

                    ' Choosing OK goes back to GET_PORTS_STATE, which moves on to the next port
                    ' index; Cancel ends the session.
                    If MsgBox("WARNING: Unable to search for TIU on " & port & ControlChars.CrLf & _
                              ex.Message & ControlChars.CrLf & ControlChars.CrLf & "Another running program may be using this port.",
                              CType(MsgBoxStyle.Exclamation + MsgBoxStyle.OkCancel, MsgBoxStyle)) = MsgBoxResult.Ok Then

                        '==================================================
                        m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                    Else
                        '=================================================
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    End If
                End Try

            Case STATE_MACHINE.SEARCH_FOR_TIU_STATE          '5
                ' The trailing dots grow by one per attempt as a visible sign of progress. After
                ' 50 attempts the user is warned and the count starts over, while the search
                ' itself keeps going.
                lblStatus.Text = "Searching for TIU on " & m_TIURemoteEEDataSerialPortAccess.m_comPort.PortName & _
                     " ".PadRight(dotCount, "."c)
                dotCount += 1
                If dotCount > 50 Then
                    MsgBox("WARNING: The program is having a hard time finding a TIU connected." & ControlChars.CrLf & _
                           "Confirm that all the connections are correct and cycle power on the TIU.", MsgBoxStyle.Exclamation)
                    dotCount = 0
                End If
                ' Newest status entries are inserted at the top of the details list.
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    ' Any exception means no TIU answered on this port, so the next tick goes back
                    ' to port selection. This loop has no retry limit and ends only when the TIU
                    ' answers or the user cancels.
                    m_TIURemoteEEDataSerialPortAccess.CheckForTIUReady()
                    '==============================================================
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.CHECK_FOR_DOWNLOAD_STATE
                Catch ex As Exception
                    m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                End Try
            Case STATE_MACHINE.CHECK_FOR_DOWNLOAD_STATE         '6
                lblStatus.Text = "Waiting for download command from Remote using TIU on " & _
                                 m_TIURemoteEEDataSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    ' On failure the state stays the same, so the same wait is retried on the next
                    ' tick. Each failure's message is appended to m_errorMsg, and after
                    ' RETRY_COUNT failures ErrorBox shows the gathered text.
                    m_TIURemoteEEDataSerialPortAccess.CheckForDownloadResponse()
                    '===================================================
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.PREP_FOR_SEND_DATA_STATE
                Catch ex As Exception
                    m_errorMsg &= ControlChars.CrLf & "Retry count of : " & m_stateRetryCount.ToString & ControlChars.CrLf & ex.Message

                    '==========================================================
                    m_stateRetryCount -= 1   'Decrement Try Count
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg)
                    End If
                End Try
            Case STATE_MACHINE.PREP_FOR_SEND_DATA_STATE         '7
                ' Shortens the tick to 10 ms so blocks go out close together during the transfer.
                tmrStateMachine.Interval = 10
                pnlInstructions.Visible = False
                pnlStatus.Visible = False
                pnlProgramming.Visible = True
                If dlgOpenEEDataFile.FileName.Length < 65 Then
                    lblFileName.Text = dlgOpenEEDataFile.FileName
                Else
                    lblFileName.Text = "..." & Strings.Right(dlgOpenEEDataFile.FileName, 65)
                End If

                lblStartTime.Text = "Started at: " & TimeOfDay.ToShortTimeString
                ' Both progress bars range over the number of converted records, which is the
                ' number of blocks to send.
                If blocksSent = 0 Then
                    blocksSent = 0
                    pbSendData.Minimum = 0
                    pbSendData.Maximum = m_EERemoteFileAccess.m_dataRecords.Length
                    pbSendDataTotal.Minimum = 0
                    pbSendDataTotal.Maximum = m_EERemoteFileAccess.m_dataRecords.Length
                    lblStatus.Text = "Sending the EE Data to the Remote using TIU on " & _
                                     m_TIURemoteEEDataSerialPortAccess.m_comPort.PortName & _
                                     "  (" & blocksSent.ToString.Trim.PadLeft(4, "0"c) & ")"
                End If

                '==============================================================
                dataAccessCount = 500
                m_errorMsg = ""
                m_stateRetryCount = RETRY_COUNT
                m_PresentState = STATE_MACHINE.SEND_DATA_STATE
            Case STATE_MACHINE.SEND_DATA_STATE       '8
                ' The status shows the address of the current block as four hex digits, at 16 per
                ' block. For example, blocksSent 10 gives 160, shown as "00A0".
                lblStatus.Text = "Sending the EE Data to the Remote using TIU on " & _
                                 m_TIURemoteEEDataSerialPortAccess.m_comPort.PortName & _
                                 "  (" & Hex(blocksSent * 16).Trim.PadLeft(4, "0"c) & ")"
                Me.Update()
                Try
                    '=================================================================   
                    m_TIURemoteEEDataSerialPortAccess.SendNextDataBlock(blocksSent, m_EERemoteFileAccess.m_dataRecords)

                    Dim ackResp As Char = m_TIURemoteEEDataSerialPortAccess.WaitForAckNack()
                    If ackResp = "A"c Then
                        pbSendDataTotal.Value = blocksSent
                        ' The upper bar cycles rather than filling once. For example, with a
                        ' maximum of 100 and blocksSent 12, 120 Mod 100 gives 20. The percentage
                        ' is blocksSent divided by the record count, times 100.
                        pbSendData.Value = (blocksSent * 10) Mod (pbSendData.Maximum)
                        lblProgress.Text = CInt((pbSendDataTotal.Value - pbSendDataTotal.Minimum) / (pbSendDataTotal.Maximum - pbSendDataTotal.Minimum) * 100).ToString & "% Complete"
                        blocksSent += 1
                        ' When only one record remains, it is sent here without reading a reply,
                        ' and the transfer is marked complete. For example, with 64 records, after
                        ' block 62 is acknowledged blocksSent becomes 63, and block 63 is sent
                        ' last.
                        If (blocksSent + 1) = pbSendData.Maximum Then
                            m_TIURemoteEEDataSerialPortAccess.SendNextDataBlock(blocksSent, m_EERemoteFileAccess.m_dataRecords)
                            '======================================================================
                            blocksSent = 0
                            m_PresentState = STATE_MACHINE.COMPLETE_STATE
                        End If
                    ElseIf ackResp = "N"c Then

                    End If

                    '=====================================================================
                    m_errorMsg = ""                                         'Clear & reset for next pass
                    ' Any reply, acknowledged or not, clears the failure history, so only
                    ' consecutive exceptions count towards RETRY_COUNT.
                    m_stateRetryCount = RETRY_COUNT
                Catch ex As Exception
                    ' Exceptions from sending or waiting keep the same block and state. Their
                    ' messages are gathered for ErrorBox after RETRY_COUNT consecutive failures.
                    m_errorMsg &= ControlChars.CrLf & "Retry count of : " & m_stateRetryCount.ToString & ControlChars.CrLf & ex.Message

                    '==========================================================
                    m_stateRetryCount -= 1   'Decrement Try Count
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            Case STATE_MACHINE.COMPLETE_STATE                       '10
                lblStatus.Text = "Completed Sending EE Data to the Remote using TIU on " & _
                                 m_TIURemoteEEDataSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                System.Media.SystemSounds.Exclamation.Play()
                MsgBox("Sending EE Data to the Remote Complete!", MsgBoxStyle.Information)
                '==========================================================
                m_PresentState = STATE_MACHINE.CANCEL_STATE

            Case STATE_MACHINE.CANCEL_STATE             '11
                ' The Exit Sub skips the timer restart below, so no further ticks run while the
                ' form closes.
                Me.Close()
                Exit Sub
        End Select

        'Restart state machine timer
        tmrStateMachine.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, _
                                       ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDetails.LinkClicked
        ' Shows or hides the list of status history entries.
        If clbStatus.Visible Then
            clbStatus.Visible = False
        Else
            clbStatus.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Reports the gathered failures for the current state. With retryButton set, a Cancel answer
    ''' ends the session and any other answer refills the retry budget so the state tries again.
    ''' Without it, an OK answer ends the session.
    ''' </summary>
    Private Sub ErrorBox(ByVal errorMessage As String, Optional ByVal retryButton As Boolean = True)
        'Play Windows exclamation sound on error message.
        System.Media.SystemSounds.Asterisk.Play()

        If retryButton Then
            If MsgBox("An Error has occured during " & ControlChars.CrLf & lblTitle.Text & _
                      ControlChars.CrLf & ControlChars.CrLf & "Logged as Error in" & _
                      ControlChars.CrLf & m_PresentState.ToString & _
                      ControlChars.CrLf & lblStatus.Text & _
                      ControlChars.CrLf & errorMessage, _
                      CType(MsgBoxStyle.OkCancel + MsgBoxStyle.Critical + MsgBoxStyle.YesNo + MsgBoxStyle.Question, MsgBoxStyle)) = MsgBoxResult.Cancel Then

                m_PresentState = STATE_MACHINE.CANCEL_STATE
            Else
                ' The state is left unchanged, so the next tick repeats the failed step with a
                ' fresh count.
                m_errorMsg = ""                                 'Reset Problem state
                m_stateRetryCount = RETRY_COUNT                 'Reset Retry Count
            End If

        Else
            If MsgBox("An Error has occured during " & ControlChars.CrLf & lblTitle.Text & _
                      ControlChars.CrLf & ControlChars.CrLf & "Logged as Error in" & _
                      ControlChars.CrLf & m_PresentState.ToString & _
                      ControlChars.CrLf & lblStatus.Text & _
                      ControlChars.CrLf & errorMessage, MsgBoxStyle.Exclamation) = MsgBoxResult.Ok Then

                m_PresentState = STATE_MACHINE.CANCEL_STATE
            End If
        End If
    End Sub

    Private Sub btnStartTIUSearch_Click(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs) Handles btnStartTIUSearch.Click

        ' The state machine starts only after the user confirms the cable warning. It always
        ' begins at file selection, and its first tick runs after the timer's current interval.
        Dim rsp As MsgBoxResult = MsgBox("Make sure the Remote tether cable is plugged into the TIU Remote Jack." & ControlChars.CrLf & _
                                         "Plugging the Remote tether cable into the AIU jack will cause damage to the TIU/Remote.", CType(MsgBoxStyle.Exclamation + MsgBoxStyle.OkCancel, MsgBoxStyle), "WARNING")
        If rsp = MsgBoxResult.Ok Then
            m_PresentState = STATE_MACHINE.SELECT_FILE_STATE
            tmrStateMachine.Enabled = True
        End If
    End Sub

End Class
