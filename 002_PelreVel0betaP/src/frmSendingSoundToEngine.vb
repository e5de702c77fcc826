''' <summary>
''' Sends a chosen sound file to a model engine through a TIU on a serial port, run as a state
''' machine in which each timer tick executes one Case of m_PresentState and sets the next one. The
''' path goes from picking and converting the file, through scanning ports for the TIU, to finding a
''' single engine and checking link quality, address support, memory size and type against the file.
''' It then erases, writes and verifies the flash sectors and restores normal mode. Failing steps
''' repeat on later ticks, tracked by m_stateRetryCount and m_errorMsg, until ErrorBox lets the user
''' retry or cancel.
''' </summary>
Public Class frmSendingSoundToEngine
#Region "Fields:"
    ''' <summary>
    ''' Number of characters from the file buffer written to the port on each tick of
    ''' WRITE_SECTOR_DATA_STATE, and the step by which writeAddress advances after each write.
    ''' </summary>
    Const BLOCK_SIZE As Integer = 512
    ''' <summary>
    ''' Attempts a state gets before ErrorBox is shown; each failing state counts m_stateRetryCount
    ''' down from this value and each successful state sets it back.
    ''' </summary>
    Const RETRY_COUNT As Integer = 3
    ''' <summary>
    ''' Collects one entry per failed attempt of the current state so ErrorBox can show all of them
    ''' together; cleared whenever a state succeeds or the user picks Retry.
    ''' </summary>
    Dim m_errorMsg As String = ""
    ''' <summary>
    ''' Attempts left for the current state. With 3, failures leave 2, then 1, then 0, and the third
    ''' failure opens ErrorBox listing the counts 3, 2 and 1.
    ''' </summary>
    Dim m_stateRetryCount As Integer = RETRY_COUNT
    ''' <summary>
    ''' Step to run on the next timer tick; every Case sets it to choose what follows, and a Case
    ''' that leaves it unchanged makes the same step run again on the next tick.
    ''' </summary>
    Dim m_PresentState As STATE_MACHINE = STATE_MACHINE.SELECT_FILE_STATE

    ''' <summary>
    ''' Serial link to the TIU; its m_comPort is opened in OPEN_PORT_STATE, is used by every device
    ''' step, and is closed when the form closes.
    ''' </summary>
    Dim m_EngineSerialPortAccess As New class_EngineSerialPort
    ''' <summary>
    ''' Holds the converted sound file; its m_dataCharSet is the buffer that the sector writes, the
    ''' data-transfer steps and the HO parameter step all read from.
    ''' </summary>
    Dim m_MELMEZASoundFileAccess As New class_MELMEZASoundFile
    ''' <summary>
    ''' Used only to cut the last chosen file name down to a folder for the open dialog.
    ''' </summary>
    Dim m_FileUtils As New class_FileUtils

    ''' <summary>
    ''' Engine address as sent after the y command; cleared before each port search and read after
    ''' CheckForExistingEngines returns.
    ''' </summary>
    Dim m_engineAddress As String = Nothing
    ''' <summary>
    ''' Address shown to the user: one less than m_engineAddress when that is above 1, so a raw 5
    ''' shows as 4, while a raw 1 shows as 1.
    ''' </summary>
    Dim m_engineAddressDisplay As String = Nothing
    ''' <summary>
    ''' Cleared by ErrorBox, so only runs that never opened an error box update the stored average
    ''' send time at completion.
    ''' </summary>
    Dim okToCalcTime As Boolean = True
    ''' <summary>
    ''' State and timer interval saved by ERASE_SECTOR_STATE before the one-second pause, and put
    ''' back by RETRY_STATE.
    ''' </summary>
    Dim m_PushedState As STATE_MACHINE
    Dim m_PushedTime As Integer
#End Region

#Region "Form / Controls Events"
    ''' <summary>
    ''' Only closes the form; FormClosing decides whether to ask first and releases the port.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Asks before stopping unless the state machine itself reached CANCEL_STATE, which is how
    ''' finished or aborted runs close without a prompt.
    ''' </summary>
    Private Sub frmSendingSoundToEngine_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If m_PresentState <> STATE_MACHINE.CANCEL_STATE Then
            ' The timer is stopped while the question is open so no step runs behind the dialog,
            ' and its earlier state is restored if the user keeps going.
            Dim timerWasRunning As Boolean = tmrStateMachine.Enabled
            tmrStateMachine.Enabled = False
            ' DefaultButton2 makes No the default answer, so pressing Enter keeps the transfer
            ' running.
            If MsgBox("Are you sure you want to stop" _
                      & vbCrLf & "Sending the Sound File to the Engine?", _
                      MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2) = MsgBoxResult.No Then
                e.Cancel = True
                tmrStateMachine.Enabled = timerWasRunning
                Exit Sub
            End If
        End If
        ' Every close that isn't vetoed above reaches this, so the port is released for another
        ' run or program.
        If m_EngineSerialPortAccess.m_comPort.IsOpen Then
            m_EngineSerialPortAccess.m_comPort.Close()
        End If

        ' Turns the parent window's choices back on as this form goes away.
        mdiLoaderParent.EnableChoices(True)
    End Sub

    ''' <summary>
    ''' Runs one step of the state machine per tick. The timer interval sets the pace: 1 ms for fast
    ''' sector work, 150 or 550 ms when writing must slow down, 1000 ms for a retry pause and 250 ms
    ''' from normal programming mode onward; states that don't set it keep the last value.
    ''' </summary>
    Private Sub tmrStateMachine_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrStateMachine.Tick
        ' Static locals keep their values across ticks of this form instance: the write addresses,
        ' the sector counters, the port scan position, the sector rate level, the search count,
        ' the HO parameter index and the start time.
        Static writeAddress As Integer = 0
        Static endWriteAddress As Integer = 0
        ' -1 means no port has been tried yet, so the first scan starts at the last name in the
        ' port list.
        Static portIndex As Integer = -1
        ' Sector-level retry budget: 3 means normal pacing, 2 and 1 mean slower retries, and
        ' reaching 0 opens ErrorBox; set back to 3 before the sector loop and for each new sector.
        Static retryCountMax As Integer = 3
        Static sector As Integer = 0
        Static sectorNumber As Integer = 0
        Static searchCount As Integer = 0
        Static eiIndex As Integer = 0
        Static startTime As DateTime
        Dim stringValue As String

#Region "Workaround for THREADING issue:"
        ' A WinForms timer fires on the UI thread, and MsgBox and ShowDialog keep pumping
        ' messages, so without this a new tick could start a second step inside a dialog opened by
        ' the current one; the timer is switched back on at the end of the tick.
        tmrStateMachine.Enabled = False
#End Region

        ' AppStarting marks each tick as busy; slow serial steps switch to the wait cursor, and
        ' the default cursor returns at the end of the tick.
        Me.Cursor = Cursors.AppStarting

        Select Case m_PresentState
            Case STATE_MACHINE.SELECT_FILE_STATE
                Try
                    ' The file dialog opens in the application's own folder the first time, and
                    ' later in the folder of the last chosen file.
                    If My.Settings.LastSoundFileName = Nothing Then
                        dlgOpenSoundFile.InitialDirectory = Application.StartupPath & "\" & "My MELMEZA Files"
                    Else
                        dlgOpenSoundFile.InitialDirectory = m_FileUtils.TrimFileName(My.Settings.LastSoundFileName)
                    End If

                    ' Cancelling the dialog, or any error here, ends the run by closing the form
                    ' on the next tick.
                    If dlgOpenSoundFile.ShowDialog = DialogResult.OK Then
                        m_PresentState = STATE_MACHINE.LOAD_FILE_STATE
                    Else
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    End If
                Catch ex As Exception
                    m_PresentState = STATE_MACHINE.CANCEL_STATE
                End Try

            Case STATE_MACHINE.LOAD_FILE_STATE
                Try
                    ' Saved before conversion, so even a file that fails to convert becomes the
                    ' starting folder next time.
                    My.Settings.LastSoundFileName = dlgOpenSoundFile.FileName
                    ' Later states read m_fileMemorySize, m_fileEngineType and m_dataCharSet from
                    ' this object, and any exception here cancels the run before they are reached.
                    m_MELMEZASoundFileAccess.ConvertFile(dlgOpenSoundFile.FileName)
                    ' Long paths keep only their last 47 characters behind an ellipsis so the
                    ' label stays readable; the write states do the same at 65 characters.
                    If dlgOpenSoundFile.FileName.Length < 47 Then
                        lblFileLoaded.Text = dlgOpenSoundFile.FileName
                    Else
                        lblFileLoaded.Text = "..." & Microsoft.VisualBasic.Right(dlgOpenSoundFile.FileName, 47)
                    End If
                    lblFileType.Text = m_MELMEZASoundFileAccess.m_fileEngineType
                    lblFileMemory.Text = m_MELMEZASoundFileAccess.m_fileMemorySize
                    pnlInstructions.Visible = True
                    grpStatusBox.Visible = True
                    ' Hiding the start button keeps its click, which resets the state to
                    ' SELECT_FILE_STATE, from breaking into the run.
                    btnStartTIUSearch.Visible = False
                    btnCancel.Visible = True
                    m_PresentState = STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
                Catch ex As Exception
                    MsgBox("Sound File Error." & _
                             "   Try again or call for support." _
                             & vbCrLf & vbCrLf & dlgOpenSoundFile.FileName & vbCrLf & ex.Message, _
                             MsgBoxStyle.Critical, "MELMEZA File Error")
                    m_PresentState = STATE_MACHINE.CANCEL_STATE
                End Try

            ' Resets the engine panel, the write addresses and the search count before every port
            ' search, including the restart after low link quality.
            Case STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
                pnlProgramming.Visible = False
                pnlStatus.Visible = False
                grpStatusBox.Visible = True
                pnlInstructions.Visible = True
                btnCancel.Visible = True
                writeAddress = 0
                endWriteAddress = 0
                m_engineAddress = Nothing
                lblEngineAddress.Text = "??"
                lblEngineMemory.Text = "??"
                lblEngineState.Text = "Searching..."
                lblEngineType.Text = "??"
                lblPowerWarning.Visible = False
                searchCount = 0
                m_PresentState = STATE_MACHINE.GET_PORTS_STATE

            ' With Auto port selection the scan walks the port list backwards and wraps, so with
            ' three ports the indexes tried are 2, 1, 0, 2 and so on; the range check also
            ' recovers when the list got shorter between scans.
            Case STATE_MACHINE.GET_PORTS_STATE
                ' No ports at all ends the run rather than looping through the scan.
                If My.Computer.Ports.SerialPortNames.Count = 0 Then
                    MsgBox("Critical Error. Unable to continue." & vbCrLf _
                           & "No serial ports are detected on this computer.", MsgBoxStyle.Critical)
                    m_PresentState = STATE_MACHINE.CANCEL_STATE
                Else
                    If portIndex = -1 Then
                        portIndex = My.Computer.Ports.SerialPortNames.Count - 1
                    Else
                        portIndex = portIndex - 1
                        If portIndex < 0 OrElse portIndex >= My.Computer.Ports.SerialPortNames.Count Then
                            portIndex = My.Computer.Ports.SerialPortNames.Count - 1
                        End If
                    End If
                    m_PresentState = STATE_MACHINE.OPEN_PORT_STATE
                End If

            Case STATE_MACHINE.OPEN_PORT_STATE
                Dim portName As String
                ' A fixed port name in settings overrides the scan, so every rescan reopens that
                ' same port.
                If My.Settings.ComPort = "Auto" Then
                    portName = My.Computer.Ports.SerialPortNames.Item(portIndex)
                Else
                    portName = My.Settings.ComPort
                End If
                Try
                    ' SerialPort refuses a new PortName while open, so the port is closed before
                    ' each switch.
                    If m_EngineSerialPortAccess.m_comPort.IsOpen Then
                        m_EngineSerialPortAccess.m_comPort.Close()
                    End If
                    m_EngineSerialPortAccess.m_comPort.PortName = portName
                    ' 57600 baud is set on every open, whichever port is tried.
                    m_EngineSerialPortAccess.m_comPort.BaudRate = 57600
                    m_EngineSerialPortAccess.m_comPort.Open()
                    m_PresentState = STATE_MACHINE.SEARCH_FOR_TIU_STATE
                Catch ex As Exception
                    ' OK moves the scan on to the next port, Cancel ends the run.
                    If MsgBox("WARNING: Unable to search for TIU on " & portName _
                              & vbCrLf & ex.Message _
                              & vbCrLf & vbCrLf & "Another running program may be using this port.", _
                              MsgBoxStyle.Exclamation Or MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                        m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                    Else
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    End If
                End Try

            ' Stays in this state while the TIU answers with anything other than the two known
            ' replies, so the same port is polled again each tick; an exception moves the scan to
            ' the next port.
            Case STATE_MACHINE.SEARCH_FOR_TIU_STATE
                ' PadRight fills the single space with dots up to searchCount characters, so the
                ' trail grows by one per attempt; a count of 4 gives a space and three dots.
                lblStatus.Text = "Searching for TIU on " & m_EngineSerialPortAccess.m_comPort.PortName & " ".PadRight(searchCount, "."c)
                searchCount = searchCount + 1
                ' After 51 polls the user is warned and the count starts over, so the warning
                ' repeats every 51 attempts and the search itself never stops.
                If searchCount > 50 Then
                    MsgBox("WARNING: The program is having a hard time finding a TIU connected." _
                           & vbCrLf & "Confirm that all the connections are correct and cycle power on the TIU.", MsgBoxStyle.Exclamation)
                    searchCount = 0
                End If
                ' Every status line is also put at the top of the details list, newest first, and
                ' Me.Update repaints before the blocking serial call.
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    Dim resp As String = m_EngineSerialPortAccess.CheckForY1EchoAndResponse()
                    If resp = "Success" Then
                        m_PresentState = STATE_MACHINE.SCAN_DISABLE_STATE
                    ElseIf resp = "Need Password" Then
                        m_PresentState = STATE_MACHINE.GET_PASSWORD_STATE
                    End If
                Catch ex As Exception
                    m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                End Try

            ' Unlocking counts as finding the TIU; a failure goes back to the port scan without
            ' using the retry counter.
            Case STATE_MACHINE.GET_PASSWORD_STATE
                lblStatus.Text = "Unlocking the TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.UnlockTIUWithPassword()
                    m_PresentState = STATE_MACHINE.SCAN_DISABLE_STATE
                Catch ex As Exception
                    m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                End Try

            ' From here on each device step follows the same pattern: on success clear m_errorMsg,
            ' reset m_stateRetryCount and move on; on an exception add an entry, count down, stay
            ' in the state, and open ErrorBox once the count reaches zero.
            Case STATE_MACHINE.SCAN_DISABLE_STATE
                pnlInstructions.Visible = False
                pnlStatus.Visible = True
                lblTIUFound.Text = "TIU FOUND ON " & m_EngineSerialPortAccess.m_comPort.PortName
                ' Saving the found port replaces Auto, so later runs that keep this setting open
                ' this port directly.
                My.Settings.ComPort = m_EngineSerialPortAccess.m_comPort.PortName
                lblStatus.Text = "Disabling Scan using TIU on " _
                                 & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    ' X0 here is paired with the X1 sent in SET_TIU_SCAN_ENABLE_STATE after the
                    ' file is written.
                    m_EngineSerialPortAccess.SendAndResponseLine("X0", " okay")

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.CHECK_FOR_ENGINES_STATE
                Catch ex As Exception

                    m_errorMsg = m_errorMsg _
                                 & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString _
                                 & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    ' ErrorBox either cancels or resets the count, so after Retry this state runs
                    ' again with a fresh budget.
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True)
                End Try

            Case STATE_MACHINE.CHECK_FOR_ENGINES_STATE
                lblStatus.Text = "Checking for Engine using TIU on " _
                                 & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    Me.Cursor = Cursors.WaitCursor
                    ' Exactly one engine must answer; none or several end the run, since every
                    ' later command goes to the single address held in m_engineAddress.
                    Dim engineCount As Integer = m_EngineSerialPortAccess.CheckForExistingEngines(m_engineAddress)
                    If engineCount = 0 Then
                        MsgBox("Critical Error.  Unable to continue" _
                               & vbCrLf & vbCrLf & _
                               "No Engine was found on the track." _
                               & vbCrLf & _
                               "Place one engine on the track and retry." _
                               & vbCrLf & vbCrLf & _
                               "NOTE: Be sure the engine addess is NOT set to 0.", _
                               MsgBoxStyle.Exclamation)
                        m_PresentState = STATE_MACHINE.CANCEL_STATE

                    ElseIf engineCount > 1 Then
                        MsgBox("Critical Error.  Unable to continue" _
                               & vbCrLf & vbCrLf & _
                               "Multiple Engines (" & engineCount.ToString & ") were found on the track." _
                               & vbCrLf & _
                               "Place only one engine on the track and retry.", _
                               MsgBoxStyle.Exclamation)
                        m_PresentState = STATE_MACHINE.CANCEL_STATE

                    Else
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                        lblEngineState.Text = "Found"
                        ' IIf evaluates both branches and returns Object, hence the final
                        ' ToString; the shown address is one lower than the raw value except for a
                        ' raw 0 or 1.
                        m_engineAddressDisplay = IIf(CInt(m_engineAddress) > 1, CInt(m_engineAddress) - 1, m_engineAddress).ToString
                        lblEngineAddress.Text = m_engineAddressDisplay
                        m_PresentState = STATE_MACHINE.SET_WORKING_ADDRESS_STATE
                    End If

                Catch ex As Exception

                    m_errorMsg = m_errorMsg _
                                 & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString _
                                 & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True)
                End Try

            Case STATE_MACHINE.SET_WORKING_ADDRESS_STATE
                lblStatus.Text = "Setting working engine address " & m_engineAddressDisplay & " using TIU on " _
                                 & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    ' Sent before the throttle, volume and light commands, and again after
                    ' programming in SET_WORKING_ADDRESS_2_STATE, so both groups of commands use
                    ' the address found above.
                    m_EngineSerialPortAccess.SendAndResponseLine("y" & m_engineAddress, " okay")

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_SCS_MODE_STATE

                Catch ex As Exception
                    m_errorMsg = m_errorMsg _
                                 & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString _
                                 & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True)
                End Try

            Case STATE_MACHINE.SET_SCS_MODE_STATE
                lblStatus.Text = "Setting SCS mode of TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    m_EngineSerialPortAccess.SetSCSMode()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_THROTTLE_STATE

                Catch ex As Exception
                    m_errorMsg = m_errorMsg _
                                 & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString _
                                 & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True)
                End Try

            Case STATE_MACHINE.SET_THROTTLE_STATE
                lblStatus.Text = "Setting throttle off using TIU on " _
                                 & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    ' Throttle, volume and lights are each set to zero in their own state, so a
                    ' failure retries only that one command.
                    m_EngineSerialPortAccess.SendAndResponseLine("s0000", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_VOLUME_STATE

                Catch ex As Exception
                    m_errorMsg = m_errorMsg _
                                 & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString _
                                 & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True)
                End Try

            Case STATE_MACHINE.SET_VOLUME_STATE
                lblStatus.Text = "Setting volume off using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.SendAndResponseLine("v0000", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_LIGHTS_STATE

                Catch ex As Exception
                    m_errorMsg = m_errorMsg _
                                 & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString _
                                 & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True)
                End Try

            Case STATE_MACHINE.SET_LIGHTS_STATE
                lblStatus.Text = "Setting lights off using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.SendAndResponseLine("aa0", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_QUALITY_STATE

                Catch ex As Exception
                    m_errorMsg = m_errorMsg _
                                 & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString _
                                 & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True)
                End Try

            Case STATE_MACHINE.SET_QUALITY_STATE
                lblStatus.Text = "Checking quality of connection using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    Dim qualityLevel As Integer = 0
                    qualityLevel = m_EngineSerialPortAccess.CheckQuality()

                    ' 95 is the lowest quality accepted. A lower value is not retried in place:
                    ' the run restarts the TIU search, and with Auto ports the scan resumes at the
                    ' port before the one just used.
                    If qualityLevel >= 95 Then
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                        m_PresentState = STATE_MACHINE.LONG_ADDRESS_SUPPORT_STATE
                    Else
                        MsgBox("Critical Error.  Unable to continue" _
                               & vbCrLf & vbCrLf & _
                               "Track Interface Quality level is too low. (" & qualityLevel.ToString & ")" _
                               & vbCrLf & _
                               "Try to improve the Engine on the track and retry.", _
                               MsgBoxStyle.Exclamation)
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                        m_PresentState = STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
                    End If

                Catch ex As Exception
                    m_errorMsg = m_errorMsg _
                                 & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString _
                                 & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True)
                End Try

            Case STATE_MACHINE.LONG_ADDRESS_SUPPORT_STATE
                lblStatus.Text = "Determine long address support with TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    ' The two support checks run before ADDRESS_SUPPORT_COMPATABILITY_STATE, which
                    ' reads m_TIUSupportsLongAddress and m_TIUSupportsExtendedAddress.
                    m_EngineSerialPortAccess.TIULongAddressSupport()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.EXTENDED_ADDRESS_SUPPORT_STATE

                Catch ex As Exception
                    m_errorMsg = m_errorMsg _
                                 & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString _
                                 & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True)
                End Try

            Case STATE_MACHINE.EXTENDED_ADDRESS_SUPPORT_STATE
                lblStatus.Text = "Determine extended address support with TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.TIUExtendedAddressSupport()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.GET_ENGINE_TYPE_STATE

                Catch ex As Exception
                    m_errorMsg = m_errorMsg _
                                 & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString _
                                 & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True)
                End Try

            ' Runs after the two address support checks even though the enum lists it before them;
            ' the order comes only from these assignments.
            Case STATE_MACHINE.GET_ENGINE_TYPE_STATE
                lblStatus.Text = "Getting Engine type using TIU on " _
                                 & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.GetEngineType()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    lblEngineType.Text = m_EngineSerialPortAccess.m_engineType
                    ' For PS3 engines the loaded file data is changed through ModifySoundFileBit
                    ' here, before any sector is written from m_dataCharSet.
                    If m_EngineSerialPortAccess.m_PS3 Then
                        m_MELMEZASoundFileAccess.ModifySoundFileBit(12856, 2, True)
                    End If
                    m_PresentState = STATE_MACHINE.ADDRESS_SUPPORT_COMPATABILITY_STATE

                Catch ex As Exception
                    m_errorMsg = m_errorMsg _
                                 & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString _
                                 & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True)
                End Try

            Case STATE_MACHINE.ADDRESS_SUPPORT_COMPATABILITY_STATE
                lblStatus.Text = "Determine Compatability of TIU code and Sound File Size:"
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                m_errorMsg = ""
                ' Required TIU support by file size: 1 MB needs none, 2 MB needs long addressing,
                ' 4, 8 and 16 MB need both long and extended; any other size string cancels.
                Select Case m_MELMEZASoundFileAccess.m_fileMemorySize
                    Case "1 MB"
                        m_PresentState = STATE_MACHINE.ENGINE_MEMORY_SIZE_STATE

                    Case "2 MB"
                        If m_EngineSerialPortAccess.m_TIUSupportsLongAddress = False Then
                            MsgBox("Critical Error. Unable to continue." _
                                   & vbCrLf & vbCrLf _
                                   & "This version of the TIU code does not support long addressing," _
                                   & vbCrLf & "which is required for the selected Sound File size (" _
                                   & m_MELMEZASoundFileAccess.m_fileMemorySize & ")." _
                                   & vbCrLf & vbCrLf _
                                   & "Download the latest TIU code version and try again.", _
                                   MsgBoxStyle.Critical)
                            m_PresentState = STATE_MACHINE.CANCEL_STATE
                        Else
                            m_PresentState = STATE_MACHINE.ENGINE_MEMORY_SIZE_STATE
                        End If

                    Case "4 MB", "8 MB", "16 MB"
                        If m_EngineSerialPortAccess.m_TIUSupportsExtendedAddress = False Or m_EngineSerialPortAccess.m_TIUSupportsLongAddress = False Then
                            MsgBox("Critical Error. Unable to continue." _
                                   & vbCrLf & vbCrLf _
                                   & "This version of the TIU code does not support extended addressing," _
                                   & vbCrLf & "which is required for the selected Sound File size (" _
                                   & m_MELMEZASoundFileAccess.m_fileMemorySize & ")." _
                                   & vbCrLf & vbCrLf _
                                   & "Download the latest TIU code version and try again.", _
                                   MsgBoxStyle.Critical)
                            m_PresentState = STATE_MACHINE.CANCEL_STATE
                        Else
                            m_PresentState = STATE_MACHINE.ENGINE_MEMORY_SIZE_STATE
                        End If

                    Case Else
                        MsgBox("Critical Error. Unable to continue." _
                               & vbCrLf & vbCrLf _
                               & "This version of the DCS Loader code does not support the selected Sound File size (" _
                               & m_MELMEZASoundFileAccess.m_fileMemorySize & ")." _
                               & vbCrLf & vbCrLf _
                               & "Download the latest DCS Loader code version and try again.", _
                               MsgBoxStyle.Critical)
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                End Select

                ' m_TIU_UpdateRequired cancels whatever the size. Otherwise the state is set to
                ' ENGINE_MEMORY_SIZE_STATE again, which matches what the size cases chose, so only
                ' a cancel from them survives.
                If m_EngineSerialPortAccess.m_TIU_UpdateRequired Then
                    MsgBox("Critical Error. Unable to continue." _
                           & vbCrLf & vbCrLf _
                           & "This version of the TIU code does not support extended addressing," _
                           & vbCrLf & "which is required for HO and PS3 O engines." _
                           & vbCrLf & vbCrLf _
                           & "Download the latest TIU code version and try again.", _
                           MsgBoxStyle.Critical)
                    m_PresentState = STATE_MACHINE.CANCEL_STATE
                ElseIf m_PresentState <> STATE_MACHINE.CANCEL_STATE Then
                    m_PresentState = STATE_MACHINE.ENGINE_MEMORY_SIZE_STATE
                End If

            Case STATE_MACHINE.ENGINE_MEMORY_SIZE_STATE
                lblStatus.Text = "Determine Engine memory size with TIU on " _
                                 & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    m_EngineSerialPortAccess.EngineMemorySize()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    lblEngineMemory.Text = m_EngineSerialPortAccess.m_engineMemorySize
                    lblEngineType.Text = m_EngineSerialPortAccess.m_engineType

                    ' Val reads the leading number of each size string, so a file of 4 MB and an
                    ' engine of 2 MB compare as 4 > 2 and fail.
                    If Val(m_MELMEZASoundFileAccess.m_fileMemorySize) > Val(m_EngineSerialPortAccess.m_engineMemorySize) Then
                        MsgBox("Critical Error. Unable to continue." _
                                & vbCrLf & vbCrLf _
                                & "The selected Sound File size (" & m_MELMEZASoundFileAccess.m_fileMemorySize & ") is not compatable " _
                                & vbCrLf & "with the Engine memory size (" & m_EngineSerialPortAccess.m_engineMemorySize & ")." _
                                & vbCrLf & vbCrLf _
                                & "Select a different File or Engine and try again.", _
                                MsgBoxStyle.Critical)
                        pnlStatus.Visible = False
                        pnlInstructions.Visible = True
                        lblFileLoaded.Text = ""
                        lblFileMemory.Text = "??"
                        lblFileType.Text = "??"
                        ' A size or type mismatch sends the user back to pick another file, and
                        ' choosing one runs the whole TIU and engine discovery again.
                        m_PresentState = STATE_MACHINE.SELECT_FILE_STATE
                    ElseIf m_MELMEZASoundFileAccess.CheckSoundFileCompatability(m_EngineSerialPortAccess.m_engineType) = False Then
                        MsgBox("Critical Error. Unable to continue." _
                                & vbCrLf & vbCrLf _
                                & "The selected Sound File type (" & m_MELMEZASoundFileAccess.m_fileEngineType & ") is not" _
                                & vbCrLf & "compatable with the Engine type (" & m_EngineSerialPortAccess.m_engineType & ")." _
                                & vbCrLf & vbCrLf _
                                & "Select a different File or Engine and try again.", _
                                MsgBoxStyle.Critical)
                        pnlStatus.Visible = False
                        pnlInstructions.Visible = True
                        lblFileLoaded.Text = ""

                        lblFileMemory.Text = "??"
                        lblFileType.Text = "??"
                        m_PresentState = STATE_MACHINE.SELECT_FILE_STATE
                    Else
                        m_PresentState = STATE_MACHINE.TRANSFER_MFG_DATA_STATE
                    End If
                Catch ex As Exception
                    m_errorMsg = m_errorMsg _
                                 & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString _
                                 & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True)
                End Try

            Case STATE_MACHINE.TRANSFER_MFG_DATA_STATE
                lblStatus.Text = "Transfer Mfg Data from Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    ' The mfg, odometer, chrono and checksum steps each hand m_dataCharSet to the
                    ' serial class, in this fixed order, before any sector is erased.
                    m_EngineSerialPortAccess.TransferMfgData(m_MELMEZASoundFileAccess.m_dataCharSet)
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    ' Dealer builds add one step that inserts loader data before the odometer
                    ' transfer.
                    If My.Settings.DealerVersion Then
                        m_PresentState = STATE_MACHINE.DEALER_INSERT_LOADER_INFO_STATE
                    Else
                        m_PresentState = STATE_MACHINE.TRANSFER_ODOMETER_DATA_STATE
                    End If
                Catch ex As Exception
                    m_errorMsg = m_errorMsg _
                                 & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString _
                                 & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True)
                End Try

            Case STATE_MACHINE.DEALER_INSERT_LOADER_INFO_STATE

                lblStatus.Text = "Sending Loader Data to Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                'Unit is a Dealer unit  Add DCS Loader Info here
                Try
                    m_EngineSerialPortAccess.InsertLoaderData(m_MELMEZASoundFileAccess.m_dataCharSet)

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.TRANSFER_ODOMETER_DATA_STATE
                Catch ex As Exception
                    m_errorMsg = m_errorMsg _
                                 & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString _
                                 & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True)
                End Try

            Case STATE_MACHINE.TRANSFER_ODOMETER_DATA_STATE
                lblStatus.Text = "Transfer Odometer Data from Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    m_EngineSerialPortAccess.TransferOdometerData(m_MELMEZASoundFileAccess.m_dataCharSet)
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.TRANSFER_CHRONOMETER_DATA_STATE
                Catch ex As Exception
                    m_errorMsg = m_errorMsg _
                                 & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString _
                                 & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True)
                End Try

            Case STATE_MACHINE.TRANSFER_CHRONOMETER_DATA_STATE
                lblStatus.Text = "Transfer Chrono Data from Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.TransferChronoData(m_MELMEZASoundFileAccess.m_dataCharSet)
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.CALCULATE_CHECKSUM_STATE
                Catch ex As Exception
                    m_errorMsg = m_errorMsg _
                                 & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString _
                                 & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True)
                End Try

            Case STATE_MACHINE.CALCULATE_CHECKSUM_STATE
                lblStatus.Text = "Calculate Checksum Data from Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    m_EngineSerialPortAccess.CalculateChecksumData(m_MELMEZASoundFileAccess.m_dataCharSet)
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    ' PS3 engines read the boiler and sound file EIS fields before fast
                    ' programming; others go straight to it.
                    m_PresentState = If(m_EngineSerialPortAccess.m_PS3, STATE_MACHINE.READ_BOILER_EIS_FIELD_STATE, STATE_MACHINE.SET_FAST_PROGRAMMING_MODE_STATE)
                Catch ex As Exception
                    m_errorMsg = m_errorMsg _
                                 & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString _
                                 & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True)
                End Try

            Case STATE_MACHINE.READ_BOILER_EIS_FIELD_STATE
                lblStatus.Text = "Reading the Boiler EIS fields from the Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    m_EngineSerialPortAccess.ReadEISFields(m_EngineSerialPortAccess.m_EIS_PRIMARY_BASE_ADDRESS, m_EngineSerialPortAccess.m_EIS_TPL_BOILER_FW)
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.READ_EIS_FIELD_STATE

                Catch ex As Exception
                    m_errorMsg = m_errorMsg _
                                 & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString _
                                 & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    ' Unlike the other states, three boiler read failures don't open ErrorBox; the
                    ' run moves on to the sound file EIS read. m_stateRetryCount is left at zero
                    ' and m_errorMsg keeps its entries, so READ_EIS_FIELD_STATE opens ErrorBox on
                    ' its first failure.
                    If m_stateRetryCount <= 0 Then
                        m_PresentState = STATE_MACHINE.READ_EIS_FIELD_STATE
                    End If
                End Try

            Case STATE_MACHINE.READ_EIS_FIELD_STATE
                lblStatus.Text = "Reading the Sound File EIS fields from the Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    m_EngineSerialPortAccess.ReadEISFields(m_EngineSerialPortAccess.m_EIS_PRIMARY_BASE_ADDRESS, m_EngineSerialPortAccess.m_EIS_TPL_ENGINE_DATA)
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_FAST_PROGRAMMING_MODE_STATE

                Catch ex As Exception
                    m_errorMsg = m_errorMsg _
                                 & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString _
                                 & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True)
                End Try

            Case STATE_MACHINE.SET_FAST_PROGRAMMING_MODE_STATE
                lblStatus.Text = "Change to fast programming mode for Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    ' Lf switches to fast programming for the sector writes; Lc in
                    ' SET_NORMAL_PROGRAMMING_MODE_STATE switches back after them.
                    m_EngineSerialPortAccess.SendAndResponseLine("Lf", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    ' Only 1 MB engines get the flash type check; other sizes go straight to
                    ' sector preparation.
                    If m_EngineSerialPortAccess.m_engineMemorySize = "1 MB" Then
                        m_PresentState = STATE_MACHINE.GET_1M_FLASH_TYPE_STATE
                    Else
                        m_PresentState = STATE_MACHINE.PREP_FOR_ERASE_AND_WRITE_SECTOR_STATE
                    End If

                Catch ex As Exception
                    m_errorMsg = m_errorMsg _
                                 & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString _
                                 & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True)
                End Try

            Case STATE_MACHINE.GET_1M_FLASH_TYPE_STATE
                lblStatus.Text = "Checking 1 MB Flash Type using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    m_EngineSerialPortAccess.Identify1MFlash()
                    m_PresentState = STATE_MACHINE.PREP_FOR_ERASE_AND_WRITE_SECTOR_STATE

                Catch ex As Exception
                    m_errorMsg = m_errorMsg _
                                 & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString _
                                 & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True)
                End Try

            Case STATE_MACHINE.PREP_FOR_ERASE_AND_WRITE_SECTOR_STATE
                ' Interval 1 lets the sector states follow each other with almost no delay.
                tmrStateMachine.Interval = 1
                lblStatus.Text = "Sending the Sound File to the Engine using TIU on " _
                                 & m_EngineSerialPortAccess.m_comPort.PortName
                If dlgOpenSoundFile.FileName.Length < 65 Then
                    lblFileName.Text = dlgOpenSoundFile.FileName
                Else
                    lblFileName.Text = "..." & Microsoft.VisualBasic.Right(dlgOpenSoundFile.FileName, 65)
                End If
                pnlInstructions.Visible = False
                pnlStatus.Visible = False
                pnlProgramming.Visible = True
                lblPowerWarning.Visible = True
                ' Highest sector index that holds file data; sectors 0 through this value
                ' inclusive are written.
                sectorNumber = m_EngineSerialPortAccess.GetFileDataMaxSector(m_MELMEZASoundFileAccess.m_fileContentsLength)
                ' For PS3 engines the file length must not exceed the end address given as hex
                ' text; Val with the &H prefix turns text such as 1FFFFF into 2097151.
                If m_EngineSerialPortAccess.m_PS3 AndAlso m_MELMEZASoundFileAccess.m_fileContentsLength > Convert.ToInt32(Val("&H" & m_EngineSerialPortAccess.m_EndOfSoundFileAddress)) Then
                    MsgBox("Critical Error. Unable to continue." _
                            & vbCrLf & vbCrLf _
                            & "The selected Sound File size (" & m_MELMEZASoundFileAccess.m_fileMemorySize & ") is too large for the Engine Memory." _
                            & vbCrLf & vbCrLf _
                            & "Select a different File or Engine and try again.", _
                            MsgBoxStyle.Critical)
                    pnlStatus.Visible = False
                    pnlInstructions.Visible = True
                    lblFileLoaded.Text = ""
                    lblFileMemory.Text = "??"
                    lblFileType.Text = "??"
                    m_PresentState = STATE_MACHINE.CANCEL_STATE
                    ' Exit Sub skips the end of the tick, so the timer and cursor are restored
                    ' here to let CANCEL_STATE run and close the form.
                    tmrStateMachine.Enabled = True
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If

                ' Characters count two per address, as the status text shows writeAddress / 2 as
                ' the address, so the total bar spans twice the address of the sector after the
                ' last one, plus one.
                pbSendDataTotal.Maximum = (2 * m_EngineSerialPortAccess.ConvertSectorToAddress(sectorNumber + 1)) + 1
                sector = 0
                pbSendDataTotal.Minimum = 0
                ' startTime is the reference for the total time shown and for the average update
                ' in COMPLETE_STATE.
                startTime = TimeOfDay
                lblStartTime.Text = "Started at: " & TimeOfDay.ToShortTimeString
                ' The estimate multiplies the stored average by whole thousands of characters and
                ' is used as minutes: 0.05 with 2,000,000 characters gives 0.05 × 2000 = 100
                ' minutes; Convert.ToInt32 rounds to a whole number.
                Dim ttlLoadTime As Integer = Convert.ToInt32(My.Settings.Average1KBSendTimeInSec * (m_MELMEZASoundFileAccess.m_fileContentsLength \ 1000))
                Dim completionTime As DateTime = TimeOfDay
                completionTime = completionTime.AddMinutes(ttlLoadTime)
                lblLoadTime.Text = ttlLoadTime.ToString & " MINUTES   ( " & completionTime.ToShortTimeString & " )"
                m_errorMsg = ""
                m_stateRetryCount = RETRY_COUNT
                retryCountMax = 3
                m_PresentState = STATE_MACHINE.ERASE_SECTOR_STATE

            Case STATE_MACHINE.ERASE_SECTOR_STATE

                'Program does not need to load sectors 2 and 3 for PS3 engines.  
                If m_EngineSerialPortAccess.m_PS3 AndAlso (sector = 2 Or sector = 3) Then sector = 4

                lblStatus.Text = "Erasing Sector " & sector.ToString & " of " _
                                 & sectorNumber.ToString & " from Engine using TIU on " _
                                 & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    Me.Cursor = Cursors.WaitCursor
                    ' Erase failures don't open ErrorBox: after the third one the state and
                    ' interval are saved and the one-second pause runs before erasing again.
                    m_EngineSerialPortAccess.EraseAndVerifySector(sector)
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.BEGIN_WRITE_SECTOR_STATE

                Catch ex As Exception
                    m_errorMsg = m_errorMsg _
                                 & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString _
                                 & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then

                        'PS2 engine communication stalls for between 1.6 and 16 seconds when an ERASE command is sent to a sector that may take 3 seconds to erase 
                        ' (sequentially writing FF character to each address in that sector).
                        'After the stall, the TIU code appears to "catch up" and saves the pending ERASE command to the PS2 engine.  Sending too many commands to the TIU 
                        '(without waiting for a response), to the engine in this state causes a USB communication error to the TIU. 
                        'It usually takes multiple attempts at sending a command that will result in PS2 engine communication stalling to get a communication error to occur 
                        ' (with errors occuring between attempt 3 and 10).
                        'Pausing between the first error and the first retry does not help prevent the communication error from occurring.  Pausing the programming between 
                        'the 2nd and 3rd time for at LEAST (1.6sec - the pause of one timer interval) before execeuting the 3rd retry greatly reduces the likelihood of a 
                        'communication error arising.  
                        'This pause shold be between the last retry (before the communication error occurs) and the 1st retry (after the communication error occurs).
                        'However, this low level pause is difficult to achieve since the communication error occurs 2-3 timer intervals from the last retry before that point.

                        m_PushedState = m_PresentState
                        ' m_stateRetryCount is not reset when pausing, so after the first three
                        ' failures every further erase failure takes the pause path again.
                        m_PushedTime = tmrStateMachine.Interval
                        m_PresentState = STATE_MACHINE.PAUSE_AND_RETRY_STATE
                    End If
                End Try

            Case STATE_MACHINE.PAUSE_AND_RETRY_STATE
                ' The tick after this one comes 1000 ms later, which is the pause; RETRY_STATE
                ' then restores the saved state and interval, so the pause lasts one second.
                tmrStateMachine.Interval = 1000
                m_PresentState = STATE_MACHINE.RETRY_STATE

            Case STATE_MACHINE.RETRY_STATE
                tmrStateMachine.Interval = 1000
                m_PresentState = m_PushedState
                tmrStateMachine.Interval = m_PushedTime

            Case STATE_MACHINE.BEGIN_WRITE_SECTOR_STATE
                ' Hex of writeAddress / 2 shows the flash address, so 4096 characters show as
                ' 000800.
                lblStatus.Text = "Writing Sector " & sector.ToString & " of " _
                                & sectorNumber.ToString & " to Engine using TIU on " _
                                & m_EngineSerialPortAccess.m_comPort.PortName & "    (" & Hex(writeAddress / 2).Trim.PadLeft(6, "0"c) & ")"
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    ' After the call endWriteAddress is treated as relative to writeAddress and
                    ' made absolute by adding it; 131072 plus a start of 131072 gives an end of
                    ' 262144.
                    Dim result As String = m_EngineSerialPortAccess.SendWriteSectorCommand(sector, m_MELMEZASoundFileAccess.m_dataCharSet, writeAddress, endWriteAddress, True)
                    If result = "Success" Then
                        endWriteAddress = endWriteAddress + writeAddress
                        ' The per-sector bar spans only this sector's characters, while
                        ' pbSendDataTotal spans the whole file.
                        pbSendData.Minimum = writeAddress
                        pbSendData.Maximum = endWriteAddress
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                        m_PresentState = STATE_MACHINE.WRITE_SECTOR_DATA_STATE
                    ElseIf result = "Skipped" Then
                        tmrStateMachine.Interval = 1
                        endWriteAddress = endWriteAddress + writeAddress
                        pbSendData.Minimum = writeAddress
                        pbSendData.Maximum = endWriteAddress
                        writeAddress = endWriteAddress
                        pbSendDataTotal.Value = writeAddress
                        pbSendData.Value = writeAddress
                        ' Percent uses the whole-file range: writeAddress 262144 in a 0 to 1048577
                        ' range gives CInt(24.9999) = 25%.
                        lblProgress.Text = Convert.ToString((CInt((writeAddress - pbSendDataTotal.Minimum) / (pbSendDataTotal.Maximum - pbSendDataTotal.Minimum) * 100))) & "% Complete"
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                        m_PresentState = STATE_MACHINE.COMPLETE_ERASE_AND_WRITE_SECTOR_STATE
                    End If

                Catch ex As Exception
                    m_errorMsg = m_errorMsg _
                                 & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString _
                                 & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True)
                End Try

            Case STATE_MACHINE.WRITE_SECTOR_DATA_STATE
                lblStatus.Text = "Writing Sector " & sector.ToString & " of " _
                                 & sectorNumber.ToString & " to Engine using TIU on " _
                                 & m_EngineSerialPortAccess.m_comPort.PortName & "    (" & Hex(writeAddress / 2).Trim.PadLeft(6, "0"c) & ")"

                Try
                    ' Pacing is only chosen on a sector's first attempt; on slower retries the 150
                    ' or 550 ms set after a failed response is kept for the whole sector.
                    If retryCountMax = 3 Then
                        ' Blocks whose GetBlockInterval exceeds 0.5 are sent at 550 ms per tick
                        ' with a yellow bar; others go at 1 ms with a blue bar.
                        If m_EngineSerialPortAccess.GetBlockInterval(m_MELMEZASoundFileAccess.m_dataCharSet, writeAddress, BLOCK_SIZE, 0) > 0.5 Then 'slow down if entering a section with a lot of long commands
                            tmrStateMachine.Interval = 550
                            pbSendData.ForeColor = Color.Yellow
                        Else
                            tmrStateMachine.Interval = 1
                            pbSendData.ForeColor = Color.Blue
                        End If
                    End If
                    ' Writes one BLOCK_SIZE slice starting at writeAddress without waiting for a
                    ' reply; the reply is checked in CHECK_WRITE_SECTOR_RESPONSE_STATE.
                    m_EngineSerialPortAccess.m_comPort.Write(m_MELMEZASoundFileAccess.m_dataCharSet, writeAddress, BLOCK_SIZE)
                Catch ex As Exception
                    ErrorBox(ex.Message, True)
                    ' Exit Select skips the address advance below, so choosing Retry in ErrorBox
                    ' sends the same block again.
                    Exit Select
                End Try

                writeAddress = writeAddress + BLOCK_SIZE
                pbSendDataTotal.Value = writeAddress
                pbSendData.Value = writeAddress
                lblProgress.Text = Convert.ToString((CInt((writeAddress - pbSendDataTotal.Minimum) / (pbSendDataTotal.Maximum - pbSendDataTotal.Minimum) * 100))) & "% Complete"

                ' Leaves the data loop when the sector end is reached or when more than 50 bytes
                ' wait to be read, meaning the engine side answered before all blocks were sent. A
                ' sector of 131072 characters takes 256 ticks.
                If writeAddress >= endWriteAddress Or m_EngineSerialPortAccess.m_comPort.BytesToRead > 50 Then
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.CHECK_WRITE_SECTOR_RESPONSE_STATE
                End If

            Case STATE_MACHINE.CHECK_WRITE_SECTOR_RESPONSE_STATE
                Try
                    ' Waits for the engine's answer to the blocks just sent; failures here are
                    ' counted per sector through retryCountMax as well as per attempt.
                    Me.Cursor = Cursors.WaitCursor
                    m_EngineSerialPortAccess.CheckWriteSectorResponse()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.VERIFY_SECTOR_STATE
                    lblStatus.Text = "Verifing Sector " & sector.ToString & " of " _
                                     & sectorNumber.ToString & " from Engine using TIU on " _
                                     & m_EngineSerialPortAccess.m_comPort.PortName
                    Me.Update()

                Catch ex As Exception
                    Me.UseWaitCursor = False
                    m_errorMsg = m_errorMsg _
                                 & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString _
                                 & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        ' Three failed response checks restart the sector from its erase at a
                        ' lower rate: the second attempt runs at 150 ms, the third at 550 ms, and
                        ' the next three failures open ErrorBox.
                        retryCountMax = retryCountMax - 1
                        If retryCountMax = 0 Then
                            ErrorBox(m_errorMsg, True)
                        Else
                            m_errorMsg = ""
                            m_stateRetryCount = RETRY_COUNT
                            If retryCountMax > 1 Then
                                tmrStateMachine.Interval = 150
                                lblRetryRate.Text = "Retrying sector " & sector.ToString & " of " & sectorNumber.ToString & " at slower rate."
                            Else
                                tmrStateMachine.Interval = 550
                                lblRetryRate.Text = "Retrying sector " & sector.ToString & " of " & sectorNumber.ToString & " at slowest rate."
                            End If
                            clbStatus.Items.Insert(0, lblRetryRate.Text)
                            m_PresentState = STATE_MACHINE.ERASE_SECTOR_STATE
                        End If
                    End If
                End Try

            Case STATE_MACHINE.VERIFY_SECTOR_STATE
                ' Verifying returns to the 1 ms pace and clears the slower-rate note left by a
                ' response failure.
                tmrStateMachine.Interval = 1
                lblRetryRate.Text = ""
                lblStatus.Text = "Verifing Sector " & sector.ToString & " of " _
                                 & sectorNumber.ToString & " from Engine using TIU on " _
                                 & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    Me.Cursor = Cursors.WaitCursor
                    m_EngineSerialPortAccess.VerifyWriteSector(sector, m_MELMEZASoundFileAccess.m_dataCharSet)
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.COMPLETE_ERASE_AND_WRITE_SECTOR_STATE

                Catch ex As Exception
                    m_errorMsg = m_errorMsg _
                                 & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString _
                                 & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    ' Verify failures share retryCountMax with the response check and also restart
                    ' from the erase, but leave the pace at the 1 ms set above.
                    If m_stateRetryCount <= 0 Then
                        retryCountMax = retryCountMax - 1
                        If retryCountMax = 0 Then
                            ErrorBox(m_errorMsg, True)
                        Else
                            m_errorMsg = ""
                            m_stateRetryCount = RETRY_COUNT
                            m_PresentState = STATE_MACHINE.ERASE_SECTOR_STATE
                        End If
                    End If
                End Try

            Case STATE_MACHINE.COMPLETE_ERASE_AND_WRITE_SECTOR_STATE
                sector = sector + 1

                ' Sectors run from 0 through sectorNumber inclusive, so sectorNumber 7 gives eight
                ' sectors, less 2 and 3 for PS3 engines.
                If sector > sectorNumber Then
                    ' HO sound files, by the file's own flags, get their 256 EE parameters written
                    ' before normal mode; the per-sector bar is reused for the parameter index.
                    If m_MELMEZASoundFileAccess.m_HO_D Or m_MELMEZASoundFileAccess.m_HO_S Then
                        pbSendData.Minimum = 0
                        pbSendData.Maximum = 255

                        m_PresentState = STATE_MACHINE.WRITE_HO_EE_PARAM_STATE
                    Else
                        m_PresentState = STATE_MACHINE.SET_NORMAL_PROGRAMMING_MODE_STATE
                    End If
                Else
                    ' Each new sector starts at normal pacing again, even if the one before needed
                    ' slower retries.
                    retryCountMax = 3
                    m_PresentState = STATE_MACHINE.ERASE_SECTOR_STATE
                End If

            Case STATE_MACHINE.WRITE_HO_EE_PARAM_STATE
                tmrStateMachine.Interval = 1
                Dim segmentOffset As Integer
                lblStatus.Text = "Sending HO Engine EE data using TIU on " _
                                 & m_EngineSerialPortAccess.m_comPort.PortName & "   (" & Hex(eiIndex).Trim.PadLeft(2, "0"c) & ")"
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    ' Parameters 0 to 127 are read from &H8000 and 128 to 255 from &HC000, two
                    ' characters each; eiIndex 130 reads the characters at &HC004 and &HC005.
                    segmentOffset = &H8000
                    If eiIndex > 127 Then segmentOffset = &HC000
                    stringValue = m_MELMEZASoundFileAccess.m_dataCharSet(segmentOffset + ((eiIndex And 127) * 2)).ToString & m_MELMEZASoundFileAccess.m_dataCharSet(segmentOffset + ((eiIndex And 127) * 2) + 1).ToString
                    m_EngineSerialPortAccess.WriteHOEngineEEParameters(eiIndex, stringValue)
                    pbSendData.Value = eiIndex
                    eiIndex = eiIndex + 1
                    ' One parameter per tick; after index 255 the index returns to 0, so a later
                    ' pass through this state starts from the first parameter.
                    If eiIndex > 255 Then
                        eiIndex = 0
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                        m_PresentState = STATE_MACHINE.SET_NORMAL_PROGRAMMING_MODE_STATE
                    Else
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                    End If
                Catch ex As Exception
                    m_errorMsg = m_errorMsg _
                                 & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString _
                                 & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True)
                End Try

            Case STATE_MACHINE.SET_NORMAL_PROGRAMMING_MODE_STATE
                ' From normal mode on, ticks come every 250 ms.
                tmrStateMachine.Interval = 250
                lblStatus.Text = "Change to normal programming mode for Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    m_EngineSerialPortAccess.SendAndResponseLine("Lc", " okay")

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    ' These engine flags come from the serial class and decide whether the
                    ' parameter sectors get erased; they differ from the file flags that chose the
                    ' HO step.
                    If m_EngineSerialPortAccess.m_HO_S Or m_EngineSerialPortAccess.m_3V_O_G Or m_EngineSerialPortAccess.m_5V_O Then
                        m_PresentState = STATE_MACHINE.ERASE_PARAMETER_SECTORS_STATE
                    Else
                        m_PresentState = STATE_MACHINE.SET_WORKING_ADDRESS_2_STATE
                    End If

                Catch ex As Exception

                    m_errorMsg = m_errorMsg _
                                 & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString _
                                 & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True)
                End Try

            Case STATE_MACHINE.ERASE_PARAMETER_SECTORS_STATE
                lblStatus.Text = "Erase Parameter Sectors from Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    Me.Cursor = Cursors.WaitCursor
                    ' Parameter sectors are 1 and 2 on 1 MB engines and 2 and 3 on 2 MB engines;
                    ' other sizes erase nothing and move on. Both erases share one retry count, so
                    ' a failure on the second repeats the first too.
                    If m_EngineSerialPortAccess.m_engineMemorySize = "1 MB" Then
                        m_EngineSerialPortAccess.EraseAndVerifySector(1)
                        m_EngineSerialPortAccess.EraseAndVerifySector(2)
                    ElseIf m_EngineSerialPortAccess.m_engineMemorySize = "2 MB" Then
                        m_EngineSerialPortAccess.EraseAndVerifySector(2)
                        m_EngineSerialPortAccess.EraseAndVerifySector(3)
                    End If
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_WORKING_ADDRESS_2_STATE

                Catch ex As Exception
                    m_errorMsg = m_errorMsg _
                                 & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString _
                                 & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True)
                End Try

            Case STATE_MACHINE.SET_WORKING_ADDRESS_2_STATE
                lblStatus.Text = "Setting working engine address " & m_engineAddressDisplay & " using TIU on " _
                                 & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    ' Repeats the address and SCS steps from before the transfer, now after
                    ' programming, with the same saved address.
                    m_EngineSerialPortAccess.SendAndResponseLine("y" & m_engineAddress, " okay")

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_SCS_MODE_2_STATE
                Catch ex As Exception
                    m_errorMsg = m_errorMsg _
                                 & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString _
                                 & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True)
                End Try

            Case STATE_MACHINE.SET_SCS_MODE_2_STATE
                lblStatus.Text = "Setting SCS mode of TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.SetSCSMode()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SEND_STARTUP_STATE
                Catch ex As Exception
                    m_errorMsg = m_errorMsg _
                                 & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString _
                                 & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True)
                End Try

            Case STATE_MACHINE.SEND_STARTUP_STATE
                lblStatus.Text = "Sending shutdown using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.SendAndResponseLine("u4", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SEND_FEATURE_RESET_STATE

                Catch ex As Exception
                    m_errorMsg = m_errorMsg _
                                 & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString _
                                 & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True)
                End Try

            Case STATE_MACHINE.SEND_FEATURE_RESET_STATE
                lblStatus.Text = "Sending Feature Reset using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    ' F0 gets a 1500 ms read timeout, and 500 ms is set back only on success, so
                    ' retries after a failure keep the longer timeout.
                    m_EngineSerialPortAccess.m_comPort.ReadTimeout = 1500
                    m_EngineSerialPortAccess.SendAndResponseLine("F0", " okay")

                    m_EngineSerialPortAccess.m_comPort.ReadTimeout = 500
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_TIU_SCAN_ENABLE_STATE
                    ' 100% is shown here, after the last required reply, rather than taken from
                    ' the bar.
                    lblProgress.Text = "100% Complete"

                Catch ex As Exception
                    m_errorMsg = m_errorMsg _
                                 & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString _
                                 & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True)
                End Try

            Case STATE_MACHINE.SET_TIU_SCAN_ENABLE_STATE
                lblStatus.Text = "Setting TIU scan enable using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    ' Turns TIU scanning back on, pairing with the X0 sent when the TIU was found.
                    m_EngineSerialPortAccess.SendAndResponseLine("X1", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.COMPLETE_STATE

                Catch ex As Exception
                    m_errorMsg = m_errorMsg _
                                 & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString _
                                 & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True)
                End Try

            Case STATE_MACHINE.COMPLETE_STATE
                lblStatus.Text = "Completed Sending Sound file to Engine using TIU on " _
                                 & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                lblPowerWarning.Visible = False

                System.Media.SystemSounds.Exclamation.Play()
                Dim totalLoadTime As DateTime = TimeOfDay
                Dim totTim As TimeSpan = totalLoadTime.Subtract(startTime)
                ' Elapsed time counts whole minutes only; seconds are dropped.
                Dim tim As Double = (totTim.Hours * 60) + totTim.Minutes
                Dim newTim As Double
                If okToCalcTime Then
                    ' Minutes per thousand of m_maxCharAddress \ 2 are averaged with the stored
                    ' value, so stored 0.05 and new 0.07 give 0.06; this value feeds the next
                    ' estimate in PREP_FOR_ERASE_AND_WRITE_SECTOR_STATE.
                    newTim = tim / ((m_EngineSerialPortAccess.m_maxCharAddress \ 2) \ 1000) 'convert characters to 1K sectors
                    My.Settings.Average1KBSendTimeInSec = (My.Settings.Average1KBSendTimeInSec + newTim) / 2
                End If
                MsgBox("Sending the Sound File to the Engine Complete!" _
                        & vbCrLf & vbCrLf & "Completed at: " & TimeOfDay.ToShortTimeString & vbCrLf _
                        & "Total time was " & tim.ToString & " minutes.", _
                        MsgBoxStyle.Information)
                ' Completion ends through CANCEL_STATE, so FormClosing closes without asking.
                m_PresentState = STATE_MACHINE.CANCEL_STATE

            Case STATE_MACHINE.CANCEL_STATE
                ' Return skips re-enabling the timer, so no further tick runs while the form
                ' closes.
                Me.Close()
                Return
        End Select

        tmrStateMachine.Enabled = True
        Me.Cursor = Cursors.Default

    End Sub

#End Region

#Region "Support Subroutines:"

    ''' <summary>
    ''' Shows the collected errors with the state name and the current status text. With
    ''' retryButton, Retry clears the counters and leaves m_PresentState alone so the failed state
    ''' runs again next tick, and Cancel sets CANCEL_STATE. Without it, OK always cancels. Either
    ''' way okToCalcTime is cleared so this run doesn't update the average time.
    ''' </summary>
    Private Sub ErrorBox( _
                          ByVal errorMessage As String _
                          , Optional ByVal retryButton As Boolean = True _
                          )

        System.Media.SystemSounds.Asterisk.Play()

        If retryButton Then
            If MsgBox("An Error has occured during " & vbCrLf & "" _
                              & lblTitle.Text _
                              & vbCrLf & vbCrLf & "Logged as Error in" & vbCrLf _
                              & m_PresentState.ToString() & vbCrLf _
                              & lblStatus.Text & vbCrLf _
                              & errorMessage, _
                              MsgBoxStyle.Exclamation + MsgBoxStyle.RetryCancel) = MsgBoxResult.Cancel Then
                m_PresentState = STATE_MACHINE.CANCEL_STATE
            Else
                m_errorMsg = ""
                m_stateRetryCount = RETRY_COUNT
            End If

        Else
            If MsgBox("An Error has occured during " & vbCrLf & "" _
                              & lblTitle.Text _
                              & vbCrLf & vbCrLf & "Logged as Error in" & vbCrLf _
                              & m_PresentState.ToString() & vbCrLf _
                              & lblStatus.Text & vbCrLf _
                              & errorMessage, _
                              MsgBoxStyle.Exclamation) = MsgBoxResult.Ok Then _
                              m_PresentState = STATE_MACHINE.CANCEL_STATE
        End If
        okToCalcTime = False

    End Sub
    ''' <summary>
    ''' Shows or hides the status history that each state writes into clbStatus.
    ''' </summary>
    Private Sub lnkDetails_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDetails.LinkClicked
        If clbStatus.Visible Then
            clbStatus.Visible = False
        Else
            clbStatus.Visible = True
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Names appear in ErrorBox through ToString; the order of values has no effect, since each
    ''' Case names its successor directly.
    ''' </summary>
    Public Enum STATE_MACHINE
        SELECT_FILE_STATE
        LOAD_FILE_STATE
        PREP_FOR_GET_PORTS_STATE
        GET_PORTS_STATE
        OPEN_PORT_STATE
        SEARCH_FOR_TIU_STATE
        GET_PASSWORD_STATE
        SCAN_DISABLE_STATE
        CHECK_FOR_ENGINES_STATE
        SET_WORKING_ADDRESS_STATE
        SET_SCS_MODE_STATE
        SET_THROTTLE_STATE
        SET_VOLUME_STATE
        SET_LIGHTS_STATE
        SET_QUALITY_STATE
        GET_ENGINE_TYPE_STATE
        LONG_ADDRESS_SUPPORT_STATE
        EXTENDED_ADDRESS_SUPPORT_STATE
        ADDRESS_SUPPORT_COMPATABILITY_STATE
        ENGINE_MEMORY_SIZE_STATE
        TRANSFER_MFG_DATA_STATE
        DEALER_INSERT_LOADER_INFO_STATE
        TRANSFER_ODOMETER_DATA_STATE
        TRANSFER_CHRONOMETER_DATA_STATE
        CALCULATE_CHECKSUM_STATE
        READ_EIS_FIELD_STATE
        READ_BOILER_EIS_FIELD_STATE
        SET_FAST_PROGRAMMING_MODE_STATE
        GET_1M_FLASH_TYPE_STATE
        PREP_FOR_ERASE_AND_WRITE_SECTOR_STATE
        ERASE_SECTOR_STATE
        BEGIN_WRITE_SECTOR_STATE
        WRITE_SECTOR_DATA_STATE
        CHECK_WRITE_SECTOR_RESPONSE_STATE
        VERIFY_SECTOR_STATE
        COMPLETE_ERASE_AND_WRITE_SECTOR_STATE
        WRITE_HO_EE_PARAM_STATE
        SET_NORMAL_PROGRAMMING_MODE_STATE
        ERASE_PARAMETER_SECTORS_STATE
        SET_WORKING_ADDRESS_2_STATE
        SET_SCS_MODE_2_STATE
        SEND_STARTUP_STATE
        SEND_FEATURE_RESET_STATE
        SET_TIU_SCAN_ENABLE_STATE
        COMPLETE_STATE
        CANCEL_STATE
        PAUSE_AND_RETRY_STATE
        RETRY_STATE

    End Enum


    ''' <summary>
    ''' Starting the timer is what runs the state machine; the first tick opens the file dialog.
    ''' </summary>
    Private Sub btnStartTIUSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartTIUSearch.Click
        m_PresentState = STATE_MACHINE.SELECT_FILE_STATE
        tmrStateMachine.Enabled = True
    End Sub
End Class
