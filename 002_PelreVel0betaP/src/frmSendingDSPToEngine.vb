Imports System.IO

Public Class frmSendingDSPToEngine
    ''' <summary>
    ''' Number of bytes written to the port per tick while a sector is streamed; currentAddress
    ''' advances by this much each time.
    ''' </summary>
    Private Const BLOCK_SIZE As Integer = 512
    ''' <summary>
    ''' Failed ticks allowed in one state before ErrorBox asks the user. Each success resets the
    ''' count.
    ''' </summary>
    Private Const RETRY_COUNT As Integer = 3
    ''' <summary>
    ''' Milliseconds the engine is held off during the final power cycle, turned into ticks by
    ''' dividing by the timer interval.
    ''' </summary>
    Private Const POWER_CYCLE_o0_STATE_TIME_MSEC As Integer = 10000
    Private Const HOD_POWER_CYCLE_o0_STATE_TIME_MSEC As Integer = 10000

    ''' <summary>
    ''' Keeps growing across failed attempts in a state, so the error box lists every failure since
    ''' the last success.
    ''' </summary>
    Private m_errorMsg As String = ""                        'Contains the error message if the state machine has an error
    ''' <summary>
    ''' Shared by all states. Each state resets it on success, so a count left over from one step is
    ''' not carried into the next.
    ''' </summary>
    Private m_stateRetryCount As Integer = RETRY_COUNT      'The number of reties before displaying the error message to the user
    Private m_PresentState As STATE_MACHINE = STATE_MACHINE.SELECT_FILE_STATE      'The present state that the state machine is in
    Private m_EngineSerialPortAccess As New class_EngineSerialPort               'Class object to send and receive data from the Engine
    Private m_MTHDSPCodeFileAccess As New class_MotorolaSRecordFile                   'Class used to grab the code needed to update the DSP Code Version
    Private m_MELMEZASoundFileAccess As New class_MELMEZASoundFile                   'Class used to grab the code needed to update the Engine Sound File
    Private m_FileUtils As New class_FileUtils                                       'Class used to manipulate the code files
    Private m_engineAddress As String = Nothing         'Contains the Engine Address
    Private m_engineAddressDisplay As String = Nothing       'Contains the adjusted address cause HO engines say they are 7C for address to 7D.
    Private m_CodeType As String = "DSP"
    ''' <summary>
    ''' 45000 ms at the 250 ms tick is 180 ticks of waiting after power is turned back on.
    ''' </summary>
    Private m_DSPPowerOnWaitMsec As Integer = 45000       'Dim the time of millisen for the wait after power On after Flash Code Writen for the BL BOOT to aply the new Flash
    Private m_EISAddress As String                      'Contains the Engine EIS DSP Address
    ''' <summary>
    ''' Hex text. It is compared with the file size and added to m_EISAddress to find the last
    ''' sector.
    ''' </summary>
    Private m_EISMaxLength As String                     'Contains the Engine EIS DSP Max Length Allocation allowed for the firmware in memory
    Private okToCalcTime As Boolean = True
    Private m_PushedState As STATE_MACHINE
    Private m_PushedTime As Integer

    '---------------------------------------------------------------------------------------------------------------------
    'Dispaly form as grapical user interface
    '---------------------------------------------------------------------------------------------------------------------

    'Exit if button is clicked
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closing goes through FormClosing, which asks for confirmation unless the state machine
        ' is already in CANCEL_STATE.
        Me.Close()
    End Sub

    'Intercepts the form close button
    Private Sub frmSendingDSPToEngine_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Every close that is not cancelled here closes the port and re-enables the main menu.
        ' Both steps must stay below the early exit.
        Dim iButtonNum As Integer                           'Holds the button number clicked on the message box

        'Check to see if it is O.K. to close the form
        If m_PresentState <> STATE_MACHINE.CANCEL_STATE Then
            Dim timerWasRunning As Boolean = tmrStateMachine.Enabled
            tmrStateMachine.Enabled = False
            'Not in cancel state, ask the person if the really want to close the form
            iButtonNum = MsgBox("Are you sure you want to stop" & vbCrLf & "Sending the " & m_CodeType & " Code to the Engine?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2)
            'Check to see if the person wants to close the form
            If iButtonNum = vbNo Then
                'No they do not want to close the form yet
                e.Cancel = True
                tmrStateMachine.Enabled = timerWasRunning
                ' Leaving here keeps the form and the port as they are, so the load carries on
                ' after the prompt.
                Exit Sub
            End If
        End If

        'Yes, it is ok to close the form

        'Close up the serial port
        If m_EngineSerialPortAccess.m_comPort.IsOpen Then
            ' The port is released so the next run, or another program, can open it.
            m_EngineSerialPortAccess.m_comPort.Close()
        End If

        'Enable the Topmost form main menu choices
        mdiLoaderParent.EnableChoices(True)

    End Sub

    'States of the loading state machine
    Public Enum STATE_MACHINE
        ''' <summary>
        ''' ErrorBox shows m_PresentState.ToString, so renaming a member changes the state name the
        ''' user sees.
        ''' </summary>
        SELECT_FILE_STATE
        LOAD_FILE_LIST_STATE
        LOAD_FILE_STATE
        PREP_FOR_GET_PORTS_STATE
        GET_PORTS_STATE
        OPEN_PORT_STATE
        SEARCH_FOR_TIU_STATE
        GET_PASSWORD_STATE
        SCAN_DISABLE_STATE
        CHECK_FOR_ENGINES_STATE
        SET_WORKING_ADDRESS_STATE
        READ_DSP_CODE_DATA_STATE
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
        SF_TRANSFER_MFG_DATA_STATE
        SF_DEALER_INSERT_LOADER_INFO_STATE
        SF_TRANSFER_ODOMETER_DATA_STATE
        SF_TRANSFER_CHRONOMETER_DATA_STATE
        SF_CALCULATE_CHECKSUM_STATE
        READ_EIS_FIELD_STATE
        SF_READ_BOILER_EIS_FIELD_STATE
        SET_FAST_PROGRAMMING_MODE_STATE
        SF_GET_1M_FLASH_TYPE_STATE
        PREP_FOR_ERASE_AND_WRITE_SECTOR_STATE
        ERASE_SECTOR_STATE
        BEGIN_WRITE_SECTOR_STATE
        WRITE_SECTOR_DATA_STATE
        CHECK_WRITE_SECTOR_RESPONSE_STATE
        VERIFY_SECTOR_STATE
        COMPLETE_ERASE_AND_WRITE_SECTOR_STATE
        SF_WRITE_HO_EE_PARAM_STATE
        SET_NORMAL_PROGRAMMING_MODE_STATE
        SF_ERASE_PARAMETER_SECTORS_STATE
        SF_SET_WORKING_ADDRESS_2_STATE
        SF_SET_SCS_MODE_2_STATE
        FACTORY_RESET_STATE
        SET_WORKING_ADDRESS_AGAIN_STATE
        SET_SCS_MODE_AGAIN_STATE
        SF_SEND_STARTUP_STATE
        SF_SEND_FEATURE_RESET_STATE
        SET_TIU_SCAN_ENABLE_STATE
        CHECK_FOR_MORE_FILES_STATE
        POWER_CYCLE_WAIT_2_SEC_STATE
        SEND_POWER_CYCLE_o0_STATE
        POWER_CYCLE_WAIT_POWER_CYCLE_o0_STATE
        SEND_POWER_CYCLE_o1_STATE
        POWER_CYCLE_WAIT_30_SEC_STATE
        SET_WORKING_ADDRESS_3RD_TIME_STATE
        SET_SCS_MODE_3RD_TIME_STATE
        SEND_STARTUP_STATE
        SEND_FEATURE_RESET_STATE
        COMPLETE_STATE
        CANCEL_STATE
        SF_PAUSE_AND_RETRY_STATE
        SF_RETRY_STATE
    End Enum


    Private Sub tmrStateMachine_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrStateMachine.Tick
        ' Static locals keep their values between ticks and between runs on the same form
        ' instance. Only the states below reset them, so a quick-load rerun starts with what the
        ' previous run left behind.
        Static currentAddress As Integer = 0
        Static startingProgramAddress As Integer = 0
        ' -1 means no port has been tried yet. It is never set back to -1, so a later search
        ' resumes one port below the last one tried.
        Static iCounter As Integer = -1
        ' Per-sector attempt counter. It is reset to 3 when a file starts and when moving to the
        ' next sector, and is decremented only after m_stateRetryCount runs out in the response or
        ' verify state.
        Static Retry As Integer = 3
        Static currentSectorIndex As Integer = 0
        Static endSectorIndex As Integer = 0
        ' Counts ticks spent in SEARCH_FOR_TIU_STATE. It sets the number of progress dots and when
        ' the not-found warning appears.
        Static waitedtoLong As Integer = 0 'keep a record if the person waits to long and an instruction on the screen telling them what to check
        Static busyFlag As Integer = 0
        Static arrayCounter As Integer = 1
        ' Slots 0 to 9. arrayCounter says how many are used, and firmwareCounter indexes the file
        ' being loaded.
        Static arrayFileNames(9) As String
        Static firmwareCounter As Integer
        ' When set, CANCEL_STATE deletes the whole folder holding arrayFileNames(0).
        Static fileInUpdate As Boolean
        Static progressBarStartTime As Date
        ' A countdown in timer ticks, not milliseconds. Each wait divides its milliseconds by the
        ' interval current at that moment.
        Static powerupRemainingTime As Integer
        Static fileStartingAddress As Integer
        Static startingAddress As Integer

        'No Timmer send events while this routine is executeing
        tmrStateMachine.Enabled = False

        'No Busy cursor
        Me.Cursor = System.Windows.Forms.Cursors.AppStarting

        'Add Code here to move from state to state in the Firmware update
        Select Case m_PresentState
            ' A blank or unset LastDSPFileName opens the dialog in the startup folder; otherwise
            ' it opens near the last file used.
            Case STATE_MACHINE.SELECT_FILE_STATE
                Try
                    If My.Settings.LastDSPFileName = Nothing Then
                        '-----------------------------------------------------------------------------
                        'Set the Open new File Dialog windows to this apps MyMELMEZAFiles folder which is in the base folder containing the look files for this form
                        '-----------------------------------------------------------------------------
                        Me.dlgOpenDSPCodeFile.InitialDirectory = Application.StartupPath & "\My MELMEZA Files"
                    Else
                        '-----------------------------------------------------------------------------
                        'Set to the last file in the list
                        '-----------------------------------------------------------------------------
                        Me.dlgOpenDSPCodeFile.InitialDirectory = m_FileUtils.TrimFileName(My.Settings.LastDSPFileName)
                    End If

                    'Select a DSP zip or srec file
                    If Me.dlgOpenDSPCodeFile.ShowDialog = DialogResult.OK Then
                        m_PresentState = STATE_MACHINE.LOAD_FILE_LIST_STATE
                    Else
                        ' A closed dialog leads to CANCEL_STATE, which closes the form without
                        ' asking.
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    End If
                Catch Ex As Exception
                    m_PresentState = STATE_MACHINE.CANCEL_STATE
                End Try


            Case STATE_MACHINE.LOAD_FILE_LIST_STATE
                ' The file name is saved before the list is loaded, so a file that fails to load
                ' is still offered next time.
                Try
                    'Reset the interation counter
                    firmwareCounter = 0

                    'Save the file name
                    My.Settings.LastDSPFileName = Me.dlgOpenDSPCodeFile.FileName

                    'Load all the file names in the selected zip file
                    m_MTHDSPCodeFileAccess.LoadFileList(arrayFileNames, arrayCounter, Me.dlgOpenDSPCodeFile.FileName, fileInUpdate)

                    m_PresentState = STATE_MACHINE.LOAD_FILE_STATE

                Catch Ex As Exception
                    'Show the error message to the user
                    MsgBox(m_CodeType & " Code File Error.   Try again or call for support." & vbCrLf & vbCrLf & Me.dlgOpenDSPCodeFile.FileName & vbCrLf & Ex.Message, MsgBoxStyle.Critical, "MELMEZA File Error")
                    'Routine to run is use Cancel state to post the error message
                    m_PresentState = STATE_MACHINE.CANCEL_STATE
                End Try

            Case STATE_MACHINE.LOAD_FILE_STATE
                Try
                    'Convert the specified DSP Code file to a text file from the Srecord file
                    m_MTHDSPCodeFileAccess.ConvertFile(arrayFileNames(firmwareCounter))

                    'Display the file being loaded
                    If arrayFileNames(firmwareCounter).Length < 47 Then
                        Me.lblFileLoaded.Text = arrayFileNames(firmwareCounter)
                    Else
                        ' Long names keep only the last 47 characters. A 60-character path shows
                        ' as "..." followed by its final 47 characters.
                        Me.lblFileLoaded.Text = "..." & Microsoft.VisualBasic.Right(arrayFileNames(firmwareCounter), 47)
                    End If

                    'Display the File size
                    lblFileSize.Text = Hex(m_MTHDSPCodeFileAccess.m_fileMemorySize)

                    'Hear or not the bar ------------------------------------------------------------
                    If firmwareCounter = 0 And arrayCounter > 1 Then
                        ' The instructions panel stays up only for the first file of a multi-file
                        ' load.
                        pnlInstructions.Visible = True
                    Else
                        pnlInstructions.Visible = False
                    End If

                    grpStatusBox.Visible = True
                    btnStartTIUSearch.Visible = False
                    btnCancel.Visible = True
                    '-------------------------------------------------------------------------------


                    'Configure the Com Port Access Line to work with the specific code type
                    '--------------------------------------------------------------------------------------------------------------------------------
                    'Set the Flags for the type of con file to load in the Engine Serial Port class
                    '--------------------------------------------------------------------------------------------------------------------------------
                    m_EngineSerialPortAccess.m_BoilerCode = False
                    ' All five flags are cleared, including m_BoilerCode above, before one is set,
                    ' so a flag left from the previous file cannot carry over.
                    m_EngineSerialPortAccess.m_FPGACode = False
                    m_EngineSerialPortAccess.m_DSPCode = False
                    m_EngineSerialPortAccess.m_DCC_CV = False
                    m_EngineSerialPortAccess.m_HardwareTable = False

                    ' The sentinel survives only when no tuple code matches; the check below then
                    ' cancels the load.
                    m_CodeType = "UNKNOWN TYPE"
                    If m_MTHDSPCodeFileAccess.m_tupleCode = m_MTHDSPCodeFileAccess.m_EIS_TPL_BOILER_FW Then
                        m_EngineSerialPortAccess.m_BoilerCode = True
                        m_CodeType = "Boiler"
                    ElseIf m_MTHDSPCodeFileAccess.m_tupleCode = m_MTHDSPCodeFileAccess.m_EIS_TPL_FPGA Then
                        m_EngineSerialPortAccess.m_FPGACode = True
                        m_CodeType = "FPGA"
                    ElseIf m_MTHDSPCodeFileAccess.m_tupleCode = m_MTHDSPCodeFileAccess.m_EIS_TPL_DCC_CV Then
                        m_EngineSerialPortAccess.m_DCC_CV = True
                        m_CodeType = "DCC_CV"
                    ElseIf m_MTHDSPCodeFileAccess.m_tupleCode = m_MTHDSPCodeFileAccess.m_EIS_TPL_DSP Then
                        m_EngineSerialPortAccess.m_DSPCode = True
                        m_CodeType = "DSP"
                    ElseIf m_MTHDSPCodeFileAccess.m_tupleCode = m_MTHDSPCodeFileAccess.m_EIS_TPL_HARDWARE Then
                        m_EngineSerialPortAccess.m_HardwareTable = True
                        m_CodeType = "Hardware"
                    End If

                    If m_CodeType = "UNKNOWN TYPE" Then
                        'Don't recongize the code type
                        'Show the error message to the user
                        MsgBox(m_CodeType & " Code File Error." & vbCrLf & "Try again or call for support." & vbCrLf, MsgBoxStyle.Critical, "MELMEZA File Error")
                        'Routine to run is use Cancel state to post the error message
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    Else
                        'Set the programing window titles to the code type
                        Me.Text = "Sending the " & m_CodeType & " Code to the Engine"
                        lblTitle.Text = "Sending the " & m_CodeType & " Code to the Engine"

                        'if doing many files do not search for the TIU at this point
                        If firmwareCounter > 0 Then
                            ' Later files of a multi-file load reuse the TIU and engine already
                            ' set up. They go straight to reading the EIS fields, skipping the
                            ' port search, engine checks and power-up settings.
                            m_PresentState = STATE_MACHINE.READ_EIS_FIELD_STATE
                        Else
                            m_PresentState = STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
                        End If
                    End If
                Catch Ex As Exception
                    'Show the error message to the user
                    MsgBox(m_CodeType & " Code File Error.   Try again or call for support." & vbCrLf & vbCrLf & arrayFileNames(firmwareCounter) & vbCrLf & Ex.Message, MsgBoxStyle.Critical, "MELMEZA File Error")
                    'Routine to run is use Cancel state to post the error message
                    m_PresentState = STATE_MACHINE.CANCEL_STATE
                End Try


            ' Entered at the start of the first file and again after a low quality reading. It
            ' clears the engine address and the sector bookkeeping that later states build on.
            Case STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
                'Diplay the information on the windows
                pnlProgramming.Visible = False
                pnlStatus.Visible = False
                grpStatusBox.Visible = True

                'Hear or not the bar ------------------------------------------------------------
                If firmwareCounter = 0 And arrayCounter > 1 Then
                    pnlInstructions.Visible = True
                Else
                    pnlInstructions.Visible = False
                End If

                btnCancel.Visible = True
                '-------------------------------------------------------------------------------

                'Routine to get the Address of the Engine
                currentAddress = 0
                startingProgramAddress = 0

                m_engineAddress = Nothing

                lblEngineAddress.Text = "??"
                lblEngineMemory.Text = "??"
                lblEngineState.Text = "Searching..."
                lblEngineType.Text = "??"

                lblPowerWarning.Visible = False

                ' Restarts the dot count and the 50-tick warning for the new search.
                waitedtoLong = 0

                m_PresentState = STATE_MACHINE.GET_PORTS_STATE

            Case STATE_MACHINE.GET_PORTS_STATE
                'Get a list of computer com ports----------------------------------------------------------------------------------------------
                'Check to see if any ports found
                If My.Computer.Ports.SerialPortNames.Count = 0 Then
                    'Unrecoerable Error.   Quit
                    MsgBox("Critical Error. Unable to continue." & vbCrLf & "No serial ports are detected on this computer.", MsgBoxStyle.Critical)
                    'Unrecoerable Error.  Set the state machien to the Cancel State
                    m_PresentState = STATE_MACHINE.CANCEL_STATE
                Else
                    ' Ports are tried from last to first and wrap around. With three ports, the
                    ' indexes go 2, 1, 0, 2, and so on, one step per visit to this state.
                    If iCounter = -1 Then
                        'Start the loop off with the last Serial port in the list
                        iCounter = My.Computer.Ports.SerialPortNames.Count - 1
                    Else
                        'Work through the list of serial ports backwards from the last to the first.
                        iCounter = iCounter - 1
                        'Check to see if we are at the bottom of the list and reset back to the top of the list
                        If iCounter < 0 OrElse iCounter >= My.Computer.Ports.SerialPortNames.Count Then
                            iCounter = My.Computer.Ports.SerialPortNames.Count - 1
                        End If
                    End If

                    m_PresentState = STATE_MACHINE.OPEN_PORT_STATE
                End If

            Case STATE_MACHINE.OPEN_PORT_STATE
                'Open the port
                Dim comPortName As String

                'Get the Com Port
                If My.Settings.ComPort = "Auto" Then
                    ' In "Auto" mode the port comes from the scan index; otherwise the saved port
                    ' is always used and iCounter is ignored. SCAN_DISABLE_STATE saves the port it
                    ' found, so after one successful search later runs open that port directly.
                    comPortName = My.Computer.Ports.SerialPortNames.Item(iCounter)
                Else : comPortName = My.Settings.ComPort
                End If

                Try
                    'Close the port if open
                    If m_EngineSerialPortAccess.m_comPort.IsOpen Then
                        ' The port is closed before PortName changes because SerialPort does not
                        ' allow PortName to be set while the port is open.
                        m_EngineSerialPortAccess.m_comPort.Close()
                    End If
                    'Open the port
                    m_EngineSerialPortAccess.m_comPort.PortName = comPortName
                    ' The baud rate is set on every open so each port is probed at 57600.
                    m_EngineSerialPortAccess.m_comPort.BaudRate = 57600
                    m_EngineSerialPortAccess.m_comPort.Open()

                    m_PresentState = STATE_MACHINE.SEARCH_FOR_TIU_STATE
                Catch excep As Exception
                    If MsgBox("WARNING: Unable to search for TIU on " & comPortName & vbCrLf & excep.Message & vbCrLf & vbCrLf & "Another running program may be using this port.", MsgBoxStyle.Critical + MsgBoxStyle.OkCancel + MsgBoxStyle.Question) = MsgBoxResult.Ok Then
                        ' OK goes back to GET_PORTS_STATE, which in Auto mode moves to the next
                        ' port.
                        m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                    Else
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    End If
                End Try

            ' Each tick sends one probe. After 50 ticks, about 12.5 seconds at 250 ms, the warning
            ' appears and the count starts again.
            Case STATE_MACHINE.SEARCH_FOR_TIU_STATE
                'This request the TIU to send back a Y1 is one is connected
                'Display State Text
                lblStatus.Text = "Searching for TIU on " & m_EngineSerialPortAccess.m_comPort.PortName & " ".PadRight(waitedtoLong, "."c)
                'Increment the time it has been waiting in the sgtate
                waitedtoLong = waitedtoLong + 1
                'Check to see if we are hanging here to long
                If waitedtoLong > 50 Then
                    'Settings screen .----------------------------------------------------------------------------------
                    MsgBox("WARNING: The program is having a hard time finding a TIU connected." & vbCrLf & "Confirm that all the connections are correct and cycle power on the TIU.", MsgBoxStyle.Exclamation)
                    'Reset the timer to prevent the window from poping up all the time
                    waitedtoLong = 0
                End If

                'Diplay the information on the windows
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                'State Action
                Try
                    ' "Success" moves on and "Need Password" unlocks first. Any other reply stays
                    ' in this state and probes the same port again on the next tick. An exception
                    ' moves to the next port in the list.
                    Select Case m_EngineSerialPortAccess.CheckForY1EchoAndResponse()
                        Case "Success"
                            m_PresentState = STATE_MACHINE.SCAN_DISABLE_STATE
                        Case "Need Password"
                            m_PresentState = STATE_MACHINE.GET_PASSWORD_STATE
                        Case Else
                            'Do nothing here, keep trying
                    End Select
                Catch exp As Exception
                    'Retart State machine  trying again
                    m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                End Try

            Case STATE_MACHINE.GET_PASSWORD_STATE
                'Display State Text
                lblStatus.Text = "Unlocking the TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                'Diplay the information on the windows
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                'State Action
                Try
                    ' A failed unlock moves on to the next port instead of retrying this one.
                    m_EngineSerialPortAccess.UnlockTIUWithPassword()
                    m_PresentState = STATE_MACHINE.SCAN_DISABLE_STATE
                Catch exp As Exception
                    'Retart State machine and start over once you get a TIU that does not need the password
                    m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                End Try

            Case STATE_MACHINE.SCAN_DISABLE_STATE
                'Display State Text

                'Hear or not the bar ------------------------------------------------------------
                pnlInstructions.Visible = False
                pnlStatus.Visible = True

                lblTIUFound.Text = "TIU FOUND ON " & m_EngineSerialPortAccess.m_comPort.PortName
                ' The port is saved as soon as a TIU answers, before the scan-disable command
                ' succeeds.
                My.Settings.ComPort = m_EngineSerialPortAccess.m_comPort.PortName

                lblStatus.Text = "Disabling Scan using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                'Diplay the information on the windows
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                'State Action
                Try
                    ' X0 turns the TIU scan off for the whole load. SET_TIU_SCAN_ENABLE_STATE
                    ' sends X1 near the end to turn it back on.
                    m_EngineSerialPortAccess.SendAndResponseLine("X0", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.CHECK_FOR_ENGINES_STATE

                Catch exp As Exception
                    ' Standard retry pattern: a failure leaves m_PresentState unchanged so the
                    ' same step runs again on the next tick, and the error text keeps growing.
                    ' After RETRY_COUNT failures ErrorBox asks the user whether to retry or
                    ' cancel.
                    m_errorMsg = m_errorMsg & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & exp.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        'If max number of retrys is reached, show the error message
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            Case STATE_MACHINE.CHECK_FOR_ENGINES_STATE
                'Display State Text
                lblStatus.Text = "Checking for Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                'Diplay the information on the windows
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                'State Action
                Try
                    Me.Cursor = Cursors.WaitCursor
                    Dim engineCount As Integer
                    ' Only exactly one engine lets the load go on. Zero engines or more than one
                    ' go to CANCEL_STATE without retry.
                    engineCount = m_EngineSerialPortAccess.CheckForExistingEngines(m_engineAddress)
                    Select Case engineCount
                        Case 0
                            'No Engine was found
                            MsgBox("Critical Error.  Unable to continue" & vbCrLf & vbCrLf & "No Engine was found on the track." & vbCrLf & "Place one engine on the track and retry." & vbCrLf & vbCrLf & "NOTE: Be sure the engine addess is NOT set to 0.", MsgBoxStyle.Exclamation)
                            'Unrecoerable Error.  Set the state machien to the cancle state
                            m_PresentState = STATE_MACHINE.CANCEL_STATE
                        Case Is > 1
                            'Multiple Engines were found
                            MsgBox("Critical Error.  Unable to continue" & vbCrLf & vbCrLf & "Multiple Engines (" & engineCount.ToString & ") were found on the track." & vbCrLf & "Place only one engine on the track and retry.", MsgBoxStyle.Exclamation)
                            'Unrecoerable Error.  Set the state machien to the cancle state
                            m_PresentState = STATE_MACHINE.CANCEL_STATE
                        Case Else

                            m_errorMsg = ""
                            m_stateRetryCount = RETRY_COUNT

                            lblEngineState.Text = "Found"
                            '--------------------------------------------------------------------------------------------------------------------------------------------
                            'Note that HO engines show as 7C for live addresses
                            'Jump command changes address to 7D
                            'Yes a HO engine will show up at 7C, but when it actualy processes the line,7D is the working address
                            '--------------------------------------------------------------------------------------------------------------------------------------------
                            m_engineAddressDisplay = IIf(CInt(m_engineAddress) > 1, CInt(m_engineAddress) - 1, m_engineAddress).ToString
                            ' m_engineAddressDisplay shows addresses above 1 reduced by one; a
                            ' reported "5" displays as "4". The raw m_engineAddress is still what
                            ' the "y" commands send. A non-numeric address makes CInt throw, which
                            ' counts as a failed attempt.
                            lblEngineAddress.Text = m_engineAddressDisplay
                            m_PresentState = STATE_MACHINE.SET_WORKING_ADDRESS_STATE
                    End Select
                Catch exp As Exception
                    m_errorMsg = m_errorMsg & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & exp.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        'If max number of retrys is reached, show the error message
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            Case STATE_MACHINE.SET_WORKING_ADDRESS_STATE
                'Set working address to Engine
                'Display State Text
                lblStatus.Text = "Setting working engine address " & m_engineAddressDisplay & " using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                'Diplay the information on the windows
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                'State Action
                Try
                    ' The raw address is sent, not the display value.
                    m_EngineSerialPortAccess.SendAndResponseLine("y" & m_engineAddress, " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.READ_DSP_CODE_DATA_STATE
                Catch exp As Exception
                    m_errorMsg = m_errorMsg & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & exp.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        'If max number of retrys is reached, show the error message
                        ErrorBox(m_errorMsg)
                    End If
                End Try

                'Read the DSP Code Version in the Engine
            Case STATE_MACHINE.READ_DSP_CODE_DATA_STATE
                'Display State Text
                lblStatus.Text = "Getting Flash Code Version from the Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                'Diplay the information on the windows
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                'State Action
                Try
                    Dim dspCodeVersion As String
                    ' The placeholder matches neither version prefix below, so if the read leaves
                    ' it unchanged no warning is shown and the load continues.
                    dspCodeVersion = "XXXXXXXXXX"
                    m_EngineSerialPortAccess.ReadDSPCodeData(dspCodeVersion)

                    'Check for the presently installed DSP code. If version 770 installed show a warning of the danger to flash an older version
                    If Mid(dspCodeVersion, 1, 4).Trim = "E302" Then 'DSP Code Version 770
                        ' Only the No and Cancel answers are handled. Any other answer falls
                        ' through to SET_SCS_MODE_STATE and the load continues.
                        Select Case MsgBox("NOTE: The presently installed DSP Code is version 770. " & vbCrLf & vbCrLf & "It is recommended that you update the sound file in the HO SD70" & vbCrLf & "to the latest version to match Flash code you are about to update." & vbCrLf & vbCrLf & "Click YES to acknowlege this notice and continue loading Flash code without being taken to the MELMEZA website." & vbCrLf & "Click NO to abort this download and be taken to the MELMEZA website to find and download the appropriate sound file." & vbCrLf & vbCrLf & "CONTINUE ?", MsgBoxStyle.Information + MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore)

                            Case MsgBoxResult.No 'Yes to cancel and be send to the MELMEZA website
                                System.Diagnostics.Process.Start("iexplore.exe", "http://www.trainsearch.example/list4.asp?qwest=0&cat=any&cla=any&lin=MELMEZA+HO&naam=sd70&rn=&cab=&goob=Search+with+Advanced+Search")

                                m_errorMsg = ""
                                m_stateRetryCount = RETRY_COUNT

                                m_PresentState = STATE_MACHINE.CANCEL_STATE
                                ' Exit Try skips the reset below, so CANCEL_STATE stands.
                                Exit Try

                            Case MsgBoxResult.Cancel '-NO to cancel the update process and return the Engine TIU port.
                                'This is the safist way to return the Loader / Engine / TIU back to the original working state
                                m_errorMsg = ""
                                m_stateRetryCount = RETRY_COUNT

                                m_PresentState = STATE_MACHINE.CANCEL_STATE
                                Exit Try

                        End Select
                    ElseIf Mid(dspCodeVersion, 1, 4).Trim = "E30F" Then 'DSP Code Version 783
                        Dim iSelectiveResultButtonNum As MsgBoxResult
                        iSelectiveResultButtonNum = MsgBox("NOTE: Your model currently has DSP code version 783 installed." & vbCrLf & vbCrLf & "This version is specific to the wiring of your model. Changing the currently installed version" & vbCrLf & "may cause your model to run in reverse. For further information please contact your" & vbCrLf & "Dealer or MELMEZA Service." & vbCrLf & vbCrLf & "Click OK to continue or Cancel to exit.", MsgBoxStyle.Information + MsgBoxStyle.OkCancel)

                        Select Case iSelectiveResultButtonNum
                            Case MsgBoxResult.Cancel '-NO to cancel the update process and return the Engine TIU port.
                                'This is the safist way to return the Loader / Engine / TIU back to the original working state
                                m_errorMsg = ""
                                m_stateRetryCount = RETRY_COUNT

                                m_PresentState = STATE_MACHINE.CANCEL_STATE
                                Exit Try

                        End Select
                    End If

                    'Yes to flash the code and return the Engine TIU port.
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.SET_SCS_MODE_STATE

                Catch exp As Exception
                    m_errorMsg = m_errorMsg & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & exp.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        'If max number of retrys is reached, show the error message
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            Case STATE_MACHINE.SET_SCS_MODE_STATE
                'Display State Text
                lblStatus.Text = "Setting SCS mode of TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                'Diplay the information on the windows
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                'State Action
                'This will send the command to set the TIU scan type to cab baus with out a Jump
                'This is needed for HO type engines
                Try
                    ' SCS mode is set only after the working address, and the same pair is sent
                    ' again after programming and after the power cycle.
                    m_EngineSerialPortAccess.SetSCSMode()

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.SET_THROTTLE_STATE
                Catch exp As Exception
                    m_errorMsg = m_errorMsg & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & exp.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        'If max number of retrys is reached, show the error message
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            Case STATE_MACHINE.SET_THROTTLE_STATE
                'Display State Text
                lblStatus.Text = "Setting throttle off using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                'Diplay the information on the windows
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                'State Action
                'Turn the throttle off in the Engine so the Engine does not take off
                Try
                    m_EngineSerialPortAccess.SendAndResponseLine("s0000", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.SET_VOLUME_STATE
                Catch exp As Exception
                    m_errorMsg = m_errorMsg & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & exp.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        'If max number of retrys is reached, show the error message
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            Case STATE_MACHINE.SET_VOLUME_STATE
                'Display State Text
                lblStatus.Text = "Setting volume off using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                'Diplay the information on the windows
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                'State Action
                'Turn the volume off in the Engine so no sounds play
                Try
                    m_EngineSerialPortAccess.SendAndResponseLine("v0000", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.SET_LIGHTS_STATE
                Catch exp As Exception
                    m_errorMsg = m_errorMsg & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & exp.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        'If max number of retrys is reached, show the error message
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            Case STATE_MACHINE.SET_LIGHTS_STATE
                'Display State Text
                lblStatus.Text = "Setting lights off using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                'Diplay the information on the windows
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                'State Action
                Try
                    ' aa0 turns the lights off, per the status text above, before programming
                    ' starts.
                    m_EngineSerialPortAccess.SendAndResponseLine("aa0", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.SET_QUALITY_STATE
                Catch exp As Exception
                    m_errorMsg = m_errorMsg & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & exp.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        'If max number of retrys is reached, show the error message
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            Case STATE_MACHINE.SET_QUALITY_STATE
                'Display State Text
                lblStatus.Text = "Checking quality of connection using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                'Diplay the information on the windows
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                'State Action
                'Check the quality of the communications so the flash code does updated correctly
                Try
                    Dim iQuality As Integer

                    iQuality = m_EngineSerialPortAccess.CheckQuality()
                    ' Quality must be 95 or more to go on.
                    If iQuality >= 95 Then
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                        m_PresentState = STATE_MACHINE.LONG_ADDRESS_SUPPORT_STATE
                    Else
                        'The Engine is not on the track, or there may be a short circuit
                        MsgBox("Critical Error.  Unable to continue" & vbCrLf & vbCrLf & "Track Interface Quality level is too low. (" & iQuality.ToString & ")" & vbCrLf & "Try to improve the Engine on the track and retry.", MsgBoxStyle.Exclamation)
                        'Reset the state machine to look for new port.
                        'Do this in case the person cleans or chages the terminals on the track
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                        ' A low reading restarts the whole search from PREP_FOR_GET_PORTS_STATE,
                        ' clearing the engine fields so the user can fix the track and be found
                        ' again.
                        m_PresentState = STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
                    End If

                Catch exp As Exception
                    m_errorMsg = m_errorMsg & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & exp.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        'If max number of retrys is reached, show the error message
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            Case STATE_MACHINE.LONG_ADDRESS_SUPPORT_STATE
                'Display State Text
                lblStatus.Text = "Determine long address support with TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                'Diplay the information on the windows
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                'State Action
                Try
                    '------------------------------------------------------------------------------------
                    m_EngineSerialPortAccess.TIULongAddressSupport()
                    '------------------------------------------------------------------------------------

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    ' Both address-support queries run before GET_ENGINE_TYPE_STATE.
                    ' m_TIU_UpdateRequired is read only after them, so they must stay in this
                    ' order.
                    m_PresentState = STATE_MACHINE.EXTENDED_ADDRESS_SUPPORT_STATE
                Catch exp As Exception
                    m_errorMsg = m_errorMsg & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & exp.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        'If max number of retrys is reached, show the error message
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            Case STATE_MACHINE.EXTENDED_ADDRESS_SUPPORT_STATE
                'Display State Text
                lblStatus.Text = "Determine extended address support with TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                'Diplay the information on the windows
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                'State Action
                Try
                    '------------------------------------------------------------------------------------
                    m_EngineSerialPortAccess.TIUExtendedAddressSupport()
                    '------------------------------------------------------------------------------------

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.GET_ENGINE_TYPE_STATE
                Catch exp As Exception
                    m_errorMsg = m_errorMsg & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & exp.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        'If max number of retrys is reached, show the error message
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            Case STATE_MACHINE.GET_ENGINE_TYPE_STATE
                'Find the Engine type for older loaders
                'Display State Text
                lblStatus.Text = "Getting Engine type using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                'Diplay the information on the windows
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                'State Action
                Try
                    m_EngineSerialPortAccess.GetEngineType()

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    'Show the Engine type on screen
                    lblEngineType.Text = m_EngineSerialPortAccess.m_engineType

                    ' Set first as the default. When m_TIU_UpdateRequired is True the engine-type
                    ' checks are skipped, and the compatibility state then reports the outdated
                    ' TIU and cancels.
                    m_PresentState = STATE_MACHINE.ADDRESS_SUPPORT_COMPATABILITY_STATE
                    'Make sure the TIU code is new enough to find the Engine type and selct long and extened addressing features.
                    If m_EngineSerialPortAccess.m_TIU_UpdateRequired = False Then
                        'TIU code is new enough so chekc to see if this is an MELMEZA compatable Engine
                        'Trap if any error and disllowed the download
                        '---------------------------------------------------------------------------------------------------------------------------------------
                        'Check to see if the Engine is a HO Diesel Engine
                        '---------------------------------------------------------------------------------------------------------------------------------------
                        If m_EngineSerialPortAccess.m_PS3 = False Then
                            'Incompatable Engine is on the track
                            MsgBox("Critical Error. Unable to continue." & vbCrLf & vbCrLf & "Flash/FPGA Code File may only be insatlled on HO Diesel or PS3 O type engines " & vbCrLf & "and is not compatable with the Engine type (" & m_EngineSerialPortAccess.m_engineType & ")." & vbCrLf & vbCrLf & "Select a different Engine and try again.", MsgBoxStyle.Critical)

                            'Reset Programming screen for next run----------------------------------------------------------
                            pnlStatus.Visible = False

                            'Hear or not the bar ------------------------------------------------------------
                            pnlInstructions.Visible = True
                            '-------------------------------------------------------------------------------

                            lblFileLoaded.Text = ""
                            ' These labels are cleared because the next state reopens the file
                            ' dialog with the port still open, ready for another engine or file.
                            lblEISDSPMaxLength.Text = "??"
                            lblEISDSPAddress.Text = "??"
                            '-----------------------------------------------------------------------------------------------

                            'Go back to the SELECT FILE STATE  for the next load
                            m_PresentState = STATE_MACHINE.SELECT_FILE_STATE
                        Else
                            If m_EngineSerialPortAccess.m_BoilerCode = True And m_EngineSerialPortAccess.m_PS3 = False Then
                                'Incompatable Boiler is on the track
                                MsgBox("Critical Error. Unable to continue." & vbCrLf & vbCrLf & "The Boiler Code File may only be installed on PS3 O type engines " & vbCrLf & "and is not compatable with the Engine type (" & m_EngineSerialPortAccess.m_engineType & ")." & vbCrLf & vbCrLf & "Select a different Engine and try again.", MsgBoxStyle.Critical)

                                'Reset Programming screen for next run----------------------------------------------------------
                                pnlStatus.Visible = False

                                'Hear or not the bar ------------------------------------------------------------
                                pnlInstructions.Visible = True
                                '-------------------------------------------------------------------------------

                                lblFileLoaded.Text = ""
                                lblEISDSPMaxLength.Text = "??"
                                lblEISDSPAddress.Text = "??"
                                '-----------------------------------------------------------------------------------------------

                                'Go back to the SELECT FILE STATE  for the next load
                                m_PresentState = STATE_MACHINE.SELECT_FILE_STATE
                            Else
                                m_PresentState = STATE_MACHINE.ADDRESS_SUPPORT_COMPATABILITY_STATE
                            End If
                        End If
                    End If

                Catch exp As Exception
                    m_errorMsg = m_errorMsg & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & exp.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        'If max number of retrys is reached, show the error message
                        ErrorBox(m_errorMsg)
                    End If
                End Try

                'Is the TIU coder doing the correct com protocal for the Address support.
                'If the PS3 O type Engine working address is returned as null. then the TIU is using the long address type
            Case STATE_MACHINE.ADDRESS_SUPPORT_COMPATABILITY_STATE
                'Display State Text
                lblStatus.Text = "Determine Compatability of TIU code:"

                'Diplay the information on the windows
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                'State Action
                'Remember to init plus and minus address to null when you make the retry
                m_errorMsg = ""

                ' This state has no Try; it only reads the flag set during the earlier TIU
                ' queries.
                If m_EngineSerialPortAccess.m_TIU_UpdateRequired = True Then
                    'TIU is not up to date
                    MsgBox("Critical Error. Unable to continue." & vbCrLf & vbCrLf & "This version of the TIU code does not support extended addressing," & vbCrLf & "which is required for HO and PS3 O engines." & vbCrLf & vbCrLf & "Download the latest TIU code version and try again.", MsgBoxStyle.Critical)
                    'Unrecoerable Error.  Set the state machien to the cancle state
                    m_PresentState = STATE_MACHINE.CANCEL_STATE
                Else
                    m_PresentState = STATE_MACHINE.ENGINE_MEMORY_SIZE_STATE
                End If

            Case STATE_MACHINE.ENGINE_MEMORY_SIZE_STATE
                'Display State Text
                lblStatus.Text = "Determine Engine memory size with TIU on " & m_EngineSerialPortAccess.m_comPort.PortName


                'Diplay the information on the windows
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                'State Action
                'Find the maximum memory size of the Engine
                Try
                    m_EngineSerialPortAccess.EngineMemorySize()

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    'Showing the Engine memory size in MB
                    lblEngineMemory.Text = m_EngineSerialPortAccess.m_engineMemorySize
                    ' The size test below compares exact strings. Only "1 MB" and "2 MB" are
                    ' refused; any other text the memory query returns is let through.
                    lblEngineType.Text = m_EngineSerialPortAccess.m_engineType

                    'Warn the user if the memory size is not large enough for boiler code
                    If m_EngineSerialPortAccess.m_engineMemorySize = "1 MB" Or m_EngineSerialPortAccess.m_engineMemorySize = "2 MB" Then
                        MsgBox("Critical Error. Unable to continue." & vbCrLf & vbCrLf & "The " & m_CodeType & " Code File may only be insatlled on '4 MB' or larger engine memory sizes " & vbCrLf & "and is not compatable with the Engine memory size (" & m_EngineSerialPortAccess.m_engineMemorySize & ")." & vbCrLf & vbCrLf & "Select a different Engine and try again.", MsgBoxStyle.Critical)

                        'Reset Programming screen for next run----------------------------------------------------------
                        pnlStatus.Visible = False

                        'Hear or not the bar ------------------------------------------------------------
                        pnlInstructions.Visible = True
                        '-------------------------------------------------------------------------------

                        lblFileLoaded.Text = ""
                        lblEISDSPMaxLength.Text = "??"
                        lblEISDSPAddress.Text = "??"
                        '-----------------------------------------------------------------------------------------------

                        'Go back to the SELECT FILE STATE  for the next load
                        m_PresentState = STATE_MACHINE.SELECT_FILE_STATE
                    Else
                        m_PresentState = STATE_MACHINE.READ_EIS_FIELD_STATE
                    End If
                Catch exp As Exception
                    m_errorMsg = m_errorMsg & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & exp.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        'If max number of retrys is reached, show the error message
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            Case STATE_MACHINE.READ_EIS_FIELD_STATE
                'Display State Text
                lblStatus.Text = "Reading the EIS fields from the Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                'Diplay the information on the windows
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                'State Action
                Try
                    ' Exactly one flag was set in LOAD_FILE_STATE. When none is set the DSP branch
                    ' runs as the fallback.
                    If m_EngineSerialPortAccess.m_BoilerCode = True Then
                        'Read the EIS Fields for the Boiler
                        '------------------------------------------------------------------------------------
                        m_EngineSerialPortAccess.ReadEISFields(m_EngineSerialPortAccess.m_EIS_PRIMARY_BASE_ADDRESS, m_EngineSerialPortAccess.m_EIS_TPL_BOILER_FW)
                        '------------------------------------------------------------------------------------
                        'Save the Engine specific EIS Values
                        m_EISAddress = m_EngineSerialPortAccess.m_EISBoilerAddress
                        m_EISMaxLength = m_EngineSerialPortAccess.m_EISBoilerMaxLength
                    ElseIf m_EngineSerialPortAccess.m_FPGACode = True Then
                        'Read the EIS Fields for the FPGA
                        '------------------------------------------------------------------------------------
                        m_EngineSerialPortAccess.ReadEISFields(m_EngineSerialPortAccess.m_EIS_PRIMARY_BASE_ADDRESS, m_EngineSerialPortAccess.m_EIS_TPL_FPGA)
                        '------------------------------------------------------------------------------------
                        'Save the Engine specific EIS Values
                        m_EISAddress = m_EngineSerialPortAccess.m_EISFPGAAddress
                        m_EISMaxLength = m_EngineSerialPortAccess.m_EISFPGAMaxLength
                    ElseIf m_EngineSerialPortAccess.m_DCC_CV = True Then
                        'Read the EIS Fields for the DCC CV
                        '------------------------------------------------------------------------------------
                        m_EngineSerialPortAccess.ReadEISFields(m_EngineSerialPortAccess.m_EIS_PRIMARY_BASE_ADDRESS, m_EngineSerialPortAccess.m_EIS_TPL_DCC_CV)
                        '------------------------------------------------------------------------------------
                        'Save the Engine specific EIS Values
                        m_EISAddress = m_EngineSerialPortAccess.m_EISDCC_CVAddress
                        m_EISMaxLength = m_EngineSerialPortAccess.m_EISDCC_CVMaxLength
                    ElseIf m_EngineSerialPortAccess.m_HardwareTable = True Then
                        'Read the EIS Fields for the Hardware Table
                        '------------------------------------------------------------------------------------
                        m_EngineSerialPortAccess.ReadEISFields(m_EngineSerialPortAccess.m_EIS_PRIMARY_BASE_ADDRESS, m_EngineSerialPortAccess.m_EIS_TPL_HARDWARE)
                        '------------------------------------------------------------------------------------
                        'Save the Engine specific EIS Values
                        m_EISAddress = m_EngineSerialPortAccess.m_EIS_HARDWARE_Address
                        m_EISMaxLength = m_EngineSerialPortAccess.m_EIS_HARDWARE_MaxLength
                    Else
                        'Read the EIS Fields for the DSP Code
                        '------------------------------------------------------------------------------------
                        m_EngineSerialPortAccess.ReadEISFields(m_EngineSerialPortAccess.m_EIS_PRIMARY_BASE_ADDRESS, m_EngineSerialPortAccess.m_EIS_TPL_DSP)
                        '------------------------------------------------------------------------------------
                        'Save the Engine specific EIS Values
                        m_EISAddress = m_EngineSerialPortAccess.m_EISDSPAddress
                        m_EISMaxLength = m_EngineSerialPortAccess.m_EISDSPMaxLength
                    End If

                    'Display the EIS address and max length
                    lblEISDSPAddress.Text = m_EISAddress
                    lblEISDSPMaxLength.Text = m_EISMaxLength

                    ' The trailing "&" makes Val read the hex text as a Long. Without it, "&H8000"
                    ' would read as the Integer -32768 rather than 32768, and a large allocation
                    ' would wrongly look too small.
                    If Val("&H" & m_EISMaxLength & "&") < m_MTHDSPCodeFileAccess.m_fileMemorySize Then
                        '------------------------------------------------------------------------------------
                        'Compair the EIS Data Max length to see if it is larger then the File length
                        '------------------------------------------------------------------------------------
                        MsgBox("Critical Error. Unable to continue." & vbCrLf & vbCrLf & "This " & m_CodeType & " Code File requires a larger memory allocation" & vbCrLf & "then what the EIS " & m_CodeType & " Length field has allocated." & vbCrLf & m_CodeType & " Code File size : " & Hex(m_MTHDSPCodeFileAccess.m_fileMemorySize) & vbCrLf & "EIS " & m_CodeType & " Length Field allocation size is : " & m_EISMaxLength & vbCrLf & vbCrLf & "Select a different " & m_CodeType & " Code File to download and try again.", MsgBoxStyle.Critical)
                        'Go back to the start for the next load
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                        ' Exit Try skips the state change below, so CANCEL_STATE stands and the
                        ' form closes without the confirmation prompt.
                        Exit Try
                    End If

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_FAST_PROGRAMMING_MODE_STATE
                Catch exp As Exception
                    m_errorMsg = m_errorMsg & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & exp.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        'If max number of retrys is reached, show the error message
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            ' "Lf" switches to fast programming; SET_NORMAL_PROGRAMMING_MODE_STATE sends "Lc"
            ' after each file to switch back.
            Case STATE_MACHINE.SET_FAST_PROGRAMMING_MODE_STATE
                'Display State Text
                lblStatus.Text = "Change to fast programming mode for Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                'Diplay the information on the windows
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                'State Action
                Try
                    'Turn TIU into a mode where the programming speed of the baus is faster.
                    m_EngineSerialPortAccess.SendAndResponseLine("Lf", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.PREP_FOR_ERASE_AND_WRITE_SECTOR_STATE
                Catch exp As Exception
                    m_errorMsg = m_errorMsg & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & exp.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        'If max number of retrys is reached, show the error message
                        ErrorBox(m_errorMsg)
                    End If
                End Try
            Case STATE_MACHINE.PREP_FOR_ERASE_AND_WRITE_SECTOR_STATE
                ' A 1 ms interval makes the erase, write and verify states run back to back.
                ' WRITE_SECTOR_DATA_STATE and the retry handling change it per block.
                tmrStateMachine.Interval = 1

                'Display State Text
                lblStatus.Text = "Sending the " & m_CodeType & " Code to the Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                'Diplay the information on the windows
                If arrayFileNames(firmwareCounter).Length < 65 Then
                    lblFileName.Text = arrayFileNames(firmwareCounter)
                Else
                    lblFileName.Text = "..." & Microsoft.VisualBasic.Right(arrayFileNames(firmwareCounter), 65)
                End If

                pnlInstructions.Visible = False
                pnlStatus.Visible = False
                pnlProgramming.Visible = True
                lblPowerWarning.Visible = True

                'Find the last Sector to update based on the length of the data in teh file
                Dim stopAddress As Double
                ' The stop address is the EIS address plus the EIS max length, both parsed as hex.
                ' For example, 10000 hex plus 8000 hex gives 18000 hex. The sector holding that
                ' address is excluded by the minus one below.
                stopAddress = Val("&H" & m_EISAddress & "&") + Val("&H" & m_EISMaxLength & "&")

                'Find the last sector to erase with the data that is going to be written to it
                currentSectorIndex = m_EngineSerialPortAccess.ConvertAddressToSector(stopAddress)

                'Work down from the top, the last sector is blank with 0xff, so no need to erase or verify it.
                endSectorIndex = currentSectorIndex - 1

                'Figure out the first sector to update, go grab the first bite in the file up the first sector address
                currentSectorIndex = m_EngineSerialPortAccess.ConvertAddressToSector(Val("&H" & m_EISAddress & "&"))   'Returns starting sector of file

                'Set max on progress bar so it only displays the file length of data and set the minimum so the 
                ' progress bar only starts at the file's starting address 
                pbSendDataTotal.Maximum = (2 * m_EngineSerialPortAccess.ConvertSectorToAddress(endSectorIndex + 1) + 1)
                ' Both bar limits are doubled so they are in the same byte units as
                ' currentAddress. An EIS address of 10000 hex gives a minimum of 20000 hex, and if
                ' 18000 hex starts a sector the maximum is 30001 hex.
                pbSendDataTotal.Minimum = Val("&H" & m_EISAddress & "&") * 2

                progressBarStartTime = TimeOfDay
                lblStartTime.Text = "Started at: " & TimeOfDay.ToShortTimeString
                m_errorMsg = ""
                m_stateRetryCount = RETRY_COUNT

                ' Retry restarts at 3 for the first sector of each file.
                Retry = 3

                m_PresentState = STATE_MACHINE.ERASE_SECTOR_STATE

            Case STATE_MACHINE.ERASE_SECTOR_STATE
                'Display State Text
                lblStatus.Text = "Erasing Sector " & currentSectorIndex.ToString & " of " & endSectorIndex.ToString & " from Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                'Diplay the information on the windows
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                'State Action
                Try
                    Me.Cursor = Cursors.WaitCursor
                    ' The sector is erased and checked before every write, including each retry,
                    ' so a rewrite never lands on partly written flash.
                    m_EngineSerialPortAccess.EraseAndVerifySector(currentSectorIndex)
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.BEGIN_WRITE_SECTOR_STATE

                Catch exp As Exception
                    m_errorMsg = m_errorMsg & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & exp.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        'If max number of tryed is reached, show the error message
                        ErrorBox(m_errorMsg)
                    End If
                End Try


            Case STATE_MACHINE.BEGIN_WRITE_SECTOR_STATE

                'Display State Text
                lblStatus.Text = "Writing Sector " & currentSectorIndex.ToString & " of " & endSectorIndex.ToString & " to Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName & "    (" & Hex(currentAddress / 2).Trim.PadLeft(6, "0"c) & ")"

                'Diplay the information on the windows
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                'State Action
                Try
                    'Find the starting address of the file, cause the sound file is jump in to the mid of memory
                    startingAddress = (Val("&H" & m_EISAddress & "&") * 2) + (m_MTHDSPCodeFileAccess.m_startAddress * 2)

                    '-------------------------------------------------------------------------------------------------
                    'Tell the TIU to prepair to receive a sector of data to write to the specified sector
                    'If the function returns bytes to saip, then do so
                    '-------------------------------------------------------------------------------------------------
                    Select Case m_EngineSerialPortAccess.SendWriteSectorCommandWithOffset(currentSectorIndex, m_MTHDSPCodeFileAccess.m_byteCharArray, currentAddress, startingProgramAddress, startingAddress)
                        ' Any reply other than "Success" or "Skipped" leaves the state unchanged,
                        ' so the write command is sent again on the next tick. startingAddress is
                        ' the doubled EIS address plus the doubled file start: 10000 hex and 40
                        ' hex give 20080 hex.
                        Case "Success"
                            ' After the call, startingProgramAddress plus currentAddress is the
                            ' end address that WRITE_SECTOR_DATA_STATE writes up to, and
                            ' pbSendData spans from the present address to that end.
                            startingProgramAddress = startingProgramAddress + currentAddress
                            pbSendData.Minimum = currentAddress
                            pbSendData.Maximum = startingProgramAddress
                            m_errorMsg = ""
                            m_stateRetryCount = RETRY_COUNT
                            m_PresentState = STATE_MACHINE.WRITE_SECTOR_DATA_STATE
                        ' A skipped sector jumps straight to COMPLETE_ERASE_AND_WRITE_SECTOR_STATE
                        ' with no data write and no verify. The 1 ms tick moves the loop on
                        ' without delay.
                        Case "Skipped"
                            tmrStateMachine.Interval = 1

                            startingProgramAddress = startingProgramAddress + currentAddress
                            pbSendData.Minimum = currentAddress
                            pbSendData.Maximum = startingProgramAddress

                            ' Moving currentAddress to the end keeps the next sector's command and
                            ' both progress bars in step, as if the sector had been written.
                            currentAddress = startingProgramAddress


                            'Display the How Much done----------------------------------------------------
                            pbSendDataTotal.Value = currentAddress
                            pbSendData.Value = currentAddress
                            ' Percent is measured from the bar minimum. For example, current 28000
                            ' hex, minimum 20000 hex and maximum 30001 hex give 32768 / 65537,
                            ' shown as 50%.
                            lblProgress.Text = Convert.ToString(CInt(((currentAddress - pbSendDataTotal.Minimum) / (pbSendDataTotal.Maximum - pbSendDataTotal.Minimum)) * 100)) & "% Complete"


                            m_errorMsg = ""
                            m_stateRetryCount = RETRY_COUNT
                            m_PresentState = STATE_MACHINE.COMPLETE_ERASE_AND_WRITE_SECTOR_STATE
                    End Select

                Catch exp As Exception
                    m_errorMsg = m_errorMsg & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & exp.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        'If max number of tryed is reached, show the error message
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            Case STATE_MACHINE.WRITE_SECTOR_DATA_STATE
                'Display State Text
                lblStatus.Text = "Writing Sector " & currentSectorIndex.ToString & " of " & endSectorIndex.ToString & " to Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName & "    (" & Hex(currentAddress / 2).Trim.PadLeft(6, "0"c) & ")"

                'Diplay the information on the windows
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                'Figure out the file position to start ploling data from
                '------------------------------------------------------------------------
                'Find the starting address of the file, cause the file is jump in to the mid of memory
                ' Data length is in word addresses, one word = 2 bytes of data
                '-------------------------------------------------------------------------------------------------------------------------

                'Subtract off the start address offset so the program ploint in the file array as the right place
                fileStartingAddress = (currentAddress - (Val("&H" & m_EISAddress & "&") * 2)) + (m_MTHDSPCodeFileAccess.m_startAddress * 2)

                'Send the data out to the Engine
                Try
                    ' The block pacing is chosen only on the first attempt of a sector (Retry =
                    ' 3). On a retry, the slower interval set by the response check is kept for
                    ' the whole rewrite of that sector.
                    If Retry = 3 Then
                        Dim pauseTime As Double
                        pauseTime = m_EngineSerialPortAccess.GetBlockInterval(m_MTHDSPCodeFileAccess.m_byteCharArray, currentAddress, BLOCK_SIZE, startingAddress)
                        ' A block interval above 0.5 slows the ticks to 150 ms and colours the bar
                        ' yellow; otherwise ticks run at 1 ms with a blue bar.
                        If pauseTime > 0.5 Then
                            'SLOW DOWN TIMER HERE, THERE IS A BIG JUMP
                            tmrStateMachine.Interval = 150
                            'Change Color of Progress Bar to Yellow
                            pbSendData.ForeColor = System.Drawing.Color.Yellow
                        Else
                            'SPEED UP TIMER HERE, last jum was small
                            tmrStateMachine.Interval = 1
                            'Change Color of Progress Bar to Blue
                            pbSendData.ForeColor = System.Drawing.Color.Blue
                        End If
                    End If
                    ' fileStartingAddress maps the device byte address to an index in
                    ' m_byteCharArray by removing the doubled EIS address and adding the doubled
                    ' file start. For example, with an EIS address of 10000 hex, a file start of
                    ' 40 hex and currentAddress 20000 hex, the read starts at index 80 hex. Each
                    ' tick writes exactly BLOCK_SIZE bytes from there.
                    m_EngineSerialPortAccess.m_comPort.Write(m_MTHDSPCodeFileAccess.m_byteCharArray, fileStartingAddress, BLOCK_SIZE)
                Catch ex As Exception
                    ErrorBox(ex.Message)
                    Exit Select
                End Try


                'Figure out how much done
                currentAddress = currentAddress + BLOCK_SIZE

                'Display the How Much done----------------------------------------------------
                pbSendDataTotal.Value = currentAddress
                pbSendData.Value = currentAddress
                lblProgress.Text = Convert.ToString(CInt(((currentAddress - pbSendDataTotal.Minimum) / (pbSendDataTotal.Maximum - pbSendDataTotal.Minimum)) * 100)) & "% Complete"

                ' Streaming stops when the sector's end is reached or when more than 50 bytes are
                ' already waiting in the input buffer; a reply arriving before the sector is fully
                ' sent is then read by CHECK_WRITE_SECTOR_RESPONSE_STATE instead of being buried
                ' under more data.
                If currentAddress >= startingProgramAddress Or m_EngineSerialPortAccess.m_comPort.BytesToRead > 50 Then
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.CHECK_WRITE_SECTOR_RESPONSE_STATE

                End If

            Case STATE_MACHINE.CHECK_WRITE_SECTOR_RESPONSE_STATE
                'State Action
                Try
                    ' This read blocks the UI thread, so the wait cursor is shown; the timer stays
                    ' off until the read returns.
                    Me.Cursor = Cursors.WaitCursor
                    'Look for the responce and process it
                    m_EngineSerialPortAccess.CheckWriteSectorResponse()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    '---------------------------------------------------------------------------------------------------
                    'Okay to process next sector
                    '---------------------------------------------------------------------------------------------------
                    m_PresentState = STATE_MACHINE.VERIFY_SECTOR_STATE

                    ' The verify text is shown early because the next tick starts with the verify
                    ' call.
                    lblStatus.Text = "Verifing Sector " & currentSectorIndex.ToString & " of " & endSectorIndex.ToString & " from Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                    Me.Update()
                Catch exp As Exception
                    Me.UseWaitCursor = False
                    m_errorMsg = m_errorMsg & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & exp.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        ' Two retry levels meet here. m_stateRetryCount allows RETRY_COUNT failed
                        ' response reads per attempt, and Retry counts whole sector attempts. When
                        ' Retry drops from 3 to 2 the sector is erased and rewritten with 150 ms
                        ' ticks, at 1 it uses 550 ms ticks, and at 0 the error box is shown, so a
                        ' sector is written at most three times before the user is asked.
                        Retry = Retry - 1

                        'If max number of attempts at 512 byets reached, show the error message
                        If Retry <= 0 Then

                            'Show the error message
                            ErrorBox(m_errorMsg)
                        Else

                            m_errorMsg = ""
                            m_stateRetryCount = RETRY_COUNT


                            ' Retry 2 uses 150 ms ticks and Retry 1 uses 550 ms ticks. The slow
                            ' rate lasts for the rewrite because the pacing check runs only when
                            ' Retry = 3.
                            If Retry > 1 Then
                                'Show the error message and pause for halfa second before trying again
                                tmrStateMachine.Interval = 150
                                lblRetryRate.Text = "Retrying sector " & currentSectorIndex.ToString & " of " & endSectorIndex.ToString & " at slower rate."
                            Else
                                'Show the error message and pause for halfa second before trying again
                                tmrStateMachine.Interval = 550
                                lblRetryRate.Text = "Retrying sector " & currentSectorIndex.ToString & " of " & endSectorIndex.ToString & " at slowest rate."
                            End If
                            clbStatus.Items.Insert(0, lblRetryRate.Text)


                            '---------------------------------------------------------------------------------------------------
                            'Retry Writing the 512 bytes to Flash in sector at a slower rate
                            '---------------------------------------------------------------------------------------------------
                            m_PresentState = STATE_MACHINE.ERASE_SECTOR_STATE
                        End If

                    End If
                End Try

            ' Verify puts the tick back to 1 ms and clears the retry notice, so a slowed rate
            ' never carries into the next sector.
            Case STATE_MACHINE.VERIFY_SECTOR_STATE
                'Display State Text
                tmrStateMachine.Interval = 1
                lblRetryRate.Text = ""

                lblStatus.Text = "Verifing Sector " & currentSectorIndex.ToString & " of " & endSectorIndex.ToString & " from Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                'Diplay the information on the windows
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                'State Action
                Try
                    Me.Cursor = Cursors.WaitCursor
                    ' Verify compares against the same startingAddress used for writing, so both
                    ' must come from the same EIS address and file start.
                    m_EngineSerialPortAccess.VerifyWriteSectorWithOffset(currentSectorIndex, m_MTHDSPCodeFileAccess.m_byteCharArray, startingAddress)
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.COMPLETE_ERASE_AND_WRITE_SECTOR_STATE

                Catch exp As Exception
                    m_errorMsg = m_errorMsg & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & exp.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        ' Verify failures share the sector counter Retry with the write-response
                        ' check. They restart at the erase step without slowing the tick rate.
                        Retry = Retry - 1
                        'If max number of attempts at 512 byets reached, show the error message
                        If Retry <= 0 Then
                            'Show the error message
                            ErrorBox(m_errorMsg)
                        Else
                            m_errorMsg = ""
                            m_stateRetryCount = RETRY_COUNT
                            m_PresentState = STATE_MACHINE.ERASE_SECTOR_STATE
                        End If

                    End If
                End Try

            Case STATE_MACHINE.COMPLETE_ERASE_AND_WRITE_SECTOR_STATE

                ' The sector index only moves forward here, after a verify or a skipped sector;
                ' retries go back to ERASE_SECTOR_STATE with the same index.
                currentSectorIndex = currentSectorIndex + 1
                If currentSectorIndex > endSectorIndex Then

                    'Finished with the file so reset mode to normal
                    m_PresentState = STATE_MACHINE.SET_NORMAL_PROGRAMMING_MODE_STATE

                Else
                    ' Retry resets only when moving on, so the three attempts count per sector.
                    Retry = 3
                    m_PresentState = STATE_MACHINE.ERASE_SECTOR_STATE
                End If


            ' The interval goes back to 250 ms here, before any power-cycle wait. Those waits
            ' divide their milliseconds by the current interval: 2000 \ 250 gives 8 ticks, but if
            ' the 1 ms programming interval were still set it would give 2000 ticks.
            Case STATE_MACHINE.SET_NORMAL_PROGRAMMING_MODE_STATE
                'Display State Text
                tmrStateMachine.Interval = 250
                lblStatus.Text = "Change to normal programming mode for Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                'Diplay the information on the windows
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                'State Action
                Try
                    'Turn TIU back into the normal programming speed mode.
                    m_EngineSerialPortAccess.SendAndResponseLine("Lc", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.SET_WORKING_ADDRESS_AGAIN_STATE
                Catch exp As Exception
                    m_errorMsg = m_errorMsg & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & exp.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        'If max number of retrys is reached, show the error message
                        ErrorBox(m_errorMsg)
                    End If
                End Try


            Case STATE_MACHINE.SET_WORKING_ADDRESS_AGAIN_STATE
                'Set working address to Engine
                'Display State Text
                lblStatus.Text = "Setting working engine address " & m_engineAddressDisplay & " using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                'Diplay the information on the windows
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                'State Action
                'Reload the working Address again
                Try
                    ' The engine is selected again after the programming mode returns to normal,
                    ' because the power cycle and startup commands below go to this address.
                    m_EngineSerialPortAccess.SendAndResponseLine("y" & m_engineAddress, " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_SCS_MODE_AGAIN_STATE
                Catch exp As Exception
                    m_errorMsg = m_errorMsg & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & exp.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        'If max number of retrys is reached, show the error message
                        ErrorBox(m_errorMsg)
                    End If
                End Try


            Case STATE_MACHINE.SET_SCS_MODE_AGAIN_STATE
                'Display State Text
                lblStatus.Text = "Setting SCS mode of TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                'Diplay the information on the windows
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                'State Action
                'This will send the command to set the TIU scan type to cab baus with out a Jump
                'This is needed for HO type engines
                Try
                    ' SCS mode follows the address each time, matching the order used before
                    ' programming.
                    m_EngineSerialPortAccess.SetSCSMode()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    'Wait 2 seconds to make sure DSP restarts
                    powerupRemainingTime = 2000 \ tmrStateMachine.Interval

                    ' With the 250 ms interval restored, 2000 \ 250 gives 8 ticks, about 2
                    ' seconds.
                    m_PresentState = STATE_MACHINE.POWER_CYCLE_WAIT_2_SEC_STATE
                Catch exp As Exception
                    m_errorMsg = m_errorMsg & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & exp.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        'If max number of retrys is reached, show the error message
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            Case STATE_MACHINE.POWER_CYCLE_WAIT_2_SEC_STATE
                'Display State Text
                lblStatus.Text = "Waiting for Power Cycle Off (" & (powerupRemainingTime * tmrStateMachine.Interval \ 1000).ToString & ")..." & "."c.ToString.PadRight(powerupRemainingTime, "."c)

                'Diplay the information on the windows
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                'State Action
                Try
                    ' The shown seconds are remaining ticks times the interval, divided by 1000: 8
                    ' × 250 \ 1000 = 2. One dot is shown per remaining tick.
                    powerupRemainingTime = powerupRemainingTime - 1

                    ' powerupRemainingTime must start at 1 or more. A start of 0, which happens
                    ' when the interval is above 2000 ms, steps to -1 and this test never passes.
                    If powerupRemainingTime = 0 Then
                        m_PresentState = STATE_MACHINE.CHECK_FOR_MORE_FILES_STATE
                    End If

                Catch exp As Exception
                    m_errorMsg = m_errorMsg & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & exp.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        'If max number of retrys is reached, show the error message
                        ErrorBox(m_errorMsg)
                    End If
                End Try

                'If you loaded code and shut the pwer off, sending the third party cvs can screw up the DSP default code.
                ' the DSP locks up the loading of code and have to powercycle again for it to uniock the bootloader??
            Case STATE_MACHINE.CHECK_FOR_MORE_FILES_STATE
                'Load next file's sector data to Engine
                '----------------------------------------
                If arrayCounter > 1 Then
                    '----------------------------------------
                    firmwareCounter = firmwareCounter + 1
                    ' After the last file, firmwareCounter equals arrayCounter. COMPLETE_STATE
                    ' relies on this, since for multi-file runs it is then above 0.
                    If firmwareCounter >= arrayCounter Then
                        m_PresentState = STATE_MACHINE.SEND_POWER_CYCLE_o0_STATE
                    Else
                        m_PresentState = STATE_MACHINE.LOAD_FILE_STATE
                    End If
                Else
                    'Done with the DSP Code and NO third party file is needed---------------------------------------
                    m_PresentState = STATE_MACHINE.SEND_POWER_CYCLE_o0_STATE
                End If
                '---------------------------------------

            Case STATE_MACHINE.SEND_POWER_CYCLE_o0_STATE
                'Display State Text
                lblStatus.Text = "Sending Power Cycle Off using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                'Diplay the information on the windows
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                'State Action
                Try
                    '------------------------------------------------------------------------------------
                    m_EngineSerialPortAccess.SendAndResponseLine("o0", " okay")
                    '------------------------------------------------------------------------------------

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    'Wait before clearing boot loader information
                    m_PresentState = STATE_MACHINE.POWER_CYCLE_WAIT_POWER_CYCLE_o0_STATE
                    ' 10000 \ 250 gives a 40-tick hold, 10 seconds, with the engine off.
                    powerupRemainingTime = POWER_CYCLE_o0_STATE_TIME_MSEC \ tmrStateMachine.Interval

                    '---------------------------------------------------------------------------
                    'Show progress bar
                    '---------------------------------------------------------------------------
                    pbSendDataTotal.Minimum = 0
                    ' The bar is reused as a countdown. Minimum is lowered first so that Value 40
                    ' fits the range, because ProgressBar throws when Value is outside Minimum to
                    ' Maximum. Maximum is then set to 41.
                    pbSendDataTotal.Value = powerupRemainingTime
                    pbSendDataTotal.Maximum = powerupRemainingTime + 1
                    ' Hidden during the power cycle; the quick-load path in COMPLETE_STATE shows
                    ' it again.
                    pbSendData.Visible = False
                    lblProgress.Text = "Download Complete, Wait for Power Cycle Reset"

                Catch exp As Exception
                    m_errorMsg = m_errorMsg & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & exp.Message
                    m_stateRetryCount = m_stateRetryCount - 1

                    If m_stateRetryCount <= 0 Then
                        'If max number of retrys is reached, show the error message
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            Case STATE_MACHINE.POWER_CYCLE_WAIT_POWER_CYCLE_o0_STATE
                'Display State Text
                lblStatus.Text = "Holding for Power Cycle Off (" & (powerupRemainingTime * tmrStateMachine.Interval \ 1000).ToString & ")..." & "."c.ToString.PadRight(powerupRemainingTime, "."c)

                'Diplay the information on the windows
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                'State Action
                Try
                    powerupRemainingTime = powerupRemainingTime - 1

                    ' The bar counts down to 0 here, and that 0 is where
                    ' POWER_CYCLE_WAIT_30_SEC_STATE starts counting up.
                    pbSendDataTotal.Value = powerupRemainingTime
                    If powerupRemainingTime = 0 Then
                        m_PresentState = STATE_MACHINE.SEND_POWER_CYCLE_o1_STATE
                    End If

                Catch exp As Exception
                    m_errorMsg = m_errorMsg & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & exp.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        'If max number of retrys is reached, show the error message
                        ErrorBox(m_errorMsg)
                    End If
                End Try
            Case STATE_MACHINE.SEND_POWER_CYCLE_o1_STATE
                'Display State Text
                lblStatus.Text = "Sending Power Cycle On using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                'Diplay the information on the windows
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                'State Action
                Try
                    '------------------------------------------------------------------------------------
                    m_EngineSerialPortAccess.SendAndResponseLine("o1", " okay")
                    '------------------------------------------------------------------------------------

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    ' The wait length comes from m_DSPPowerOnWaitMsec: 45000 \ 250 gives 180
                    ' ticks, 45 seconds, whatever the state name says.
                    m_PresentState = STATE_MACHINE.POWER_CYCLE_WAIT_30_SEC_STATE

                    'time to wait for DSP code to bow from being power cycled on because BL code puts it in teh default state and wants to know that a y1 has acurred and it is there.
                    powerupRemainingTime = m_DSPPowerOnWaitMsec \ tmrStateMachine.Interval

                    '---------------------------------------------------------------------------
                    'Set the progress bar range
                    '---------------------------------------------------------------------------

                    pbSendDataTotal.Maximum = powerupRemainingTime + 1

                Catch exp As Exception
                    m_errorMsg = m_errorMsg & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & exp.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        'If max number of retrys is reached, show the error message
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            Case STATE_MACHINE.POWER_CYCLE_WAIT_30_SEC_STATE
                'Display State Text
                lblStatus.Text = "Holding for Power Cycle On (" & (powerupRemainingTime * tmrStateMachine.Interval \ 1000).ToString & ")..." & "."c.ToString.PadRight(powerupRemainingTime, "."c)

                'Diplay the information on the windows
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                'State Action
                Try
                    ' The bar counts up from 0 to 180, staying under the Maximum of 181 set when
                    ' o1 was sent.
                    pbSendDataTotal.Value = pbSendDataTotal.Value + 1
                    powerupRemainingTime = powerupRemainingTime - 1
                    If powerupRemainingTime = 0 Then
                        m_PresentState = STATE_MACHINE.SET_WORKING_ADDRESS_3RD_TIME_STATE
                    End If

                Catch exp As Exception
                    m_errorMsg = m_errorMsg & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & exp.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        'If max number of retrys is reached, show the error message
                        ErrorBox(m_errorMsg)
                    End If
                End Try



            Case STATE_MACHINE.SET_WORKING_ADDRESS_3RD_TIME_STATE
                'Set working address to Engine
                'Display State Text

                lblStatus.Text = "Setting working engine address " & m_engineAddressDisplay & " using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                'Diplay the information on the windows
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                'State Action
                'Reload the working Address again
                Try
                    ' After power returns the address and SCS mode are set again before the
                    ' startup and feature reset commands.
                    m_EngineSerialPortAccess.SendAndResponseLine("y" & m_engineAddress, " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_SCS_MODE_3RD_TIME_STATE
                Catch exp As Exception
                    m_errorMsg = m_errorMsg & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & exp.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        'If max number of retrys is reached, show the error message
                        ErrorBox(m_errorMsg)
                    End If
                End Try


            Case STATE_MACHINE.SET_SCS_MODE_3RD_TIME_STATE
                'Display State Text
                lblStatus.Text = "Setting SCS mode of TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                'Diplay the information on the windows
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                'State Action
                'This will send the command to set the TIU scan type to cab baus with out a Jump
                'This is needed for HO type engines
                Try
                    m_EngineSerialPortAccess.SetSCSMode()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.SEND_STARTUP_STATE
                Catch exp As Exception
                    m_errorMsg = m_errorMsg & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & exp.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        'If max number of retrys is reached, show the error message
                        ErrorBox(m_errorMsg)
                    End If
                End Try


            Case STATE_MACHINE.SEND_STARTUP_STATE
                'Display State Text
                lblStatus.Text = "Sending startup using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                'Diplay the information on the windows
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                'State Action
                Try
                    '-------------------------------------------------------------------------------------------------
                    m_EngineSerialPortAccess.SendAndResponseLine("u4", " okay")
                    '-------------------------------------------------------------------------------------------------

                    m_errorMsg = ""
                    ' Startup (u4) comes before the feature reset (F0), following the order of the
                    ' states.
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.SEND_FEATURE_RESET_STATE
                Catch exp As Exception
                    m_errorMsg = m_errorMsg & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & exp.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        'If max number of retrys is reached, show the error message
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            Case STATE_MACHINE.SEND_FEATURE_RESET_STATE
                'Display State Text
                lblStatus.Text = "Sending Feature Reset using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                'Diplay the information on the windows
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                'State Action
                Try
                    '-------------------------------------------------------------------------------------------------
                    'Send Cab port with command line access
                    '-------------------------------------------------------------------------------------------------
                    m_EngineSerialPortAccess.m_comPort.ReadTimeout = 1500
                    ' The F0 reply is given 1500 ms; the 500 ms timeout is put back for the
                    ' commands that follow.
                    m_EngineSerialPortAccess.SendAndResponseLine("F0", " okay")
                    m_EngineSerialPortAccess.m_comPort.ReadTimeout = 500

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    ' This is the only place the bar text reaches 100%, after the engine has been
                    ' power cycled and reset.
                    m_PresentState = STATE_MACHINE.SET_TIU_SCAN_ENABLE_STATE
                    lblProgress.Text = "100% Complete"
                Catch exp As Exception
                    m_errorMsg = m_errorMsg & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & exp.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        'If max number of retrys is reached, show the error message
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            ' X1 turns the TIU scan back on, undoing the X0 sent in SCAN_DISABLE_STATE.
            Case STATE_MACHINE.SET_TIU_SCAN_ENABLE_STATE
                'Display State Text
                lblStatus.Text = "Setting TIU scan enable using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                'Diplay the information on the windows
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                'State Action
                Try
                    '-------------------------------------------------------------------------------------------------
                    'Send Cab port with command line access
                    '-------------------------------------------------------------------------------------------------
                    m_EngineSerialPortAccess.SendAndResponseLine("X1", " okay")

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.COMPLETE_STATE
                Catch exp As Exception
                    m_errorMsg = m_errorMsg & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & exp.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        'If max number of retrys is reached, show the error message
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            Case STATE_MACHINE.COMPLETE_STATE
                'Display State Text
                lblStatus.Text = "Completed Sending " & m_CodeType & " Code to Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                'Diplay the information on the windows
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                'State Action

                lblPowerWarning.Visible = False
                Dim iButtonSelected As MsgBoxResult      'Holds the button number clicked on the message box

                ' The sound plays before the message box so the user notices that loading has
                ' finished.
                System.Media.SystemSounds.Exclamation.Play()

                'If quick load then skip the finishing message boox.  It is in the way.------------------------------------------------------------------
                If firmwareCounter > 0 And My.Settings.ProductionVersion Then
                    'Running in Quick load mode.
                    iButtonSelected = MsgBox("Connect new Engine and" & vbCrLf & "Press YES to Program Engine," & vbCrLf & "or Press NO to Quit", MsgBoxStyle.Information + MsgBoxStyle.YesNo)

                    ' Quick load applies only when ProductionVersion is set and firmwareCounter is
                    ' above 0, which after CHECK_FOR_MORE_FILES_STATE means a multi-file load. A
                    ' single-file load always ends with the completion message.
                    If iButtonSelected = MsgBoxResult.No Then
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    Else
                        'Reset the pointer to the first file
                        firmwareCounter = 0
                        'Shot the progress bars for the next load
                        pbSendData.Visible = True

                        ' With firmwareCounter back at 0, LOAD_FILE_STATE goes through
                        ' PREP_FOR_GET_PORTS_STATE again, so the TIU and the newly placed engine
                        ' are searched for and checked from the start.
                        m_PresentState = STATE_MACHINE.LOAD_FILE_STATE
                    End If

                Else
                    '------------------------------------------------------------------------------------------------------------------------------------
                    'Have the message boz up and visiable so you can tell the ssers not to turn off the engine and the tracks
                    MsgBox("Sending the " & m_CodeType & " Code to the Engine is Complete!", MsgBoxStyle.Information)

                    ' CANCEL_STATE is also the normal end: it removes any extracted files and
                    ' closes the form without the confirmation prompt.
                    m_PresentState = STATE_MACHINE.CANCEL_STATE
                End If


                'DONE FLASH CODE  UPDATE END--------------------------------------------------------
            Case STATE_MACHINE.CANCEL_STATE
                '-----------------------------------------------------------------------------
                'Remove the temp files created if a zip file was used to update
                '-----------------------------------------------------------------------------
                'Remove the temp directory if it was created from a zip file
                If fileInUpdate Then
                    ' Directory.Delete with True removes the folder and everything in it, so when
                    ' fileInUpdate is set arrayFileNames(0) must sit in a folder made only for
                    ' this load. After Me.Close this case exits before the timer is re-enabled, so
                    ' the state machine stops here.
                    Dim extractFolder As String
                    'trim off the file name
                    extractFolder = m_FileUtils.TrimFileName(arrayFileNames(0))
                    If IO.Directory.Exists(extractFolder) Then
                        'delete the directory
                        IO.Directory.Delete(extractFolder, True)
                    End If
                End If

                'Close this form
                Me.Close()

                'No Form action to process
                Exit Sub
        End Select

        'Here if the timer is to be reactivaited after code is executed
        'Sart the timer
        tmrStateMachine.Enabled = True

        'Show a continue cursor
        Me.Cursor = System.Windows.Forms.Cursors.Default

    End Sub

    'Handels the error message from the state machine
    Private Sub ErrorBox(ByVal errorMessage As String, Optional ByVal retryButton As Boolean = True)
        'Configure if the retry button is shon or not
        System.Media.SystemSounds.Asterisk.Play()
        ' Every shown call uses the default, so the Retry/Cancel form is the one normally seen.
        If retryButton Then
            If MsgBox("An Error has occured during " & vbCrLf & lblTitle.Text & vbCrLf & vbCrLf & "Logged as Error in" & vbCrLf & m_PresentState.ToString & vbCrLf & lblStatus.Text & vbCrLf & errorMessage, MsgBoxStyle.RetryCancel + MsgBoxStyle.Exclamation) = MsgBoxResult.Cancel Then
                'Cancel the present scan sequence
                m_PresentState = STATE_MACHINE.CANCEL_STATE
            Else
                'Remove error message and retrys and continue running
                m_errorMsg = ""
                ' Retry leaves m_PresentState unchanged, so the failing step runs again on the
                ' next tick with a fresh count.
                m_stateRetryCount = RETRY_COUNT
            End If

        Else
            'Just tell the user that an error happend and quit
            Select Case MsgBox("An Error has occured during " & vbCrLf & lblTitle.Text & vbCrLf & vbCrLf & "Logged as Error in" & vbCrLf & m_PresentState.ToString & vbCrLf & lblStatus.Text & vbCrLf & errorMessage, MsgBoxStyle.Exclamation)
                ' With only an OK button, closing the box always ends in CANCEL_STATE.
                Case MsgBoxResult.Ok
                    'Close done for fatal error
                    m_PresentState = STATE_MACHINE.CANCEL_STATE
            End Select
        End If


    End Sub

    'Hide or shop what states are in the status box
    Private Sub lnkDetails_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDetails.LinkClicked
        'Toggle the details list
        If clbStatus.Visible Then
            ' This only switches the history list between shown and hidden; the newest entry is
            ' always at the top because each state inserts at index 0.
            clbStatus.Visible = False
        Else : clbStatus.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' The timer is started only here. The first tick opens the file dialog, and every state after
    ''' that is driven by the timer.
    ''' </summary>
    Private Sub btnStartTIUSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartTIUSearch.Click
        'Start the Search
        Me.m_PresentState = frmSendingDSPToEngine.STATE_MACHINE.SELECT_FILE_STATE

        'Start the state machine
        tmrStateMachine.Enabled = True
    End Sub

End Class
