''' <summary>
''' Walks the user through copying an engine's sound data to a file, one state per tick of
''' tmrStateMachine: each tick runs the handler for m_PresentState and stores the next state. The
''' run picks a save file, scans serial ports for a TIU, prepares the TIU and the single engine on
''' the track, and checks that the TIU supports the addressing the engine's memory size needs. It
''' then reads the data in blocks through m_EngineSerialPortAccess, plus 256 EE parameters for HO or
''' PS3 engines, restores the engine and TIU, and writes the file. A failing step keeps its state
''' and runs again on later ticks, counted by m_stateRetryCount and reported through ErrorBox.
''' Reaching CANCEL_STATE closes the form, and FormClosing closes the port and re-enables the
''' parent's choices.
''' </summary>
Public Class frmGettingSoundFromEngine
    Private Const START_ADDRESS As Integer = 0
    ''' <summary>
    ''' Number of units asked for in each ReadDataBlock call in READ_DATA_STATE. These are the same
    ''' units as sendDataCount1K and m_maxCharAddress \ 2, so a smaller value means more ticks for
    ''' the same transfer.
    ''' </summary>
    Private Const READ_BLOCK_SIZE As Integer = 512
    Private Const RETRY_COUNT As Integer = 3   'Num of times to retry a step in the state machine before issuing an error.
    ''' <summary>
    ''' Failure messages collected across the retries of one state. It is cleared whenever a state
    ''' succeeds or the user chooses to retry, and ErrorBox shows it whole.
    ''' </summary>
    Private m_errorMsg As String = ""
    ''' <summary>
    ''' Attempts left for the present state. Each caught exception lowers it by one and ErrorBox
    ''' runs when it reaches zero, so with RETRY_COUNT = 3 the third failure in a row raises the
    ''' dialog.
    ''' </summary>
    Private m_stateRetryCount As Integer = RETRY_COUNT  'Open state always fails on first pass

    ''' <summary>
    ''' State the next tick will run. Only the tick handler, ErrorBox and btnStartTIUSearch_Click
    ''' assign it; FormClosing reads it to decide whether to ask for confirmation.
    ''' </summary>
    Private m_PresentState As STATE_MACHINE = STATE_MACHINE.SELECT_FILE_STATE
    ''' <summary>
    ''' Holds the serial port and the engine results that later states read back between ticks, such
    ''' as m_engineType, m_maxCharAddress, the EIS fields and the address support flags.
    ''' </summary>
    Private m_EngineSerialPortAccess As class_EngineSerialPort = New class_EngineSerialPort
    Private m_FileUtils As class_FileUtils = New class_FileUtils
    ''' <summary>
    ''' Engine address as the TIU uses it, sent after "y". It is cleared in PREP_FOR_GET_PORTS_STATE
    ''' and passed to the engine search in CHECK_FOR_ENGINES_STATE.
    ''' </summary>
    Private m_engineAddress As String = Nothing
    ''' <summary>
    ''' Address shown to the user, which is one below m_engineAddress whenever that is above 1.
    ''' </summary>
    Private m_engineAddressDisplay As String = Nothing
    ''' <summary>
    ''' Cleared by every ErrorBox call, so a run that hit an error does not feed its elapsed time
    ''' into the Average1KBGetTimeInSec setting.
    ''' </summary>
    Private okToCalcTime As Boolean = True

    ''' <summary>
    ''' The tick handler names each next state explicitly, so the member order here is not the run
    ''' order; for instance, GET_ENGINE_TYPE_STATE runs before ADDRESS_SUPPORT_COMPATABILITY_STATE.
    ''' ErrorBox shows the member name through ToString, so renaming a member changes the error
    ''' text.
    ''' </summary>
    Public Enum STATE_MACHINE
        SELECT_FILE_STATE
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
        ADDRESS_SUPPORT_COMPATABILITY_STATE
        GET_ENGINE_TYPE_STATE
        READ_HO_EE_PARAM_STATE
        CHECK_READ_HO_EE_PARAM_STATE
        LONG_ADDRESS_SUPPORT_STATE
        EXTENDED_ADDRESS_SUPPORT_STATE
        ENGINE_MEMORY_SIZE_STATE
        READ_BOILER_EIS_FIELD_STATE
        READ_EIS_FIELD_STATE
        READ_SOUND_EIS_FIELD_STATE
        PREP_FOR_READ_DATA_STATE
        READ_DATA_STATE
        FINAL_READ_DATA_STATE
        SET_WORKING_ADDRESS_2_STATE
        SET_SCS_MODE_2_STATE
        SEND_STARTUP_STATE
        SEND_FEATURE_RESET_STATE
        SET_TIU_SCAN_ENABLE_STATE
        COMPLETE_STATE

        CANCEL_STATE
    End Enum

    ''' <summary>
    ''' The close goes through FormClosing, which asks for confirmation unless the state machine has
    ''' reached CANCEL_STATE.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    Private Sub frmGettingSoundFromEngine_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        'Only add confirmation is we are actively programming a DCS
        If (m_PresentState <> STATE_MACHINE.CANCEL_STATE) Then
            ' The timer is stopped while the modal prompt is up so no tick runs a state behind it.
            ' It is then restored to its earlier setting, so answering No resumes exactly where
            ' the run stood.
            Dim timerWasRunning As Boolean = tmrStateMachine.Enabled
            tmrStateMachine.Enabled = False
            ' vbDefaultButton2 makes No the default, so pressing Enter keeps the form open.
            If (MsgBox("Are you sure you want to stop" & vbCrLf & "Getting the Sound File from the Engine?", vbQuestion + vbYesNo + vbDefaultButton2) = MsgBoxResult.No) Then
                e.Cancel = True
                tmrStateMachine.Enabled = timerWasRunning
                Exit Sub
            End If
        End If

        'If the state was really CANCEL state, then we are done.
        If (m_EngineSerialPortAccess.m_comPort.IsOpen = True) Then
            m_EngineSerialPortAccess.m_comPort.Close()
        End If
        ' Every close that is not cancelled hands the parent window's choices back enabled.
        mdiLoaderParent.EnableChoices(True)
    End Sub

    ''' <summary>
    ''' Disabling the timer on entry keeps a slow serial exchange or a modal dialog from overlapping
    ''' the next tick; the timer is enabled again at the end. CANCEL_STATE exits before that,
    ''' leaving it off. A failure inside a Try leaves m_PresentState unchanged, so the same state
    ''' runs again on the next tick until it succeeds or ErrorBox changes the state.
    ''' </summary>
    Private Sub tmrStateMachine_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrStateMachine.Tick
        ' Static locals keep their values from one tick to the next. sendDataCount1K is the next
        ' read offset, in the units of m_maxCharAddress \ 2; it goes back to 0 in
        ' PREP_FOR_GET_PORTS_STATE and when a full read finishes.
        Static sendDataCount1K As Integer = 0
        ' Index into SerialPortNames of the port being tried. It is -1 only before the first scan,
        ' and PREP_FOR_GET_PORTS_STATE does not reset it, so a restarted search carries on from
        ' the previous index.
        Static comPortNum As Integer = -1
        ' Index of the next EE parameter for READ_HO_EE_PARAM_STATE, from 0 to &HFF.
        Static Read_EE_Param As Integer = 0
        ' Counts TIU search attempts; it sets the dots in the status text and triggers the warning
        ' after 50.
        Static retryCount As Integer = 0
        ' Set when reading starts in PREP_FOR_READ_DATA_STATE, and used by COMPLETE_STATE to work
        ' out the elapsed time.
        Static timeStartReport As DateTime

        tmrStateMachine.Enabled = False            'Stop state machine while we process one pass
        Me.Cursor = System.Windows.Forms.Cursors.AppStarting

        'Simple state machine

        Select Case m_PresentState

            ' A dialog result other than OK, or any exception, ends the run through CANCEL_STATE.
            Case STATE_MACHINE.SELECT_FILE_STATE
                Try
                    ' Until a file has been saved, the dialog opens in a fixed folder under
                    ' Application.StartupPath. After that it opens in the directory
                    ' m_FileUtils.TrimFileName returns for the last saved file.
                    If (My.Settings.LastSoundFileName = Nothing) Then
                        dlgSaveSoundFile.InitialDirectory = Application.StartupPath & "\My MELMEZA Files"
                    Else
                        dlgSaveSoundFile.InitialDirectory = m_FileUtils.TrimFileName(My.Settings.LastSoundFileName)
                    End If
                    If (dlgSaveSoundFile.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                        m_PresentState = STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
                    Else
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    End If
                Catch ex As Exception
                    MsgBox("Critical Error. Unable to continue." & vbCrLf & vbCrLf & ex.Message, vbCritical)
                    m_PresentState = STATE_MACHINE.CANCEL_STATE
                End Try

            ' Resets the per-run display and counters before every port search, including the one
            ' restarted after a low quality result. Hiding btnStartTIUSearch keeps the user from
            ' starting a second run while this one is going.
            Case STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
                pnlProgramming.Visible = False
                pnlStatus.Visible = False
                grpStatusBox.Visible = True
                pnlInstructions.Visible = True
                btnCancel.Visible = True
                btnStartTIUSearch.Visible = False
                sendDataCount1K = 0
                m_engineAddress = Nothing
                lblEngineAddress.Text = "??"
                lblEngineMemory.Text = "??"
                lblEngineState.Text = "Searching..."
                lblEngineType.Text = "??"
                Read_EE_Param = 0
                retryCount = 0
                m_PresentState = STATE_MACHINE.GET_PORTS_STATE

            ' Ports are tried from the last name in SerialPortNames toward the first, then wrap
            ' around. With three ports the first pass uses index 2 and later passes use 1, 0 and
            ' then 2 again.
            Case STATE_MACHINE.GET_PORTS_STATE
                If (My.Computer.Ports.SerialPortNames.Count = 0) Then
                    MsgBox("Critical Error. Unable to continue." & vbCrLf & "No serial ports are detected on this computer.", vbCritical)
                    m_PresentState = STATE_MACHINE.CANCEL_STATE
                Else
                    If (comPortNum = -1) Then        'Detect first pass and set to last port index to start with.
                        comPortNum = My.Computer.Ports.SerialPortNames.Count - 1
                    Else
                        comPortNum = comPortNum - 1
                        ' The upper bound check also covers the port list shrinking between
                        ' passes, which would leave comPortNum past the end.
                        If (comPortNum < 0) OrElse (comPortNum >= My.Computer.Ports.SerialPortNames.Count) Then
                            comPortNum = My.Computer.Ports.SerialPortNames.Count - 1
                        End If
                    End If
                    m_PresentState = STATE_MACHINE.OPEN_PORT_STATE
                End If

            ' When the ComPort setting is anything but "Auto", the saved name is used on every
            ' pass and comPortNum is ignored here.
            Case STATE_MACHINE.OPEN_PORT_STATE
                Dim portName As String
                If (My.Settings.ComPort = "Auto") Then
                    portName = My.Computer.Ports.SerialPortNames.Item(comPortNum)
                Else
                    portName = My.Settings.ComPort
                End If

                Try
                    ' SerialPort does not allow PortName to change while the port is open, so any
                    ' earlier port is closed first. A failure to open lets the user either move to
                    ' the next port index (OK) or end the run (Cancel).
                    If (m_EngineSerialPortAccess.m_comPort.IsOpen = True) Then
                        m_EngineSerialPortAccess.m_comPort.Close()
                    End If
                    m_EngineSerialPortAccess.m_comPort.PortName = portName
                    m_EngineSerialPortAccess.m_comPort.BaudRate = 57600
                    m_EngineSerialPortAccess.m_comPort.Open()
                    m_PresentState = STATE_MACHINE.SEARCH_FOR_TIU_STATE
                Catch ex As Exception
                    If (MsgBox("WARNING: Unable to search for TIU on " & portName & vbCrLf & ex.Message & vbCrLf & vbCrLf & "Another running program may be using this port.", vbExclamation + vbOKCancel) = MsgBoxResult.Ok) Then
                        m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                    Else
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    End If
                End Try


            Case STATE_MACHINE.SEARCH_FOR_TIU_STATE
                ' The suffix is padded to retryCount characters, a space followed by dots, so a
                ' count of 3 gives " .." and the text grows on each attempt.
                lblStatus.Text = "Searching for TIU on " & _
                     m_EngineSerialPortAccess.m_comPort.PortName & " ".PadRight(retryCount, ".")
                retryCount = retryCount + 1
                ' After 51 attempts the user is warned and the count restarts, so the warning
                ' repeats every 51 attempts while the search goes on.
                If retryCount > 50 Then
                    MsgBox("WARNING: The program is having a hard time finding a TIU connected." & vbCrLf & "Confirm that all the connections are correct and cycle power on the TIU.", vbExclamation)
                    retryCount = 0
                End If
                ' clbStatus keeps a newest-first log of the status lines; lnkDetails shows or
                ' hides it.
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                'Send a simple single byte character 'I' and look for the Y1 response

                Try
                    ' An answer other than "Success" or "Need Password" leaves the state
                    ' unchanged, so the same port is probed again on the next tick. An exception
                    ' instead moves on to the next port.
                    Dim status As String = m_EngineSerialPortAccess.CheckForY1EchoAndResponse

                    Select Case status
                        Case "Success"
                            m_PresentState = STATE_MACHINE.SCAN_DISABLE_STATE
                        Case "Need Password"
                            m_PresentState = STATE_MACHINE.GET_PASSWORD_STATE
                    End Select
                Catch ex As Exception
                    m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                End Try

            ' A failed unlock goes back to port selection rather than retrying on the same port.
            Case STATE_MACHINE.GET_PASSWORD_STATE
                lblStatus.Text = "Unlocking the TIU on " & _
                     m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                'Send our password
                Try
                    m_EngineSerialPortAccess.UnlockTIUWithPassword()
                    m_PresentState = STATE_MACHINE.SCAN_DISABLE_STATE
                Catch ex As Exception
                    m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                End Try

            Case STATE_MACHINE.SCAN_DISABLE_STATE
                pnlInstructions.Visible = False
                pnlStatus.Visible = True
                lblTIUFound.Text = "TIU FOUND ON " & _
                     m_EngineSerialPortAccess.m_comPort.PortName
                ' Reached only after a TIU has answered, so this port name is saved. From then on
                ' OPEN_PORT_STATE uses it directly instead of scanning, unless the setting is put
                ' back to "Auto".
                My.Settings.ComPort = m_EngineSerialPortAccess.m_comPort.PortName
                lblStatus.Text = "Disabling Scan using TIU on " & _
                     m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                'Send Scan disable command.
                Try
                    ' A step counts as done only if the call returns without an exception; any
                    ' exception counts as a failed attempt.
                    m_EngineSerialPortAccess.SendAndResponseLine("X0", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.CHECK_FOR_ENGINES_STATE
                Catch ex As Exception
                    ' Retry pattern shared by most states: the message is appended with the count
                    ' left, the count is lowered, and at zero ErrorBox either restores the count
                    ' for three more tries or moves to CANCEL_STATE. Until then the state stays
                    ' the same and the next tick repeats it.
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            Case STATE_MACHINE.CHECK_FOR_ENGINES_STATE
                lblStatus.Text = "Checking for Engine using TIU on " & _
                     m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    Dim numEngineFound As Integer
                    Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                    ' Exactly one engine must answer. Both zero and several end the run, because
                    ' the later commands go to one working address.
                    numEngineFound = m_EngineSerialPortAccess.CheckForExistingEngines(m_engineAddress)
                    If (numEngineFound = 0) Then
                        MsgBox("Critical Error.  Unable to continue" & vbCrLf & vbCrLf & "No Engine was found on the track." & vbCrLf & "Place one engine on the track and retry." & vbCrLf & vbCrLf & "NOTE: Be sure the engine addess is NOT set to 0.", vbExclamation)
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    ElseIf (numEngineFound > 1) Then
                        MsgBox("Critical Error.  Unable to continue" & vbCrLf & vbCrLf & "Multiple Engines (" & numEngineFound.ToString & ") were found on the track." & vbCrLf & "Place only one engine on the track and retry.", vbExclamation)
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    Else
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                        ' The TIU address is one above the displayed address once it exceeds 1:
                        ' "5" displays as "4", while "1" stays "1". IIf evaluates both branches,
                        ' so CInt(m_engineAddress) runs whatever the address is.
                        lblEngineState.Text = "Found"

                        'The displayed engine address is one lower than the address used on the TIU.
                        m_engineAddressDisplay = IIf(CInt(m_engineAddress) > 1, CInt(m_engineAddress) - 1, m_engineAddress).ToString

                        lblEngineAddress.Text = m_engineAddressDisplay
                        m_PresentState = STATE_MACHINE.SET_WORKING_ADDRESS_STATE
                    End If
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            Case STATE_MACHINE.SET_WORKING_ADDRESS_STATE
                lblStatus.Text = "Setting working engine address " & m_engineAddressDisplay & _
                     " using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                'The Boiler code expects a number like 'y1 which would map to AD 0.
                'If we enter 'y0', it corrupts the EEPROM parameter that describes our engine address!!!
                Try
                    ' Selects the found engine as the target of the commands that follow. It uses
                    ' the TIU-side m_engineAddress, not the displayed value.
                    m_EngineSerialPortAccess.SendAndResponseLine("y" & m_engineAddress, " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_SCS_MODE_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            Case STATE_MACHINE.SET_SCS_MODE_STATE
                lblStatus.Text = "Setting SCS mode of TIU on " & _
                     m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                'Send SCS Mode select.
                Try
                    ' SetSCSMode is issued here and again in SET_SCS_MODE_2_STATE, after the read
                    ' and the second address selection.
                    m_EngineSerialPortAccess.SetSCSMode()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_THROTTLE_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            Case STATE_MACHINE.SET_THROTTLE_STATE
                lblStatus.Text = "Setting throttle off using TIU on " & _
                     m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                'Send throttle command
                Try
                    ' This state, SET_VOLUME_STATE and SET_LIGHTS_STATE send the fixed commands
                    ' s0000, v0000 and aa0 before any data is read. Each moves on only when its
                    ' reply check passes.
                    m_EngineSerialPortAccess.SendAndResponseLine("s0000", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_VOLUME_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            Case STATE_MACHINE.SET_VOLUME_STATE
                lblStatus.Text = "Setting volume off using TIU on " & _
                     m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                'Send volume command
                Try
                    m_EngineSerialPortAccess.SendAndResponseLine("v0000", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_LIGHTS_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            Case STATE_MACHINE.SET_LIGHTS_STATE
                lblStatus.Text = "Setting lights off using TIU on " & _
                     m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                'Send light command
                Try
                    m_EngineSerialPortAccess.SendAndResponseLine("aa0", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_QUALITY_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg)
                    End If
                End Try


            Case STATE_MACHINE.SET_QUALITY_STATE
                lblStatus.Text = "Checking quality of connection using TIU on " & _
                     m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                'Test the quality being at least 95%
                Try
                    ' CheckQuality returns a number compared against 95. A lower result is not
                    ' retried in place; it restarts the whole search at PREP_FOR_GET_PORTS_STATE.
                    ' Because SCAN_DISABLE_STATE has already saved the port in the ComPort
                    ' setting, the restart reopens that same port.
                    Dim qualityResult As Integer = m_EngineSerialPortAccess.CheckQuality
                    If (qualityResult >= 95) Then
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                        m_PresentState = STATE_MACHINE.LONG_ADDRESS_SUPPORT_STATE
                    Else
                        MsgBox("Critical Error.  Unable to continue" & vbCrLf & vbCrLf & "Track Interface Quality level is too low. (" & qualityResult.ToString & ")" _
                               & vbCrLf & "Try to improve the Engine on the track and retry.", vbExclamation)
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                        m_PresentState = STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
                    End If
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            Case STATE_MACHINE.LONG_ADDRESS_SUPPORT_STATE
                lblStatus.Text = "Determine long address support with TIU on " & _
                     m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                'Determine if a Long address command is supported
                Try
                    ' Both support queries run before ENGINE_MEMORY_SIZE_STATE, which checks
                    ' m_TIUSupportsLongAddress and m_TIUSupportsExtendedAddress against the memory
                    ' size.
                    m_EngineSerialPortAccess.TIULongAddressSupport()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.EXTENDED_ADDRESS_SUPPORT_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            Case STATE_MACHINE.EXTENDED_ADDRESS_SUPPORT_STATE
                lblStatus.Text = "Determine extended address support with TIU on " & _
                     m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                'Test the Extended address support 
                Try
                    m_EngineSerialPortAccess.TIUExtendedAddressSupport()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.GET_ENGINE_TYPE_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            Case STATE_MACHINE.GET_ENGINE_TYPE_STATE
                lblStatus.Text = "Getting Engine type using TIU on " & _
                     m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                'Check the engine for its type [DLS or PS2]
                Try
                    m_EngineSerialPortAccess.GetEngineType()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    ' m_engineType is shown here and shown again after ENGINE_MEMORY_SIZE_STATE.
                    lblEngineType.Text = m_EngineSerialPortAccess.m_engineType
                    m_PresentState = STATE_MACHINE.ADDRESS_SUPPORT_COMPATABILITY_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            Case STATE_MACHINE.ADDRESS_SUPPORT_COMPATABILITY_STATE
                lblStatus.Text = "Determine Compatability of TIU code:"
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                m_errorMsg = ""
                ' This state makes no serial exchange, so it has no Try or retry. It only tests
                ' the m_TIU_UpdateRequired flag on m_EngineSerialPortAccess.
                If (m_EngineSerialPortAccess.m_TIU_UpdateRequired = True) Then
                    MsgBox("Critical Error. Unable to continue." & vbCrLf & vbCrLf & "This version of the TIU code does not support extended addressing," & vbCrLf & "which is required for HO and PS3 O engines." & vbCrLf & vbCrLf & "Download the latest TIU code version and try again.", vbCritical)
                    m_PresentState = STATE_MACHINE.CANCEL_STATE
                Else
                    m_PresentState = STATE_MACHINE.ENGINE_MEMORY_SIZE_STATE
                End If

            Case STATE_MACHINE.ENGINE_MEMORY_SIZE_STATE
                lblStatus.Text = "Determine Engine memory size with TIU on " & _
                     m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                'Determine if a Engine Memory Size
                Try
                    m_EngineSerialPortAccess.EngineMemorySize()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    lblEngineMemory.Text = m_EngineSerialPortAccess.m_engineMemorySize
                    lblEngineType.Text = m_EngineSerialPortAccess.m_engineType

                    ' This Select only decides whether to cancel; its other branches leave the
                    ' state as it is, and the If below picks the real next state. The requirements
                    ' are: 1 MB needs nothing; 2 MB needs long addressing; 4, 8 or 16 MB need both
                    ' long and extended addressing. Any other size text cancels.
                    Select Case m_EngineSerialPortAccess.m_engineMemorySize
                        Case "1 MB"
                            m_PresentState = STATE_MACHINE.ENGINE_MEMORY_SIZE_STATE
                        Case "2 MB"
                            If (m_EngineSerialPortAccess.m_TIUSupportsLongAddress = False) Then
                                MsgBox("Critical Error. Unable to continue." & vbCrLf & vbCrLf & "This version of the TIU code does not support long addressing," & vbCrLf & "Download the latest TIU code version and try again.", vbCritical)
                                m_PresentState = STATE_MACHINE.CANCEL_STATE
                            Else
                                m_PresentState = STATE_MACHINE.ENGINE_MEMORY_SIZE_STATE
                            End If
                        Case "4 MB", "8 MB", "16 MB"
                            If ((m_EngineSerialPortAccess.m_TIUSupportsExtendedAddress = False) Or _
                                (m_EngineSerialPortAccess.m_TIUSupportsLongAddress = False)) Then
                                MsgBox("Critical Error. Unable to continue." & vbCrLf & vbCrLf & "This version of the TIU code does not support extended addressing," & vbCrLf & "Download the latest TIU code version and try again.", vbCritical)
                                m_PresentState = STATE_MACHINE.CANCEL_STATE
                            Else
                                m_PresentState = STATE_MACHINE.ENGINE_MEMORY_SIZE_STATE
                            End If
                        Case Else   '=====> UNKNOWN LOADER CODE 
                            MsgBox("Critical Error. Unable to continue." & vbCrLf & vbCrLf & "Engine Memory Size Could Not Be Determined" & vbCrLf & "Download the latest DCS Loader code version and try again.", vbCritical)
                            m_PresentState = STATE_MACHINE.CANCEL_STATE

                    End Select

                    ' HO and PS3 engines check the EE parameters, and PS3 engines also read the
                    ' EIS fields, before the data read. Other engines go straight to
                    ' PREP_FOR_READ_DATA_STATE.
                    If (m_PresentState <> STATE_MACHINE.CANCEL_STATE) Then
                        If (m_EngineSerialPortAccess.m_HO_S = True Or m_EngineSerialPortAccess.m_PS3 = True) Then
                            m_PresentState = STATE_MACHINE.CHECK_READ_HO_EE_PARAM_STATE
                        Else
                            m_PresentState = STATE_MACHINE.PREP_FOR_READ_DATA_STATE
                        End If
                    End If
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg)
                    End If
                End Try

                'Read a Engine EE parameters from the TIU to find out where
                'we are in the EE operating sequence.
            Case STATE_MACHINE.CHECK_READ_HO_EE_PARAM_STATE

                ' Read_EE_Param is still 0 at this point, so this status line always ends in
                ' "(00)".
                lblStatus.Text = "Checking get of PS3 Engine EE data using TIU on " & _
                                 m_EngineSerialPortAccess.m_comPort.PortName & "   (" & _
                                 Hex(Read_EE_Param).Trim.PadLeft(2, "0") & ")"
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                'Read an EE parameter
                Try
                    ' Reads parameter 0 as a check before the bulk read.
                    m_EngineSerialPortAccess.GetHOEngineEEParameters(0)
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    ' PS3 engines clear the four EIS fields first, so that
                    ' PREP_FOR_READ_DATA_STATE limits the read only with values read on this run.
                    If (m_EngineSerialPortAccess.m_PS3 = True) Then
                        m_EngineSerialPortAccess.m_EISBoilerAddress = Nothing
                        m_EngineSerialPortAccess.m_EISBoilerMaxLength = Nothing
                        m_EngineSerialPortAccess.m_EISDSPAddress = Nothing
                        m_EngineSerialPortAccess.m_EISDSPMaxLength = Nothing
                        m_PresentState = STATE_MACHINE.READ_BOILER_EIS_FIELD_STATE
                    Else
                        m_PresentState = STATE_MACHINE.PREP_FOR_READ_DATA_STATE
                    End If
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            Case STATE_MACHINE.READ_BOILER_EIS_FIELD_STATE
                lblStatus.Text = "Reading the Boiler EIS fields from the Engine using TIU on " & _
                        m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                'Read Boiler EIS field
                Try
                    ' A boiler field failure is not fatal. Once the retries run out, the state
                    ' moves on to READ_EIS_FIELD_STATE without ErrorBox. m_EISBoilerAddress may
                    ' then stay Nothing, in which case no boiler limit applies.
                    m_EngineSerialPortAccess.ReadEISFields(m_EngineSerialPortAccess.m_EIS_PRIMARY_BASE_ADDRESS, m_EngineSerialPortAccess.m_EIS_TPL_BOILER_FW)
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.READ_EIS_FIELD_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If (m_stateRetryCount <= 0) Then
                        m_PresentState = STATE_MACHINE.READ_EIS_FIELD_STATE
                    End If
                End Try

            Case STATE_MACHINE.READ_EIS_FIELD_STATE
                lblStatus.Text = "Reading Flash EIS fields from the Engine using TIU on " & _
                        m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                'Read Flash EIS field
                Try
                    ' The DSP field read here sets the address PREP_FOR_READ_DATA_STATE uses to
                    ' shorten the read. Unlike the boiler field, running out of retries here calls
                    ' ErrorBox.
                    m_EngineSerialPortAccess.ReadEISFields(m_EngineSerialPortAccess.m_EIS_PRIMARY_BASE_ADDRESS, m_EngineSerialPortAccess.m_EIS_TPL_DSP)
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    'Set max read length based on the PS3 EIS saying we only need part of flash.
                    m_PresentState = STATE_MACHINE.PREP_FOR_READ_DATA_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            Case STATE_MACHINE.PREP_FOR_READ_DATA_STATE
                ' Switches to the progress panel, lowers m_maxCharAddress to the EIS limits, and
                ' estimates the duration.
                pnlInstructions.Visible = False
                pnlStatus.Visible = False
                pnlProgramming.Visible = True

                ' The limit applies only when a DSP address was read, and the boiler address is
                ' considered only inside that case. Each address is hex text; the "&" suffix makes
                ' Val read it as a Long, so values from 8000 hex upward do not turn negative. The
                ' value is doubled, masked down to a multiple of 1024, then lowered by 1024. For
                ' example, "80000" gives 524288, doubled to 1048576, which minus 1024 is 1047552,
                ' used only if below the present m_maxCharAddress.
                If (m_EngineSerialPortAccess.m_EISDSPAddress <> Nothing) Then
                    Dim endOfSound As Double
                    'Calculate the maximum size to read.
                    endOfSound = Val("&H" & m_EngineSerialPortAccess.m_EISDSPAddress & "&")
                    endOfSound = endOfSound * 2
                    If (endOfSound < m_EngineSerialPortAccess.m_maxCharAddress) Then
                        m_EngineSerialPortAccess.m_maxCharAddress = (CType(endOfSound, Integer) And &HFFFC00) - 1024
                    End If

                    ' The boiler address can only lower the limit further, using the same
                    ' conversion.
                    If (m_EngineSerialPortAccess.m_EISBoilerAddress <> Nothing) Then
                        endOfSound = Val("&H" & m_EngineSerialPortAccess.m_EISBoilerAddress & "&")
                        endOfSound = endOfSound * 2
                        If (endOfSound < m_EngineSerialPortAccess.m_maxCharAddress) Then
                            m_EngineSerialPortAccess.m_maxCharAddress = (CType(endOfSound, Integer) And &HFFFC00) - 1024
                        End If
                    End If
                End If


                ' Estimated minutes are the Average1KBGetTimeInSec setting times the number of
                ' whole thousands in m_maxCharAddress \ 2, rounded. For example, 1047552 gives
                ' 523776, then 523; with a setting of 0.05 that is 26.15, shown as 26 minutes with
                ' a finish time 26 minutes from now.
                Dim minutes As Integer = Convert.ToInt32(My.Settings.Average1KBGetTimeInSec * ((m_EngineSerialPortAccess.m_maxCharAddress \ 2) \ 1000))
                Dim downLoadTime As DateTime = TimeOfDay
                downLoadTime = downLoadTime.AddMinutes(minutes)
                lblLoadTime.Text = minutes.ToString & " MINUTES   ( " & downLoadTime.ToShortTimeString & " )"

                m_errorMsg = ""
                timeStartReport = TimeOfDay
                lblStartTime.Text = "Started at: " & TimeOfDay.ToShortTimeString
                m_stateRetryCount = RETRY_COUNT
                ' Long paths are shortened to "..." plus their last 65 characters so the label
                ' stays readable.
                If (dlgSaveSoundFile.FileName.Length < 65) Then
                    lblFileName.Text = dlgSaveSoundFile.FileName
                Else
                    lblFileName.Text = "..." & Microsoft.VisualBasic.Right(dlgSaveSoundFile.FileName, 65)
                End If
                m_PresentState = STATE_MACHINE.READ_DATA_STATE

                'Send Data
            Case STATE_MACHINE.READ_DATA_STATE
                ' An interval of 1 ms makes block reads follow one another almost at once.
                tmrStateMachine.Interval = 1
                lblStatus.Text = "Getting the Sound File from the Engine using TIU on " & _
                                 m_EngineSerialPortAccess.m_comPort.PortName & "   (" & _
                                 Hex(sendDataCount1K).Trim.PadLeft(5, "0") & ")"
                ' The progress bars are set up on the first block only. pbSendDataTotal spans the
                ' whole read. pbSendData covers a 65536-unit window and starts over each time the
                ' offset passes a multiple of 65536, through the And &HFFFF below.
                If (sendDataCount1K = 0) Then
                    sendDataCount1K = 0
                    pbSendDataTotal.Minimum = 0
                    pbSendDataTotal.Maximum = m_EngineSerialPortAccess.m_maxCharAddress \ 2
                    pbSendData.Minimum = 0
                    pbSendData.Maximum = (2 ^ 16) - 1

                End If
                'Read data block
                Try
                    Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                    ' The offset advances only after ReadDataBlock returns, so a failed block is
                    ' read again from the same offset on the next tick.
                    m_EngineSerialPortAccess.ReadDataBlock(sendDataCount1K, READ_BLOCK_SIZE)
                    sendDataCount1K = sendDataCount1K + READ_BLOCK_SIZE
                    pbSendDataTotal.Value = sendDataCount1K
                    pbSendData.Value = sendDataCount1K And &HFFFF
                    ' The percentage is the offset over the bar maximum, rounded: 261888 of 523776
                    ' shows "50% Complete".
                    lblProgress.Text = CType(((sendDataCount1K - pbSendDataTotal.Minimum) / (pbSendDataTotal.Maximum - pbSendDataTotal.Minimum)) * 100, Integer).ToString & "% Complete"
                    ' Each block leads to one of three outcomes: the read is done once the offset
                    ' reaches m_maxCharAddress \ 2; a short last block follows when one more full
                    ' block would pass that limit; otherwise another full block follows. With a
                    ' limit of 1000, the block at 0 leaves the offset at 512, and since 1024 >
                    ' 1000 the next tick goes to FINAL_READ_DATA_STATE. A limit that is a multiple
                    ' of 512, such as 523776, is reached by full blocks alone.
                    If sendDataCount1K >= (m_EngineSerialPortAccess.m_maxCharAddress \ 2) Then
                        sendDataCount1K = 0
                        ' For HO and PS3 engines, pbSendData is given the 0 to &HFF range so it
                        ' can show the 256 EE parameter reads.
                        If (m_EngineSerialPortAccess.m_PS3 Or m_EngineSerialPortAccess.m_HO_S) Then
                            pbSendData.Minimum = 0
                            pbSendData.Maximum = &HFF
                            m_PresentState = STATE_MACHINE.READ_HO_EE_PARAM_STATE
                        Else
                            m_PresentState = STATE_MACHINE.SET_WORKING_ADDRESS_2_STATE
                        End If
                    ElseIf ((sendDataCount1K + READ_BLOCK_SIZE) > (m_EngineSerialPortAccess.m_maxCharAddress \ 2)) Then
                        m_PresentState = STATE_MACHINE.FINAL_READ_DATA_STATE
                    Else
                        m_PresentState = STATE_MACHINE.READ_DATA_STATE
                    End If
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg)
                    End If
                End Try

                'Send Data
            Case STATE_MACHINE.FINAL_READ_DATA_STATE
                tmrStateMachine.Interval = 1

                ' The final block includes the limit itself. With a limit of 1000 and an offset of
                ' 512, it reads 489 units from 512, and the offset ends at 1000, so
                ' pbSendDataTotal reaches its maximum.
                Dim lastReadAmount As Integer = ((m_EngineSerialPortAccess.m_maxCharAddress \ 2) - sendDataCount1K) + 1
                'Read final data block
                Try
                    Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                    m_EngineSerialPortAccess.ReadDataBlock(sendDataCount1K, lastReadAmount)
                    sendDataCount1K = sendDataCount1K + (lastReadAmount - 1)
                    pbSendDataTotal.Value = sendDataCount1K
                    pbSendData.Value = sendDataCount1K And &HFFFF
                    lblProgress.Text = CType(((sendDataCount1K - pbSendDataTotal.Minimum) / (pbSendDataTotal.Maximum - pbSendDataTotal.Minimum)) * 100, Integer).ToString & "% Complete"
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    If (m_EngineSerialPortAccess.m_PS3 Or m_EngineSerialPortAccess.m_HO_S) Then
                        pbSendData.Minimum = 0
                        pbSendData.Maximum = &HFF
                        m_PresentState = STATE_MACHINE.READ_HO_EE_PARAM_STATE
                    Else
                        m_PresentState = STATE_MACHINE.SET_WORKING_ADDRESS_2_STATE
                    End If
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            Case STATE_MACHINE.READ_HO_EE_PARAM_STATE
                ' Reads EE parameters 0 through &HFF, one per tick, each retried on failure. After
                ' the 256th it goes on to restoring the engine.
                tmrStateMachine.Interval = 1

                lblStatus.Text = "Getting HO Engine EE data using TIU on " & _
                                 m_EngineSerialPortAccess.m_comPort.PortName & "   (" & _
                                 Hex(Read_EE_Param).Trim.PadLeft(2, "0") & ")"
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                'Read an EE parameter
                Try
                    m_EngineSerialPortAccess.GetHOEngineEEParameters(Read_EE_Param)
                    ' The parameter index drives pbSendData, whose range was set to &HFF when the
                    ' data read finished.
                    pbSendData.Value = Read_EE_Param
                    Read_EE_Param += 1
                    If (Read_EE_Param > &HFF) Then
                        Read_EE_Param = 0
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                        m_PresentState = STATE_MACHINE.SET_WORKING_ADDRESS_2_STATE
                    Else
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                    End If
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            Case STATE_MACHINE.SET_WORKING_ADDRESS_2_STATE
                lblStatus.Text = "Setting working engine address " & m_engineAddressDisplay & _
                     " using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                'Set the working engine address again.
                Try
                    ' The working address and SCS mode are sent again after the read, before the
                    ' closing commands.
                    m_EngineSerialPortAccess.SendAndResponseLine("y" & m_engineAddress, " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_SCS_MODE_2_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            Case STATE_MACHINE.SET_SCS_MODE_2_STATE
                lblStatus.Text = "Setting SCS mode of TIU on " & _
                     m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                'Sends SCS mode select.
                Try
                    m_EngineSerialPortAccess.SetSCSMode()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SEND_STARTUP_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            Case STATE_MACHINE.SEND_STARTUP_STATE
                lblStatus.Text = "Sending shutdown using TIU on " & _
                     m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                'Send shutdown command
                Try
                    ' Sends "u4" and, like the other fixed commands, moves on only on the " okay"
                    ' reply check.
                    m_EngineSerialPortAccess.SendAndResponseLine("u4", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SEND_FEATURE_RESET_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            Case STATE_MACHINE.SEND_FEATURE_RESET_STATE
                lblStatus.Text = "Sending Feature Reset using TIU on " & _
                     m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                'Send Feature Reset command with a longer read timeout.
                Try
                    ' The wait for the F0 reply is raised to 1500 ms and set back to 500 ms only
                    ' after success. If the call throws, the 1500 ms timeout stays in place for
                    ' the retry and for later reads.
                    m_EngineSerialPortAccess.m_comPort.ReadTimeout = 1500
                    m_EngineSerialPortAccess.SendAndResponseLine("F0", " okay")
                    m_EngineSerialPortAccess.m_comPort.ReadTimeout = 500
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_TIU_SCAN_ENABLE_STATE
                    lblProgress.Text = "100% Complete"
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            Case STATE_MACHINE.SET_TIU_SCAN_ENABLE_STATE
                lblStatus.Text = "Setting TIU scan enable using TIU on " & _
                     m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                'Send Scan enable command.
                Try
                    ' Turns scan back on, which SCAN_DISABLE_STATE turned off, as the last serial
                    ' command before the file is saved.
                    m_EngineSerialPortAccess.SendAndResponseLine("X1", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.COMPLETE_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            Case STATE_MACHINE.COMPLETE_STATE
                lblStatus.Text = "Saving the sound data to the file."
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                ' Write data to file and complete.
                Try
                    ' Saving is retried like a serial step. A failure leaves the state unchanged,
                    ' so the next tick writes the whole file again.
                    m_EngineSerialPortAccess.SaveDataToFile(dlgSaveSoundFile.FileName)
                    ' Remembering the file name makes the next run's save dialog start in that
                    ' file's folder.
                    My.Settings.LastSoundFileName = dlgSaveSoundFile.FileName
                    System.Media.SystemSounds.Exclamation.Play()
                    Dim endTime As DateTime = TimeOfDay       'Time of completion
                    Dim elapseTime As System.TimeSpan = endTime.Subtract(timeStartReport)
                    ' Elapsed minutes count only whole hours and minutes, so seconds are dropped:
                    ' 1 h 12 min 40 s gives 72.
                    Dim elapseMinutes As Double = (elapseTime.Hours * 60) + (elapseTime.Minutes)
                    ' Only runs without an ErrorBox call update the estimate. The new value is the
                    ' mean of the old setting and this run's minutes per thousand units; for
                    ' example, an old 0.06 and this run's 72 / 523 ≈ 0.1377 give about 0.0988.
                    If (okToCalcTime = True) Then
                        Dim minutesPer1K As Double = elapseMinutes / ((m_EngineSerialPortAccess.m_maxCharAddress \ 2) \ 1000)
                        My.Settings.Average1KBGetTimeInSec = (My.Settings.Average1KBGetTimeInSec + minutesPer1K) / 2
                    End If
                    MsgBox("Getting the Sound File from the Engine Complete!" & vbCrLf & vbCrLf & "Completed at: " & _
                           TimeOfDay.ToShortTimeString & vbCrLf & "Total time was " & elapseMinutes.ToString & " minutes.", MsgBoxStyle.Information)
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    ' CANCEL_STATE then closes the form, and because the state is CANCEL_STATE,
                    ' FormClosing asks no question.
                    m_PresentState = STATE_MACHINE.CANCEL_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            ' Exits before the timer is enabled again, so no further tick runs while the form
            ' closes.
            Case STATE_MACHINE.CANCEL_STATE
                Me.Close()
                Exit Sub
        End Select
        tmrStateMachine.Enabled = True
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, _
          ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDetails.LinkClicked
        ' Shows or hides the newest-first status log.
        If (clbStatus.Visible = True) Then
            clbStatus.Visible = False
        Else
            clbStatus.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Called when a state's retries run out. With retryButton, Cancel ends the run, and any other
    ''' answer clears the message and restores RETRY_COUNT so the state gets three more attempts.
    ''' Without it, an Ok result ends the run. Either way okToCalcTime is cleared, so this run's
    ''' time will not update the estimate.
    ''' </summary>
    Private Sub ErrorBox(ByVal errorMessage As String, Optional ByVal retryButton As Boolean = True)
        System.Media.SystemSounds.Asterisk.Play()
        If retryButton Then
            If (MsgBox("An Error has occured during " & vbCrLf & _
                       lblTitle.Text & vbCrLf & vbCrLf & "Logged as Error in" & vbCrLf & _
                       m_PresentState.ToString & vbCrLf & _
                       lblStatus.Text & vbCrLf & _
                       errorMessage, _
                       vbOKCancel + vbYesNo + vbExclamation + vbDefaultButton1) = MsgBoxResult.Cancel) Then
                m_PresentState = STATE_MACHINE.CANCEL_STATE
            Else
                m_errorMsg = ""
                m_stateRetryCount = RETRY_COUNT
            End If
        Else
            If (MsgBox("An Error has occured during " & vbCrLf & _
                       lblTitle.Text & vbCrLf & vbCrLf & "Logged as Error in" & vbCrLf & _
                       m_PresentState.ToString & vbCrLf & _
                       lblStatus.Text & vbCrLf & _
                       errorMessage, _
                       vbExclamation) = MsgBoxResult.Ok) Then
                m_PresentState = STATE_MACHINE.CANCEL_STATE
            End If
        End If
        okToCalcTime = False
    End Sub


    Private Sub btnStartTIUSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartTIUSearch.Click
        ' Starts a new run at file selection by enabling the timer; the panels and counters are
        ' reset later, in PREP_FOR_GET_PORTS_STATE.
        m_PresentState = STATE_MACHINE.SELECT_FILE_STATE
        tmrStateMachine.Enabled = True
    End Sub
End Class
