Partial Public Class frmSendingMfgDataToEngineWithSound
    Inherits System.Windows.Forms.Form

#Region "State Machine Loop"
    ''' <summary>
    ''' Timer-driven state machine for one load. Each tick runs exactly one state of m_PresentState
    ''' with the timer disabled, so a long state, a modal MsgBox or the file dialog never overlaps
    ''' the next tick. The Interval a state sets decides how soon the next state runs: 1 ms while
    ''' sectors and HO EE data are sent, 150 or 550 ms on write retries, and 250 ms from normal
    ''' programming mode onwards.
    ''' </summary>
    Private Sub tmrStateMachine_Tick(ByVal sender As Object, ByVal e As EventArgs) _
     Handles tmrStateMachine.Tick      'This object is the timer control loop for the state machine.

        'This routine implements the main Sending the Sound File state machine.
        'In this routine, at the beginning of each iteration, the ENUM m_PresentState is examined
        '   to determine which state to execute within this iteration.  This state
        '   performs whatever processing is required, including changing the m_presentState
        '   to a new state for the next iteration.
        'The Timer object at the end of the routine handles the periodic state machine activation.

        Static sendAddress As Integer = 0       'This object is the running character address of the transfer
        ' These Static locals keep their values between ticks for this form, which is how one
        ' transfer spans many ticks. sendAddress is reset only in PREP_FOR_GET_PORTS_STATE.
        ' sendEndAddress holds a count right after SendWriteSectorCommand and an absolute
        ' character index once BEGIN_WRITE_SECTOR_STATE adds sendAddress.
        Static sendEndAddress As Integer = 0    'This object is the last character address of the present sector
        ' -1 means no port has been tried yet. Only this initializer sets it, so a later search in
        ' the same form resumes stepping from the last index used.
        Static autoComPortIndex As Integer = -1 'This object is used to step thru the available COM ports
        ' 3 means full speed, 2 means 150 ms, 1 means 550 ms, and 0 means give up. It is reset to
        ' 3 in PREP_FOR_ERASE_AND_WRITE_SECTOR_STATE and for every new sector.
        Static retryLevel As Integer = 3        'This object is used to count down for when to use slower send speeds
        ' For PS3 engines, ERASE_SECTOR_STATE turns 2 or 3 into 4, so those two sectors are never
        ' written on that path.
        Static sectorIndex As Integer = 0       'This object is the sector being sent
        ' This limit is inclusive: the sector loop ends only once sectorIndex goes above this
        ' value.
        Static maxSectorNum As Integer = 0      'This object is the last sector to be sent
        Static spareCount As Integer = 0
        ' Counts the tries in the present search and also sets the number of dots shown. It wraps
        ' to 0 after the warning at 51.
        Static tiuSearchCount As Integer = 0    'This object is used to count the tries searching for the TIU
        ' Runs from 0 to 255, one EE address per tick, and is set back to 0 once all 256 are sent.
        Static ho_EEBaseAddress As Integer = 0  'This object is the HO Engine EE address being sent
        ' Filled from TimeOfDay, so only the time of day is kept. COMPLETE_STATE subtracts it from
        ' the end time.
        Static timeCountOld As Date             'This object is used to calculate the total time

        Dim comPortString As String    'This object is used to hold the Active COM port to open
        Dim retCode As Integer         'This object is used to hold the return code from functions.
        Dim retCodeStr As String       'This object is used to hold a string return code from functions.
        Dim retResponseString As String 'This object is used to hold the string response from functions.
        Dim numServed As Integer       'This object is used to hold the number of engines served
        Dim timeCountNew As Date       'This object is used to calculate the total time
        Dim totalMinutes As Double     'This object is used to calculate the total time
        Dim elapsed As TimeSpan        'This object is used to calculate the total time
        Dim dataTransferMinute As Double 'This object is used to hold the number of minutes to Transfer 1 K characters
        Dim estimateLoadTime As Integer 'This object is used to calculate the total time

        'Stop the timer while the present state executes
        tmrStateMachine.Enabled = False
        ' AppStarting shows while a state runs, and the end of the routine sets Default again.
        ' States that block on serial replies switch to WaitCursor instead.
        Me.Cursor = Cursors.AppStarting

        'Handle the State Machine updating to dialog box
        Select Case m_PresentState

            ' The dialog is modal and the timer is off during this tick, so no other state runs
            ' while the dialog is open.
            Case STATE_MACHINE.SELECT_FILE_STATE

                Try

                    'Set the open dialog to the last used sound file
                    If My.Settings.LastSoundFileName = Nothing Then
                        ' VB treats an empty string as equal to Nothing here, so a blank saved
                        ' name also falls back to the folder under the start-up path.
                        dlgOpenSoundFile.InitialDirectory = System.Windows.Forms.Application.StartupPath & "\My MELMEZA Files"
                    Else
                        dlgOpenSoundFile.InitialDirectory = m_FileUtils.TrimFileName(My.Settings.LastSoundFileName)
                    End If

                    ' Display dialog box  and exit if user hits Cancel
                    If dlgOpenSoundFile.ShowDialog = Windows.Forms.DialogResult.OK Then
                        m_PresentState = STATE_MACHINE.LOAD_FILE_STATE
                    Else
                        ' Cancel and any exception from the dialog both end the run by closing the
                        ' form.
                        m_PresentState = STATE_MACHINE.CANCEL_STATE   ' Cancel was selected.
                    End If


                Catch ex As Exception

                    m_PresentState = STATE_MACHINE.CANCEL_STATE   ' Error occurred with selection.

                End Try

            Case STATE_MACHINE.LOAD_FILE_STATE

                Try

                    'Read the sound file and display the file characteristics
                    My.Settings.LastSoundFileName = dlgOpenSoundFile.FileName 'Save to use as default initial directory the next time

                    m_MELMEZASoundFileAccess.ConvertFile(dlgOpenSoundFile.FileName)

                    ' Paths shorter than 47 characters are shown whole. Longer ones, including
                    ' exactly 47, show "..." and the last 47 characters, so a 60-character path
                    ' becomes 50 characters on the label.
                    If dlgOpenSoundFile.FileName.Length < 47 Then
                        lblFileLoaded.Text = dlgOpenSoundFile.FileName
                    Else
                        lblFileLoaded.Text = "..." & Microsoft.VisualBasic.Right(dlgOpenSoundFile.FileName, 47)
                    End If

                    lblFileType.Text = m_MELMEZASoundFileAccess.m_fileEngineType
                    lblFileMemory.Text = m_MELMEZASoundFileAccess.m_fileMemorySize
                    pnlInstructions.Visible = True
                    grpStatusBox.Visible = True
                    btnStartTIUSearch.Visible = False
                    btnCancel.Visible = True
                    ' From here the whole TIU and engine search runs. This is also the path taken
                    ' after a file is rejected for size or type.
                    m_PresentState = STATE_MACHINE.PREP_FOR_GET_PORTS_STATE   'Move to the next state

                Catch ex As Exception
                    MsgBox("Sound File Error.   Try again or call for support." & vbNewLine & vbNewLine _
                         & dlgOpenSoundFile.FileName & vbNewLine _
                         & ex.Message, MsgBoxStyle.Critical, "MELMEZA File Error")
                    m_PresentState = STATE_MACHINE.CANCEL_STATE
                End Try


            ' Entered after a file loads and after a low quality reading. It clears the displays
            ' and the transfer addresses so the new search starts from scratch.
            Case STATE_MACHINE.PREP_FOR_GET_PORTS_STATE

                'Set the controls as the data
                pnlCustomerData.Visible = False
                pnlStatus.Visible = False
                pnlProgramming.Visible = False

                grpStatusBox.Visible = True
                pnlInstructions.Visible = True
                btnCancel.Visible = True

                'Reset auto search variables
                sendAddress = 0
                sendEndAddress = 0

                m_engineAddress = Nothing

                'Clear the port information
                lblEngineAddress.Text = "??"
                lblEngineMemory.Text = "??"
                lblEngineState.Text = "Searching..."
                lblEngineType.Text = "??"
                lblPowerWarning.Visible = False
                ' The proposed serial number is the saved last one plus one. Val gives 0 for an
                ' empty or non-numeric setting, so that case shows "1". Str puts a leading space
                ' before positive numbers, which Trim removes ("1041" → " 1042" → "1042").
                lblSerialNumber.Text = Str((Val(My.Settings.LastSerialNumber)) + 1).Trim
                lblMELMEZAProductNumber.Text = txtMELMEZAProductNumber.Text

                ' Restarts the dot count and the 51-try warning for this search.
                tiuSearchCount = 0

                'Move to the get ports state.
                m_PresentState = STATE_MACHINE.GET_PORTS_STATE

            Case STATE_MACHINE.GET_PORTS_STATE

                'This routine gets the currently active ports in the PC which are available

                If My.Computer.Ports.SerialPortNames.Count = 0 Then     ' No serial port was detected.
                    MsgBox("Critical Error. Unable to continue." & vbNewLine _
                            & "No serial ports are detected on this computer.", _
                            MsgBoxStyle.Critical)
                    m_PresentState = STATE_MACHINE.CANCEL_STATE
                Else
                    ' Ports are tried from the last name in the list down to the first, then the
                    ' search wraps to the last again. Each failed open or failed search comes back
                    ' here and moves one port down. With COM1, COM3 and COM4 the order is COM4,
                    ' COM3, COM1, COM4, and so on.
                    If autoComPortIndex = -1 Then   'Start with the last port found and work towards the first
                        autoComPortIndex = My.Computer.Ports.SerialPortNames.Count - 1
                    Else        'Otherwise, step thru each of the ports
                        autoComPortIndex = autoComPortIndex - 1
                        If autoComPortIndex < 0 OrElse autoComPortIndex >= My.Computer.Ports.SerialPortNames.Count Then  'Prepare to go to the next port
                            autoComPortIndex = My.Computer.Ports.SerialPortNames.Count - 1
                        End If
                    End If
                    m_PresentState = STATE_MACHINE.OPEN_PORT_STATE
                End If


            Case STATE_MACHINE.OPEN_PORT_STATE

                'Use the last port used unless it is set to Auto. 
                'Then cycle thru the ports looking for control module response
                If My.Settings.ComPort = "Auto" Then
                    ' Only "Auto" uses the index. With a fixed port name, every pass reopens that
                    ' same port.
                    comPortString = My.Computer.Ports.SerialPortNames(autoComPortIndex)
                Else
                    comPortString = My.Settings.ComPort
                End If


                Try

                    'Routine to open port for sending commands
                    If m_EngineSerialPortAccess.m_comPort.IsOpen Then   'Close Engine Serial port
                        ' SerialPort does not allow PortName to change while the port is open, so
                        ' a port left open by an earlier pass is closed first.
                        m_EngineSerialPortAccess.m_comPort.Close()
                    End If

                    m_EngineSerialPortAccess.m_comPort.PortName = comPortString
                    m_EngineSerialPortAccess.m_comPort.BaudRate = 57600
                    m_EngineSerialPortAccess.m_comPort.Open()

                    m_PresentState = STATE_MACHINE.SEARCH_FOR_TIU_STATE

                Catch ex As Exception
                    ' OK goes back to step on to the next port, and Cancel closes the form.
                    If MsgBox("WARNING: Unable to search for TIU on " & comPortString & vbNewLine _
                        & ex.Message & vbNewLine & vbNewLine & _
                        "Another running program may be using this port.", _
                        MsgBoxStyle.Critical Or MsgBoxStyle.Question Or MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then

                        'See if we can find the ETS control module in other COM ports
                        m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                    Else
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    End If
                End Try

            Case STATE_MACHINE.SEARCH_FOR_TIU_STATE

                'Search for TIU connection for both the selected port and auto selecting others

                'Set status to searching on selected port to notify user of searching progress
                lblStatus.Text = "Searching for TIU on " & m_EngineSerialPortAccess.m_comPort.PortName & " ".PadRight(tiuSearchCount, ".")

                tiuSearchCount = tiuSearchCount + 1     'Used to pad the lblSTatus

                ' The warning fires on the 51st pass. Resetting to 0 shortens the dot trail and
                ' repeats the warning after every 51 further passes.
                If tiuSearchCount > 50 Then     'If we get past 50 tries, notify the user to see if we have a problem
                    MsgBox("WARNING: The program is having a hard time finding a TIU connected." & vbNewLine & _
                           "Confirm that all the connections are correct and cycle power on the TIU.", MsgBoxStyle.Exclamation)
                    tiuSearchCount = 0
                End If

                ' The newest message goes to the top of the list.
                clbStatus.Items.Insert(0, lblStatus.Text)
                ' The tick runs on the UI thread, so without this repaint the text would not
                ' appear until the state finished.
                Me.Update()                'Forces status to update for the user


                Try
                    ' A reply other than "Success" or "Need Password" leaves the state unchanged,
                    ' so the same port is polled again next tick. Only an exception moves the
                    ' search on to the next port.
                    retResponseString = m_EngineSerialPortAccess.CheckForY1EchoAndResponse()

                    If retResponseString = "Success" Then    'Highlights the Input Set Data Panel
                        m_PresentState = STATE_MACHINE.SCAN_DISABLE_STATE
                    ElseIf retResponseString = "Need Password" Then
                        m_PresentState = STATE_MACHINE.GET_PASSWORD_STATE
                    End If

                Catch ex As Exception
                    m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                End Try


            Case STATE_MACHINE.GET_PASSWORD_STATE

                'This routine implements the password entry processing pass. 
                lblStatus.Text = "Unlocking the TIU on " & m_EngineSerialPortAccess.m_comPort.PortName                'Highlights the get serial numbers panel

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()                'Forces status to update for the user

                Try
                    ' A failed unlock goes back to port selection rather than retrying here, so in
                    ' Auto mode the next port is tried.
                    m_EngineSerialPortAccess.UnlockTIUWithPassword()
                    m_PresentState = STATE_MACHINE.SCAN_DISABLE_STATE

                Catch ex As Exception
                    m_PresentState = STATE_MACHINE.GET_PORTS_STATE  'Start over
                End Try

            Case STATE_MACHINE.SCAN_DISABLE_STATE

                pnlInstructions.Visible = False
                pnlStatus.Visible = True
                lblTIUFound.Text = "TIU FOUND ON " & m_EngineSerialPortAccess.m_comPort.PortName


                ' Once saved, ComPort is no longer "Auto", so later OPEN_PORT passes use this port
                ' directly instead of cycling through the list.
                My.Settings.ComPort = m_EngineSerialPortAccess.m_comPort.PortName  'Save the COM port used into the settings

                'This routine implements the disable scanning command pass for the TIU.  
                lblStatus.Text = "Disabling Scan using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()                'Forces status to update for the user

                'This routine sends the disable scanning command to the TIU (X0).
                'The response should be [space]ok./n/r.

                Try
                    ' X0 turns scanning off, and SET_TIU_SCAN_ENABLE_STATE sends X1 at the end to
                    ' turn it back on.
                    m_EngineSerialPortAccess.SendAndResponseLine("X0", " okay")

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.CHECK_FOR_ENGINES_STATE

                Catch ex As Exception
                    ' Retry pattern used by most states below. Each failure adds its message to
                    ' m_errorMsg and lowers m_stateRetryCount, and the state stays unchanged so
                    ' the same step runs again next tick. ErrorBox shows the gathered messages
                    ' once the count reaches 0. A success clears the text and gives the next state
                    ' a fresh count of 3.
                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If

                End Try


            Case STATE_MACHINE.CHECK_FOR_ENGINES_STATE

                'This routine implements looking for engines in the track after TIU is connection and scanning is disabled. 

                lblStatus.Text = "Checking for Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    Me.Cursor = Cursors.WaitCursor

                    ' Exactly one engine must answer; finding none or several both cancel the run.
                    ' From here on, the address used is whatever m_engineAddress holds after this
                    ' call.
                    numServed = m_EngineSerialPortAccess.CheckForExistingEngines(m_engineAddress)

                    If numServed = 0 Then
                        MsgBox("Critical Error.  Unable to continue" & vbNewLine & vbNewLine & _
                               "No Engine was found on the track." & vbNewLine & _
                               "Place one engine on the track and retry." & vbNewLine & vbNewLine & _
                               "NOTE: Be sure the engine addess is NOT set to 0.", MsgBoxStyle.Exclamation)
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    ElseIf numServed > 1 Then
                        MsgBox("Critical Error.  Unable to continue" & vbNewLine & vbNewLine & _
                               "Multiple Engines (" & numServed.ToString & ") were found on the track." & vbNewLine & _
                               "Place only one engine on the track and retry.", MsgBoxStyle.Exclamation)
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    Else
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT

                        lblEngineState.Text = "Found"
                        ' The shown address is one less than the stored address when the stored
                        ' address is above 1; 1 is shown unchanged. An engine stored as 5 is shown
                        ' as 4. Commands still send the stored value, as SET_WORKING_ADDRESS_STATE
                        ' does.
                        m_engineAddressDisplay = IIf(CInt(m_engineAddress) > 1, CInt(m_engineAddress) - 1, m_engineAddress).ToString  'Convert Engine address down by 1 for display
                        lblEngineAddress.Text = m_engineAddressDisplay

                        m_PresentState = STATE_MACHINE.SET_WORKING_ADDRESS_STATE
                    End If

                Catch ex As Exception
                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If

                End Try


            Case STATE_MACHINE.SET_WORKING_ADDRESS_STATE

                'This routine implements the set working address command pass. N

                lblStatus.Text = "Setting working engine address " & m_engineAddressDisplay & " using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()                'Forces status to update for the user

                Try

                    ' Sends the stored address, not m_engineAddressDisplay, so a stored 5 gives
                    ' the command "y5".
                    m_EngineSerialPortAccess.SendAndResponseLine("y" & m_engineAddress, " okay")

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.SET_SCS_MODE_STATE

                Catch ex As Exception
                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If

                End Try


            Case STATE_MACHINE.SET_SCS_MODE_STATE

                'This routine sets the SCS mode for the TIU. It needs to be set before sending SCS commands.

                lblStatus.Text = "Setting SCS mode of TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()                'Forces status to update for the user

                Try

                    m_EngineSerialPortAccess.SetSCSMode()

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.SET_THROTTLE_STATE

                Catch ex As Exception
                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If

                End Try


            Case STATE_MACHINE.SET_THROTTLE_STATE

                'This routine implements the set throttle off command pass. The TIU sets the throttle value off.

                lblStatus.Text = "Setting throttle off using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()                'Forces status to update for the user


                Try

                    ' Throttle, volume and lights are each turned off in a separate state before
                    ' any flash is touched, so one failed command retries only itself.
                    m_EngineSerialPortAccess.SendAndResponseLine("s0000", " okay")

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.SET_VOLUME_STATE

                Catch ex As Exception
                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If

                End Try


            Case STATE_MACHINE.SET_VOLUME_STATE

                'This routine implements the set volume for each motor to off command pass.

                lblStatus.Text = "Setting volume off using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()                'Forces status to update for the user

                Try
                    m_EngineSerialPortAccess.SendAndResponseLine("v0000", " okay")

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.SET_LIGHTS_STATE

                Catch ex As Exception
                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If

                End Try


            Case STATE_MACHINE.SET_LIGHTS_STATE

                'This routine implements the set lights off command pass. The TIU sets the light state off.

                lblStatus.Text = "Setting lights off using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()                'Forces status to update for the user

                Try

                    m_EngineSerialPortAccess.SendAndResponseLine("aa0", " okay")

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.SET_QUALITY_STATE

                Catch ex As Exception
                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If

                End Try


            Case STATE_MACHINE.SET_QUALITY_STATE

                'This routine implements the set quality pass for the TIU.
                lblStatus.Text = "Checking quality of connection using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()                'Forces status to update for the user

                Try
                    retCode = m_EngineSerialPortAccess.CheckQuality


                    ' 95 is the lowest accepted quality. A lower reading is not retried here;
                    ' instead the whole search restarts through PREP_FOR_GET_PORTS_STATE, so the
                    ' engine can be moved and tried again.
                    If retCode >= 95 Then

                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT

                        m_PresentState = STATE_MACHINE.LONG_ADDRESS_SUPPORT_STATE

                    Else
                        MsgBox("Critical Error.  Unable to continue" & vbNewLine & vbNewLine & _
                               "Track Interface Quality level is too low. (" & retCode.ToString & ")" & _
                               vbNewLine & "Try to improve the Engine on the track and retry.", MsgBoxStyle.Exclamation)

                        'Reset for retry on a different track
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT

                        'Move to the prep for get ports state.
                        m_PresentState = STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
                    End If

                Catch ex As Exception
                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If

                End Try


            Case STATE_MACHINE.LONG_ADDRESS_SUPPORT_STATE

                'This routine determines the long address support of the TIU.

                lblStatus.Text = "Determine long address support with TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()                'Forces status to update for the user


                Try
                    m_EngineSerialPortAccess.TIULongAddressSupport()

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.EXTENDED_ADDRESS_SUPPORT_STATE

                Catch ex As Exception
                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If

                End Try

            Case STATE_MACHINE.EXTENDED_ADDRESS_SUPPORT_STATE

                'This routine determines the extended address support of the TIU.

                lblStatus.Text = "Determine extended address support with TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()                'Forces status to update for the user


                Try

                    m_EngineSerialPortAccess.TIUExtendedAddressSupport()

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.GET_ENGINE_TYPE_STATE

                Catch ex As Exception
                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If

                End Try


            Case STATE_MACHINE.GET_ENGINE_TYPE_STATE

                'This routine gets the engine type.

                lblStatus.Text = "Getting Engine type using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()                'Forces status to update for the user


                Try
                    m_EngineSerialPortAccess.GetEngineType()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    lblEngineType.Text = m_EngineSerialPortAccess.m_engineType

                    If m_EngineSerialPortAccess.m_PS3 = True Then       'Set PS3 Engine type in the sound file.
                        ' Changes the sound data held in memory. This must happen before the
                        ' sector writes, which send and verify m_dataCharSet as it stands.
                        m_MELMEZASoundFileAccess.ModifySoundFileBit(12856, 2, True)
                    End If

                    m_PresentState = STATE_MACHINE.ADDRESS_SUPPORT_COMPATABILITY_STATE

                Catch ex As Exception
                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If

                End Try


            Case STATE_MACHINE.ADDRESS_SUPPORT_COMPATABILITY_STATE

                'This routine checks for compatability between the sound file and engine

                lblStatus.Text = "Determine Compatability of TIU code and Sound File Size:"

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()                'Forces status to update for the user

                m_errorMsg = ""

                Select Case m_MELMEZASoundFileAccess.m_fileMemorySize

                    Case "1 MB"
                        m_PresentState = STATE_MACHINE.ENGINE_MEMORY_SIZE_STATE

                    Case "2 MB"
                        If m_EngineSerialPortAccess.m_TIUSupportsLongAddress = False Then

                            MsgBox("Critical Error. Unable to continue." & vbNewLine _
                       & vbNewLine & "This version of the TIU code does not support long addressing," & vbNewLine _
                       & "which is required for the selected Sound File size (" & m_MELMEZASoundFileAccess.m_fileMemorySize & ")." & vbNewLine _
                       & vbNewLine & "Download the latest TIU code version and try again.", _
                       MsgBoxStyle.Critical)
                            m_PresentState = STATE_MACHINE.CANCEL_STATE
                        Else
                            m_PresentState = STATE_MACHINE.ENGINE_MEMORY_SIZE_STATE
                        End If

                    Case "4 MB", "8 MB", "16 MB"
                        If m_EngineSerialPortAccess.m_TIUSupportsExtendedAddress = False Or m_EngineSerialPortAccess.m_TIUSupportsLongAddress = False Then

                            MsgBox("Critical Error. Unable to continue." & vbNewLine _
                       & vbNewLine & "This version of the TIU code does not support extended addressing," & vbNewLine _
                       & "which is required for the selected Sound File size (" & m_MELMEZASoundFileAccess.m_fileMemorySize & ")." & vbNewLine _
                       & vbNewLine & "Download the latest TIU code version and try again.", _
                       MsgBoxStyle.Critical)
                            m_PresentState = STATE_MACHINE.CANCEL_STATE
                        Else
                            m_PresentState = STATE_MACHINE.ENGINE_MEMORY_SIZE_STATE
                        End If

                    Case Else
                        MsgBox("Critical Error. Unable to continue." & vbNewLine _
                       & vbNewLine & "This version of the DCS Loader code does not support the selected Sound File size (" & m_MELMEZASoundFileAccess.m_fileMemorySize & ")." & vbNewLine _
                       & vbNewLine & "Download the latest DCS Loader code version and try again.", _
                       MsgBoxStyle.Critical)
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                End Select

                'Stop loading if extended addressing is required and older TIU code
                If m_EngineSerialPortAccess.m_TIU_UpdateRequired = True Then
                    MsgBox("Critical Error. Unable to continue." & vbNewLine _
                      & vbNewLine & "This version of the TIU code does not support extended addressing," & vbNewLine _
                      & "which is required for HO and PS3 O engines." & vbNewLine _
                      & vbNewLine & "Download the latest TIU code version and try again.", _
                      MsgBoxStyle.Critical)
                    m_PresentState = STATE_MACHINE.CANCEL_STATE
                ElseIf m_PresentState <> STATE_MACHINE.CANCEL_STATE Then
                    m_PresentState = STATE_MACHINE.ENGINE_MEMORY_SIZE_STATE
                End If


            Case STATE_MACHINE.ENGINE_MEMORY_SIZE_STATE

                'This routine gets the engine memory size in the engine. Then it verifies if the file size is compatible.

                lblStatus.Text = "Determine Engine memory size with TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()                'Forces status to update for the user


                Try
                    m_EngineSerialPortAccess.EngineMemorySize()

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    lblEngineMemory.Text = m_EngineSerialPortAccess.m_engineMemorySize
                    lblEngineType.Text = m_EngineSerialPortAccess.m_engineType

                    ' Val reads the leading number of each size text. "4 MB" against "2 MB"
                    ' compares 4 with 2 and rejects the file, and "16 MB" compares as 16.
                    If Val(m_MELMEZASoundFileAccess.m_fileMemorySize) > Val(m_EngineSerialPortAccess.m_engineMemorySize) Then
                        MsgBox("Critical Error. Unable to continue." & vbNewLine _
                       & vbNewLine & "The selected Sound File size (" & m_MELMEZASoundFileAccess.m_fileMemorySize & ") is not compatable " & vbNewLine _
                       & "with the Engine memory size (" & m_EngineSerialPortAccess.m_engineMemorySize & ")." & vbNewLine _
                       & vbNewLine & "Select a different File or Engine and try again.", _
                       MsgBoxStyle.Critical)
                        pnlStatus.Visible = False
                        pnlInstructions.Visible = True
                        lblFileLoaded.Text = ""
                        lblFileMemory.Text = "??"
                        lblFileType.Text = "??"
                        ' A size or type mismatch returns to file selection instead of cancelling,
                        ' and the file labels are cleared. Loading a new file then runs the whole
                        ' port and engine search again.
                        m_PresentState = STATE_MACHINE.SELECT_FILE_STATE
                    ElseIf m_MELMEZASoundFileAccess.CheckSoundFileCompatability(m_EngineSerialPortAccess.m_engineType) = False Then
                        MsgBox("Critical Error. Unable to continue." & vbNewLine _
                         & vbNewLine & "The selected Sound File type (" & m_MELMEZASoundFileAccess.m_fileEngineType & ") is not" & vbNewLine _
                         & "compatable with the Engine type (" & m_EngineSerialPortAccess.m_engineType & ")." & vbNewLine _
                         & vbNewLine & "Select a different File or Engine and try again.", _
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
                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If

                End Try

            Case STATE_MACHINE.TRANSFER_MFG_DATA_STATE

                'This routine implements the transfer manufacturing data command pass.

                lblStatus.Text = "Transfer SN Data from Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()                'Forces status to update for the user


                Try
                    Me.Cursor = Cursors.WaitCursor

                    'NOTE: uses any value already defined in the .melmeza file, which could be any value other than ?f?h
                    m_EngineSerialPortAccess.TransferMfgData(m_MELMEZASoundFileAccess.m_dataCharSet)

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT


                    ' Only the dealer version sends loader data. Both paths then continue with the
                    ' odometer data.
                    If My.Settings.DealerVersion Then     'Insert dealer info only in dealer version
                        'Move to the insert loader info state next.
                        m_PresentState = STATE_MACHINE.DEALER_INSERT_LOADER_INFO_STATE
                    Else
                        'Move to the transfer odometer data state next.
                        m_PresentState = STATE_MACHINE.TRANSFER_ODOMETER_DATA_STATE
                    End If

                Catch ex As Exception

                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If

                End Try


            Case STATE_MACHINE.DEALER_INSERT_LOADER_INFO_STATE

                'This routine implements the dealer info insertion command pass.

                lblStatus.Text = "Sending Loader Data to Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()                'Forces status to update for the user


                Try
                    m_EngineSerialPortAccess.InsertLoaderData(m_MELMEZASoundFileAccess.m_dataCharSet)

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.TRANSFER_ODOMETER_DATA_STATE

                Catch ex As Exception

                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If

                End Try


            Case STATE_MACHINE.TRANSFER_ODOMETER_DATA_STATE

                'This routine implements the transfer odometer data command pass.

                lblStatus.Text = "Transfer Odometer Data from Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()                'Forces status to update for the user


                Try

                    'NOTE: uses any value already defined in the .melmeza file, which could be any value other than ?f?h
                    m_EngineSerialPortAccess.TransferOdometerData(m_MELMEZASoundFileAccess.m_dataCharSet)

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    'Move to the transfer Chrono data state next.
                    m_PresentState = STATE_MACHINE.TRANSFER_CHRONOMETER_DATA_STATE

                Catch ex As Exception

                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If

                End Try


            Case STATE_MACHINE.TRANSFER_CHRONOMETER_DATA_STATE

                'This routine implements the transfer Chrono data command pass.

                lblStatus.Text = "Transfer Chrono Data from Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()                'Forces status to update for the user

                Try

                    'NOTE: uses any value already defined in the .melmeza file, which could be any value other than ?f?h
                    m_EngineSerialPortAccess.TransferChronoData(m_MELMEZASoundFileAccess.m_dataCharSet)

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    'Move to the merge data state next.
                    m_PresentState = STATE_MACHINE.MERGE_NEW_MFG_DATA_STATE

                Catch ex As Exception

                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If

                End Try


            Case STATE_MACHINE.MERGE_NEW_MFG_DATA_STATE

                'This routine merges the new SN data with the original Engine data.
                lblStatus.Text = "Merging the new SN Data to the existing Engine Sector Data"

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()                'Forces status to update for the user


                Try

                    MergeMfgData()

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    'Move to the calculate checksum state next.
                    m_PresentState = STATE_MACHINE.CALCULATE_CHECKSUM_STATE

                Catch ex As Exception

                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If

                End Try


            Case STATE_MACHINE.CALCULATE_CHECKSUM_STATE

                'This routine implements the calculate checksum data command pass.

                lblStatus.Text = "Calculate Checksum Data from Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()                'Forces status to update for the user


                Try
                    'NOTE: uses any value already defined in the .melmeza file, which could be any value other than ?f?h
                    m_EngineSerialPortAccess.CalculateChecksumData(m_MELMEZASoundFileAccess.m_dataCharSet)

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    If m_EngineSerialPortAccess.m_PS3 = True Then
                        ' Cleared before the EIS reads, so the boiler size check in
                        ' PREP_FOR_ERASE_AND_WRITE_SECTOR_STATE only uses a value found during
                        ' this run. While the value stays Nothing, that check is skipped.
                        m_EngineSerialPortAccess.m_EISBoilerAddress = Nothing
                        m_EngineSerialPortAccess.m_EISBoilerMaxLength = Nothing
                        'Move to the read  test fields command state next.
                        If m_EngineSerialPortAccess.m_PS3 = True Then
                            m_PresentState = STATE_MACHINE.READ_BOILER_EIS_FIELD_STATE
                        Else
                            m_PresentState = STATE_MACHINE.READ_EIS_FIELD_STATE
                        End If
                    Else
                        'Move to the set fast programming mode state next.
                        m_PresentState = STATE_MACHINE.SET_FAST_PROGRAMMING_MODE_STATE
                    End If


                Catch ex As Exception

                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If

                End Try

            Case STATE_MACHINE.READ_BOILER_EIS_FIELD_STATE

                'This routine implements the read EIS Field data command pass. Boiler is set at 800bps (ff)
                lblStatus.Text = "Reading the Boiler EIS fields from the Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()                'Forces status to update for the user

                Try
                    m_EngineSerialPortAccess.ReadEISFields(m_EngineSerialPortAccess.m_EIS_PRIMARY_BASE_ADDRESS, m_EngineSerialPortAccess.m_EIS_TPL_BOILER_FW)


                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    'Move to the read normal test fields command state next.
                    m_PresentState = STATE_MACHINE.READ_EIS_FIELD_STATE

                Catch ex As Exception

                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1

                    ' A boiler read that fails three times is passed over. The load then continues
                    ' with the normal EIS fields instead of stopping.
                    If m_stateRetryCount <= 0 Then
                        'If boiler EIS isn't present, ignore the error condition and move on
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                        m_PresentState = STATE_MACHINE.READ_EIS_FIELD_STATE
                    End If

                End Try

            Case STATE_MACHINE.READ_EIS_FIELD_STATE

                'This routine implements the read EIS Field data command pass.

                lblStatus.Text = "Reading Flash EIS fields from the Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()                'Forces status to update for the user

                Try
                    m_EngineSerialPortAccess.ReadEISFields(m_EngineSerialPortAccess.m_EIS_PRIMARY_BASE_ADDRESS, m_EngineSerialPortAccess.m_EIS_TPL_DSP)


                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    'Move to the set fast programming mode state next.
                    m_PresentState = STATE_MACHINE.SET_FAST_PROGRAMMING_MODE_STATE

                Catch ex As Exception

                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If

                End Try

            Case STATE_MACHINE.SET_FAST_PROGRAMMING_MODE_STATE

                'This routine implements the set fast programming mode command pass.

                lblStatus.Text = "Change to fast programming mode for Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()                'Forces status to update for the user


                Try
                    ' "Lf" switches to fast programming for the sector writes, and
                    ' SET_NORMAL_PROGRAMMING_MODE_STATE sends "Lc" after them.
                    m_EngineSerialPortAccess.SendAndResponseLine("Lf", " okay")

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT


                    ' Only 1 MB engines get the flash type check before erasing. All other sizes
                    ' go straight to the sector loop.
                    Select Case m_EngineSerialPortAccess.m_engineMemorySize
                        Case "1 MB"
                            m_PresentState = STATE_MACHINE.GET_1M_FLASH_TYPE_STATE
                        Case Else
                            m_PresentState = STATE_MACHINE.PREP_FOR_ERASE_AND_WRITE_SECTOR_STATE
                    End Select


                Catch ex As Exception

                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If

                End Try


            Case STATE_MACHINE.GET_1M_FLASH_TYPE_STATE

                'This routine checks the 1 M Flash type

                lblStatus.Text = "Checking 1 MB Flash Type using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()                'Forces status to update for the user

                Try
                    m_EngineSerialPortAccess.Identify1MFlash()

                    m_PresentState = STATE_MACHINE.PREP_FOR_ERASE_AND_WRITE_SECTOR_STATE

                Catch ex As Exception

                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If

                End Try

            Case STATE_MACHINE.PREP_FOR_ERASE_AND_WRITE_SECTOR_STATE

                ' 1 ms lets the timer fire as often as Windows Forms allows. The real pace then
                ' comes from the TIU's flow control and the work done in each state.
                tmrStateMachine.Interval = 1    'Set max sending speed to actual send speed (45 sector per minute)


                'This routine sets up the initial information for the reading of data format command pass.
                lblStatus.Text = "Sending the Sound File to the Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                ' Uses the same scheme as the file label, with 65 characters.
                If dlgOpenSoundFile.FileName.Length < 65 Then
                    lblFileName.Text = dlgOpenSoundFile.FileName
                Else
                    lblFileName.Text = "..." & Microsoft.VisualBasic.Right(dlgOpenSoundFile.FileName, 65)
                End If

                'Switch display to transfer screen
                pnlInstructions.Visible = False
                pnlStatus.Visible = False
                pnlProgramming.Visible = True
                lblPowerWarning.Visible = True


                'NOTE: sector[0] starts at address 0. The actual bytes addresses are shifted by 1 so that sector[0] starts at address 32768.
                'Therefore, a transfer of 256 kB is shown as sectors 0 to 128 and addresses 32768 to 98303.
                'Therefore, if an address of 98304 is shown, that is an uplicated address of 0 (if 16 MB parts are used). 

                maxSectorNum = m_EngineSerialPortAccess.GetFileDataMaxSector(m_MELMEZASoundFileAccess.m_fileContentsLength)

                ' For PS3 engines the file must also fit below the DSP code address, and below the
                ' boiler code address when one was read. A file that does not fit cancels the run
                ' before any sector is erased.
                If m_EngineSerialPortAccess.m_PS3 = True Then

                    'Handle PS3 Engines DSP code size checking (it's at 0x0F01D)
                    If m_MELMEZASoundFileAccess.m_fileContentsLength > Convert.ToInt32(Val("&H" & m_EngineSerialPortAccess.m_EISDSPAddress)) Then

                        'Error condition.
                        MsgBox("Critical Error. Unable to continue." & vbNewLine _
                        & vbNewLine & "The selected Sound File size (" & m_MELMEZASoundFileAccess.m_fileMemorySize & ") is too large for the " & vbNewLine _
                        & "Engine's DSP memory location of (" & m_EngineSerialPortAccess.m_EISDSPAddress & ")." & vbNewLine _
                        & vbNewLine & "Select a different File or Engine and try again.", _
                        MsgBoxStyle.Critical)
                        pnlStatus.Visible = False
                        pnlInstructions.Visible = True
                        lblFileLoaded.Text = ""
                        lblFileMemory.Text = "??"
                        lblFileType.Text = "??"
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                        ' This path leaves through Exit Sub, which skips the re-enable at the end
                        ' of the routine. Without these two lines the timer would stay off, and
                        ' CANCEL_STATE would never run to close the form.
                        tmrStateMachine.Enabled = True  'Resume the timer
                        Me.Cursor = Cursors.Default
                        Exit Sub

                    End If

                    'Handle PS3 Engines Boiler code size checking
                    If m_EngineSerialPortAccess.m_PS3 And m_EngineSerialPortAccess.m_EISBoilerAddress <> Nothing Then
                        ' The boiler code address is read as hex in the same way.
                        If m_MELMEZASoundFileAccess.m_fileContentsLength > Convert.ToInt32(Val("&H" & m_EngineSerialPortAccess.m_EISBoilerAddress)) Then
                            MsgBox("Critical Error. Unable to continue." & vbNewLine _
                             & vbNewLine & "The selected Sound File size (" & m_MELMEZASoundFileAccess.m_fileMemorySize & ") is too large for the " & vbNewLine _
                             & "Engine's Boiler code memory location of (" & m_EngineSerialPortAccess.m_EISBoilerAddress & ")." & vbNewLine _
                             & vbNewLine & "Select a different File or Engine and try again.", _
                             MsgBoxStyle.Critical)
                            pnlStatus.Visible = False
                            pnlInstructions.Visible = True
                            lblFileLoaded.Text = ""
                            lblFileMemory.Text = "??"
                            lblFileType.Text = "??"
                            m_PresentState = STATE_MACHINE.CANCEL_STATE
                            ' This is the same early exit as the DSP check above. The timer has to
                            ' be re-enabled here for CANCEL_STATE to run.
                            tmrStateMachine.Enabled = True  'Resume the timer
                            Me.Cursor = Cursors.Default
                            Exit Sub

                        End If
                    End If

                End If

                ' sendAddress counts characters in m_dataCharSet, two per byte, as the
                ' Hex(sendAddress / 2) display shows. The bar's Maximum is therefore twice the
                ' byte address after the last sector, plus one. If that address were 98304,
                ' Maximum would be 196609.
                pbSendDataTotal.Maximum = (2 * m_EngineSerialPortAccess.ConvertSectorToAddress(maxSectorNum + 1)) + 1    'Set the maximum bytes to the last that need to be addressed. Avoid calculating every time

                sectorIndex = 0                     'set sector index to zero (this is the running count for the transfer)
                pbSendDataTotal.Minimum = 0

                ' The start time is read here, so the total in COMPLETE_STATE covers the sector
                ' writes and everything after them, not the search.
                timeCountOld = TimeOfDay  'Save starting time to allow total time calculation
                lblStartTime.Text = "Started at: " & TimeOfDay.ToShortTimeString    'Display the time the load started on the screen

                ' The setting is multiplied by the whole thousands in the content length, and the
                ' result is added as minutes below. With 0.02 and 1,500,999 characters: 1500 ×
                ' 0.02 = 30. Convert.ToInt32 rounds to the nearest whole number, with halves going
                ' to even.
                estimateLoadTime = Convert.ToInt32(My.Settings.Average1KBSendTimeInSec * _
                            (m_MELMEZASoundFileAccess.m_fileContentsLength \ 1000))   'Get the anticiapted routine run time in minutes

                timeCountNew = TimeOfDay
                ' Adds the estimate to the present time to show the expected finishing time of
                ' day.
                timeCountNew = timeCountNew.AddMinutes(estimateLoadTime)  'Add the anticiapted routine run time in minutes
                lblLoadTime.Text = estimateLoadTime.ToString & " MINUTES" & "   ( " & timeCountNew.ToShortTimeString & " )"

                m_errorMsg = ""
                m_stateRetryCount = RETRY_COUNT

                retryLevel = 3  'Count down for when to use normal send speed

                m_PresentState = STATE_MACHINE.ERASE_SECTOR_STATE

            Case STATE_MACHINE.ERASE_SECTOR_STATE

                'This routine implements the send erase sector command pass.
                'For a PS3 Engine, the first sectors required for sending begin with Sector 4 (2 is used for the EIS so skip).

                If m_EngineSerialPortAccess.m_PS3 = True Then
                    ' A PS3 engine never has sectors 2 and 3 erased or written on this path. The
                    ' index jumps to 4 whether it arrived at 2 or 3, so the status line shows 4 as
                    ' the sector after 1.
                    If sectorIndex = 2 Or sectorIndex = 3 Then  'We may have turned the flag at sectir 2 (address 0x xxxxxx02 so increment to skip sector )
                        sectorIndex = 4
                    End If
                End If

                lblStatus.Text = "Erasing Sector " & sectorIndex.ToString & " of " & maxSectorNum.ToString & _
                    " from Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()                'Forces status to update for the user

                Try
                    Me.Cursor = Cursors.WaitCursor    'Show the wait cursor; process ongoing
                    ' A failed erase is repeated on the next tick under the usual three-try count.
                    m_EngineSerialPortAccess.EraseAndVerifySector(sectorIndex)      'Erase command
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.BEGIN_WRITE_SECTOR_STATE

                Catch ex As Exception

                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If

                End Try


            Case STATE_MACHINE.BEGIN_WRITE_SECTOR_STATE

                'This routine implements setting up the variables and the character transfer. The transmission has no pauses
                '   and goes at full speed.  The real speed of the transfer is approx 22 characters/sec or 45 seconds/sector.
                '   The TIU transfers the data at 1000 characters/sec which is much faster. This allows the data in the transmit 
                '   holding area needs to be programmed into flash.  While that process is executing (1/3 seconds), the 
                '   TIU sets the XOFF serial signal (Xoff = control-S). Then the routine will detect the XOFF signal and will 
                '   pause sending using the Handshake pause technique. It will periodically check for the XOFF signal. When it is
                '   cleared (control-Q), then the transfer of the next set of characters resumes.

                lblStatus.Text = "Writing Sector " & sectorIndex.ToString & " of " & maxSectorNum.ToString & _
                    " to Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName & "    (" & _
                    Hex(sendAddress / 2).Trim.PadLeft(6, "0") & ")"

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()                'Forces status to update for the user

                'NOTE: The baud rate will be permantly set to 57600 right after this command
                Try
                    'NOTE: uses any value already defined in the .melmeza file, which could be any value other than ?f?h
                    ' NOTE: unpost data file contents - leave as '?', so erased area is skipped, so that programmed character can be read
                    retCodeStr = m_EngineSerialPortAccess.SendWriteSectorCommand(sectorIndex, m_MELMEZASoundFileAccess.m_dataCharSet, sendAddress, sendEndAddress, True)

                    ' Any reply other than "Success" or "Skipped" leaves the state unchanged. The
                    ' same write command is then sent again on the next tick without using up a
                    ' retry.
                    If retCodeStr = "Success" Then
                        'Find the actual bytes that were transferred.

                        sendEndAddress = sendEndAddress + sendAddress       ' NOTE: Unused data not sent
                        ' Minimum and Maximum are set for each sector, so pbSendData shows
                        ' progress within this sector only.
                        pbSendData.Minimum = sendAddress
                        pbSendData.Maximum = sendEndAddress


                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT

                        'Move to the write sector data block state next.
                        m_PresentState = STATE_MACHINE.WRITE_SECTOR_DATA_STATE
                    ElseIf retCodeStr = "Skipped" Then     'Skip the entire sector (No '?' characters to program)
                        ' This is the same conversion as the "Success" branch. Minimum and Maximum
                        ' are set before Value below so the new Value falls inside the range; a
                        ' ProgressBar throws ArgumentOutOfRangeException otherwise.
                        sendEndAddress = sendEndAddress + sendAddress       ' NOTE: Unused data not sent
                        pbSendData.Minimum = sendAddress
                        pbSendData.Maximum = sendEndAddress
                        ' A skipped sector goes straight to COMPLETE_ERASE_AND_WRITE_SECTOR_STATE
                        ' with no write or verify. sendAddress is therefore moved past it here, so
                        ' the next sector starts at the right character.
                        sendAddress = sendEndAddress         'Skip to the next sector
                        'update the progress bars
                        pbSendDataTotal.Value = sendAddress
                        pbSendData.Value = sendAddress
                        ' With Minimum 0 this is sendAddress as a share of Maximum. For example,
                        ' sendAddress 98304 of Maximum 196609 rounds to 50 % through CInt.
                        lblProgress.Text = Convert.ToString(CInt((sendAddress - pbSendDataTotal.Minimum) _
                                 / (pbSendDataTotal.Maximum - pbSendDataTotal.Minimum) * 100)) & "% Complete"


                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT

                        'Move to the complete erase data and write sector state next.
                        m_PresentState = STATE_MACHINE.COMPLETE_ERASE_AND_WRITE_SECTOR_STATE
                    End If

                Catch ex As Exception

                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If

                End Try


            Case STATE_MACHINE.WRITE_SECTOR_DATA_STATE

                'This routine implements sending a block of write data to the TIU. 
                'NOTE: uses any value already defined in the .melmeza file, could be could be any value other than ?f?h


                lblStatus.Text = "Writing Sector " & sectorIndex.ToString & " of " & maxSectorNum.ToString & _
                   " to Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName & "    (" & _
                   Hex(sendAddress / 2).Trim.PadLeft(6, "0") & ")"


                'NOTE: The data sent to the engine has already been post-processed to contiantain "?" do data.
                'Therefore, no processing of the data is required in this read loop. This makes the data aligned and has no "1F"
                'control wrapper and No added space for fill data.

                Try                'GET a block of characters from the .melmeza file and send directly to the TIU

                    ' Exactly one BLOCK_SIZE chunk is sent per tick, straight from m_dataCharSet
                    ' starting at sendAddress. The form stays responsive between blocks, and the
                    ' timer interval sets the gap between them.
                    m_EngineSerialPortAccess.m_comPort.Write(m_MELMEZASoundFileAccess.m_dataCharSet, sendAddress, BLOCK_SIZE)


                Catch ex As Exception
                    m_errorMsg = m_errorMsg & vbNewLine & ex.Message
                    ErrorBox(m_errorMsg, True)
                    Exit Select
                End Try

                'Increase the address by the number of bytes writen out
                sendAddress = sendAddress + BLOCK_SIZE

                'update the progress bars
                pbSendDataTotal.Value = sendAddress
                pbSendData.Value = sendAddress

                lblProgress.Text = Convert.ToString(CInt((sendAddress - pbSendDataTotal.Minimum) _
                        / (pbSendDataTotal.Maximum - pbSendDataTotal.Minimum) * 100)) & "% Complete"

                'Check to see if all the data has been written.
                ' If there is remaining data in the data Block, then exit to be called again next time.
                If sendAddress >= sendEndAddress Then

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    'All bytes have been sen so move to the check command response state next.
                    m_PresentState = STATE_MACHINE.CHECK_WRITE_SECTOR_RESPONSE_STATE
                End If

            Case STATE_MACHINE.CHECK_WRITE_SECTOR_RESPONSE_STATE

                'This routine implements awaiting the reading of the final okay response from the engine.
                'At this point, the engine it writing (programming) the flash with the data.
                'Since this can take up to a full second due to the internal algorithm, the flow control
                '   signal is set (XOFF = control-S), and the loader uses the Xoff as a handshake pause signal
                '   to pause the sending of the data until the Xoff is clared (CNTL-S)

                Try
                    Me.Cursor = Cursors.WaitCursor    'Show the wait cursor; process ongoing
                    ' Reached only after every block of the sector has been written. The TIU's
                    ' final reply is read here before the sector is verified.
                    m_EngineSerialPortAccess.CheckWriteSectorResponse()

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT


                    'Move to the verify sector state next.
                    m_PresentState = STATE_MACHINE.VERIFY_SECTOR_STATE
                    lblStatus.Text = "Verifing Sector " & sectorIndex.ToString & " of " & maxSectorNum.ToString & _
                    " from Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                    Me.Update()                'Forces status to update for the user

                Catch ex As Exception

                    Me.UseWaitCursor = False

                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1

                    If m_stateRetryCount <= 0 Then
                        ' A third failure at one speed lowers retryLevel by one and restarts the
                        ' sector from the erase. At retryLevel 2 the timer slows to 150 ms, at 1
                        ' it slows to 550 ms, and at 0 ErrorBox is called. A sector therefore gets
                        ' three tries at each of three speeds. VERIFY_SECTOR_STATE draws on the
                        ' same retryLevel, so failures in both states share that budget.
                        retryLevel = retryLevel - 1     'Retry level starts at 3 (tries full send speed, then normal speed, then slowest speed, and finally gives up)

                        If retryLevel <= 0 Then         'Error condition (highest retry level)
                            ErrorBox(m_errorMsg, True)
                        Else
                            'Give slower retrys of sending commands (Command sending problems may occur from the odd speed)
                            'Reset the error counters
                            m_errorMsg = ""
                            m_stateRetryCount = RETRY_COUNT

                            ' Only retryLevel 2 or 1 can reach this point, because 0 was handled
                            ' just above.
                            If retryLevel > 1 Then         'Set the slower "normal" send speed count
                                tmrStateMachine.Interval = 150
                                lblRetryRate.Text = "Retrying sector " & sectorIndex.ToString & " of " & maxSectorNum.ToString & _
                                        " at slower rate."
                            Else
                                tmrStateMachine.Interval = 550
                                lblRetryRate.Text = "Retrying sector " & sectorIndex.ToString & " of " & maxSectorNum.ToString & _
                                        " at slowest rate."
                            End If

                            clbStatus.Items.Insert(0, lblRetryRate.Text)


                            'Move to the erase sector state next, forcing a re-erase and program.
                            m_PresentState = STATE_MACHINE.ERASE_SECTOR_STATE
                        End If
                    End If

                End Try


            Case STATE_MACHINE.VERIFY_SECTOR_STATE

                'This routine implements the validate pass of the write data.
                'At this point, the engine it writing (programming) the flash with the data.
                'Since this can take up to a full second due to the internal algorithm, the flow control
                '   signal is set (XOFF = control-S), and the loader uses the Xoff as a handshake pause signal
                '   to pause the sending of the data until the Xoff is clared (CNTL-S)

                tmrStateMachine.Interval = 1    'Set max sending speed for the verify back to actual send speed
                lblRetryRate.Text = ""

                lblStatus.Text = "Verifing Sector " & sectorIndex.ToString & " of " & maxSectorNum.ToString & _
                " from Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()                'Forces status to update for the user

                'NOTE: uses any value already defined in the .melmeza file, which could be any value other than ?f?h

                Try
                    Me.Cursor = Cursors.WaitCursor    'Show the wait cursor; process ongoing
                    m_EngineSerialPortAccess.VerifyWriteSector(sectorIndex, m_MELMEZASoundFileAccess.m_dataCharSet)

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    'Move to the complete erase and write sector state next.
                    m_PresentState = STATE_MACHINE.COMPLETE_ERASE_AND_WRITE_SECTOR_STATE


                Catch ex As Exception
                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1

                    If m_stateRetryCount <= 0 Then
                        ' Verify failures spend the same retryLevel as write-response failures.
                        ' Unlike that path, they leave the timer interval as it is. The sector is
                        ' then erased and written again from ERASE_SECTOR_STATE.
                        retryLevel = retryLevel - 1     'Retry level starts at 3 (tries full send speed, then normal speed, then slowest speed, and finally gives up)

                        If retryLevel <= 0 Then         'Error condition (highest retry level)
                            ErrorBox(m_errorMsg, True)
                        Else
                            'Reset progress bars to begin of sector
                            pbSendData.Value = pbSendData.Minimum
                            pbSendDataTotal.Value = (pbSendDataTotal.Maximum / 2) - 1

                            'Move to the erase sector state next.
                            m_errorMsg = ""
                            m_stateRetryCount = RETRY_COUNT
                            m_PresentState = STATE_MACHINE.ERASE_SECTOR_STATE
                        End If
                    End If

                End Try


            Case STATE_MACHINE.COMPLETE_ERASE_AND_WRITE_SECTOR_STATE

                'This routine implements checking for an additional sector to send.
                sectorIndex = sectorIndex + 1

                ' sectorIndex has passed maxSectorNum, so every sector up to and including
                ' maxSectorNum is done.
                If sectorIndex > maxSectorNum Then
                    'Done when the last sector of data is sent. For PS3 engines, send one sector and then modify a byte
                    'and that finised the upgrade.

                    If m_EngineSerialPortAccess.m_PS3 = True Then       'Change to HO Engine EE programming mode for Engine
                        pbSendData.Minimum = 0
                        pbSendData.Maximum = 255
                        ' PS3 engines then get 256 EE values, one per tick, before normal
                        ' programming mode.
                        m_PresentState = STATE_MACHINE.WRITE_HO_EE_PARAM_STATE
                    Else
                        m_PresentState = STATE_MACHINE.SET_NORMAL_PROGRAMMING_MODE_STATE
                        'Move to the set normal mode state next.
                    End If

                Else

                    'Move to the erase sector state next.
                    retryLevel = 3      'Reset retry level count (critfical for condition where first retry only doesn't work)
                    m_PresentState = STATE_MACHINE.ERASE_SECTOR_STATE
                End If


            Case STATE_MACHINE.WRITE_HO_EE_PARAM_STATE

                'This routine implements a state machine to read HO data from specific locations in low and high page of
                ' ACT file and saves to appropriate locations in EE of Atmel chip.

                'Set execution speed to 100% for EE stuff
                tmrStateMachine.Interval = 1    'Set max sending speed to actual send speed (45 sector per minute)

                lblStatus.Text = "Sending HO Engine EE data using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName & "   (" & _
                    Hex(ho_EEBaseAddress).Trim.PadLeft(2, "0") & ")"

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()                'Forces status to update for the user

                'There are 256 of at 8 bits each location. 1/2 are reserved, giving 128 x 2 values to transfer per page.
                'The second page location starts at address 49152 (&HC000)
                'The values are essentually 2 ASCII values and need to be converted to 1 byte (0-255)

                Try

                    ' The first 128 EE addresses take their character pairs from index 32768 on,
                    ' and the last 128 from 49152 on. Address 130 reads characters 49152 + (130
                    ' And 127) × 2 = 49156 and 49157. Address 5 reads 32778 and 32779.
                    Dim byteAddress As Integer = 32768          'Start address of data characters
                    Dim charString As String

                    If ho_EEBaseAddress > 127 Then      'Check for bottom or top half of address
                        byteAddress = 49152                     'Start address of second data section
                    End If


                    'Get two consecutive values for one address
                    charString = m_MELMEZASoundFileAccess.m_dataCharSet(byteAddress + ((ho_EEBaseAddress And 127) * 2)).ToString & _
                        m_MELMEZASoundFileAccess.m_dataCharSet(byteAddress + ((ho_EEBaseAddress And 127) * 2) + 1).ToString


                    ' The address is increased only after this call succeeds, so a failed write is
                    ' repeated at the same EE address on the next tick.
                    m_EngineSerialPortAccess.WriteHOEngineEEParameters(ho_EEBaseAddress, charString)

                    ' pbSendData was set to 0..255 before this state, which matches the EE address
                    ' range.
                    pbSendData.Value = ho_EEBaseAddress
                    ho_EEBaseAddress = ho_EEBaseAddress + 1     'Increment to next address

                    ' Set back to 0 because it is Static, so a later load in this form starts
                    ' again at EE address 0.
                    If ho_EEBaseAddress > 255 Then        'Done when the last address is done
                        ho_EEBaseAddress = 0
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT

                        'Move to the set normal mode state next.
                        m_PresentState = STATE_MACHINE.SET_NORMAL_PROGRAMMING_MODE_STATE
                    Else
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                    End If
                Catch ex As Exception

                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If

                End Try

                '********************************************************************************************************
                '********************************************************************************************************
            Case STATE_MACHINE.SET_NORMAL_PROGRAMMING_MODE_STATE

                ' From here on, the remaining steps run one every 250 ms.
                tmrStateMachine.Interval = 250      'Slow down programming for O/S to allow for other functions and error checking


                'This routine implements the set normal programming mode command pass.

                lblStatus.Text = "Change to normal programming mode for Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()                'Forces status to update for the user


                Try
                    m_EngineSerialPortAccess.SendAndResponseLine("Lc", " okay")

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    'Go erase the parameter sectors for the HO and O 18/6 engines only.
                    If m_EngineSerialPortAccess.m_HO_S Or m_EngineSerialPortAccess.m_3V_O_G Or _
                         m_EngineSerialPortAccess.m_5V_O Then
                        m_PresentState = STATE_MACHINE.ERASE_PARAMETER_SECTORS_STATE
                    Else
                        m_PresentState = STATE_MACHINE.SET_WORKING_ADDRESS_2_STATE
                    End If


                Catch ex As Exception

                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If

                End Try


            Case STATE_MACHINE.ERASE_PARAMETER_SECTORS_STATE

                'This routine implements the erase parameter sectors command pass.

                lblStatus.Text = "Erase Parameter Sectors from Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()                'Forces status to update for the user


                Try
                    Me.Cursor = Cursors.WaitCursor    'Show the wait cursor; process ongoing

                    'Erase sectors 1 and 2 for a 1M engine.
                    Select Case m_EngineSerialPortAccess.m_engineMemorySize
                        Case "1 MB"
                            m_EngineSerialPortAccess.EraseAndVerifySector(1)
                            m_EngineSerialPortAccess.EraseAndVerifySector(2)
                        Case "2 MB"
                            m_EngineSerialPortAccess.EraseAndVerifySector(2)
                            m_EngineSerialPortAccess.EraseAndVerifySector(3)
                    End Select

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    'Go set the working address.
                    m_PresentState = STATE_MACHINE.SET_WORKING_ADDRESS_2_STATE

                Catch ex As Exception

                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If

                End Try


            Case STATE_MACHINE.SET_WORKING_ADDRESS_2_STATE


                'This routine implements the set working address command pass. N

                lblStatus.Text = "Setting working engine address " & m_engineAddressDisplay & " using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()                'Forces status to update for the user

                Try

                    ' Addressing and SCS mode are set again after the change back to normal
                    ' programming mode. This comes before the shutdown and feature reset are sent
                    ' to the engine.
                    m_EngineSerialPortAccess.SendAndResponseLine("y" & m_engineAddress, " okay")

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    'Move to the set SCS mode state next.
                    m_PresentState = STATE_MACHINE.SET_SCS_MODE_2_STATE

                Catch ex As Exception
                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If

                End Try


            Case STATE_MACHINE.SET_SCS_MODE_2_STATE

                'This routine sets the SCS mode for the TIU. It needs to be set before sending SCS commands.

                lblStatus.Text = "Setting SCS mode of TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()                'Forces status to update for the user

                Try

                    m_EngineSerialPortAccess.SetSCSMode()

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    'Move to the send startup state next.
                    m_PresentState = STATE_MACHINE.SEND_STARTUP_STATE

                Catch ex As Exception
                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If

                End Try


            Case STATE_MACHINE.SEND_STARTUP_STATE

                'This routine implements the send startup command pass. Some engine types require the shutdown before 
                '   the startup so send the shutdown command first.

                lblStatus.Text = "Sending shutdown using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()                'Forces status to update for the user


                Try
                    m_EngineSerialPortAccess.SendAndResponseLine("u4", " okay")     'Send the shutdown command in case the engine is in startup
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    'Move to the send feature reset state next.
                    m_PresentState = STATE_MACHINE.SEND_FEATURE_RESET_STATE

                Catch ex As Exception
                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If

                End Try


            Case STATE_MACHINE.SEND_FEATURE_RESET_STATE

                'This routine implements the send feature reset command pass.

                lblStatus.Text = "Sending Feature Reset using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()                'Forces status to update for the user

                Try
                    'NOTE: For totally reformatted or erased upgraded chips, the loader May hang up waiting. 
                    'A timed update can hang for up to 30 seconds, so the timeout for the response must be incresed.

                    'Send with read timeout of 1.5 seconds
                    m_EngineSerialPortAccess.m_comPort.ReadTimeout = 1500
                    m_EngineSerialPortAccess.SendAndResponseLine("F0", " okay")
                    m_EngineSerialPortAccess.m_comPort.ReadTimeout = 500

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    'Move to the set TIU scan enable state next.
                    m_PresentState = STATE_MACHINE.SET_TIU_SCAN_ENABLE_STATE
                    ' The progress label reads 100 % only once the feature reset has been
                    ' accepted.
                    lblProgress.Text = "100% Complete"

                Catch ex As Exception
                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If

                End Try


            Case STATE_MACHINE.SET_TIU_SCAN_ENABLE_STATE

                'This routine implements the set TIU scan enable command pass.

                lblStatus.Text = "Setting TIU scan enable using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()                'Forces status to update for the user

                Try
                    ' Turns scanning back on after the X0 sent in SCAN_DISABLE_STATE.
                    m_EngineSerialPortAccess.SendAndResponseLine("X1", " okay")

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    'Move to the append to file state next.
                    m_PresentState = STATE_MACHINE.APPEND_TO_FILE_STATE

                Catch ex As Exception
                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If

                End Try

            Case STATE_MACHINE.APPEND_TO_FILE_STATE

                'This routine adds the updated serial number and style data to the dealer only version.

                lblStatus.Text = "Appending SN Data to Dealer Number log file"

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()            'Forces status to update for the user
                lblPowerWarning.Visible = False
                ' The state is advanced only after WriteMfgData succeeds, so a failed log write
                ' is retried like the other states.
                Try
                    WriteMfgData()     'Place the new data in the log file.
                    m_PresentState = STATE_MACHINE.COMPLETE_STATE   'Move to the complete state (regardles of not having a dealer version).

                Catch ex As Exception

                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If

                End Try


            Case STATE_MACHINE.COMPLETE_STATE

                'This routine implements the last state. Its purpose is to leave the system in a known configuration. 

                lblStatus.Text = "Completed Sending Sound file to Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()                'Forces status to update for the user

                Media.SystemSounds.Exclamation.Play()               'Tell the user the load has completed
                timeCountNew = TimeOfDay  'Save ending time to allow total time calculation
                elapsed = timeCountNew.Subtract(timeCountOld)         'Get the change in time
                ' Only whole hours and minutes are counted and seconds are dropped, so 1 h 23 min
                ' 40 s gives 83.
                totalMinutes = elapsed.Hours * 60 + elapsed.Minutes


                If okToCalcTime Then  'see if we should calculate the time it takes to send each 1 kb of data
                    ' Minutes per thousand bytes of this load. m_maxCharAddress counts characters,
                    ' so it is halved and then divided by 1000 with integer division. A
                    ' 4,000,000-character load taking 60 minutes gives 60 / 2000 = 0.03.
                    dataTransferMinute = totalMinutes / (m_EngineSerialPortAccess.m_maxCharAddress \ 2 \ 1000)
                    ' Each run moves the saved average halfway toward the new figure, so 0.05 and
                    ' 0.03 give 0.04. PREP_FOR_ERASE_AND_WRITE_SECTOR_STATE uses this value for
                    ' its load time estimate.
                    My.Settings.Average1KBSendTimeInSec = (My.Settings.Average1KBSendTimeInSec + dataTransferMinute) / 2
                End If

                MsgBox("Sending the Serial Number Data and the" & vbNewLine & "Sound File to the Engine is Complete!" & vbNewLine _
     & vbNewLine & "Completed at: " & TimeOfDay.ToShortTimeString & vbNewLine & "Total time was " & totalMinutes.ToString & " minutes.", _
                         MsgBoxStyle.Information)


                ' Set before Close, so any later tick would only close the form. Exit Sub also
                ' skips the re-enable, which leaves the timer stopped.
                m_PresentState = STATE_MACHINE.CANCEL_STATE   'Move to the cancel state next

                Me.Close()
                Exit Sub

            Case STATE_MACHINE.CANCEL_STATE

                'This routine implements the CANCEL state.  Its purpose is to leave the system in a known configuration. 

                Me.Close()
                ' Exit Sub skips the re-enable at the end, so no further ticks run after Close.
                Exit Sub

        End Select                  'End Select (present state ...)

        ' Every state that keeps the machine running ends here. CANCEL_STATE and COMPLETE_STATE
        ' exit before this line, so the timer stays off after Close. Any other early exit must
        ' re-enable the timer itself, as the PS3 size checks do.
        tmrStateMachine.Enabled = True     'Comment this line out if the timer should not be running.
        Me.Cursor = Cursors.Default    'Turn the mouse cursor back on

    End Sub

#End Region

End Class
