' Drives a form that loads a serial number file, shows its header fields and last entry, and
' prepares manufacturing data for an engine. The load button reads the file line by line through
' ParseSNFile, which checks a fixed ten-line header and fills the text boxes. The send and read
' buttons set m_PresentState to PREP_FOR_GET_PORTS_STATE and start one of two timers, with
' m_readBackFromSending telling which button began the run. MergeMfgData packs the text boxes into
' 32-character regions and writes them as ASCII hex into m_EngineSerialPortAccess.m_byteCharArray,
' while WriteMfgData appends the next serial number with a time stamp to the loaded file. ErrorBox
' uses m_PresentState, m_errorMsg and m_stateRetryCount to choose between retry and cancel.
Imports System.IO

Partial Public Class frmSendingSNToEngineFromFile
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Flips clbStatus between shown and hidden on each click.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        If clbStatus.Visible = True Then
            clbStatus.Visible = False
        Else
            clbStatus.Visible = True
        End If
    End Sub

    '*************************************************************************************
    '*************************************************************************************
    '*************************************************************************************

    Private Sub ErrorBox(ByVal errorMessage As String, Optional ByVal retryButton As Boolean = True)

        ' Reports an error and lets the user pick what happens next: with retryButton True, Cancel
        ' moves m_PresentState to CANCEL_STATE, while Retry clears m_errorMsg and refills
        ' m_stateRetryCount to RETRY_COUNT without changing the state; with retryButton False only
        ' OK is offered.
        System.Media.SystemSounds.Asterisk.Play()

        If retryButton = True Then

            ' The message names the form title, the state the error happened in (ToString gives
            ' the enum member name) and the status label, so it is built before the state is
            ' changed below.
            If MsgBox("An Error has occured during " & vbCrLf & lblTitle.Text & vbCrLf & vbCrLf & "Logged as Error in" & vbCrLf & m_PresentState.ToString & vbCrLf & lblStatus.Text & vbCrLf & errorMessage, MsgBoxStyle.Exclamation + MsgBoxStyle.RetryCancel) = MsgBoxResult.Cancel Then
                m_PresentState = STATE_MACHINE.CANCEL_STATE
            Else
                m_errorMsg = "" 'Clear the error to act as a retry.
                m_stateRetryCount = RETRY_COUNT
            End If

        Else
            'retryButton = false ... only display the OK button.
            If MsgBox("An Error has occured during " & vbCrLf & lblTitle.Text & vbCrLf & vbCrLf & "Logged as Error in" & vbCrLf & m_PresentState.ToString & vbCrLf & lblStatus.Text & vbCrLf & errorMessage, MsgBoxStyle.Exclamation) = MsgBoxResult.Ok Then
                ' An OK-only box returns Ok even when closed from the title bar, so this branch
                ' always ends in CANCEL_STATE.
                m_PresentState = STATE_MACHINE.CANCEL_STATE
            End If
        End If

    End Sub
    '*************************************************************************************
    '*************************************************************************************
    '*************************************************************************************

    Private Sub btnCancelDataEntry_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    '*************************************************************************************
    '*************************************************************************************
    '*************************************************************************************

    Private Sub MergeMfgData()
        ' Builds the manufacturing text block from the form fields and stores it as ASCII hex
        ' characters in m_EngineSerialPortAccess.m_byteCharArray. The serial number is left-padded
        ' with "0" to 32 characters before each 1-based Mid slice, so the slices stay in place
        ' even after leading zeros were trimmed for display. Any failure, such as a character
        ' above 255 in Convert.ToByte, is rethrown as an ApplicationException.
        Dim hexValue As Byte
        Dim dataIn As Byte()
        Dim regionName As String
        Dim index As Integer
        Dim x As Integer
        Dim vipData, tmpLine2, dataOut As String
        Dim nibble As Byte
        Dim str1, regionData As String

        ' Mid returns an empty string when readMfgData is shorter than 238 characters, and the AUX
        ' region then pads str1 to ten zeros.
        Try
            '1. Read back the stored value used in the AUX region.
            str1 = Mid(readMfgData, 238, 10).Trim()

            '2. Read back the stored region name.
            regionName = Mid(readMfgData, 105, 6).Trim()

            '3. Prepare the UPDATED CAB_REGION data.

            '  3.1) keep the VIP register information for the AUX region
            vipData = Mid(txtFullSerialNumber.Text.Trim.PadLeft(32, "0"), 21, 7)

            '  3.2) pre-pend the CAB_REGION1_NAME data
            tmpLine2 = txtEngineCabNumber.Text.PadLeft(32, " ")

            '  3.3) pre-pend the CAB_REGION2_NAME data
            tmpLine2 += txtEngineRoadName.Text.PadLeft(32, " ")

            '  3.4) pre-pend the CAB_REGION3_NAME data
            tmpLine2 += txtEngineName.Text.PadLeft(32, " ")

            ' 3.5) pre-pend the CAB_REGION4_NAME data
            regionData = Mid(txtFullSerialNumber.Text.Trim.PadLeft(32, "0"), 1, 8)
            ' Region 4 is the next serial number: characters 1-14 of the padded serial, today's
            ' YYMMDD in place of characters 15-20, characters 21-27, then characters 28-32 plus
            ' one, giving 8+6+6+7+5 = 32 characters, the same layout WriteMfgData stores.
            regionData += Mid(txtFullSerialNumber.Text.Trim.PadLeft(32, "0"), 9, 6)
            ' Mid(year, 3, 2) keeps the last two digits of a four-digit year; PadLeft turns a
            ' month or day such as 3 into "03".
            regionData += Mid(Now.Year.ToString, 3, 2).Trim.PadLeft(2, "0")
            regionData += Now.Month.ToString.Trim.PadLeft(2, "0")
            regionData += Now.Day.ToString.Trim.PadLeft(2, "0")
            regionData += Mid(txtFullSerialNumber.Text.Trim.PadLeft(32, "0"), 21, 7)
            ' Val reads the five digits as a number and Str puts a sign space in front, which Trim
            ' removes before padding; for example "00041" gives 41, then 42, " 42", "42" and
            ' finally "00042".
            regionData += Str(Val(Mid(txtFullSerialNumber.Text.Trim.PadLeft(32, "0"), 28, 5)) + 1).Trim.PadLeft(5, "0")

            ' PadLeft pads but never shortens, so each region is 32 characters only while its text
            ' box holds at most 32; with all regions that short the block is 8 × 32 + 6 = 262
            ' characters.
            tmpLine2 += regionData.PadLeft(32, " ")


            ' 3.6) pre-pend the NVROM_START_RD_DATE data
            tmpLine2 += Mid(Now.Year.ToString, 3, 2).PadLeft(2, "0")
            tmpLine2 += Now.Month.ToString.PadLeft(2, "0")
            tmpLine2 += Now.Day.ToString.PadLeft(2, "0")

            ' 3.7) pre-pend the DSP_CODE_INFO data
            tmpLine2 += txtDSPFilename.Text.PadLeft(32, " ")

            ' 3.8) pre-pend the PCB_REV region
            tmpLine2 += txtPCBRevData.Text.PadLeft(32, " ")

            ' 3.9) pre-pend the FLASH_FILE_NAME region
            tmpLine2 += txtSoundFilename.Text.PadLeft(32, " ")

            ' 3.10) pre-pend the AUX region
            regionData = vipData.PadLeft(7, "0")
            ' The AUX region is vipData (7) + str1 (10) + the customer name cut or space-padded to
            ' exactly 15, so it is always 32 characters; the name is the only field here that gets
            ' truncated.
            regionData += str1.PadLeft(10, "0")
            regionData += txtCustomerName.Text.Trim.PadRight(32, " ").Substring(0, 15)
            tmpLine2 += regionData.PadLeft(32, " ")

            '4. Move the TEXT String into array in order to get hex data.
            dataIn = New Byte(20000) {}
            dataOut = Nothing
            nibble = 0

            'Set the starting point to become 15268 in order to land on NVROM 8081 address.
            index = 15268
            x = 0
            ' Each character fills two array slots, high nibble first, so a 262-character block
            ' fills indexes 15268 through 15791.
            For x = 0 To tmpLine2.Length - 1

                'Take the char and convert it to an upper case Hex string ( example: chr(34) becomes "22" ),
                'then convert that string back to its numeric value.
                hexValue = Convert.ToByte(Val("&H" & Hex(AscW(tmpLine2(x))).Trim & "&"))

                'High nibble as an ASCII hex character.
                nibble = CByte(hexValue And &HF0) >> 4
                ' Nibbles 0-9 add 48 to give "0"-"9" and 10-15 add 55 to give "A"-"F"; for example
                ' "A" is 65 = &H41 and is stored as "4" then "1".
                m_EngineSerialPortAccess.m_byteCharArray(index) = Chr(IIf(nibble >= 10, nibble + 55, nibble + 48))
                index += 1

                'Low nibble as an ASCII hex character.
                nibble = CByte(hexValue And &HF)
                m_EngineSerialPortAccess.m_byteCharArray(index) = Chr(IIf(nibble >= 10, nibble + 55, nibble + 48))
                index += 1

            Next
        Catch exp As Exception
            ' Callers see only the ApplicationException, with the original message on its second
            ' line.
            Throw New ApplicationException("System Error #1" & vbCrLf & exp.Message)
        End Try

    End Sub

    '*************************************************************************************
    '*************************************************************************************
    '*************************************************************************************
    Private Sub WriteMfgData()
        Try
            'prepare the MFG data to write to disk

            Dim writeBuffer As String
            Dim metaFileLocProgram As String

            ' Starting with vbCrLf puts the record on its own line whether or not the file ends
            ' with a line break; a blank line this may leave is accepted by ParseSNFile.
            writeBuffer = vbCrLf

            '1. Prepare the first 8 characters of the SN#
            writeBuffer += Mid(txtFullSerialNumber.Text.Trim.PadLeft(32, "0"), 1, 8)

            '2. Prepare the next 6 characters of the SN#
            writeBuffer += Mid(txtFullSerialNumber.Text.Trim.PadLeft(32, "0"), 9, 6)

            '3. Prepare the Date (YYMMDD)
            writeBuffer += Mid(Now.Year.ToString, 3, 2).Trim.PadLeft(2, "0")
            writeBuffer += Now.Month.ToString.Trim.PadLeft(2, "0")
            writeBuffer += Now.Day.ToString.Trim.PadLeft(2, "0")

            '4.  Prepare the next 7 characters of the SN#
            writeBuffer += Mid(txtFullSerialNumber.Text.Trim.PadLeft(32, "0"), 21, 7)

            '5.  Prepare the last 5 digits of the SN#, incremented by one.
            writeBuffer += Str(Val(Mid(txtFullSerialNumber.Text.Trim.PadLeft(32, "0"), 28, 5)) + 1).Trim.PadLeft(5, "0")

            writeBuffer += vbTab

            '6. Prepare the date and time stamp.
            writeBuffer += Mid(Now.Year.ToString, 3, 2).Trim.PadLeft(2, "0") & "/"
            writeBuffer += Now.Month.ToString.Trim.PadLeft(2, "0") & "/"
            writeBuffer += Now.Day.ToString.Trim.PadLeft(2, "0") & vbTab

            writeBuffer += Now.Hour.ToString.Trim.PadLeft(2, "0") & ":"
            writeBuffer += Now.Minute.ToString.Trim.PadLeft(2, "0") & ":"
            writeBuffer += Now.Second.ToString.Trim.PadLeft(2, "0")

            'Append the data to the serial number file.
            metaFileLocProgram = dlgOpenSerialNumberFile.FileName
            ' With append True, WriteAllText adds to the end of the file instead of replacing it,
            ' and creates the file if it does not exist.
            My.Computer.FileSystem.WriteAllText(metaFileLocProgram, writeBuffer, True)
            txtFullSerialNumber.Text = writeBuffer.Substring(0, 32)

            'Show the date and time of the new entry.
            txtDate.Text = writeBuffer.Remove(0, Len(txtFullSerialNumber.Text)).Trim.Replace(vbTab, " - ")
        Catch exp As Exception
            Throw New ApplicationException("System Error #1" & vbCrLf & exp.Message)
        End Try
    End Sub

    '*************************************************************************************
    '*************************************************************************************
    '*************************************************************************************

    Private Sub frmSendingSNToEngineFromFile_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Fills the fields with saved defaults; loading a serial number file overwrites them from
        ' its header. txtSoundFilename and txtCustomerName have no saved default and are filled
        ' only from the file.
        txtEngineCabNumber.Text = My.Settings.MfgDataCabNumber
        txtEngineRoadName.Text = My.Settings.MfgDataRoadName
        txtEngineName.Text = My.Settings.MfgDataEngineName
        txtPCBRevData.Text = My.Settings.MfgDataPCBRevisionData
        txtDSPFilename.Text = My.Settings.MfgDataDspCodeFilename

    End Sub

    '*************************************************************************************
    '*************************************************************************************
    '*************************************************************************************
    Private Sub btnReadDataFromEngine_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGetDataFromEngine.Click
        ' m_readBackFromSending is False here and True in btnSendDataToEngine_Click, so the two
        ' entry points into the same starting state can be told apart.
        m_PresentState = STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
        tmrReadBackStateMachine.Enabled = True
        m_readBackFromSending = False
    End Sub

    Private Sub btnStartTIUSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartTIUSearch.Click, btnLoadFile.Click
        ' Reads the chosen file line by line, passing each line and its 1-based number to
        ' ParseSNFile, and only after every line passes switches from the instructions panel to
        ' the data panel with the send button shown. Any exception in the inner Try, including one
        ' raised while parsing, shows the cannot-open message and leaves the panels unchanged.
        Try
            dlgOpenSerialNumberFile.InitialDirectory = Application.StartupPath & "\My MELMEZA Files"
            If dlgOpenSerialNumberFile.ShowDialog() = Windows.Forms.DialogResult.OK Then
                'Start Serial Number Entry processing here
                Try
                    Dim fs As System.IO.StreamReader
                    Dim data As String
                    Dim count As Integer
                    fs = Nothing
                    count = 0

                    fs = New StreamReader(dlgOpenSerialNumberFile.FileName)
                    ' Peek returns -1 at the end of the stream, so an empty file runs no checks
                    ' and the form still switches to the data view.
                    Do Until fs.Peek = -1
                        'Read in the file and parse the individual lines.
                        count += 1
                        data = fs.ReadLine

                        If Not ParseSNFile(count, data) Then
                            ' The reader is closed before the message box so the file is not held
                            ' open while the box waits.
                            fs.Close()
                            MsgBox("Critical Error. Unable to continue." & vbCrLf & "The system parser detected an error in the serial number file." & vbCrLf & vbCrLf & "File : " & dlgOpenSerialNumberFile.FileName & vbCrLf & "Line : " & count.ToString & vbCrLf & "Read : " & data, MsgBoxStyle.Critical)
                            Exit Sub
                        End If
                    Loop
                    fs.Close()

                    lblFileNameLoaded.Text = dlgOpenSerialNumberFile.FileName
                    pnlInstructions.Visible = False
                    pnlStatus.Visible = False
                    pnlShowData.Visible = True
                    btnStartTIUSearch.Visible = False
                    grpStatusBox.Visible = True

                    lblEngineState.Text = "Unknown"
                    lblEngineMemory.Text = "??"
                    lblEngineAddress.Text = "??"
                    lblEngineType.Text = "??"

                    btnCancel.Visible = False
                    btnExit.Visible = True
                    btnSendDataToEngine.Visible = True
                Catch exp As Exception
                    MsgBox("Critical Error. Unable to continue." & vbCrLf & "The system cannot open the serial number file.", MsgBoxStyle.Critical)
                    Exit Sub
                End Try
            End If
        Catch exp As Exception
            MsgBox("Critical Error. Unable to continue." & vbCrLf & "The system cannot access the serial number file data.", MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Function ParseSNFile(ByVal LineNumber As Integer, ByVal Line As String) As Boolean

        'Check each line from the file...
        '1. Make sure its the correct line.
        '2. The file must have the system file keywords in the beginning of each line and in the same order.
        '3. This file is considered Critical and the system will stop if theres an error with it.

        Select Case LineNumber
            Case 1
                If Line.Contains("MELMEZA-SCS SERIAL NUMBER FILE (DO NOT CHANGE THIS LINE!") = False Then
                    Return False
                End If

            Case 2
                If Line.StartsWith("START:") = False Then
                    Return False
                Else
                    'The first 32 characters are the serial number.
                    txtFullSerialNumber.Text = Line.Remove(0, Len("START:"))
                End If

            Case 3
                If Line.StartsWith("ENG CAB#:") = False Then
                    Return False
                Else
                    txtEngineCabNumber.Text = Line.Remove(0, Len("ENG CAB#:"))
                End If

            Case 4
                If Line.StartsWith("ENG ROAD NAME:") = False Then
                    Return False
                Else
                    txtEngineRoadName.Text = Line.Remove(0, Len("ENG ROAD NAME:"))
                End If

            Case 5
                If Line.StartsWith("ENG ENGINE TYPE:") = False Then
                    Return False
                Else
                    txtEngineName.Text = Line.Remove(0, Len("ENG ENGINE TYPE:"))
                End If

            Case 6
                If Line.StartsWith("DSP CODE INFO:") = False Then
                    Return False
                Else
                    txtDSPFilename.Text = Line.Remove(0, Len("DSP CODE INFO:"))
                End If

            Case 7
                If Line.StartsWith("PCB REV:") = False Then
                    Return False
                Else
                    txtPCBRevData.Text = Line.Remove(0, Len("PCB REV:"))
                End If

            Case 8
                If Line.StartsWith("FLASH FILE NAME:") = False Then
                    Return False
                Else
                    txtSoundFilename.Text = Line.Remove(0, Len("FLASH FILE NAME:"))
                End If

            Case 9
                If Line.StartsWith("AUX:") = False Then
                    Return False
                Else
                    txtCustomerName.Text = Line.Remove(0, Len("AUX:"))
                End If

            Case 10
                If Line.StartsWith("*********************************************************") = False Then
                    Return False
                End If

            Case Else

                ' Blank lines after the header are accepted anywhere and leave the shown entry as
                ' it was.
                If Line.Trim = "" Then
                    'No more data in the file.
                    Return True
                Else
                    ' A record must start with eight zeros, which holds while the 32-character
                    ' padded serial number has at most 24 significant digits.
                    If Line.StartsWith("00000000") = False Then
                        Return False
                    End If

                End If

                'Show the last Serial Number in the file.
                txtFullSerialNumber.Text = Line.Substring(0, 32)
                ' Substring(0, 32) throws on a record shorter than 32 characters, which the
                ' caller's inner Catch handles. Leading zeros are trimmed only for display and
                ' PadLeft(32, "0") restores them in MergeMfgData and WriteMfgData. Each record
                ' overwrites these fields, so after the whole file is read they show the last one.
                txtFullSerialNumber.Text = txtFullSerialNumber.Text.TrimStart("0")
                ' The text after character 32 is the tab-separated date and time, shown as
                ' "YY/MM/DD - HH:MM:SS".
                txtDate.Text = Line.Remove(0, 32).Trim.Replace(vbTab, " - ")
                lblNote.Text = "NOTE: This information reflects the last serial number in the file."

        End Select

        'All line checks passed.
        Return True
    End Function

    ''' <summary>
    ''' The same toggle of clbStatus, wired to lnkDetails through its Handles clause.
    ''' </summary>
    Private Sub lnkDetails_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDetails.LinkClicked
        If clbStatus.Visible = True Then
            clbStatus.Visible = False
        Else
            clbStatus.Visible = True
        End If
    End Sub

    Private Sub btnSendDataToEngine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendDataToEngine.Click
        ' Stops the read-back timer so only the send timer runs from PREP_FOR_GET_PORTS_STATE,
        ' resets both progress bars to zero, and hides Send and Exit so neither can be pressed
        ' during the run.
        m_readBackFromSending = True
        m_PresentState = STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
        tmrReadBackStateMachine.Enabled = False
        tmrSendDataStateMachine.Enabled = True
        btnSendDataToEngine.Visible = False
        pbSendData.Value = 0
        pbSendDataTotal.Value = 0
        btnExit.Visible = False
    End Sub


End Class
