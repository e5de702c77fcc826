' Drives the form's workflow for putting new serial-number data into one engine through a TIU on a
' serial port, running one state per timer tick with m_PresentState choosing the step. Control
' runs from port scanning and TIU detection, through engine checks and setup, to reading the
' existing sector data block by block. It then merges in the new data, erases, writes and verifies
' sector 0, restores the engine and TIU, and appends to a log file. All serial work goes through
' m_EngineSerialPortAccess. A failed step keeps its state so the next tick retries it, counted by
' m_stateRetryCount, with messages gathered in m_errorMsg.
Imports Ionic.Zip

Partial Public Class frmSendingMfgDataToEngine
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each tick runs the single case chosen by m_PresentState. Most cases set the next state only
    ''' when their work succeeds, which splits the long job across ticks and keeps the form
    ''' responsive between steps. A case that throws leaves m_PresentState unchanged, so the same
    ''' step runs again on the next tick until m_stateRetryCount reaches zero and ErrorBox is
    ''' called.
    ''' </summary>
    Private Sub tmrStateMachine_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrStateMachine.Tick
        ' Static locals keep their values from one tick to the next for this form instance, and
        ' that is how the read and write loops remember their positions. A static keeps its old
        ' value when the workflow restarts at PREP_FOR_GET_PORTS_STATE unless a state assigns it
        ' explicitly.
        Static Dim_byteCharArray_index As Integer = 0
        Static Dim_byteCharArray_end_index As Integer = 0
        ' -1 marks that no port has been tried yet. GET_PORTS_STATE then starts from the last name
        ' in the port list.
        Static Comport_index As Integer = -1
        ' A plain local, because only CHECK_FOR_ENGINES_STATE uses it within a single tick.
        Dim EngineScanLoopCount As Integer
        Static DataAppendLineCount As Integer = 0
        ' Counts whole erase, write and verify attempts for the sector.
        ' PREP_FOR_ERASE_AND_WRITE_SECTOR_STATE resets it to 3, and it drops by one each time the
        ' write-response or verify step runs out of its per-state retries.
        Static SectorRetryCount As Integer = 3
        ' The next offset to read from the engine. It grows by BLOCK_SIZE after each successful
        ' block read.
        Static Block_base_index As Integer = 0
        ' Holds the end offset of the read range, set from the address of sector 1, so reading
        ' covers offsets from 0 up to the start of sector 1.
        Static Block_left_to_write As Integer = 0
        ' The sector being erased, written and verified. It is set to 0 and no state changes it
        ' afterwards.
        Static PresentSector As Integer = 0

        Dim LPortSelected As String
        Dim LEngineSearchStatus As String
        ' Counts search attempts on the current TIU search. It sets the number of trailing dots in
        ' the status text and triggers the periodic warning.
        Static z As Integer = 0

        ' The timer is turned off first so that a second Tick cannot start while this one blocks
        ' on serial I/O or shows a modal MsgBox, because a modal dialog keeps pumping UI messages,
        ' timer ticks included. It is turned back on at the bottom unless a case exits the Sub.
        tmrStateMachine.Enabled = False
        Me.Cursor = Cursors.AppStarting

        Select Case m_PresentState
            Case STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
                ' Shows only the search instructions, the status box and Cancel while a TIU is
                ' being located. The other panels appear once later states reach them.
                pnlCustomerData.Visible = False
                pnlStatus.Visible = False
                btnStartTIUSearch.Visible = False
                pnlInstructions.Visible = True
                pnlProgramming.Visible = False
                grpStatusBox.Visible = True
                pnlInstructions.Visible = True
                btnCancel.Visible = True

                ' Resetting the write window, the engine address and the engine labels matters
                ' because this state is also re-entered after a low quality reading. That way a
                ' second pass does not show or use values from the first one.
                Dim_byteCharArray_index = 0
                Dim_byteCharArray_end_index = 0
                m_engineAddress = Nothing
                lblEngineAddress.Text = "??"
                lblEngineMemory.Text = "??"
                lblEngineState.Text = "Searching..."
                lblEngineType.Text = "??"

                'Default the serial number to last SN + 1
                lblSerialNumber.Text = Str(Val(My.Settings.LastSerialNumber) + 1).Trim
                ' Copies the entered product number and customer name into the display labels for
                ' the programming run.
                lblMELMEZAProductNumber.Text = txtMELMEZAProductNumber.Text
                lblCustomerName.Text = txtCustomerName.Text

                lblPowerWarning.Visible = False
                ' Restarts the dot count and the warning interval for the new search.
                z = 0

                m_PresentState = STATE_MACHINE.GET_PORTS_STATE
            Case STATE_MACHINE.GET_PORTS_STATE
                ' With no ports the state is left unchanged, so this error is inserted into the
                ' status list again on every tick until a port appears or the user cancels.
                If My.Computer.Ports.SerialPortNames.Count = 0 Then
                    lblStatus.Text = "ERROR - No Serial Ports Available"
                    clbStatus.Items.Insert(0, lblStatus.Text)
                    Me.Update()
                Else
                    ' Ports are tried from the last name to the first and then wrap around. With
                    ' three ports the first call gives index 2, then 1, then 0, and the next step
                    ' to -1 wraps back to 2. The range check also handles a port list that shrank
                    ' between ticks.
                    If Comport_index = -1 Then
                        Comport_index = My.Computer.Ports.SerialPortNames.Count - 1
                    Else
                        Comport_index = Comport_index - 1
                        If Comport_index < 0 OrElse Comport_index >= My.Computer.Ports.SerialPortNames.Count Then
                            Comport_index = My.Computer.Ports.SerialPortNames.Count - 1
                        End If
                    End If

                    m_PresentState = STATE_MACHINE.OPEN_PORT_STATE
                End If
            Case STATE_MACHINE.OPEN_PORT_STATE
                ' With a fixed port name in settings, every return to GET_PORTS_STATE reopens that
                ' same port. Only the "Auto" setting walks the list of ports.
                If My.Settings.ComPort = "Auto" Then
                    LPortSelected = My.Computer.Ports.SerialPortNames.Item(Comport_index)
                Else
                    LPortSelected = My.Settings.ComPort
                End If

                Try
                    'Close the port first just in case.  This way, if 
                    'the Port fails with it already open, everything should
                    'still be ok and the port will still be open.
                    If m_EngineSerialPortAccess.m_comPort.IsOpen Then
                        m_EngineSerialPortAccess.m_comPort.Close()
                    End If


                    ' SerialPort refuses a PortName change while the port is open, which is
                    ' another reason the Close above must come first.
                    m_EngineSerialPortAccess.m_comPort.PortName = LPortSelected
                    m_EngineSerialPortAccess.m_comPort.BaudRate = 57600
                    ' 500 ms is the normal wait for replies. Only the feature reset step raises
                    ' it, and only for its own command.
                    m_EngineSerialPortAccess.m_comPort.ReadTimeout = 500
                    m_EngineSerialPortAccess.m_comPort.Open()

                    'Successful!!  change state to find TIU
                    m_PresentState = STATE_MACHINE.SEARCH_FOR_TIU_STATE
                Catch ex As Exception
                    ' OK goes back to GET_PORTS_STATE, where the next port in the list is chosen.
                    ' Cancel ends the whole workflow.
                    If MsgBox("WARNING: Unable to search for TIU on " + LPortSelected + vbCrLf + ex.Message + vbCrLf + vbCrLf + "Another running program may be using this port.", MsgBoxStyle.Question + MsgBoxStyle.Critical + MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                        m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                    Else
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    End If
                End Try
            Case STATE_MACHINE.SEARCH_FOR_TIU_STATE
                ' " ".PadRight(z) gives a string z characters long (at least one), so the dots
                ' grow with each attempt. For example, z = 3 gives a space followed by two dots.
                lblStatus.Text = "Searching for TIU on " + m_EngineSerialPortAccess.m_comPort.PortName + " ".PadRight(z, "."c)
                z = z + 1
                ' The warning appears once every 51 attempts, after which the count and the dots
                ' start again from zero.
                If z > 50 Then
                    MsgBox("WARNING: The program is having a hard time finding a TIU connected." + vbCrLf + "Confirm that all the connections are correct and cycle power on the TIU.", MsgBoxStyle.Exclamation)
                    z = 0
                End If
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    'Both of these commands must work in order to consider this to be a valid port for the TIU
                    LEngineSearchStatus = m_EngineSerialPortAccess.CheckForY1EchoAndResponse() 'will throw an error if no Y1 command echo or the BTL is in the way
                    ' Any other returned string leaves the state unchanged, so the same port is
                    ' searched again on the next tick. An exception moves on to the next port
                    ' instead.
                    If LEngineSearchStatus = "Success" Then
                        m_PresentState = STATE_MACHINE.SCAN_DISABLE_STATE

                    ElseIf LEngineSearchStatus = "Need Password" Then
                        m_PresentState = STATE_MACHINE.GET_PASSWORD_STATE
                    End If
                Catch ex As Exception
                    m_PresentState = STATE_MACHINE.GET_PORTS_STATE 'try the next port
                End Try
            Case STATE_MACHINE.GET_PASSWORD_STATE
                lblStatus.Text = "Unlocking the TIU on " + m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    ' A failed unlock is treated the same as finding no TIU, and the scan moves on
                    ' to the next port.
                    m_EngineSerialPortAccess.UnlockTIUWithPassword()

                    m_PresentState = STATE_MACHINE.SCAN_DISABLE_STATE
                Catch ex As Exception
                    m_PresentState = STATE_MACHINE.GET_PORTS_STATE 'try the next port
                End Try
            Case STATE_MACHINE.SCAN_DISABLE_STATE
                'This is the first state at this stage where we are sure to find a TIU somewhere
                'so now that we know which port to use for all other TIU communications, switch the
                'display is ok.

                pnlInstructions.Visible = False
                ' From this state on, every step talks to the port that answered the search.
                pnlStatus.Visible = True
                lblTIUFound.Text = "TIU FOUND ON " + m_EngineSerialPortAccess.m_comPort.PortName
                ' Saving the found port replaces an "Auto" setting. Any later pass through
                ' OPEN_PORT_STATE, such as a restart after a low quality reading, then opens this
                ' port directly instead of scanning.
                My.Settings.ComPort = m_EngineSerialPortAccess.m_comPort.PortName
                lblStatus.Text = "Disabling Scan using TIU on " + m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    ' Scan data is stopped before any engine commands are sent.
                    ' SET_TIU_SCAN_ENABLE_STATE sends X1 at the end to turn it back on.
                    m_EngineSerialPortAccess.SendAndResponseLine("X0", " okay") 'Stop DCS Scan data

                    ' Clearing the message and refilling the retry budget on success gives each
                    ' following state its own RETRY_COUNT attempts, which is why every state that
                    ' succeeds repeats these two lines.
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.CHECK_FOR_ENGINES_STATE
                Catch ex As Exception
                    ' Each failure appends the attempt number and the exception text, so ErrorBox
                    ' shows every failed attempt of this state. If RETRY_COUNT were 3, three
                    ' failures would append counts 3, 2 and 1, and the third would bring the count
                    ' to 0 and call ErrorBox.
                    m_errorMsg = m_errorMsg + vbCrLf + "Retry count of : " + m_stateRetryCount.ToString + vbCrLf + ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
            Case STATE_MACHINE.CHECK_FOR_ENGINES_STATE
                lblStatus.Text = "Checking for Engine using TIU on " + m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    ' The return value is the number of engines seen. After this call the code
                    ' uses m_engineAddress as the address of the single engine found.
                    EngineScanLoopCount = m_EngineSerialPortAccess.CheckForExistingEngines(m_engineAddress)

                    ' Zero or several engines cancel the run at once, without using retries,
                    ' because programming needs exactly one engine on the track.
                    If EngineScanLoopCount = 0 Then
                        MsgBox("Critical Error.  Unable to continue" + vbCrLf + vbCrLf + _
                               "No Engine was found on the track." + vbCrLf + _
                               "Place one engine on the track and retry." + vbCrLf + vbCrLf + "NOTE: Be sure the engine addess is NOT set to 0.", _
                               MsgBoxStyle.Exclamation)

                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    ElseIf EngineScanLoopCount > 1 Then
                        MsgBox("Critical Error.  Unable to continue" + vbCrLf + vbCrLf + _
                               "Multiple Engines (" + EngineScanLoopCount.ToString + ") were found on the track." + vbCrLf + _
                               "Place only one engine on the track and retry.", _
                               MsgBoxStyle.Exclamation)

                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    Else
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                        lblEngineState.Text = "Found"


                        'Important, if the engine address is 1, that is for
                        'user mode engines default address.            
                        'This is translated to 0 for Advanced Command mode.
                        'This should only be done for the visible display,
                        'but the actual address is needed as 0 for any requests
                        'to be made from the engine.
                        ''Probably the address change should be done in the TIU
                        ''code, however since we do not have a fix for that for
                        ''V49, this "fixes" it in the PC code.

                        m_engineAddressDisplay = IIf(CInt(m_engineAddress) > 1, CInt(m_engineAddress) - 1, m_engineAddress).ToString
                        lblEngineAddress.Text = m_engineAddressDisplay
                        m_PresentState = STATE_MACHINE.SET_WORKING_ADDRESS_STATE
                    End If

                Catch ex As Exception
                    m_errorMsg = m_errorMsg + vbCrLf + "Retry count of : " + m_stateRetryCount.ToString + vbCrLf + ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
            Case STATE_MACHINE.SET_WORKING_ADDRESS_STATE
                ' The status line shows the display address, but the command sent below uses the
                ' real m_engineAddress.
                lblStatus.Text = "Setting working engine address " + m_engineAddressDisplay + " using TIU on " + m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    'small y and SSID + "M" always sets ADC v2.x mode engine address.
                    m_EngineSerialPortAccess.SendAndResponseLine("y" + m_engineAddress, " okay")

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_SCS_MODE_STATE
                Catch ex As Exception
                    m_errorMsg = m_errorMsg + vbCrLf + "Retry count of : " + m_stateRetryCount.ToString + vbCrLf + ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
            Case STATE_MACHINE.SET_SCS_MODE_STATE
                lblStatus.Text = "Setting SCS mode of TIU on " + m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    ' SCS mode is set here before programming, and again in
                    ' SET_SCS_MODE_3RD_TIME_STATE after the engine returns to normal programming
                    ' mode.
                    m_EngineSerialPortAccess.SetSCSMode()

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_THROTTLE_STATE
                Catch ex As Exception
                    m_errorMsg = m_errorMsg + vbCrLf + "Retry count of : " + m_stateRetryCount.ToString + vbCrLf + ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
            Case STATE_MACHINE.SET_THROTTLE_STATE
                lblStatus.Text = "Setting throttle off using TIU on " + m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    ' This state and the two after it each send one fixed command with " okay" as
                    ' the expected reply, setting throttle, volume and lights to off. Each
                    ' advances only when the call returns without throwing.
                    m_EngineSerialPortAccess.SendAndResponseLine("s0000", " okay")

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_VOLUME_STATE
                Catch ex As Exception
                    m_errorMsg = m_errorMsg + vbCrLf + "Retry count of : " + m_stateRetryCount.ToString + vbCrLf + ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
            Case STATE_MACHINE.SET_VOLUME_STATE
                lblStatus.Text = "Setting volume off using TIU on " + m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.SendAndResponseLine("v0000", " okay")

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_LIGHTS_STATE
                Catch ex As Exception
                    m_errorMsg = m_errorMsg + vbCrLf + "Retry count of : " + m_stateRetryCount.ToString + vbCrLf + ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
            Case STATE_MACHINE.SET_LIGHTS_STATE
                lblStatus.Text = "Setting lights off using TIU on " + m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.SendAndResponseLine("aa0", " okay")

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_QUALITY_STATE
                Catch ex As Exception
                    m_errorMsg = m_errorMsg + vbCrLf + "Retry count of : " + m_stateRetryCount.ToString + vbCrLf + ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
            Case STATE_MACHINE.SET_QUALITY_STATE
                lblStatus.Text = "Checking quality of connection using TIU on " + m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    ' 95 is the lowest quality accepted. A lower value does not use retries and
                    ' restarts the whole search from PREP_FOR_GET_PORTS_STATE after the message.
                    Dim LQuality As Integer = m_EngineSerialPortAccess.CheckQuality()

                    If LQuality >= 95 Then
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                        m_PresentState = STATE_MACHINE.LONG_ADDRESS_SUPPORT_STATE
                    Else
                        MsgBox("Critical Error.  Unable to continue" + vbCrLf + vbCrLf + _
                               "Track Interface Quality level is too low. (" + LQuality.ToString + ")" + vbCrLf + _
                               "Try to improve the Engine on the track and retry.", _
                               MsgBoxStyle.Exclamation)
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                        m_PresentState = STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
                    End If

                Catch ex As Exception
                    m_errorMsg = m_errorMsg + vbCrLf + "Retry count of : " + m_stateRetryCount.ToString + vbCrLf + ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
            Case STATE_MACHINE.LONG_ADDRESS_SUPPORT_STATE
                lblStatus.Text = "Determine long address support with TIU on " + m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    ' This query and the extended-address and engine-type queries that follow must
                    ' run before ADDRESS_SUPPORT_COMPATABILITY_STATE reads m_TIU_UpdateRequired.
                    m_EngineSerialPortAccess.TIULongAddressSupport()

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.EXTENDED_ADDRESS_SUPPORT_STATE
                Catch ex As Exception
                    m_errorMsg = m_errorMsg + vbCrLf + "Retry count of : " + m_stateRetryCount.ToString + vbCrLf + ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
            Case STATE_MACHINE.EXTENDED_ADDRESS_SUPPORT_STATE
                lblStatus.Text = "Determine extended address support with TIU on " + m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.TIUExtendedAddressSupport()

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.GET_ENGINE_TYPE_STATE
                Catch ex As Exception
                    m_errorMsg = m_errorMsg + vbCrLf + "Retry count of : " + m_stateRetryCount.ToString + vbCrLf + ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
            Case STATE_MACHINE.GET_ENGINE_TYPE_STATE
                lblStatus.Text = "Getting Engine type using TIU on " + m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    ' The engine type label is filled from m_engineType only after this call
                    ' succeeds, and ENGINE_MEMORY_SIZE_STATE refreshes it again.
                    m_EngineSerialPortAccess.GetEngineType()

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    lblEngineType.Text = m_EngineSerialPortAccess.m_engineType
                    m_PresentState = STATE_MACHINE.ADDRESS_SUPPORT_COMPATABILITY_STATE
                Catch ex As Exception
                    m_errorMsg = m_errorMsg + vbCrLf + "Retry count of : " + m_stateRetryCount.ToString + vbCrLf + ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
            Case STATE_MACHINE.ADDRESS_SUPPORT_COMPATABILITY_STATE
                lblStatus.Text = "Determine Compatability of TIU code:"
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                m_errorMsg = ""
                ' A TIU flagged as needing an update stops the run with no retry, because nothing
                ' that follows can change the flag.
                If m_EngineSerialPortAccess.m_TIU_UpdateRequired Then
                    MsgBox("Critical Error. Unable to continue." + vbCrLf + vbCrLf + _
                           "This version of the TIU code does not support extended addressing," + vbCrLf + _
                           "which is required for HO and PS3 O engines." + vbCrLf + vbCrLf + _
                           "Download the latest TIU code version and try again.", MsgBoxStyle.Critical)

                    m_PresentState = STATE_MACHINE.CANCEL_STATE
                Else
                    m_PresentState = STATE_MACHINE.ENGINE_MEMORY_SIZE_STATE
                End If
            Case STATE_MACHINE.ENGINE_MEMORY_SIZE_STATE
                ' Unlike most states, this one updates only the label and adds nothing to the
                ' status list.
                lblStatus.Text = "Determine Engine memory size with TIU on " + m_EngineSerialPortAccess.m_comPort.PortName
                Me.Update()
                Try
                    m_EngineSerialPortAccess.EngineMemorySize()
                    ' Both labels are refreshed from m_EngineSerialPortAccess after the
                    ' memory-size query, so the engine type shown is whatever the object holds
                    ' after this call.
                    lblEngineMemory.Text = m_EngineSerialPortAccess.m_engineMemorySize
                    lblEngineType.Text = m_EngineSerialPortAccess.m_engineType


                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.PREP_FOR_READ_DATA_STATE
                Catch ex As Exception
                    m_errorMsg = m_errorMsg + vbCrLf + "Retry count of : " + m_stateRetryCount.ToString + vbCrLf + ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
            Case STATE_MACHINE.PREP_FOR_READ_DATA_STATE
                pnlInstructions.Visible = False
                pnlStatus.Visible = False
                pnlProgramming.Visible = True
                lblPowerWarning.Visible = True
                ' Switches the display to the programming panel with the power warning, which
                ' stays visible until APPEND_TO_FILE_STATE hides it once writing has finished.
                lblLoadTime.Text = "2 MINUTES."


                m_errorMsg = ""
                m_stateRetryCount = RETRY_COUNT

                ' This status text is replaced in the next state, which shows the offset again
                ' after Block_base_index has been reset to 0.
                lblStatus.Text = "Getting the Existing Sector Data from the Engine using TIU on " + m_EngineSerialPortAccess.m_comPort.PortName + "   (" + Hex(Block_base_index).Trim.PadLeft(4, "0"c) + ")"
                m_PresentState = STATE_MACHINE.PREP_FOR_DATA_READ_STATE
            Case STATE_MACHINE.PREP_FOR_DATA_READ_STATE
                ' A 1 ms interval makes the block-read loop run as fast as the timer allows.
                ' SET_NORMAL_PROGRAMMING_MODE_STATE later restores 250 ms.
                tmrStateMachine.Interval = 1

                Block_base_index = 0
                ' The read range runs from offset 0 to the address where sector 1 begins, which is
                ' all of sector 0.
                Block_left_to_write = m_EngineSerialPortAccess.ConvertSectorToAddress(1)

                pbSendDataTotal.Minimum = 0
                ' The overall bar covers a read phase and a write phase of the same size, plus
                ' one. For example, if sector 1 began at 1000, the total maximum would be 2001 and
                ' reading would fill it to about half. pbSendData covers one phase and is reset to
                ' 0 before writing.
                pbSendDataTotal.Maximum = (Block_left_to_write * 2) + 1
                pbSendDataTotal.Value = 0

                pbSendData.Minimum = 0
                pbSendData.Maximum = Block_left_to_write + 1
                pbSendData.Value = 0

                lblStatus.Text = "Getting the Existing Sector Data from the Engine using TIU on " + m_EngineSerialPortAccess.m_comPort.PortName + "   (" + Hex(Block_base_index).Trim.PadLeft(4, "0"c) + ")"
                m_PresentState = STATE_MACHINE.READ_DATA_STATE
            Case STATE_MACHINE.READ_DATA_STATE
                Try
                    Me.Cursor = Cursors.WaitCursor
                    ' Reads one BLOCK_SIZE block at the current offset. On success the offset and
                    ' both bars advance by the same amount, and the state repeats until the end
                    ' offset is reached.
                    m_EngineSerialPortAccess.ReadDataBlock(Block_base_index, BLOCK_SIZE)
                    Block_base_index += BLOCK_SIZE
                    pbSendDataTotal.Value += BLOCK_SIZE
                    pbSendData.Value = Block_base_index

                    ' The percentage is the read offset over the whole two-phase range. With a
                    ' maximum of 2001, offset 500 gives 500 / 2001 * 100 = 24.99, which CInt
                    ' rounds to 25%.
                    lblProgress.Text = CInt((((Block_base_index - pbSendDataTotal.Minimum) / (pbSendDataTotal.Maximum - pbSendDataTotal.Minimum)) * 100)).ToString + "% Complete"

                    ' The loop ends once the offset reaches or passes the end. Until then the
                    ' state stays READ_DATA_STATE and reads the next block on the next tick.
                    If Block_base_index >= Block_left_to_write Then
                        m_PresentState = STATE_MACHINE.MERGE_NEW_MFG_DATA_STATE
                    End If

                    ' The retry budget is refilled after every good block, so RETRY_COUNT limits
                    ' consecutive failures on one block rather than failures over the whole read.
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                Catch ex As Exception
                    m_errorMsg = m_errorMsg + vbCrLf + "Retry count of : " + m_stateRetryCount.ToString + vbCrLf + ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
            Case STATE_MACHINE.MERGE_NEW_MFG_DATA_STATE
                lblStatus.Text = "Merging the new SN Data to the existing Engine Sector Data"
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    ' Combines the new serial-number data with the sector data just read, ready
                    ' for the erase and write that follow.
                    MergeMfgData()

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_FAST_PROGRAMMING_MODE_STATE
                Catch ex As Exception
                    m_errorMsg = m_errorMsg + vbCrLf + "Retry count of : " + m_stateRetryCount.ToString + vbCrLf + ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
            Case STATE_MACHINE.SET_FAST_PROGRAMMING_MODE_STATE
                lblStatus.Text = "Change to fast programming mode for Engine using TIU on " + m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    ' "Lf" switches the engine to fast programming mode for the sector write. "Lc"
                    ' in SET_NORMAL_PROGRAMMING_MODE_STATE switches it back.
                    m_EngineSerialPortAccess.SendAndResponseLine("Lf", " okay")

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.PREP_FOR_ERASE_AND_WRITE_SECTOR_STATE
                Catch ex As Exception
                    m_errorMsg = m_errorMsg + vbCrLf + "Retry count of : " + m_stateRetryCount.ToString + vbCrLf + ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
            Case STATE_MACHINE.PREP_FOR_ERASE_AND_WRITE_SECTOR_STATE
                ' The interval is set back to 1 ms in case an earlier pass slowed it down.
                tmrStateMachine.Interval = 1
                lblStatus.Text = "Sending the SN Data to the Engine using TIU on " + m_EngineSerialPortAccess.m_comPort.PortName 'Basically done so that the processor location is not over written each sector.

                ' Sector 0 is the only sector handled. Both retry levels start fresh here: the
                ' per-state count and three whole-sector attempts.
                PresentSector = 0
                m_errorMsg = ""
                m_stateRetryCount = RETRY_COUNT
                SectorRetryCount = 3

                ' Only the per-phase bar restarts. The overall bar carries on from where the read
                ' phase left it.
                pbSendData.Value = 0


                m_PresentState = STATE_MACHINE.ERASE_SECTOR_STATE
            Case STATE_MACHINE.ERASE_SECTOR_STATE
                lblStatus.Text = "Erasing Sector " + PresentSector.ToString + " from Engine using TIU on " + m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    Me.Cursor = Cursors.WaitCursor

                    ' A sector retry after a failed write response or verify comes back to this
                    ' state, so each whole attempt starts with a fresh erase.
                    m_EngineSerialPortAccess.EraseAndVerifySector(PresentSector)

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.BEGIN_WRITE_SECTOR_STATE
                Catch ex As Exception
                    m_errorMsg = m_errorMsg + vbCrLf + "Retry count of : " + m_stateRetryCount.ToString + vbCrLf + ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
            Case STATE_MACHINE.BEGIN_WRITE_SECTOR_STATE
                ' The status shows half the array index, in hex, padded to four digits. For
                ' example, index 512 shows as "(0100)".
                lblStatus.Text = "Writing Sector " + PresentSector.ToString + " to Engine using TIU on " + m_EngineSerialPortAccess.m_comPort.PortName + "   (" + Hex(Dim_byteCharArray_index / 2).Trim.PadLeft(4, "0"c) + ")"
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    ' WRITE_SECTOR_DATA_STATE streams from Dim_byteCharArray_index until it
                    ' reaches Dim_byteCharArray_end_index. These two values must mark the start
                    ' and end of the data to send by the time this state succeeds. In this method
                    ' they are set to 0 only in PREP_FOR_GET_PORTS_STATE.
                    Dim LResult As String = m_EngineSerialPortAccess.SendWriteSectorCommand(PresentSector, m_EngineSerialPortAccess.m_byteCharArray, _
                                                                             Dim_byteCharArray_index, Dim_byteCharArray_end_index, True)
                    ' Any result other than "Success" leaves the state unchanged, so the write
                    ' command is sent again on the next tick without using up the retry count.
                    If LResult = "Success" Then
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                        m_PresentState = STATE_MACHINE.WRITE_SECTOR_DATA_STATE
                    End If
                    'stay in this state if no response.
                Catch ex As Exception
                    m_errorMsg = m_errorMsg + vbCrLf + "Retry count of : " + m_stateRetryCount.ToString + vbCrLf + ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
            Case STATE_MACHINE.WRITE_SECTOR_DATA_STATE
                'This process is very slow, so we only want to do one packet per state
                'this lets other things run while we process them here as part of the main
                'string.
                lblStatus.Text = "Writing Sector " + PresentSector.ToString + " to Engine using TIU on " + m_EngineSerialPortAccess.m_comPort.PortName + "   (" + Hex(Dim_byteCharArray_index / 2).Trim.PadLeft(4, "0"c) + ")"
                Try
                    ' Sends one BLOCK_SIZE packet per tick and does not wait for a reply. A write
                    ' failure skips the retry count and goes straight to ErrorBox, and Exit Select
                    ' skips the progress and index updates, leaving the index on this packet.
                    m_EngineSerialPortAccess.m_comPort.Write(m_EngineSerialPortAccess.m_byteCharArray, Dim_byteCharArray_index, BLOCK_SIZE)
                Catch ex As Exception 'should not error here
                    ErrorBox(ex.Message, True)
                    Exit Select
                End Try

                ' Both bars move by a fixed 256 for each packet sent in the write phase.
                pbSendData.Value += 256
                pbSendDataTotal.Value += 256
                lblProgress.Text = Convert.ToString(CInt((((pbSendDataTotal.Value - pbSendDataTotal.Minimum) / (pbSendDataTotal.Maximum - pbSendDataTotal.Minimum)) * 100))) + "% Complete"

                ' The index advances by one packet. When it reaches or passes the end index the
                ' whole sector has been sent, and the reply is checked in the next state.
                Dim_byteCharArray_index += BLOCK_SIZE
                If Dim_byteCharArray_index >= Dim_byteCharArray_end_index Then
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.CHECK_WRITE_SECTOR_RESPONSE_STATE
                End If
                'stay in this state until we find the end of the data structure
            Case STATE_MACHINE.CHECK_WRITE_SECTOR_RESPONSE_STATE
                Try
                    Me.Cursor = Cursors.WaitCursor

                    ' Waits for the engine's reply to the complete sector write before the sector
                    ' is read back for verification.
                    m_EngineSerialPortAccess.CheckWriteSectorResponse()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.VERIFY_SECTOR_STATE

                    lblStatus.Text = "Verifing Sector " + PresentSector.ToString + " from Engine using TIU on " + m_EngineSerialPortAccess.m_comPort.PortName
                    Me.Update()
                Catch ex As Exception
                    Me.UseWaitCursor = False
                    m_errorMsg = m_errorMsg + vbCrLf + "Retry count of : " + m_stateRetryCount.ToString + vbCrLf + ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ' Once one attempt runs out of retries, the whole sector is retried.
                        ' Starting from 3, the first exhaustion leaves 2 and retries at 150 ms,
                        ' the second leaves 1 and retries at 250 ms, and the third reaches 0 and
                        ' calls ErrorBox.
                        SectorRetryCount -= 1

                        If SectorRetryCount = 0 Then
                            ErrorBox(m_errorMsg, True)
                        Else
                            m_errorMsg = ""
                            m_stateRetryCount = RETRY_COUNT
                            pbSendData.Value = 0
                            ' The overall bar drops back to about where the read phase ended. With
                            ' a maximum of 2001, 2001 / 2 - 1 = 999.5, and CInt rounds half to
                            ' even, giving 1000.
                            pbSendDataTotal.Value = CInt((pbSendDataTotal.Maximum / 2) - 1)
                            If SectorRetryCount > 1 Then
                                tmrStateMachine.Interval = 150
                                lblRetryRate.Text = "Retrying sector " + PresentSector.ToString + " at slower rate."
                            Else
                                tmrStateMachine.Interval = 250
                                lblRetryRate.Text = "Retrying sector " + PresentSector.ToString + " at slowest rate."
                            End If
                            clbStatus.Items.Insert(0, lblRetryRate.Text)
                            m_PresentState = STATE_MACHINE.ERASE_SECTOR_STATE
                        End If
                    End If
                End Try
            Case STATE_MACHINE.VERIFY_SECTOR_STATE
                ' The retry interval set after a failed write response applies only until the
                ' write reaches verification. Here the loop returns to 1 ms and the retry note is
                ' cleared.
                tmrStateMachine.Interval = 1
                lblRetryRate.Text = ""

                lblStatus.Text = "Verifing Sector " + PresentSector.ToString + " from Engine using TIU on " + m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    Me.Cursor = Cursors.WaitCursor

                    ' Reads the sector back and compares it with the data in m_byteCharArray that
                    ' was just written.
                    m_EngineSerialPortAccess.VerifyWriteSector(PresentSector, m_EngineSerialPortAccess.m_byteCharArray)

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.COMPLETE_ERASE_AND_WRITE_SECTOR_STATE
                Catch ex As Exception

                    m_errorMsg = m_errorMsg + vbCrLf + "Retry count of : " + m_stateRetryCount.ToString + vbCrLf + ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ' A verify failure uses up the same whole-sector attempts as a
                        ' write-response failure, but it leaves the timer interval unchanged.
                        SectorRetryCount -= 1

                        If SectorRetryCount = 0 Then
                            ErrorBox(m_errorMsg, True)
                        Else
                            m_errorMsg = ""
                            m_stateRetryCount = RETRY_COUNT
                            pbSendData.Value = 0
                            pbSendDataTotal.Value = CInt((pbSendDataTotal.Maximum / 2) - 1)
                            m_PresentState = STATE_MACHINE.ERASE_SECTOR_STATE
                        End If
                    End If
                End Try
            ' No state advances PresentSector, so the run moves on to leaving programming mode
            ' after sector 0.
            Case STATE_MACHINE.COMPLETE_ERASE_AND_WRITE_SECTOR_STATE
                'completed this sector

                m_PresentState = STATE_MACHINE.SET_NORMAL_PROGRAMMING_MODE_STATE
            Case STATE_MACHINE.SET_NORMAL_PROGRAMMING_MODE_STATE
                ' 250 ms slows the ticks back down for the remaining single-command states.
                tmrStateMachine.Interval = 250

                lblStatus.Text = "Change to normal programming mode for Engine using TIU on " + m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.SendAndResponseLine("Lc", " okay")

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_SCS_MODE_3RD_TIME_STATE
                Catch ex As Exception
                    m_errorMsg = m_errorMsg + vbCrLf + "Retry count of : " + m_stateRetryCount.ToString + vbCrLf + ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
            Case STATE_MACHINE.SET_SCS_MODE_3RD_TIME_STATE
                lblStatus.Text = "Setting SCS mode of TIU on " + m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    ' SCS mode is set again now that the engine is back in normal programming
                    ' mode, before the startup and reset commands.
                    m_EngineSerialPortAccess.SetSCSMode()

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SEND_STARTUP_STATE
                Catch ex As Exception
                    m_errorMsg = m_errorMsg + vbCrLf + "Retry count of : " + m_stateRetryCount.ToString + vbCrLf + ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
            ' Startup is sent with the exact engine address set in SET_WORKING_ADDRESS_STATE, as
            ' the note below says programming mode requires.
            Case STATE_MACHINE.SEND_STARTUP_STATE
                'startup command (address must be exact for programming mode
                lblStatus.Text = "Sending startup using TIU on " + m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.SendAndResponseLine("u4", " okay")

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SEND_FEATURE_RESET_STATE
                Catch ex As Exception
                    m_errorMsg = m_errorMsg + vbCrLf + "Retry count of : " + m_stateRetryCount.ToString + vbCrLf + ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
            Case STATE_MACHINE.SEND_FEATURE_RESET_STATE
                lblStatus.Text = "Sending Feature Reset using TIU on " + m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    ' The reply to F0 is given 1500 ms instead of 500. If the command throws, the
                    ' line that restores 500 does not run, and the 1500 ms value stays in place
                    ' for the retry and for later states.
                    m_EngineSerialPortAccess.m_comPort.ReadTimeout = 1500
                    m_EngineSerialPortAccess.SendAndResponseLine("F0", " okay")
                    m_EngineSerialPortAccess.m_comPort.ReadTimeout = 500


                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_TIU_SCAN_ENABLE_STATE
                    ' Progress is set to 100% by hand because the write-phase bar steps do not
                    ' necessarily end exactly at its maximum.
                    lblProgress.Text = "100% Complete"
                Catch ex As Exception
                    m_errorMsg = m_errorMsg + vbCrLf + "Retry count of : " + m_stateRetryCount.ToString + vbCrLf + ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
            Case STATE_MACHINE.SET_TIU_SCAN_ENABLE_STATE
                lblStatus.Text = "Setting TIU scan enable using TIU on " + m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    ' X1 turns TIU scan data back on, undoing the X0 sent in SCAN_DISABLE_STATE.
                    m_EngineSerialPortAccess.SendAndResponseLine("X1", " okay")

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.APPEND_TO_FILE_STATE
                Catch ex As Exception
                    m_errorMsg = m_errorMsg + vbCrLf + "Retry count of : " + m_stateRetryCount.ToString + vbCrLf + ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
            Case STATE_MACHINE.APPEND_TO_FILE_STATE
                lblStatus.Text = "Appending SN Data to Dealer Number log file"
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                ' The power warning is hidden here because all engine programming commands have
                ' finished.
                lblPowerWarning.Visible = False

                ' The state is advanced only after the call succeeds, so a failed log append is
                ' retried like the other states.
                Try
                    ' Records the serial-number data in the log file. The run completes only when
                    ' this call returns without throwing.
                    WriteMfgData()
                    m_PresentState = STATE_MACHINE.COMPLETE_STATE

                Catch ex As Exception
                    m_errorMsg = m_errorMsg + vbCrLf + "Retry count of : " + m_stateRetryCount.ToString + vbCrLf + ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.COMPLETE_STATE
                lblStatus.Text = "Completed Sending Serial Number Data to Engine using TIU on " + m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                ' Plays a sound with the modal completion message so the operator knows the run
                ' finished. CANCEL_STATE is set before closing so that no further step runs.
                System.Media.SystemSounds.Exclamation.Play()
                MsgBox("Sending the Serial Number Data to the Engine is Complete!", MsgBoxStyle.Information)

                m_PresentState = STATE_MACHINE.CANCEL_STATE
                ' Exit Sub skips the lines at the bottom, so the timer stays disabled once the
                ' form closes.
                Me.Close()
                Exit Sub
            Case STATE_MACHINE.CANCEL_STATE
                ' Cancel closes the form and, like completion, leaves the timer disabled.
                Me.Close()
                Exit Sub
        End Select

        ' The timer is turned back on only here, so every case except COMPLETE_STATE and
        ' CANCEL_STATE schedules another tick.
        tmrStateMachine.Enabled = True
        Me.Cursor = Cursors.Default

    End Sub

End Class
