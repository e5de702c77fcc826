' Runs, one state per timer tick, a sequence that finds a serial port with a TIU attached, checks
' that exactly one engine is on the track, quiets and configures that engine, reads its
' serial-number and loader blocks into the form's text boxes, and turns scanning back on before
' closing the port. The Tick handler stops both state-machine timers on entry, advances
' m_PresentState by one step and re-arms only its own timer on the way out. Because the timers are
' off, blocking serial calls and message boxes never overlap a second tick. Static locals carry
' the port index, the search tick count and the last data block between ticks. The form fields
' m_errorMsg and m_stateRetryCount give each protocol step its own failure budget, and each
' DISPLAY state must directly follow its READ state because both share one buffer.
Option Explicit On

Imports System.IO.Ports

Partial Public Class frmSendingSNToEngineFromFile
    Inherits Form

    ''' <summary>
    ''' Each tick runs exactly one Case and picks the next state in m_PresentState. A state that
    ''' fails without its own branch leaves m_PresentState unchanged, so the next tick repeats it.
    ''' Only COMPLETE_STATE and CANCEL_STATE return without re-arming the timer, and that is how the
    ''' machine stops.
    ''' </summary>
    Private Sub tmrReadBackStateMachine_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrReadBackStateMachine.Tick
        ' Carries the text of the latest block between a READ tick and the DISPLAY tick that
        ' parses it. The manufacturing, loader and flash reads are all handed this same buffer, so
        ' each read replaces the previous block.
        Static strData As String = Nothing
        ' Index into SerialPortNames of the port being tried; -1 means this form instance has not
        ' tried a port yet. PREP_FOR_GET_PORTS_STATE does not reset it, so a restarted search
        ' continues downward from the last port tried.
        Static access_port As Integer = -1
        Static searchCount As Integer = 0
        ' Counts SEARCH_FOR_TIU_STATE ticks since the search began, across every port tried. It
        ' sets the number of progress dots and triggers the slow-search warning.
        Static totalWait As Integer = 0
        Dim strMsg As String

        ' Both timers are stopped while a state runs, so a long serial exchange or an open MsgBox
        ' can't let a further tick of either machine start work on the port. The end of this
        ' handler re-arms only this timer.
        tmrReadBackStateMachine.Enabled = False
        tmrSendDataStateMachine.Enabled = False
        ' AppStarting marks work in progress for the tick. States with longer exchanges switch to
        ' WaitCursor, and the cursor returns to Default when the tick ends.
        Me.Cursor = Cursors.AppStarting
        Select Case m_PresentState
            ' Switches the screen to its status view and hides every action button except Cancel,
            ' so no other operation can start mid-search. It also blanks the displayed engine
            ' details before the port search.
            Case STATE_MACHINE.PREP_FOR_GET_PORTS_STATE ' Reset the port search
                pnlShowData.Visible = False
                pnlStatus.Visible = True
                grpStatusBox.Visible = True
                pnlInstructions.Visible = False
                btnStartTIUSearch.Visible = False

                btnCancel.Visible = True
                btnSendDataToEngine.Visible = False
                btnExit.Visible = False
                btnGetDataFromEngine.Visible = False
                btnLoadFile.Visible = False

                ' Cleared here. CHECK_FOR_ENGINES_STATE later hands it to CheckForExistingEngines
                ' and then reads it as the found engine's address.
                m_engineAddress = Nothing
                lblEngineAddress.Text = "??"
                lblEngineMemory.Text = "??"
                lblEngineState.Text = "Searching..."
                lblEngineType.Text = "??"
                searchCount = 0
                ' Restarting the count means the slow-search warning appears only after another 51
                ' search ticks in this run.
                totalWait = 0
                m_PresentState = STATE_MACHINE.GET_PORTS_STATE

            Case STATE_MACHINE.GET_PORTS_STATE
                ' With no ports the search can't go on, so the machine goes straight to
                ' CANCEL_STATE, which closes the form on the next tick.
                If My.Computer.Ports.SerialPortNames.Count = 0 Then
                    ' Tell the user that there are no ports found and cancel
                    MsgBox("Critical Error. Unable to continue." & vbNewLine &
                           "No serial ports are detected on this computer.",
                           MsgBoxStyle.Critical)
                    m_PresentState = STATE_MACHINE.CANCEL_STATE
                Else
                    ' Reset the port to be sure we are not using a port that is no longer valid
                    If access_port = -1 Then 'Start at the end so we can pick COM1 first.
                        access_port = My.Computer.Ports.SerialPortNames.Count - 1 ' array is zero based so count minus 1
                    Else
                        ' Each later visit steps one index lower. If that goes below zero, or the
                        ' port list has shrunk so the index is past its end, it wraps to the last
                        ' index. Example with three ports: indices 2, 1, 0, then 2 again.
                        access_port = access_port - 1
                        If access_port < 0 OrElse access_port >= My.Computer.Ports.SerialPortNames.Count Then
                            access_port = My.Computer.Ports.SerialPortNames.Count - 1 ' array is zero based so count minus 1
                        End If
                    End If
                    m_PresentState = STATE_MACHINE.OPEN_PORT_STATE
                End If

            Case STATE_MACHINE.OPEN_PORT_STATE
                Dim strPort As String

                ' Any value other than "Auto" pins the search to that one named port, and
                ' access_port is then ignored. SCAN_DISABLE_STATE stores the port a TIU answered
                ' on into this setting, so later searches go straight to that port.
                If My.Settings.ComPort = "Auto" Then
                    strPort = My.Computer.Ports.SerialPortNames.Item(access_port)
                Else
                    strPort = My.Settings.ComPort
                End If

                Try
                    ' Closing first lets the same SerialPort object be reused after a failed try
                    ' on another port, since SerialPort does not allow PortName to change while
                    ' the port is open.
                    If m_EngineSerialPortAccess.m_comPort.IsOpen = True Then
                        ' Just in case, ensure the port is closed first before attempting to open it.
                        m_EngineSerialPortAccess.m_comPort.Close()
                    End If

                    m_EngineSerialPortAccess.m_comPort.PortName = strPort
                    ' Only the port name and baud rate are set here; every other line setting
                    ' keeps whatever m_comPort already has.
                    m_EngineSerialPortAccess.m_comPort.BaudRate = 57600
                    m_EngineSerialPortAccess.m_comPort.Open()
                    ' An Open that raises no exception counts as success here; whether a TIU
                    ' actually answers is checked on the next tick.
                    m_PresentState = STATE_MACHINE.SEARCH_FOR_TIU_STATE

                Catch ex As Exception
                    ' OK moves on to the next port index through GET_PORTS_STATE; Cancel abandons
                    ' the whole operation.
                    If MsgBox("WARNING: Unable to search for TIU on " & strPort & vbNewLine &
                           ex.Message & vbNewLine & vbNewLine &
                           "Another running program may be using this port.",
                           MsgBoxStyle.Exclamation + MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                        m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                    Else
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    End If
                End Try

            Case STATE_MACHINE.SEARCH_FOR_TIU_STATE
                ' PadRight on a single space gives that space followed by totalWait minus one
                ' dots, so the line grows one dot per tick. For example, totalWait 4 gives a space
                ' and three dots, and when totalWait is 0 or 1 only the space is added.
                lblStatus.Text = "Searching for TIU on " & m_EngineSerialPortAccess.m_comPort.PortName & " ".PadRight(totalWait, "."c)

                totalWait = totalWait + 1
                ' After 51 search ticks the user is warned and the count starts again, so the
                ' warning comes back about every 51 ticks while no TIU answers.
                If totalWait > 50 Then
                    MsgBox("WARNING: The program is having a hard time finding a TIU connected." & vbNewLine &
                           "Confirm that all the connections are correct and cycle power on the TIU.",
                           MsgBoxStyle.Exclamation)
                    totalWait = 0
                End If
                ' Inserting at index 0 keeps the newest status line at the top of the list. Update
                ' repaints now because the serial call below blocks the UI thread until it
                ' returns.
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    strMsg = m_EngineSerialPortAccess.CheckForY1EchoAndResponse

                    ' Only two answers advance the machine. Any other returned string leaves the
                    ' state unchanged, so the same port is asked again next tick, while an
                    ' exception abandons this port.
                    If strMsg = "Success" Then
                        m_PresentState = STATE_MACHINE.SCAN_DISABLE_STATE
                    ElseIf strMsg = "Need Password" Then
                        m_PresentState = STATE_MACHINE.GET_PASSWORD_STATE
                    End If

                Catch ex As Exception
                    m_PresentState = STATE_MACHINE.GET_PORTS_STATE ' No TIU - try another port
                End Try


            Case STATE_MACHINE.GET_PASSWORD_STATE
                lblStatus.Text = "Unlocking the TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    ' A successful unlock continues exactly as a direct Success answer would. Any
                    ' exception sends the search back to GET_PORTS_STATE, which moves on to the
                    ' next lower port index.
                    m_EngineSerialPortAccess.UnlockTIUWithPassword()
                    m_PresentState = STATE_MACHINE.SCAN_DISABLE_STATE
                    pnlInstructions.Visible = False
                    pnlStatus.Visible = True

                Catch ex As Exception
                    m_PresentState = STATE_MACHINE.GET_PORTS_STATE ' Password failed - something wrong - start the scan all over
                End Try


            Case STATE_MACHINE.SCAN_DISABLE_STATE
                lblTIUFound.Text = "TIU FOUND ON " & m_EngineSerialPortAccess.m_comPort.PortName
                ' Recording the port makes OPEN_PORT_STATE use this name instead of walking the
                ' port list on later searches, including the restart after a low quality reading.
                My.Settings.ComPort = m_EngineSerialPortAccess.m_comPort.PortName
                lblStatus.Text = "Disabling Scan using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    '************************************************************************************
                    '* Key components to talking to an engine
                    '* 1. Turn off the Rx polling (X0) - the Rx state machine polls the port 
                    '*    this must be disabled before sending any data to the port
                    m_EngineSerialPortAccess.SendAndResponseLine("X0", " okay")
                    ' Success clears the collected error text and refills the retry budget, so the
                    ' next state starts fresh. Every following protocol state repeats this
                    ' pattern.
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.CHECK_FOR_ENGINES_STATE

                Catch ex As Exception
                    ' On failure the state stays unchanged and is retried next tick. Each failure
                    ' appends its remaining count and exception text, so the final error box lists
                    ' every attempt. Example: if RETRY_COUNT were 3, the failures report 3, 2 and
                    ' 1, and the third brings the budget to 0 and calls ErrorBox.
                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True) ' this should exit when the loop of retries is exceeded
                End Try


            Case STATE_MACHINE.CHECK_FOR_ENGINES_STATE
                ' Checking for Engine 
                lblStatus.Text = "Checking for Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    ' WaitCursor shows for the engine search; the end of the tick sets the cursor
                    ' back to Default.
                    Me.Cursor = Cursors.WaitCursor

                    Dim engCount As Integer

                    ' m_engineAddress, blanked at the start of the search, is handed to
                    ' CheckForExistingEngines and read afterwards as the found engine's address.
                    ' The returned count decides the branch.
                    engCount = m_EngineSerialPortAccess.CheckForExistingEngines(m_engineAddress)
                    ' Zero engines, or more than one, ends the operation through CANCEL_STATE.
                    ' Only a count of exactly 1 continues, since the commands that follow use a
                    ' single working address.
                    If engCount = 0 Then
                        MsgBox("Critical Error.  Unable to continue" & vbNewLine & vbNewLine &
                               "No Engine was found on the track." & vbNewLine &
                               "Place one engine on the track and retry." & vbNewLine & vbNewLine &
                               "NOTE: Be sure the engine addess is NOT set to 0.",
                               MsgBoxStyle.Exclamation)
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    ElseIf engCount > 1 Then
                        MsgBox("Critical Error.  Unable to continue" & vbNewLine & vbNewLine &
                               "Multiple Engines (" & engCount.ToString & ") were found on the track." & vbNewLine &
                               "Place only one engine on the track and retry.",
                               MsgBoxStyle.Exclamation)
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    Else
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                        lblEngineState.Text = "Found"
                        ' The displayed address is one less than the stored one for values above 1
                        ' and unchanged otherwise: stored 5 shows as 4, and stored 1 shows as 1.
                        ' IIf evaluates both branches, so CInt must succeed on m_engineAddress
                        ' either way, and a failure lands in the retry catch.
                        m_engineAddressDisplay = IIf(CInt(m_engineAddress) > 1, CInt(m_engineAddress) - 1, m_engineAddress).ToString
                        lblEngineAddress.Text = m_engineAddressDisplay
                        m_PresentState = STATE_MACHINE.SET_WORKING_ADDRESS_STATE
                    End If

                Catch ex As Exception
                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True) ' this should exit when the loop of retries is exceeded
                End Try


            Case STATE_MACHINE.SET_WORKING_ADDRESS_STATE
                lblStatus.Text = "Setting working engine address " & m_engineAddressDisplay & " using TIU on " &
                    m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    '******************************
                    '* Set the working address
                    m_EngineSerialPortAccess.SendAndResponseLine("y" & m_engineAddress, " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_SCS_MODE_STATE
                Catch ex As Exception
                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True) ' this should exit when the loop of retries is exceeded
                End Try

            Case STATE_MACHINE.SET_SCS_MODE_STATE
                lblStatus.Text = "Setting SCS mode of TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    ' An exception from SetSCSMode counts against this state's retry budget,
                    ' exactly as for the plain command states.
                    Call m_EngineSerialPortAccess.SetSCSMode()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_THROTTLE_STATE
                Catch ex As Exception
                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True) ' this should exit when the loop of retries is exceeded
                End Try

            Case STATE_MACHINE.SET_THROTTLE_STATE
                ' Set the throttle value so we don't have sound and movement at an unexpected time
                ' Good to do this first as the engine THINKS the previous throttle and direction are still set.
                lblStatus.Text = "Setting throttle off using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    ' This command and the volume and lights commands after it each expect the
                    ' reply " okay" with its leading space, like the other SendAndResponseLine
                    ' calls in this handler.
                    m_EngineSerialPortAccess.SendAndResponseLine("s0000", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_VOLUME_STATE
                Catch ex As Exception
                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True) ' this should exit when the loop of retries is exceeded
                End Try

            Case STATE_MACHINE.SET_VOLUME_STATE
                ' Set the volume value so we don't have sound at a wrong volume
                ' OR if we catch the engine right, it will freak out as it restarts
                lblStatus.Text = "Setting volume off using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    ' Reached only after the throttle command succeeded, so the commands always go
                    ' out in the order throttle, volume, lights.
                    m_EngineSerialPortAccess.SendAndResponseLine("v0000", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_LIGHTS_STATE
                Catch ex As Exception
                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True) ' this should exit when the loop of retries is exceeded
                End Try


            Case STATE_MACHINE.SET_LIGHTS_STATE
                ' Set the lights value so we don't have anything unexpected up front.
                lblStatus.Text = "Setting lights off using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    ' Success here moves on to the quality check with a fresh retry budget.
                    m_EngineSerialPortAccess.SendAndResponseLine("aa0", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_QUALITY_STATE
                Catch ex As Exception
                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True) ' this should exit when the loop of retries is exceeded
                End Try


            Case STATE_MACHINE.SET_QUALITY_STATE
                lblStatus.Text = "Checking quality of connection using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    Dim quallevel As Integer

                    ' A reading of 95 or more continues. Below that, the user is told and the
                    ' whole search restarts from PREP_FOR_GET_PORTS_STATE; for example, a reading
                    ' of 94 restarts it. Because the found port was saved into
                    ' My.Settings.ComPort, the restart reopens that same port.
                    quallevel = m_EngineSerialPortAccess.CheckQuality()
                    If quallevel >= 95 Then
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                        m_PresentState = STATE_MACHINE.GET_ENGINE_TYPE_STATE
                    Else
                        MsgBox("Critical Error.  Unable to continue" & vbNewLine & vbNewLine &
                               "Track Interface Quality level is too low. (" & quallevel.ToString & ")" & vbNewLine &
                               "Try to improve the Engine on the track and retry.",
                                MsgBoxStyle.Exclamation)
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                        m_PresentState = STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
                    End If
                Catch ex As Exception
                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True) ' this should exit when the loop of retries is exceeded
                End Try


            Case STATE_MACHINE.GET_ENGINE_TYPE_STATE
                ' Get the setting for the engine type
                lblStatus.Text = "Getting engine type of TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()


                Try
                    ' GetEngineType leaves its result in m_engineType on the port helper, and the
                    ' label copies it from there.
                    Call m_EngineSerialPortAccess.GetEngineType()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    lblEngineType.Text = m_EngineSerialPortAccess.m_engineType ' do this in case it wasn't displayed before.
                    m_PresentState = STATE_MACHINE.LONG_ADDRESS_SUPPORT_STATE
                Catch ex As Exception
                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True) ' this should exit when the loop of retries is exceeded
                End Try


            Case STATE_MACHINE.LONG_ADDRESS_SUPPORT_STATE
                lblStatus.Text = "Determine long address support with TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                Me.Update()


                Try
                    ' Nothing returned from this call or from TIUExtendedAddressSupport is used
                    ' here; only whether the call throws decides if the machine advances.
                    Call m_EngineSerialPortAccess.TIULongAddressSupport()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.EXTENDED_ADDRESS_SUPPORT_STATE
                Catch ex As Exception
                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True) ' this should exit when the loop of retries is exceeded
                End Try


            Case STATE_MACHINE.EXTENDED_ADDRESS_SUPPORT_STATE
                ' Get the setting for the Extended address
                lblStatus.Text = "Determine extended address support with TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    Call m_EngineSerialPortAccess.TIUExtendedAddressSupport()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.ENGINE_MEMORY_SIZE_STATE
                Catch ex As Exception
                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True) ' this should exit when the loop of retries is exceeded
                End Try


            Case STATE_MACHINE.ENGINE_MEMORY_SIZE_STATE
                lblStatus.Text = "Determine Engine memory size with TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                Me.Update()


                Try
                    ' EngineMemorySize leaves its result in m_engineMemorySize, and the engine
                    ' type label is refreshed again after this call.
                    Call m_EngineSerialPortAccess.EngineMemorySize()
                    lblEngineMemory.Text = m_EngineSerialPortAccess.m_engineMemorySize
                    lblEngineType.Text = m_EngineSerialPortAccess.m_engineType
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.PREP_FOR_READ_DATA_STATE
                Catch ex As Exception
                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True) ' this should exit when the loop of retries is exceeded
                End Try


            ' Switches the screen to the data panel once, before the reads. It sends nothing to
            ' the port, so it can't fail and needs no retry handling.
            Case STATE_MACHINE.PREP_FOR_READ_DATA_STATE
                ' Get all the data from the engine
                pnlInstructions.Visible = False
                pnlProgramming.Visible = False
                pnlStatus.Visible = False
                pnlShowData.Visible = True
                lblStatus.Text = "Getting the SN Data from the Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                m_errorMsg = ""
                m_stateRetryCount = RETRY_COUNT
                m_PresentState = STATE_MACHINE.READ_MFG_DATA_STATE


            Case STATE_MACHINE.READ_MFG_DATA_STATE
                ' Get the factory settings for the engine
                lblStatus.Text = "Getting the SN Data from the Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()


                Try
                    Me.Cursor = Cursors.WaitCursor

                    '********************************
                    ' Read the Engine ID
                    m_EngineSerialPortAccess.ReadDataString(7634, 262, strData)
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.DISPLAY_MFG_DATA_STATE
                Catch ex As Exception
                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True) ' this should exit when the loop of retries is exceeded
                End Try

            Case STATE_MACHINE.DISPLAY_MFG_DATA_STATE
                lblStatus.Text = "Displaying the SN Data from the Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                ' Fixed-column layout, 1-based as Mid requires: four 32-character fields at 1, 33,
                ' 65 and 97 are trimmed of padding, and a 6-character date at 129 is split into
                ' pairs, so 010203 becomes 01/02/03. Three more 32-character fields follow at 135,
                ' 167 and 199, then 15 characters at 248, and characters 231 to 247 are not shown.
                ' Mid returns a shorter or empty piece when strData ends before a field does.
                txtEngineCabNumber.Text = Mid(strData, 1, 32).Trim
                txtEngineRoadName.Text = Mid(strData, 33, 32).Trim
                txtEngineName.Text = Mid(strData, 65, 32).Trim
                txtFullSerialNumber.Text = Mid(strData, 97, 32).Trim
                txtDate.Text = Mid(strData, 129, 2) & "/" & Mid(strData, 131, 2) & "/" & Mid(strData, 133, 2)
                txtDSPFilename.Text = Mid(strData, 135, 32).Trim
                txtPCBRevData.Text = Mid(strData, 167, 32).Trim
                txtSoundFilename.Text = Mid(strData, 199, 32).Trim
                txtCustomerName.Text = Mid(strData, 248, 15).Trim
                m_errorMsg = ""
                m_stateRetryCount = RETRY_COUNT
                ' This state sends nothing to the engine; it only parses the buffer and then moves
                ' on to the loader read.
                m_PresentState = STATE_MACHINE.READ_LOADER_DATA_STATE
                Me.Update()

            Case STATE_MACHINE.READ_LOADER_DATA_STATE
                lblStatus.Text = "Getting the Loader Data from the Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    Me.Cursor = Cursors.WaitCursor

                    '********************************
                    ' Read the touched settings
                    m_EngineSerialPortAccess.ReadDataString(6480, 26, strData)
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.DISPLAY_LOADER_DATA_STATE
                Catch ex As Exception
                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True) ' this should exit when the loop of retries is exceeded
                End Try

            Case STATE_MACHINE.DISPLAY_LOADER_DATA_STATE
                lblStatus.Text = "Displaying the Loader Data from the Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    ' Layout: a 9-character name at 1, a 2-character number at 10, and a
                    ' 6-character date at 12 shown as three slash-separated pairs.
                    txtPCName.Text = Mid(strData, 1, 9).Trim
                    ' The 2-character field is shown plus one, so 03 displays as 4. If it isn't
                    ' numeric, the text box keeps its previous contents.
                    If IsNumeric(Mid(strData, 10, 2).Trim) Then
                        txtTIUAddress.Text = (CInt(Mid(strData, 10, 2).Trim) + 1).ToString
                    End If

                    txtLoaderDate.Text = Mid(strData, 12, 2) & "/" & Mid(strData, 14, 2) & "/" & Mid(strData, 16, 2)
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.READ_DSP_CODE_DATA_STATE
                Catch ex As Exception
                    ' This catch replaces, rather than appends to, m_errorMsg and includes the raw
                    ' strData, so the error box shows the block that could not be parsed.
                    m_errorMsg = "Application Error - Displaying Loader Data from Engine" & vbNewLine &
                                 "Unable to process memory data.  Received : " & strData
                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True) ' this should exit when the loop of retries is exceeded
                End Try

            Case STATE_MACHINE.READ_DSP_CODE_DATA_STATE
                lblStatus.Text = "Getting Flash Code Data from the Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    ' strData is handed to ReadDSPCodeData; the display state that follows does
                    ' not parse it.
                    Call m_EngineSerialPortAccess.ReadDSPCodeData(strData)
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.DISPLAY_DSP_CODE_DATA_STATE
                Catch ex As Exception
                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True) ' this should exit when the loop of retries is exceeded
                End Try


            Case STATE_MACHINE.DISPLAY_DSP_CODE_DATA_STATE
                lblStatus.Text = "Displaying Flash Code Data from the Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                ' ********************************************
                ' ********* I can't save it here ! ***********
                ' ********************************************

                m_errorMsg = ""
                ' This state only resets the retry budget and moves on to the second SCS mode
                ' setting; no control is filled from the flash read here.
                m_stateRetryCount = RETRY_COUNT

                m_PresentState = STATE_MACHINE.SET_SCS_MODE_2ND_TIME_STATE

            Case STATE_MACHINE.SET_SCS_MODE_2ND_TIME_STATE
                ' Make sure the SCS mode is set
                lblStatus.Text = "Setting SCS mode of TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    ' SetSCSMode is called again after the reads, so it is in place before the
                    ' startup and feature reset commands.
                    Call m_EngineSerialPortAccess.SetSCSMode()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SEND_STARTUP_STATE
                Catch ex As Exception
                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True) ' this should exit when the loop of retries is exceeded
                End Try

            Case STATE_MACHINE.SEND_STARTUP_STATE
                ' Send the startup command
                lblStatus.Text = "Sending startup using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    ' u4 and then F0 are sent in this order, and each must get its okay reply
                    ' before the next state runs.
                    m_EngineSerialPortAccess.SendAndResponseLine("u4", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SEND_FEATURE_RESET_STATE
                Catch ex As Exception
                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True) ' this should exit when the loop of retries is exceeded
                End Try

            Case STATE_MACHINE.SEND_FEATURE_RESET_STATE
                ' Send the Feature Reset
                lblStatus.Text = "Sending Feature Reset using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    ' Send the Feature reset time
                    m_EngineSerialPortAccess.m_comPort.ReadTimeout = 1500
                    m_EngineSerialPortAccess.SendAndResponseLine("F0", " okay")
                    m_EngineSerialPortAccess.m_comPort.ReadTimeout = 500
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SCAN_ENABLE_STATE
                    ' Progress shows complete once the reset succeeds, before scanning is turned
                    ' back on.
                    lblProgress.Text = "100% Complete"
                Catch ex As Exception
                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True) ' this should exit when the loop of retries is exceeded
                End Try

            Case STATE_MACHINE.SCAN_ENABLE_STATE
                ' Enable the scan !
                lblStatus.Text = "Enabling the Scan using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                Me.Update()

                Try
                    ' X1 turns back on the scan that X0 turned off in SCAN_DISABLE_STATE, so the
                    ' TIU is left polling again before the port is closed.
                    m_EngineSerialPortAccess.SendAndResponseLine("X1", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.COMPLETE_STATE
                    System.Media.SystemSounds.Exclamation.Play() ' Beep !
                Catch ex As Exception
                    m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg, True) ' this should exit when the loop of retries is exceeded
                End Try


            Case STATE_MACHINE.COMPLETE_STATE
                ' Closing here releases the port once the sequence is done; PortName stays
                ' readable afterwards for the status text.
                If m_EngineSerialPortAccess.m_comPort.IsOpen = True Then m_EngineSerialPortAccess.m_comPort.Close()

                lblNote.Text = "NOTE: This information reflects the present engine's serial number."
                lblStatus.Text = "Displaying the Serial Number Data from the Engine and TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                ' Restores the buttons hidden in PREP_FOR_GET_PORTS_STATE, and Cancel is hidden
                ' again.
                btnCancel.Visible = False
                btnSendDataToEngine.Visible = True
                btnExit.Visible = True
                btnGetDataFromEngine.Visible = True
                btnLoadFile.Visible = True
                Me.Update()
                ' Both timers stay off and the handler returns before the re-arm at its end, so
                ' the machine idles until a timer is enabled elsewhere.
                tmrSendDataStateMachine.Enabled = False ' Disable this state machine
                tmrReadBackStateMachine.Enabled = False ' Disable this state machine - go to stand by
                Me.Cursor = Cursors.Default
                ' When m_readBackFromSending is True, a sound and a completion message are added.
                ' Otherwise the finished read is signalled only by the beep already played in
                ' SCAN_ENABLE_STATE.
                If m_readBackFromSending = True Then
                    System.Media.SystemSounds.Exclamation.Play() ' Last command complete
                    MsgBox("Sending the Serial Number Data to the Engine is Complete!",
                           MsgBoxStyle.Information)
                Else
                    ' Do nothing as the operation started on this screen.
                End If
                Exit Sub


            Case STATE_MACHINE.CANCEL_STATE
                ' Exit Sub skips the timer re-arm, so no further tick runs against the closing
                ' form.
                Me.Close() ' terminate the session
                Exit Sub

        End Select
        ' Every state except COMPLETE_STATE and CANCEL_STATE reaches here. The next tick runs
        ' whatever state m_PresentState now names, including the same state again after a failure.
        tmrReadBackStateMachine.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

End Class
