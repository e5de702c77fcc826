''' <summary>
''' Loads a code file (Motorola S-records) into the TIU through its byte-level loader
''' (class_TIUSerialPort), one timer-driven state per tick like the other transfer forms.
''' </summary>
Public Class frmSendingCodeToTIU
    Public Enum STATE_MACHINE
        SELECT_FILE_STATE
        LOAD_FILE_STATE
        GET_PORTS_STATE
        OPEN_PORT_STATE
        SEARCH_FOR_TIU_STATE
        VERIFY_ID_STATE
        SET_BAUD_STATE
        ERASE_STATE
        CHECK_ERASE_STATE
        SEND_DATA_STATE
        COMPLETE_STATE
        CANCEL_STATE
    End Enum

    Private Const RETRY_COUNT As Integer = 3
    Private Const BLOCK_SIZE As Integer = 256
    ''' <summary>
    ''' The loader takes 21-bit addresses.
    ''' </summary>
    Private Const END_ADDRESS As Integer = &H1FFFFF

    Private m_errorMsg As String = ""
    Private m_stateRetryCount As Integer = RETRY_COUNT
    Private m_PresentState As STATE_MACHINE = STATE_MACHINE.SELECT_FILE_STATE
    Private m_TIUSerialPortAccess As New class_TIUSerialPort
    Private m_SRecordFileAccess As New class_MotorolaSRecordFile
    Private m_FileUtils As New class_FileUtils
    ''' <summary>
    ''' The code image indexed by address, 0xFF where the file holds nothing, and the start
    ''' addresses of the blocks that hold code.
    ''' </summary>
    Private m_codeData(END_ADDRESS) As Byte
    Private m_blockAddresses As New List(Of Integer)

    ''' <summary>
    ''' The setting that remembers the last file; the remote's form keeps its own.
    ''' </summary>
    Protected Overridable Property LastCodeFileName As String
        Get
            Return My.Settings.LastTIUFileName
        End Get
        Set(value As String)
            My.Settings.LastTIUFileName = value
        End Set
    End Property

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Private Sub frmSendingCodeToTIU_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If m_PresentState <> STATE_MACHINE.CANCEL_STATE Then
            Dim timerWasRunning As Boolean = tmrStateMachine.Enabled
            tmrStateMachine.Enabled = False
            If MsgBox("Are you sure you want to stop" & vbCrLf & lblTitle.Text & "?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.No Then
                e.Cancel = True
                tmrStateMachine.Enabled = timerWasRunning
                Exit Sub
            End If
        End If

        If m_TIUSerialPortAccess.m_comPort.IsOpen Then
            m_TIUSerialPortAccess.m_comPort.Close()
        End If
        mdiLoaderParent.EnableChoices(True)
        tmrStateMachine.Enabled = False
    End Sub

    ''' <summary>
    ''' Fills m_codeData from the file, two hex characters per byte, and lists the blocks to send.
    ''' </summary>
    Private Sub LoadCodeFile(ByVal FileName As String)
        Dim address As Integer

        m_SRecordFileAccess.ConvertFile(FileName)
        If m_SRecordFileAccess.m_startAddress + m_SRecordFileAccess.m_fileMemorySize - 1 > END_ADDRESS Then
            Throw New ApplicationException("Application Error #2 - LoadCodeFile()" & vbCrLf & "The code reaches past address " & Hex(END_ADDRESS) & ".")
        End If
        For address = 0 To END_ADDRESS
            m_codeData(address) = &HFF
        Next
        For address = m_SRecordFileAccess.m_startAddress To m_SRecordFileAccess.m_startAddress + m_SRecordFileAccess.m_fileMemorySize - 1
            m_codeData(address) = Convert.ToByte(New String(m_SRecordFileAccess.m_byteCharArray, 2 * address, 2), 16)
        Next

        m_blockAddresses.Clear()
        For address = 0 To END_ADDRESS Step BLOCK_SIZE
            For index As Integer = address To address + BLOCK_SIZE - 1
                If m_codeData(index) <> &HFF Then
                    m_blockAddresses.Add(address)
                    Exit For
                End If
            Next
        Next
        If m_blockAddresses.Count = 0 Then
            Throw New ApplicationException("Application Error #1 - LoadCodeFile()" & vbCrLf & "The file holds no code.")
        End If
    End Sub

    Private Sub tmrStateMachine_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrStateMachine.Tick
        ' Static locals keep the port cycling and the block position from one tick to the next.
        Static lastPortIndex As Integer = -1
        Static blocksSent As Integer = 0
        Static dotCount As Integer = 0

        tmrStateMachine.Enabled = False
        Me.Cursor = Cursors.AppStarting

        Select Case m_PresentState
            Case STATE_MACHINE.SELECT_FILE_STATE
                Try
                    If LastCodeFileName = Nothing Then
                        dlgOpenCodeFile.InitialDirectory = Application.StartupPath & "\My MELMEZA Files"
                    Else
                        dlgOpenCodeFile.InitialDirectory = m_FileUtils.TrimFileName(LastCodeFileName)
                    End If
                    If dlgOpenCodeFile.ShowDialog = DialogResult.OK Then
                        m_PresentState = STATE_MACHINE.LOAD_FILE_STATE
                    Else
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    End If
                Catch ex As Exception
                    m_PresentState = STATE_MACHINE.CANCEL_STATE
                End Try

            Case STATE_MACHINE.LOAD_FILE_STATE
                Try
                    LastCodeFileName = dlgOpenCodeFile.FileName
                    LoadCodeFile(dlgOpenCodeFile.FileName)
                    lblFileName.Text = dlgOpenCodeFile.FileName
                    pbSendData.Minimum = 0
                    pbSendData.Maximum = m_blockAddresses.Count
                    pbSendData.Value = 0
                    btnStartTIUSearch.Visible = False
                    blocksSent = 0
                    dotCount = 0
                    m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                Catch ex As Exception
                    MsgBox("Code File Error.   Try again or call for support." & vbCrLf & vbCrLf & dlgOpenCodeFile.FileName & vbCrLf & ex.Message, MsgBoxStyle.Critical)
                    m_PresentState = STATE_MACHINE.CANCEL_STATE
                End Try

            Case STATE_MACHINE.GET_PORTS_STATE
                If My.Computer.Ports.SerialPortNames.Count = 0 Then
                    MsgBox("Critical Error. Unable to continue." & vbCrLf & "No serial ports are detected on this computer.", MsgBoxStyle.Critical)
                    m_PresentState = STATE_MACHINE.CANCEL_STATE
                    Exit Select
                End If
                ' Ports are tried from the last one down, wrapping around.
                lastPortIndex -= 1
                If lastPortIndex < 0 OrElse lastPortIndex >= My.Computer.Ports.SerialPortNames.Count Then lastPortIndex = My.Computer.Ports.SerialPortNames.Count - 1
                m_PresentState = STATE_MACHINE.OPEN_PORT_STATE

            Case STATE_MACHINE.OPEN_PORT_STATE
                Dim port As String
                If My.Settings.ComPort = "Auto" Then
                    port = My.Computer.Ports.SerialPortNames.Item(lastPortIndex)
                Else
                    port = My.Settings.ComPort
                End If
                Try
                    If m_TIUSerialPortAccess.m_comPort.IsOpen Then
                        m_TIUSerialPortAccess.m_comPort.Close()
                    End If
                    m_TIUSerialPortAccess.m_comPort.PortName = port
                    m_TIUSerialPortAccess.m_comPort.BaudRate = 9600
                    m_TIUSerialPortAccess.m_comPort.Open()
                    m_PresentState = STATE_MACHINE.SEARCH_FOR_TIU_STATE
                Catch ex As Exception
                    If MsgBox("WARNING: Unable to search for TIU on " & port & vbCrLf & ex.Message & vbCrLf & vbCrLf & "Another running program may be using this port.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                        m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                    Else
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    End If
                End Try

            Case STATE_MACHINE.SEARCH_FOR_TIU_STATE
                lblStatus.Text = "Searching for TIU on " & m_TIUSerialPortAccess.m_comPort.PortName & " ".PadRight(dotCount, "."c)
                dotCount += 1
                If dotCount > 50 Then
                    MsgBox("WARNING: The program is having a hard time finding a TIU connected." & vbCrLf & "Confirm that all the connections are correct and cycle power on the TIU.", MsgBoxStyle.Exclamation)
                    dotCount = 0
                End If
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    ' A null first, in case the loader is out of step, then the B0 echo.
                    m_TIUSerialPortAccess.SendNull()
                    m_TIUSerialPortAccess.CheckForB0Echo()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.VERIFY_ID_STATE
                Catch ex As Exception
                    m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                End Try

            Case STATE_MACHINE.VERIFY_ID_STATE
                RunStep("Checking the ID on " & m_TIUSerialPortAccess.m_comPort.PortName, AddressOf m_TIUSerialPortAccess.VerifyTheIDRegister, STATE_MACHINE.SET_BAUD_STATE)

            Case STATE_MACHINE.SET_BAUD_STATE
                RunStep("Setting 38400 baud on " & m_TIUSerialPortAccess.m_comPort.PortName, AddressOf m_TIUSerialPortAccess.SetBaudto38400, STATE_MACHINE.ERASE_STATE)

            Case STATE_MACHINE.ERASE_STATE
                RunStep("Erasing", AddressOf m_TIUSerialPortAccess.LockDisableAndEraseSequence, STATE_MACHINE.CHECK_ERASE_STATE)

            Case STATE_MACHINE.CHECK_ERASE_STATE
                RunStep("Checking the erase", Sub() m_TIUSerialPortAccess.CheckStatusRegister("Erased"), STATE_MACHINE.SEND_DATA_STATE)
                tmrStateMachine.Interval = 10

            Case STATE_MACHINE.SEND_DATA_STATE
                Dim address As Integer = m_blockAddresses(blocksSent)
                lblStatus.Text = "Sending the Code on " & m_TIUSerialPortAccess.m_comPort.PortName & "  (" & Hex(address).PadLeft(6, "0"c) & ")"
                Me.Update()
                Try
                    m_TIUSerialPortAccess.Send256ByteDataBlock(m_codeData, address)
                    m_TIUSerialPortAccess.CheckStatusRegister("Ready")
                    blocksSent += 1
                    pbSendData.Value = blocksSent
                    lblProgress.Text = CInt(blocksSent / m_blockAddresses.Count * 100).ToString & "% Complete"
                    If blocksSent = m_blockAddresses.Count Then
                        blocksSent = 0
                        m_PresentState = STATE_MACHINE.COMPLETE_STATE
                    End If
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            Case STATE_MACHINE.COMPLETE_STATE
                lblStatus.Text = "Completed " & lblTitle.Text & " on " & m_TIUSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                System.Media.SystemSounds.Exclamation.Play()
                MsgBox(lblTitle.Text & " Complete!", MsgBoxStyle.Information)
                m_PresentState = STATE_MACHINE.CANCEL_STATE

            Case STATE_MACHINE.CANCEL_STATE
                Me.Close()
                Exit Sub
        End Select

        tmrStateMachine.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Runs one loader command; success moves to nextState, failure retries the state until the
    ''' retry budget runs out.
    ''' </summary>
    Private Sub RunStep(ByVal status As String, ByVal command As Action, ByVal nextState As STATE_MACHINE)
        lblStatus.Text = status
        clbStatus.Items.Insert(0, lblStatus.Text)
        Me.Update()
        Try
            command()
            m_errorMsg = ""
            m_stateRetryCount = RETRY_COUNT
            m_PresentState = nextState
        Catch ex As Exception
            m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
            m_stateRetryCount -= 1
            If m_stateRetryCount <= 0 Then
                ErrorBox(m_errorMsg)
            End If
        End Try
    End Sub

    Private Sub ErrorBox(ByVal errorMessage As String)
        System.Media.SystemSounds.Asterisk.Play()
        If MsgBox("An Error has occured during " & vbCrLf & lblTitle.Text & vbCrLf & vbCrLf & "Logged as Error in" & vbCrLf & m_PresentState.ToString & vbCrLf & lblStatus.Text & vbCrLf & errorMessage, MsgBoxStyle.RetryCancel + MsgBoxStyle.Critical) = MsgBoxResult.Cancel Then
            m_PresentState = STATE_MACHINE.CANCEL_STATE
        Else
            m_errorMsg = ""
            m_stateRetryCount = RETRY_COUNT
        End If
    End Sub

    Private Sub btnStartTIUSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartTIUSearch.Click
        m_PresentState = STATE_MACHINE.SELECT_FILE_STATE
        tmrStateMachine.Enabled = True
    End Sub

End Class
