''' <summary>
''' Reads the serial number data back from the one engine on the track, the same way the read-back
''' of frmSendingSNToEngineFromFile does, and shows it.
''' </summary>
Public Class frmGettingMfgDataFromEngine

    Private Const RETRY_COUNT = 3

    Private Enum STATE_MACHINE
        PREP_FOR_GET_PORTS_STATE = 0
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
        ENGINE_MEMORY_SIZE_STATE
        READ_MFG_DATA_STATE
        READ_LOADER_DATA_STATE
        READ_DSP_CODE_DATA_STATE
        SET_SCS_MODE_2ND_TIME_STATE
        SEND_STARTUP_STATE
        SEND_FEATURE_RESET_STATE
        SCAN_ENABLE_STATE
        COMPLETE_STATE
        CANCEL_STATE
    End Enum

    Private m_EngineSerialPortAccess As New class_EngineSerialPort
    Private m_PresentState As STATE_MACHINE = STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
    Private m_engineAddress As String = Nothing
    Private m_errorMsg As String = ""
    Private m_stateRetryCount As Integer = RETRY_COUNT

    Private Sub btnStartTIUSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartTIUSearch.Click
        m_PresentState = STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
        tmrStateMachine.Enabled = True
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click, btnExit.Click
        Me.Close()
    End Sub

    Private Sub frmGettingMfgDataFromEngine_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        tmrStateMachine.Enabled = False
        If m_EngineSerialPortAccess.m_comPort.IsOpen Then
            m_EngineSerialPortAccess.m_comPort.Close()
        End If
        Call mdiLoaderParent.EnableChoices(True)
    End Sub

    ' Moves on to the next state with a fresh set of retries.
    Private Sub NextState(ByVal state As STATE_MACHINE)
        m_errorMsg = ""
        m_stateRetryCount = RETRY_COUNT
        m_PresentState = state
    End Sub

    Private Sub ShowStatus(ByVal text As String)
        lblStatus.Text = text & " using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
        lstStatus.Items.Insert(0, lblStatus.Text)
        Me.Update()
    End Sub

    Private Sub ShowField(ByVal field As String, ByVal value As String)
        lvMfgData.Items.Add(field).SubItems.Add(value)
    End Sub

    Private Sub tmrStateMachine_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrStateMachine.Tick
        Static access_port As Integer = -1
        Static totalWait As Integer = 0
        Dim strData As String = Nothing
        Dim strMsg As String

        tmrStateMachine.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        Try
            Select Case m_PresentState
                Case STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
                    pnlInstructions.Visible = False
                    btnStartTIUSearch.Visible = False
                    btnExit.Visible = False
                    btnCancel.Visible = True
                    lvMfgData.Items.Clear()
                    lblEngineAddress.Text = "??"
                    lblEngineType.Text = "??"
                    lblEngineMemory.Text = "??"
                    m_engineAddress = Nothing
                    totalWait = 0
                    NextState(STATE_MACHINE.GET_PORTS_STATE)

                Case STATE_MACHINE.GET_PORTS_STATE
                    If My.Computer.Ports.SerialPortNames.Count = 0 Then
                        MsgBox("Critical Error. Unable to continue." & vbNewLine &
                               "No serial ports are detected on this computer.", MsgBoxStyle.Critical)
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    Else
                        access_port -= 1
                        If access_port < 0 OrElse access_port >= My.Computer.Ports.SerialPortNames.Count Then access_port = My.Computer.Ports.SerialPortNames.Count - 1
                        m_PresentState = STATE_MACHINE.OPEN_PORT_STATE
                    End If

                Case STATE_MACHINE.OPEN_PORT_STATE
                    Dim strPort As String = My.Settings.ComPort
                    If strPort = "Auto" Then strPort = My.Computer.Ports.SerialPortNames.Item(access_port)
                    Try
                        If m_EngineSerialPortAccess.m_comPort.IsOpen Then m_EngineSerialPortAccess.m_comPort.Close()
                        m_EngineSerialPortAccess.m_comPort.PortName = strPort
                        m_EngineSerialPortAccess.m_comPort.BaudRate = 57600
                        m_EngineSerialPortAccess.m_comPort.Open()
                        m_PresentState = STATE_MACHINE.SEARCH_FOR_TIU_STATE
                    Catch ex As Exception
                        If MsgBox("WARNING: Unable to search for TIU on " & strPort & vbNewLine & ex.Message & vbNewLine & vbNewLine &
                                  "Another running program may be using this port.",
                                  MsgBoxStyle.Exclamation + MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                            m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                        Else
                            m_PresentState = STATE_MACHINE.CANCEL_STATE
                        End If
                    End Try

                Case STATE_MACHINE.SEARCH_FOR_TIU_STATE
                    ShowStatus("Searching for TIU")
                    totalWait += 1
                    If totalWait > 50 Then
                        MsgBox("WARNING: The program is having a hard time finding a TIU connected." & vbNewLine &
                               "Confirm that all the connections are correct and cycle power on the TIU.", MsgBoxStyle.Exclamation)
                        totalWait = 0
                    End If
                    Try
                        strMsg = m_EngineSerialPortAccess.CheckForY1EchoAndResponse
                        If strMsg = "Success" Then
                            m_PresentState = STATE_MACHINE.SCAN_DISABLE_STATE
                        ElseIf strMsg = "Need Password" Then
                            m_PresentState = STATE_MACHINE.GET_PASSWORD_STATE
                        End If
                    Catch ex As Exception
                        m_PresentState = STATE_MACHINE.GET_PORTS_STATE ' No TIU - try another port
                    End Try

                Case STATE_MACHINE.GET_PASSWORD_STATE
                    ShowStatus("Unlocking the TIU")
                    Try
                        m_EngineSerialPortAccess.UnlockTIUWithPassword()
                        m_PresentState = STATE_MACHINE.SCAN_DISABLE_STATE
                    Catch ex As Exception
                        m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                    End Try

                Case STATE_MACHINE.SCAN_DISABLE_STATE
                    lblTIUFound.Text = "TIU FOUND ON " & m_EngineSerialPortAccess.m_comPort.PortName
                    My.Settings.ComPort = m_EngineSerialPortAccess.m_comPort.PortName
                    ShowStatus("Disabling Scan")
                    m_EngineSerialPortAccess.SendAndResponseLine("X0", " okay")
                    NextState(STATE_MACHINE.CHECK_FOR_ENGINES_STATE)

                Case STATE_MACHINE.CHECK_FOR_ENGINES_STATE
                    ShowStatus("Checking for Engine")
                    Dim engCount As Integer = m_EngineSerialPortAccess.CheckForExistingEngines(m_engineAddress)
                    If engCount = 0 Then
                        MsgBox("Critical Error.  Unable to continue" & vbNewLine & vbNewLine &
                               "No Engine was found on the track." & vbNewLine &
                               "Place one engine on the track and retry.", MsgBoxStyle.Exclamation)
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    ElseIf engCount > 1 Then
                        MsgBox("Critical Error.  Unable to continue" & vbNewLine & vbNewLine &
                               "Multiple Engines (" & engCount.ToString & ") were found on the track." & vbNewLine &
                               "Place only one engine on the track and retry.", MsgBoxStyle.Exclamation)
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    Else
                        ' Shown one less than the raw address above 1, as the other engine forms do.
                        lblEngineAddress.Text = IIf(CInt(m_engineAddress) > 1, CInt(m_engineAddress) - 1, m_engineAddress).ToString
                        NextState(STATE_MACHINE.SET_WORKING_ADDRESS_STATE)
                    End If

                Case STATE_MACHINE.SET_WORKING_ADDRESS_STATE
                    ShowStatus("Setting working engine address " & lblEngineAddress.Text)
                    m_EngineSerialPortAccess.SendAndResponseLine("y" & m_engineAddress, " okay")
                    NextState(STATE_MACHINE.SET_SCS_MODE_STATE)

                Case STATE_MACHINE.SET_SCS_MODE_STATE
                    ShowStatus("Setting SCS mode")
                    m_EngineSerialPortAccess.SetSCSMode()
                    NextState(STATE_MACHINE.SET_THROTTLE_STATE)

                Case STATE_MACHINE.SET_THROTTLE_STATE
                    ShowStatus("Setting throttle off")
                    m_EngineSerialPortAccess.SendAndResponseLine("s0000", " okay")
                    NextState(STATE_MACHINE.SET_VOLUME_STATE)

                Case STATE_MACHINE.SET_VOLUME_STATE
                    ShowStatus("Setting volume off")
                    m_EngineSerialPortAccess.SendAndResponseLine("v0000", " okay")
                    NextState(STATE_MACHINE.SET_LIGHTS_STATE)

                Case STATE_MACHINE.SET_LIGHTS_STATE
                    ShowStatus("Setting lights off")
                    m_EngineSerialPortAccess.SendAndResponseLine("aa0", " okay")
                    NextState(STATE_MACHINE.SET_QUALITY_STATE)

                Case STATE_MACHINE.SET_QUALITY_STATE
                    ShowStatus("Checking quality of connection")
                    Dim quallevel As Integer = m_EngineSerialPortAccess.CheckQuality()
                    If quallevel >= 95 Then
                        NextState(STATE_MACHINE.GET_ENGINE_TYPE_STATE)
                    Else
                        MsgBox("Critical Error.  Unable to continue" & vbNewLine & vbNewLine &
                               "Track Interface Quality level is too low. (" & quallevel.ToString & ")" & vbNewLine &
                               "Try to improve the Engine on the track and retry.", MsgBoxStyle.Exclamation)
                        NextState(STATE_MACHINE.PREP_FOR_GET_PORTS_STATE)
                    End If

                Case STATE_MACHINE.GET_ENGINE_TYPE_STATE
                    ShowStatus("Getting engine type")
                    m_EngineSerialPortAccess.GetEngineType()
                    lblEngineType.Text = m_EngineSerialPortAccess.m_engineType
                    NextState(STATE_MACHINE.LONG_ADDRESS_SUPPORT_STATE)

                Case STATE_MACHINE.LONG_ADDRESS_SUPPORT_STATE
                    ShowStatus("Determine long address support")
                    m_EngineSerialPortAccess.TIULongAddressSupport()
                    NextState(STATE_MACHINE.EXTENDED_ADDRESS_SUPPORT_STATE)

                Case STATE_MACHINE.EXTENDED_ADDRESS_SUPPORT_STATE
                    ShowStatus("Determine extended address support")
                    m_EngineSerialPortAccess.TIUExtendedAddressSupport()
                    NextState(STATE_MACHINE.ENGINE_MEMORY_SIZE_STATE)

                Case STATE_MACHINE.ENGINE_MEMORY_SIZE_STATE
                    ShowStatus("Determine Engine memory size")
                    m_EngineSerialPortAccess.EngineMemorySize()
                    lblEngineMemory.Text = m_EngineSerialPortAccess.m_engineMemorySize
                    lblEngineType.Text = m_EngineSerialPortAccess.m_engineType
                    NextState(STATE_MACHINE.READ_MFG_DATA_STATE)

                Case STATE_MACHINE.READ_MFG_DATA_STATE
                    ShowStatus("Getting the SN Data from the Engine")
                    m_EngineSerialPortAccess.ReadDataString(7634, 262, strData)
                    ' The record layout that MergeMfgData writes at this address.
                    ShowField("Cab Number", Mid(strData, 1, 32).Trim)
                    ShowField("Road Name", Mid(strData, 33, 32).Trim)
                    ShowField("Engine Name", Mid(strData, 65, 32).Trim)
                    ShowField("Serial Number", Mid(strData, 97, 32).Trim)
                    ShowField("Date", Mid(strData, 129, 2) & "/" & Mid(strData, 131, 2) & "/" & Mid(strData, 133, 2))
                    ShowField("Flash Code Filename", Mid(strData, 135, 32).Trim)
                    ShowField("PCB Revision", Mid(strData, 167, 32).Trim)
                    ShowField("Sound Filename", Mid(strData, 199, 32).Trim)
                    ShowField("Customer Name", Mid(strData, 248, 15).Trim)
                    NextState(STATE_MACHINE.READ_LOADER_DATA_STATE)

                Case STATE_MACHINE.READ_LOADER_DATA_STATE
                    ShowStatus("Getting the Loader Data from the Engine")
                    m_EngineSerialPortAccess.ReadDataString(6480, 26, strData)
                    ShowField("Loaded by PC", Mid(strData, 1, 9).Trim)
                    If IsNumeric(Mid(strData, 10, 2).Trim) Then
                        ShowField("Loaded at Address", (CInt(Mid(strData, 10, 2).Trim) + 1).ToString)
                    End If
                    ShowField("Loader Date", Mid(strData, 12, 2) & "/" & Mid(strData, 14, 2) & "/" & Mid(strData, 16, 2))
                    NextState(STATE_MACHINE.READ_DSP_CODE_DATA_STATE)

                Case STATE_MACHINE.READ_DSP_CODE_DATA_STATE
                    ShowStatus("Getting Flash Code Data from the Engine")
                    m_EngineSerialPortAccess.ReadDSPCodeData(strData)
                    ShowField("Flash Code", strData)
                    NextState(STATE_MACHINE.SET_SCS_MODE_2ND_TIME_STATE)

                Case STATE_MACHINE.SET_SCS_MODE_2ND_TIME_STATE
                    ShowStatus("Setting SCS mode")
                    m_EngineSerialPortAccess.SetSCSMode()
                    NextState(STATE_MACHINE.SEND_STARTUP_STATE)

                Case STATE_MACHINE.SEND_STARTUP_STATE
                    ShowStatus("Sending startup")
                    m_EngineSerialPortAccess.SendAndResponseLine("u4", " okay")
                    NextState(STATE_MACHINE.SEND_FEATURE_RESET_STATE)

                Case STATE_MACHINE.SEND_FEATURE_RESET_STATE
                    ShowStatus("Sending Feature Reset")
                    m_EngineSerialPortAccess.m_comPort.ReadTimeout = 1500
                    m_EngineSerialPortAccess.SendAndResponseLine("F0", " okay")
                    m_EngineSerialPortAccess.m_comPort.ReadTimeout = 500
                    NextState(STATE_MACHINE.SCAN_ENABLE_STATE)

                Case STATE_MACHINE.SCAN_ENABLE_STATE
                    ShowStatus("Enabling the Scan")
                    m_EngineSerialPortAccess.SendAndResponseLine("X1", " okay")
                    NextState(STATE_MACHINE.COMPLETE_STATE)

                Case STATE_MACHINE.COMPLETE_STATE
                    If m_EngineSerialPortAccess.m_comPort.IsOpen Then m_EngineSerialPortAccess.m_comPort.Close()
                    lblStatus.Text = "Displaying the Serial Number Data from the Engine"
                    btnCancel.Visible = False
                    btnExit.Visible = True
                    btnStartTIUSearch.Visible = True
                    Me.Cursor = Cursors.Default
                    System.Media.SystemSounds.Exclamation.Play()
                    Exit Sub

                Case STATE_MACHINE.CANCEL_STATE
                    Me.Close()
                    Exit Sub
            End Select

        Catch ex As Exception
            ' The state stays the same, so the next tick repeats the step; after three failures in
            ' a row the user chooses to retry or to cancel.
            m_errorMsg = m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
            m_stateRetryCount -= 1
            If m_stateRetryCount <= 0 Then
                If MsgBox("An Error has occured during " & vbCrLf & lblTitle.Text & vbCrLf & vbCrLf & "Logged as Error in" & vbCrLf &
                          m_PresentState.ToString & vbCrLf & lblStatus.Text & vbCrLf & m_errorMsg,
                          MsgBoxStyle.Exclamation + MsgBoxStyle.RetryCancel) = MsgBoxResult.Cancel Then
                    m_PresentState = STATE_MACHINE.CANCEL_STATE
                Else
                    NextState(m_PresentState)
                End If
            End If
        End Try
        tmrStateMachine.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

End Class
