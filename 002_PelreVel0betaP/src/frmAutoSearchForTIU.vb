Imports System.IO.Ports '  System.IO.Port class allows direct serial port access.
Imports System.Threading '  Namespace used by the Thread, Monitor, and AutoResetEvent classes.
Imports System.Media ' Namespace Gives access to System sounds

''' <summary>
''' Wizard form that walks the serial ports with a timer-driven state machine until the TIU answers,
''' then saves that port name in My.Settings.ComPort.
''' </summary>
Public Class frmAutoSearchForTIU

    'Timer Constants and Variables
    Private Const RETRY_COUNT As Integer = 3
    Private m_errorMsg As String = ""
    Private m_stateRetryCount As Integer = RETRY_COUNT
    Private m_PresentState As STATE_MACHINE = STATE_MACHINE.PREP_FOR_GET_PORTS_STATE

    ' Get Engine Address Variables
    Private m_EngineSerialPortAccess As New class_EngineSerialPort
    Private m_engineAddress As String = Nothing
    Private m_engineAddressDisplay As String = Nothing
    Public Enum STATE_MACHINE                'All possible states
        PREP_FOR_GET_PORTS_STATE
        GET_PORTS_STATE
        OPEN_PORT_STATE
        SEARCH_FOR_TIU_STATE
        GET_PASSWORD_STATE
        COMPLETE_STATE
        CANCEL_STATE

    End Enum

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        ' If timer is running - shut down - on form close timer is stopped.
        Me.Close()
        ' Note: Form Closing code will run this a well.

    End Sub

    ''' <summary>
    ''' A close from CANCEL_STATE skips the prompt. Any other close, such as CANCEL or the window X,
    ''' asks first and can be refused.
    ''' </summary>
    Private Sub frmAutoSearchForTIU_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim userResponse As Short

        If m_PresentState <> STATE_MACHINE.CANCEL_STATE Then
            ' Hold the timer while the prompt is up so no tick runs behind it.
            Dim timerWasRunning As Boolean = tmrStateMachine.Enabled
            tmrStateMachine.Enabled = False
            'Give user option to stop search or continue search.
            userResponse = MsgBox("Are you sure you want to stop" & Chr(13) & Chr(10) _
                                  & "Auto Search for TIU?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2)

            'If user says no, cancel the close and continue the search.
            If userResponse = vbNo Then
                ' The timer is put back as it was, so a running search carries on.
                tmrStateMachine.Enabled = timerWasRunning
                e.Cancel = True
                Exit Sub
            End If
        End If

        'Shut down everything
        If m_EngineSerialPortAccess.m_comPort.IsOpen Then
            ' Release the port so the main program can open it after this form closes.
            m_EngineSerialPortAccess.m_comPort.Close()
        End If

        ' Enable main form
        mdiLoaderParent.EnableChoices(True)

    End Sub

    Private Sub tmrStateMachine_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrStateMachine.Tick
        ' Statics keep their values across ticks and across START clicks. The scan runs from the
        ' last port name down and wraps, so with 3 ports the order is 2, 1, 0, 2 and so on.
        Static comNumInd As Integer = -1
        Static dotCount As Integer = 0


        ' Stop ticks while this step runs, because MsgBox and serial calls can outlast the 250 ms
        ' interval. Every path except CANCEL_STATE turns the timer back on at the end.
        tmrStateMachine.Enabled = False

        'STATE MACHINE CODE GOES HERE

        Select Case m_PresentState
            Case STATE_MACHINE.PREP_FOR_GET_PORTS_STATE ' First State In State Machine
                'Setup Screen then go straight to get ports state
                grpStatusBox.Visible = True
                ' Hiding START keeps a second click from resetting the state mid-search.
                btnStartTIUSearch.Visible = False
                pnlInstructions.Visible = True
                btnCancel.Visible = True

                dotCount = 0

                m_PresentState = STATE_MACHINE.GET_PORTS_STATE

            Case STATE_MACHINE.GET_PORTS_STATE
                'Get All available com ports to scan through for TIU
                If My.Computer.Ports.SerialPortNames.Count = 0 Then
                    MsgBox("Critical Error. Unable to continue." & Chr(13) & Chr(10) &
                           "No serial ports are detected on this computer.",
                           vbCritical)
                    m_PresentState = STATE_MACHINE.CANCEL_STATE

                Else
                    If comNumInd = -1 Then
                        comNumInd = My.Computer.Ports.SerialPortNames.Count - 1
                    Else
                        comNumInd -= 1
                        If comNumInd < 0 OrElse comNumInd >= My.Computer.Ports.SerialPortNames.Count Then
                            comNumInd = My.Computer.Ports.SerialPortNames.Count - 1
                        End If
                    End If

                    m_PresentState = STATE_MACHINE.OPEN_PORT_STATE
                End If

            Case STATE_MACHINE.OPEN_PORT_STATE
                Dim comPortToTest As String = My.Computer.Ports.SerialPortNames(comNumInd)
                Try
                    ' SerialPort refuses a PortName change while it is open, so it is closed
                    ' first.
                    If m_EngineSerialPortAccess.m_comPort.IsOpen Then
                        m_EngineSerialPortAccess.m_comPort.Close()
                    End If
                    m_EngineSerialPortAccess.m_comPort.PortName = comPortToTest
                    m_EngineSerialPortAccess.m_comPort.BaudRate = 57600
                    m_EngineSerialPortAccess.m_comPort.Open()
                    m_PresentState = STATE_MACHINE.SEARCH_FOR_TIU_STATE

                Catch ex As Exception
                    ' OK moves on to the next port, and Cancel ends the search.
                    If MsgBox("WARNING: Unable to search for TIU on " & comPortToTest & Chr(13) & Chr(10) &
                              ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) &
                              "Another running program may be using this port.", vbQuestion + vbOKCancel + vbCritical) = MsgBoxResult.Ok Then
                        m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                    Else
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    End If

                End Try
            Case STATE_MACHINE.SEARCH_FOR_TIU_STATE
                Dim stateResponse As String

                'Show the "Searching For TIU" message with one more dot in line with each scan of port.
                lblStatus.Text = "Searching for TIU on " & m_EngineSerialPortAccess.m_comPort.PortName _
                                  & " ".PadRight(dotCount, ".")

                dotCount += 1
                ' After 51 attempts the user is warned and the count starts over.
                If dotCount > 50 Then
                    MsgBox("WARNING: The program is having a hard time finding a TIU connected." & Chr(13) & Chr(10) &
                           "Confirm that all the connections are correct and cycle power on the TIU.",
                           vbExclamation)
                    dotCount = 0
                End If
                ' Repaint now, because the serial exchange below blocks the UI thread.
                Me.Update()

                Try
                    ' If there is no TIU get an exception for com port access or if port is already open.

                    '*** NOTE: REMINDER:
                    ' If there is not TIU connected - this will always be a port issue.

                    'TIU Search Code - Does the search and determines if password is needed.
                    stateResponse = m_EngineSerialPortAccess.CheckForY1EchoAndResponse()

                    ' Any other reply leaves the state unchanged, so the same port is tried again
                    ' on the next tick.
                    If stateResponse = "Success" Then
                        m_PresentState = STATE_MACHINE.COMPLETE_STATE
                    ElseIf stateResponse = "Need Password" Then
                        m_PresentState = STATE_MACHINE.GET_PASSWORD_STATE
                    End If
                Catch ex As Exception
                    ' An exception means no TIU on this port, so move to the next one.
                    m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                End Try

            Case STATE_MACHINE.GET_PASSWORD_STATE
                lblStatus.Text = "Unlocking the TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                Me.Update()
                Try
                    m_EngineSerialPortAccess.UnlockTIUWithPassword()
                    m_PresentState = STATE_MACHINE.COMPLETE_STATE
                Catch ex As Exception
                    ' A failed unlock restarts the scan from the next port.
                    m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                End Try

            Case STATE_MACHINE.COMPLETE_STATE ' Last State In State Machine
                lblStatus.Text = "TIU Found on " & m_EngineSerialPortAccess.m_comPort.PortName
                Me.Update()
                SystemSounds.Exclamation.Play()
                MsgBox("Auto Search for TIU is Complete!" & Chr(13) & Chr(10) & lblStatus.Text, MsgBoxStyle.Information)
                'Store the comport setting.
                My.Settings.ComPort = m_EngineSerialPortAccess.m_comPort.PortName
                ' CANCEL_STATE lets the close skip the confirmation prompt.
                m_PresentState = STATE_MACHINE.CANCEL_STATE

            Case STATE_MACHINE.CANCEL_STATE
                Me.Close() ' Allow form closing code to perform all the shut down work.
                Exit Sub   ' Exit without restarrting timer -- Form is closing.
        End Select 'm_PresentState

        tmrStateMachine.Enabled = True

    End Sub 'tmrStateMachine_Tick

    ''' <summary>
    ''' Cancel sets CANCEL_STATE so the next tick closes the form. Any other answer clears the
    ''' stored message and refills the retry count.
    ''' </summary>
    Private Sub ErrorBox(ByVal errorMessage As String, Optional ByVal retryButton As Boolean = True)

        SystemSounds.Asterisk.Play()

        If retryButton = True Then

            If MsgBox("An Error has occured during " & Chr(13) & Chr(10) &
                      Me.lblTitle.Text & Chr(13) & Chr(10) & Chr(13) & Chr(10) &
                      "Logged as Error in" & Chr(13) & Chr(10) &
                      m_PresentState.ToString & Chr(13) & Chr(10) &
                      Me.lblStatus.Text & Chr(13) & Chr(10) &
                      errorMessage, vbCritical + vbOKCancel + vbYesNo + vbQuestion) = MsgBoxResult.Cancel Then

                m_PresentState = STATE_MACHINE.CANCEL_STATE
            Else
                m_errorMsg = ""
                m_stateRetryCount = RETRY_COUNT
            End If


        Else
            If MsgBox("An Error has occured during " & Chr(13) & Chr(10) &
                      Me.lblTitle.Text & Chr(13) & Chr(10) & Chr(13) & Chr(10) &
                      "Logged as Error in" & Chr(13) & Chr(10) &
                      m_PresentState.ToString & Chr(13) & Chr(10) &
                      Me.lblStatus.Text & Chr(13) & Chr(10) &
                      errorMessage, vbExclamation) = vbOK Then

                m_PresentState = STATE_MACHINE.CANCEL_STATE
            End If

        End If
    End Sub

    Private Sub btnStartTIUSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartTIUSearch.Click
        ' dotCount is reset in PREP, but comNumInd is not, so a restart resumes the port rotation
        ' where it stopped.
        m_PresentState = STATE_MACHINE.PREP_FOR_GET_PORTS_STATE 'First State In State Machine
        tmrStateMachine.Enabled = True
    End Sub

End Class
