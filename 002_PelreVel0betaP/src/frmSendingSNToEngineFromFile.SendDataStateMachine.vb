' Runs the whole job of sending serial-number data to one engine, one step per timer tick: find a
' TIU on a serial port, find exactly one engine on the track, read the engine's existing sector
' data, merge the new data into it, erase and rewrite the sector, then log the result. The form
' field m_PresentState picks the step for each tick. Each step sets the next state or leaves it
' unchanged to repeat itself. All device traffic goes through m_EngineSerialPortAccess, whose port
' m_comPort is opened in OPEN_PORT_STATE and is then used by every later state. Most device steps
' share one retry scheme: m_stateRetryCount and m_errorMsg are refilled on success and counted
' down and extended on failure. The machine stops itself only in COMPLETE_STATE, which hands over
' to tmrReadBackStateMachine, or in CANCEL_STATE, which closes the form.
Imports System.IO
Imports System.IO.Ports


Partial Public Class frmSendingSNToEngineFromFile
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Handles one tick and does exactly one Case of the Select. The serial calls block the UI
    ''' thread, so each state writes its status line and calls Me.Update() before the call; without
    ''' that the label and the clbStatus history would not repaint until the step had finished.
    ''' </summary>
    Private Sub tmrSendDataStateMachine_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrSendDataStateMachine.Tick
        ' Static locals keep their values from tick to tick for the life of this form instance,
        ' which is how offsets and counters carry across steps. curLocation and lastLocation are
        ' byte offsets into m_EngineSerialPortAccess.m_byteCharArray for the sector write, and
        ' they are reset to 0 only in PREP_FOR_GET_PORTS_STATE.
        Static curLocation As Integer = 0
        Static lastLocation As Integer = 0
        ' -1 means no port has been picked yet. It is not reset in PREP_FOR_GET_PORTS_STATE, so a
        ' restarted search carries on from the port after the last one tried.
        Static comPortIndex As Integer = -1
        ' Outer retry budget for a whole erase, write and verify cycle of one sector. It is set to
        ' 3 in PREP_FOR_ERASE_AND_WRITE_SECTOR_STATE and counted down only when the inner
        ' m_stateRetryCount runs out in the check or verify states.
        Static retryRateCount As Integer = 3
        ' Sector passed to erase, write and verify; it is set to 0 in
        ' PREP_FOR_ERASE_AND_WRITE_SECTOR_STATE and not changed anywhere else in this handler.
        Static sectorNumber As Integer = 0
        ' Current offset and end offset of the block-by-block read in READ_DATA_STATE; both are
        ' set in PREP_FOR_DATA_READ_STATE.
        Static readLocation As Integer = 0
        Static readLastLocation As Integer = 0
        ' Counts TIU search attempts since the last PREP_FOR_GET_PORTS_STATE and drives both the
        ' growing dots and the repeated "hard time finding" warning.
        Static dotCount As Integer = 0

        ' Both timers are stopped before any work is done. MsgBox pumps window messages, so a
        ' Forms timer that was still enabled could run this handler again in the middle of a step.
        ' The send timer comes back on only at the end of the handler, and not at all in states
        ' that Exit Sub.
        tmrSendDataStateMachine.Enabled = False
        tmrReadBackStateMachine.Enabled = False
        ' AppStarting shows while a step runs. States that block on long transfers switch to
        ' WaitCursor, and the end of the handler restores Default.
        Me.Cursor = Cursors.AppStarting

        Select Case m_PresentState
            ' Switches from the instructions view to the status view and blanks every engine
            ' detail. A low-quality restart from SET_QUALITY_STATE comes back through here, so it
            ' also starts with empty labels.
            Case STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
                pnlStatus.Visible = True
                btnStartTIUSearch.Visible = False
                pnlInstructions.Visible = False
                pnlShowData.Visible = False
                grpStatusBox.Visible = True
                btnCancel.Visible = True

                curLocation = 0
                lastLocation = 0
                ' Cleared here so that no stale address survives a restart.
                ' CHECK_FOR_ENGINES_STATE passes this field to CheckForExistingEngines and then
                ' reads it as the found engine's address.
                m_engineAddress = Nothing
                lblEngineAddress.Text = "??"
                lblEngineMemory.Text = "??"
                lblEngineState.Text = "Searching..."
                lblEngineType.Text = "??"
                lblPowerWarning.Visible = False

                dotCount = 0
                m_PresentState = STATE_MACHINE.GET_PORTS_STATE


            Case STATE_MACHINE.GET_PORTS_STATE
                ' With no ports the state stays GET_PORTS_STATE, so this same error line is added
                ' to clbStatus again on every tick until a port appears.
                If My.Computer.Ports.SerialPortNames.Count = 0 Then
                    lblStatus.Text = "ERROR - No Serial Ports Available"
                    clbStatus.Items.Insert(0, lblStatus.Text)
                    Me.Update()
                Else
                    ' Ports are tried from last to first. With three ports, the first pass picks
                    ' index 2 and later failures give 1, then 0. Decrementing from 0 gives -1,
                    ' which the range check wraps back to 2. The same check also catches a port
                    ' list that shrank between ticks.
                    If comPortIndex = -1 Then
                        comPortIndex = My.Computer.Ports.SerialPortNames.Count - 1
                    Else
                        comPortIndex -= 1
                        If comPortIndex < 0 OrElse comPortIndex >= My.Computer.Ports.SerialPortNames.Count Then
                            comPortIndex = My.Computer.Ports.SerialPortNames.Count - 1
                        End If
                    End If

                    m_PresentState = STATE_MACHINE.OPEN_PORT_STATE
                End If

            Case STATE_MACHINE.OPEN_PORT_STATE
                Dim temp_ComPort As String

                ' "Auto" uses the index picked in GET_PORTS_STATE, and any other setting forces
                ' that one port on every attempt. SCAN_DISABLE_STATE writes the found port name
                ' into this setting, so after one success later searches go straight to that port
                ' instead of cycling.
                If My.Settings.ComPort = "Auto" Then
                    temp_ComPort = My.Computer.Ports.SerialPortNames(comPortIndex)
                Else
                    temp_ComPort = My.Settings.ComPort
                End If


                Try
                    ' The port may still be open from an earlier attempt or an earlier run.
                    ' SerialPort does not allow PortName to change while it is open, so it is
                    ' closed first.
                    If m_EngineSerialPortAccess.m_comPort.IsOpen = True Then
                        m_EngineSerialPortAccess.m_comPort.Close()
                    End If

                    m_EngineSerialPortAccess.m_comPort.PortName = temp_ComPort
                    ' The link runs at a fixed 57600 baud. The 500 ms read timeout makes a read
                    ' from a silent port throw after half a second instead of blocking the UI
                    ' thread.
                    m_EngineSerialPortAccess.m_comPort.BaudRate = 57600
                    m_EngineSerialPortAccess.m_comPort.ReadTimeout = 500
                    m_EngineSerialPortAccess.m_comPort.Open()

                    m_PresentState = STATE_MACHINE.SEARCH_FOR_TIU_STATE
                Catch ex As Exception
                    ' OK goes back to GET_PORTS_STATE, which moves the index on to the next port.
                    ' Cancel goes to CANCEL_STATE, which closes the form.
                    If MsgBox("WARNING: Unable to search for TIU on " & temp_ComPort & vbCrLf & ex.Message & vbCrLf & vbCrLf & "Another running program may be using this port.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                        m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                    Else
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    End If
                End Try


            Case STATE_MACHINE.SEARCH_FOR_TIU_STATE
                Dim tiuResponse As String
                ' " ".PadRight(dotCount, ".") gives a leading space followed by dots. The dots grow
                ' by one per attempt, for example 4 gives " ...".
                lblStatus.Text = "Searching for TIU on " & m_EngineSerialPortAccess.m_comPort.PortName & " ".PadRight(dotCount, "."c)
                dotCount += 1
                ' dotCount is 0 after prep, so the 51st attempt raises it to 51 and shows the
                ' warning. Resetting it to 0 makes the warning repeat every 51 attempts and also
                ' shortens the dot trail again.
                If dotCount > 50 Then
                    MsgBox("WARNING: The program is having a hard time finding a TIU connected." & vbCrLf & "Confirm that all the connections are correct and cycle power on the TIU.", MsgBoxStyle.Exclamation)
                    dotCount = 0
                End If
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    ' There are three outcomes. "Success" goes straight to SCAN_DISABLE_STATE and
                    ' "Need Password" goes through the unlock first. Any other reply leaves the
                    ' state unchanged, so the same port is polled again next tick with one more
                    ' dot. An exception counts as no TIU on this port and moves the search on to
                    ' the next one.
                    tiuResponse = m_EngineSerialPortAccess.CheckForY1EchoAndResponse()

                    If tiuResponse = "Success" Then
                        m_PresentState = STATE_MACHINE.SCAN_DISABLE_STATE

                    ElseIf tiuResponse = "Need Password" Then

                        m_PresentState = STATE_MACHINE.GET_PASSWORD_STATE
                    End If

                Catch ex As Exception
                    m_PresentState = STATE_MACHINE.GET_PORTS_STATE

                End Try

            Case STATE_MACHINE.GET_PASSWORD_STATE
                lblStatus.Text = "Unlocking the TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    ' A failed unlock gives up on this port and returns to the port search instead
                    ' of retrying the unlock.
                    m_EngineSerialPortAccess.UnlockTIUWithPassword()
                    m_PresentState = STATE_MACHINE.SCAN_DISABLE_STATE
                Catch ex As Exception
                    m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                End Try


            ' First state reached with a responding TIU. COMPLETE_STATE also points the machine
            ' back here, so any later run of this timer starts from here on the port that is
            ' already open and skips the port search.
            Case STATE_MACHINE.SCAN_DISABLE_STATE
                pnlInstructions.Visible = False
                pnlStatus.Visible = True
                lblTIUFound.Text = "TIU FOUND ON " & m_EngineSerialPortAccess.m_comPort.PortName
                ' Storing the found name replaces "Auto", so OPEN_PORT_STATE uses this port on
                ' every later search.
                My.Settings.ComPort = m_EngineSerialPortAccess.m_comPort.PortName
                lblStatus.Text = "Disabling Scan using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    ' Sends X0 and expects the reply " okay" with its leading space. A success
                    ' clears the error history and refills the retry count before the next state,
                    ' so each state starts with its own full budget.
                    m_EngineSerialPortAccess.SendAndResponseLine("X0", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.CHECK_FOR_ENGINES_STATE
                Catch ex As Exception
                    ' Retry scheme shared by most device states below. The state is left unchanged
                    ' so the next tick repeats the command, and each failure adds its message to
                    ' m_errorMsg together with the count at that attempt. Once m_stateRetryCount
                    ' reaches 0, ErrorBox receives the whole history.
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try


            Case STATE_MACHINE.CHECK_FOR_ENGINES_STATE
                Dim noOfEnginesFound As Integer

                lblStatus.Text = "Checking for Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    ' Exactly one engine lets the run go on. Zero engines or several engines both
                    ' end the run through CANCEL_STATE after the message.
                    noOfEnginesFound = m_EngineSerialPortAccess.CheckForExistingEngines(m_engineAddress)
                    If noOfEnginesFound = 0 Then
                        MsgBox("Critical Error.  Unable to continue" & vbCrLf & vbCrLf & _
                               "No Engine was found on the track." & vbCrLf & _
                               "Place one engine on the track and retry." & vbCrLf & vbCrLf & _
                               "NOTE: Be sure the engine addess is NOT set to 0.", _
                               MsgBoxStyle.Exclamation)
                        m_PresentState = STATE_MACHINE.CANCEL_STATE

                    ElseIf noOfEnginesFound > 1 Then
                        MsgBox("Critical Error.  Unable to continue" & vbCrLf & vbCrLf & _
                               "Multiple Engines (" & noOfEnginesFound.ToString & ") were found on the track." & vbCrLf & _
                               "Place only one engine on the track and retry.", _
                               MsgBoxStyle.Exclamation)
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    Else
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                        lblEngineState.Text = "Found"
                        ' The displayed address is one less than the stored one when the stored
                        ' value is above 1. For example, a stored 5 shows as 4 and a stored 1
                        ' shows as 1. Only the label uses this value; SET_WORKING_ADDRESS_STATE
                        ' sends the raw m_engineAddress.
                        m_engineAddressDisplay = IIf(CInt(m_engineAddress) > 1, CInt(m_engineAddress) - 1, m_engineAddress).ToString
                        lblEngineAddress.Text = m_engineAddressDisplay
                        m_PresentState = STATE_MACHINE.SET_WORKING_ADDRESS_STATE
                    End If
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try


            Case STATE_MACHINE.SET_WORKING_ADDRESS_STATE
                lblStatus.Text = "Setting working engine address " & m_engineAddressDisplay & " using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    ' The command is "y" followed by the raw address text; for example, address 5
                    ' gives "y5".
                    m_EngineSerialPortAccess.SendAndResponseLine("y" & m_engineAddress, " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_SCS_MODE_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.SET_SCS_MODE_STATE
                lblStatus.Text = "Setting SCS mode of TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    ' SetSCSMode gives no return value to check; reaching the next line without an
                    ' exception is what counts as success.
                    m_EngineSerialPortAccess.SetSCSMode()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_THROTTLE_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try


            ' Throttle, volume and lights are each sent with a zero argument, one state after
            ' another, before any memory access. Each waits for " okay" and uses the shared retry
            ' scheme.
            Case STATE_MACHINE.SET_THROTTLE_STATE
                lblStatus.Text = "Setting throttle off using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    m_EngineSerialPortAccess.SendAndResponseLine("s0000", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_VOLUME_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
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
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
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
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try


            Case STATE_MACHINE.SET_QUALITY_STATE
                Dim quality As Integer

                lblStatus.Text = "Checking quality of connection using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    quality = m_EngineSerialPortAccess.CheckQuality()
                    ' A reading of 95 or more continues. A lower reading restarts from
                    ' PREP_FOR_GET_PORTS_STATE, which blanks the engine labels and searches again
                    ' on the port stored in settings. The counters are refilled so that the
                    ' restart begins with a full budget.
                    If quality >= 95 Then
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                        m_PresentState = STATE_MACHINE.GET_ENGINE_TYPE_STATE
                    Else
                        MsgBox("Critical Error.  Unable to continue" & vbCrLf & vbCrLf & _
                               "Track Interface Quality level is too low. (" & quality.ToString & ")" & vbCrLf & _
                               "Try to improve the Engine on the track and retry.", _
                               MsgBoxStyle.Exclamation)
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                        m_PresentState = STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
                    End If
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try


            Case STATE_MACHINE.GET_ENGINE_TYPE_STATE
                lblStatus.Text = "Getting engine type of TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    m_EngineSerialPortAccess.GetEngineType()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    ' The engine type label is copied from the helper's m_engineType after the
                    ' call returns; ENGINE_MEMORY_SIZE_STATE copies it again after the size query.
                    lblEngineType.Text = m_EngineSerialPortAccess.m_engineType
                    m_PresentState = STATE_MACHINE.LONG_ADDRESS_SUPPORT_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try


            Case STATE_MACHINE.LONG_ADDRESS_SUPPORT_STATE
                lblStatus.Text = "Determine long address support with TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    ' Neither this result nor the extended-address result is read in this handler.
                    ' Both states advance as soon as the query returns without an exception.
                    m_EngineSerialPortAccess.TIULongAddressSupport()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.EXTENDED_ADDRESS_SUPPORT_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try


            Case STATE_MACHINE.EXTENDED_ADDRESS_SUPPORT_STATE
                lblStatus.Text = "Determine extended address support with TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    m_EngineSerialPortAccess.TIUExtendedAddressSupport()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.ENGINE_MEMORY_SIZE_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try


            Case STATE_MACHINE.ENGINE_MEMORY_SIZE_STATE
                lblStatus.Text = "Determine Engine memory size with TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    m_EngineSerialPortAccess.EngineMemorySize()
                    ' Both labels are read from the helper only after EngineMemorySize returns, so
                    ' a failed query leaves the "??" placeholders in place.
                    lblEngineType.Text = m_EngineSerialPortAccess.m_engineType
                    lblEngineMemory.Text = m_EngineSerialPortAccess.m_engineMemorySize
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.PREP_FOR_READ_DATA_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            ' Does no device I/O. It swaps in the programming panel, shows the power warning for
            ' the long transfer and refills the retry budget before the reads start.
            Case STATE_MACHINE.PREP_FOR_READ_DATA_STATE
                pnlInstructions.Visible = False
                pnlStatus.Visible = False
                pnlProgramming.Visible = True
                lblPowerWarning.Visible = True
                lblLoadTime.Text = "2 MINUTES."

                m_errorMsg = ""
                m_stateRetryCount = RETRY_COUNT

                ' The hex suffix pads readLocation to four digits; for example, 255 shows as
                ' "(00FF)".
                lblStatus.Text = "Getting the Existing Sector Data from the Engine using TIU on " & _
                                 m_EngineSerialPortAccess.m_comPort.PortName & _
                                 "   (" & Hex$(readLocation).Trim.PadLeft(4, "0"c) & ")"
                m_PresentState = STATE_MACHINE.READ_MFG_DATA_STATE

            Case STATE_MACHINE.READ_MFG_DATA_STATE
                lblStatus.Text = "Getting the SN Data from the Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    Me.Cursor = Cursors.WaitCursor
                    ' Passes readMfgData together with two fixed numeric arguments to
                    ' ReadDataString. A success moves on to the sector read, and a failure repeats
                    ' this read on the next tick.
                    m_EngineSerialPortAccess.ReadDataString(7634, 262, readMfgData)
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.PREP_FOR_DATA_READ_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try


            Case STATE_MACHINE.PREP_FOR_DATA_READ_STATE
                ' A 1 ms interval lets the block reads follow each other as fast as ticks arrive.
                ' Each tick still blocks inside ReadDataBlock.
                tmrSendDataStateMachine.Interval = 1

                readLocation = 0
                ' The read covers offsets from 0 up to the value returned for sector 1. The total
                ' bar is sized for two passes of that length, reading then writing. For example,
                ' readLastLocation 1024 gives a Maximum of 2049, so the read alone fills just
                ' under half of it.
                readLastLocation = m_EngineSerialPortAccess.ConvertSectorToAddress(1)
                pbSendDataTotal.Minimum = 0
                pbSendDataTotal.Maximum = (readLastLocation * 2) + 1
                pbSendDataTotal.Value = 0
                pbSendData.Minimum = 0
                pbSendData.Maximum = readLastLocation + 1
                pbSendData.Value = 0

                lblStatus.Text = "Getting the Existing Sector Data from the Engine using TIU on " & _
                                 m_EngineSerialPortAccess.m_comPort.PortName & _
                                 "   (" & Hex$(readLocation).Trim.PadLeft(4, "0"c) & ")"
                m_PresentState = STATE_MACHINE.READ_DATA_STATE

            Case STATE_MACHINE.READ_DATA_STATE
                Try
                    Me.Cursor = Cursors.WaitCursor

                    ' Reads one BLOCK_SIZE block per tick. readLocation advances only after
                    ' ReadDataBlock returns, so a failed block is read again from the same offset
                    ' on the next tick.
                    m_EngineSerialPortAccess.ReadDataBlock(readLocation, BLOCK_SIZE)
                    readLocation += BLOCK_SIZE
                    pbSendDataTotal.Value += BLOCK_SIZE
                    pbSendData.Value = readLocation
                    ' The percentage is readLocation over the total bar's span. With readLocation
                    ' 1024 and a Maximum of 2049 it is about 49.98, which CInt rounds to 50, so
                    ' the read phase ends near 50%.
                    lblProgress.Text = CInt((readLocation - pbSendDataTotal.Minimum) / (pbSendDataTotal.Maximum - pbSendDataTotal.Minimum) * 100).ToString & "% Complete"

                    ' Moves on once the offset reaches or passes the end. The retry budget is
                    ' refilled after every good block, so the limit applies only to consecutive
                    ' failures on the same block.
                    If readLocation >= readLastLocation Then
                        m_PresentState = STATE_MACHINE.MERGE_NEW_MFG_DATA_STATE
                    End If

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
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
                    ' MergeMfgData runs before anything is erased, so a failure here repeats only
                    ' the merge on the next tick and leaves the engine unchanged.
                    MergeMfgData()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_FAST_PROGRAMMING_MODE_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try


            Case STATE_MACHINE.SET_FAST_PROGRAMMING_MODE_STATE
                lblStatus.Text = "Change to fast programming mode for Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    ' "Lf", shown as fast programming mode, must be acknowledged before the erase
                    ' starts. SET_NORMAL_PROGRAMMING_MODE_STATE later sends "Lc" after the sector
                    ' is verified.
                    m_EngineSerialPortAccess.SendAndResponseLine("Lf", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.PREP_FOR_ERASE_AND_WRITE_SECTOR_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try


            Case STATE_MACHINE.PREP_FOR_ERASE_AND_WRITE_SECTOR_STATE
                ' Resets the sector cycle: sector 0, full inner and outer retry budgets, an empty
                ' per-sector bar and 1 ms ticks.
                tmrSendDataStateMachine.Interval = 1

                lblStatus.Text = "Sending the SN Data to the Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                sectorNumber = 0
                m_errorMsg = ""
                m_stateRetryCount = RETRY_COUNT
                retryRateCount = 3
                pbSendData.Value = 0

                m_PresentState = STATE_MACHINE.ERASE_SECTOR_STATE

            Case STATE_MACHINE.ERASE_SECTOR_STATE
                lblStatus.Text = "Erasing Sector " & sectorNumber.ToString & _
                                 " from Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    Me.Cursor = Cursors.WaitCursor
                    ' Erase and its check both happen inside this one call, and the write command
                    ' is sent only after it returns.
                    m_EngineSerialPortAccess.EraseAndVerifySector(sectorNumber)
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.BEGIN_WRITE_SECTOR_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try


            Case STATE_MACHINE.BEGIN_WRITE_SECTOR_STATE

                ' The suffix shows curLocation halved in hex; for example, curLocation 512 gives
                ' 256, shown as "(0100)". The division yields a Double, which Hex$ rounds to a
                ' whole number.
                lblStatus.Text = "Writing Sector " & sectorNumber.ToString & _
                                 " to Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName & _
                                 "   (" & Hex$(curLocation / 2).Trim.PadLeft(4, "0"c) & ")"
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    Dim tiuResponse As String
                    ' Gets the sector, the buffer, both offsets and True. The loop in
                    ' WRITE_SECTOR_DATA_STATE runs until curLocation reaches lastLocation, so the
                    ' values these two hold after this call decide how many blocks are sent. A
                    ' reply other than "Success" that throws nothing leaves the state unchanged,
                    ' and the command is sent again next tick without using a retry.
                    tiuResponse = m_EngineSerialPortAccess.SendWriteSectorCommand(sectorNumber, _
                                                                                  m_EngineSerialPortAccess.m_byteCharArray, _
                                                                                  curLocation, _
                                                                                  lastLocation, _
                                                                                  True)

                    If tiuResponse = "Success" Then
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                        m_PresentState = STATE_MACHINE.WRITE_SECTOR_DATA_STATE
                    End If
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try


            Case STATE_MACHINE.WRITE_SECTOR_DATA_STATE
                lblStatus.Text = "Writing Sector " & sectorNumber.ToString & _
                                 " to Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName & _
                                 "   (" & Hex$(curLocation / 2).Trim.PadLeft(4, "0"c) & ")"
                Try
                    ' Sends one BLOCK_SIZE slice of the buffer per tick, starting at curLocation,
                    ' and reads no reply per block. The reply is checked once in
                    ' CHECK_WRITE_SECTOR_RESPONSE_STATE, so the timer interval sets the gap
                    ' between blocks.
                    m_EngineSerialPortAccess.m_comPort.Write(m_EngineSerialPortAccess.m_byteCharArray, curLocation, BLOCK_SIZE)
                Catch ex As Exception
                    ' A failed write goes to ErrorBox at once, without counting retries. Exit
                    ' Select still reaches the re-enable at the end of the handler with the state
                    ' and curLocation unchanged, so the same block is sent again on the next tick.
                    ErrorBox(ex.Message, True)
                    Exit Select
                End Try
                ' Both bars advance by a fixed 256 per block, and the percentage is taken over the
                ' total bar's full span, read half included.
                pbSendData.Value += 256
                pbSendDataTotal.Value += 256
                lblProgress.Text = Convert.ToString(CInt((pbSendDataTotal.Value - pbSendDataTotal.Minimum) / (pbSendDataTotal.Maximum - pbSendDataTotal.Minimum) * 100)) & "% Complete"

                curLocation += BLOCK_SIZE
                ' Once the offset reaches lastLocation, the next tick waits for the single write
                ' reply instead of sending more data.
                If curLocation >= lastLocation Then
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.CHECK_WRITE_SECTOR_RESPONSE_STATE
                End If


            Case STATE_MACHINE.CHECK_WRITE_SECTOR_RESPONSE_STATE
                Try
                    Me.Cursor = Cursors.WaitCursor
                    ' Reads the device's answer to the whole sector write. A success moves on to
                    ' verification, and the status text is set here so that it shows before
                    ' VERIFY_SECTOR_STATE runs.
                    m_EngineSerialPortAccess.CheckWriteSectorResponse()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.VERIFY_SECTOR_STATE
                    lblStatus.Text = "Verifing Sector " & sectorNumber.ToString & _
                                     " from Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                    Me.Update()
                Catch ex As Exception
                    Me.UseWaitCursor = False
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    ' Two-level retry. When the inner count runs out, retryRateCount drops from 3:
                    ' at 2 the sector restarts from erase with 150 ms ticks, at 1 with 250 ms
                    ' ticks, and at 0 ErrorBox is shown. The longer interval spaces out the block
                    ' writes in WRITE_SECTOR_DATA_STATE.
                    If m_stateRetryCount <= 0 Then
                        retryRateCount -= 1
                        If retryRateCount = 0 Then
                            ErrorBox(m_errorMsg, True)
                        Else
                            m_errorMsg = ""
                            m_stateRetryCount = RETRY_COUNT
                            pbSendData.Value = 0
                            ' Moves the total bar back to the end of the read half. For example, a
                            ' Maximum of 2049 gives 2049 / 2 - 1 = 1023.5, which the Integer Value
                            ' property receives as 1024 after rounding to even.
                            pbSendDataTotal.Value = (pbSendDataTotal.Maximum / 2) - 1
                            If retryRateCount > 1 Then
                                tmrSendDataStateMachine.Interval = 150
                                lblRetryRate.Text = "Retrying sector " & sectorNumber.ToString & " at slower rate."
                            Else
                                tmrSendDataStateMachine.Interval = 250
                                lblRetryRate.Text = "Retrying sector " & sectorNumber.ToString & " at slowest rate."
                            End If
                            clbStatus.Items.Insert(0, lblRetryRate.Text)
                            m_PresentState = STATE_MACHINE.ERASE_SECTOR_STATE
                        End If
                    End If
                End Try


            Case STATE_MACHINE.VERIFY_SECTOR_STATE
                ' Once the write has been accepted, ticks return to 1 ms and the retry-rate note
                ' is cleared.
                tmrSendDataStateMachine.Interval = 1
                lblRetryRate.Text = ""

                lblStatus.Text = "Verifing Sector " & sectorNumber.ToString & _
                                 " from Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    Me.Cursor = Cursors.WaitCursor
                    ' Checks the sector against the same buffer that was written. A failure here
                    ' uses the same outer retryRateCount as the check state, but it restarts from
                    ' erase at the 1 ms interval set on entry to this state and shows no rate
                    ' message.
                    m_EngineSerialPortAccess.VerifyWriteSector(sectorNumber, m_EngineSerialPortAccess.m_byteCharArray)
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.COMPLETE_ERASE_AND_WRITE_SECTOR_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If m_stateRetryCount <= 0 Then
                        retryRateCount -= 1
                        If retryRateCount = 0 Then
                            ErrorBox(m_errorMsg, True)
                        Else
                            m_errorMsg = ""
                            m_stateRetryCount = RETRY_COUNT
                            pbSendData.Value = 0
                            pbSendDataTotal.Value = (pbSendDataTotal.Maximum / 2) - 1
                            m_PresentState = STATE_MACHINE.ERASE_SECTOR_STATE
                        End If
                    End If
                End Try


            Case STATE_MACHINE.COMPLETE_ERASE_AND_WRITE_SECTOR_STATE
                ' sectorNumber is not advanced in this handler, so once sector 0 verifies the
                ' machine goes straight to leaving fast programming mode.
                m_PresentState = STATE_MACHINE.SET_NORMAL_PROGRAMMING_MODE_STATE


            Case STATE_MACHINE.SET_NORMAL_PROGRAMMING_MODE_STATE
                ' The remaining steps run on 250 ms ticks instead of the 1 ms pace used for the
                ' transfer.
                tmrSendDataStateMachine.Interval = 250

                lblStatus.Text = "Change to normal programming mode for Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    ' "Lc", shown as normal programming mode, undoes the "Lf" sent before the
                    ' erase. The log is written only after this command is acknowledged.
                    m_EngineSerialPortAccess.SendAndResponseLine("Lc", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.APPEND_TO_FILE_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try


            Case STATE_MACHINE.APPEND_TO_FILE_STATE
                lblStatus.Text = "Appending SN Data to Serial Number log file"
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                ' The power warning is hidden because all writes to the engine have finished by
                ' this point.
                lblPowerWarning.Visible = False
                ' The next state is set only after logging succeeds, so a failed log write is
                ' retried on the next tick. The third failure shows ErrorBox.
                Try
                    WriteMfgData()
                    m_PresentState = STATE_MACHINE.COMPLETE_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try


            Case STATE_MACHINE.COMPLETE_STATE
                lblNote.Text = "NOTE: This information reflects the last serial number programmed."
                lblStatus.Text = "Completed Sending Serial Number Data to Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                ' Stops this machine and uses Exit Sub to skip the re-enable at the end of the
                ' handler. The state is left at SCAN_DISABLE_STATE so that if this timer is
                ' enabled again, the next run reuses the open port. Only the read-back timer is
                ' left running.
                tmrSendDataStateMachine.Enabled = False
                m_PresentState = STATE_MACHINE.SCAN_DISABLE_STATE
                tmrReadBackStateMachine.Enabled = True
                Me.Cursor = Cursors.Default
                Exit Sub


            Case STATE_MACHINE.CANCEL_STATE
                ' Closing the form and exiting early leave both timers disabled, because the
                ' re-enable at the end of the handler is skipped.
                Me.Close()
                Exit Sub

        End Select

        ' Reached by every state that does not Exit Sub, including after Exit Select in
        ' WRITE_SECTOR_DATA_STATE. It starts the timer again so that the state set above runs on
        ' the next tick.
        tmrSendDataStateMachine.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

End Class
