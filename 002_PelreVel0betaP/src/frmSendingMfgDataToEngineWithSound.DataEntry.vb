' Holds the data-entry side of the form that puts manufacturing data onto an engine: customer and
' engine fields are checked, kept in My.Settings and restored on load, then a timer-driven state
' machine is started from its first state. MergeMfgData packs the fields into fixed-width text and
' writes it as ASCII hex digits into m_MELMEZASoundFileAccess.m_dataCharSet. WriteMfgData appends
' a tab-separated record to a per-dealer log and advances LastSerialNumber. Both compute the
' serial as LastSerialNumber + 1 and only WriteMfgData advances it, so the serial stored in the
' engine data matches the logged one only if MergeMfgData runs first.
Partial Public Class frmSendingMfgDataToEngineWithSound
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' States of the timer-driven sequence; values run from 0 in declaration order, so inserting or
    ''' moving an entry renumbers every state after it.
    ''' </summary>
    Public Enum STATE_MACHINE
        SELECT_FILE_STATE = 0
        LOAD_FILE_STATE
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
        GET_CAPABILITY_BITS_STATE
        GET_ENGINE_TYPE_STATE
        LONG_ADDRESS_SUPPORT_STATE
        EXTENDED_ADDRESS_SUPPORT_STATE
        ADDRESS_SUPPORT_COMPATABILITY_STATE
        ENGINE_MEMORY_SIZE_STATE
        TRANSFER_MFG_DATA_STATE
        DEALER_INSERT_LOADER_INFO_STATE
        TRANSFER_ODOMETER_DATA_STATE
        TRANSFER_CHRONOMETER_DATA_STATE
        MERGE_NEW_MFG_DATA_STATE
        CALCULATE_CHECKSUM_STATE
        SET_FAST_PROGRAMMING_MODE_STATE
        READ_BOILER_EIS_FIELD_STATE
        READ_EIS_FIELD_STATE
        GET_1M_FLASH_TYPE_STATE
        PREP_FOR_ERASE_AND_WRITE_SECTOR_STATE
        ERASE_SECTOR_STATE
        BEGIN_WRITE_SECTOR_STATE
        WRITE_SECTOR_DATA_STATE
        CHECK_WRITE_SECTOR_RESPONSE_STATE
        VERIFY_SECTOR_STATE
        COMPLETE_ERASE_AND_WRITE_SECTOR_STATE
        WRITE_HO_EE_PARAM_STATE
        SET_NORMAL_PROGRAMMING_MODE_STATE
        ERASE_PARAMETER_SECTORS_STATE
        SET_WORKING_ADDRESS_2_STATE
        SET_SCS_MODE_2_STATE
        FACTORY_RESET_STATE
        SET_WORKING_ADDRESS_AGAIN_STATE
        SET_SCS_MODE_AGAIN_STATE
        SET_VOLUME_LOW_STATE
        SET_VOLUME_HIGH_STATE
        SET_DIRECTION_FWD_STATE
        SET_DIRECTION_REV_STATE
        SET_DIRECTION_FWD_AGAIN_STATE
        SET_HORN_OFF_STATE
        SET_BELL_OFF_STATE
        SEND_STARTUP_STATE
        SEND_FEATURE_RESET_STATE
        SET_TIU_SCAN_ENABLE_STATE
        APPEND_TO_FILE_STATE
        COMPLETE_STATE
        CANCEL_STATE
    End Enum

    ''' <summary>
    ''' Shows or hides the clbStatus detail list each time the link is clicked.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDetails.LinkClicked
        If (clbStatus.Visible = True) Then
            clbStatus.Visible = False
        Else
            clbStatus.Visible = True
        End If
    End Sub
    '*************************************************************************************************
    '* Name:ErrorBox
    '* Assumptions: 
    '*      errorMessage is the message that will be displayed in the error box
    '*
    '* inputs:
    '*      errorMessage - message to be displayed
    '*
    '* Outputs:
    '*      NONE
    '*
    '*************************************************************************************************
    Private Sub ErrorBox(ByVal errorMessage As String, Optional ByVal retryButton As Boolean = True)
        ' Reports an error and decides how the state machine continues: with retryButton the user
        ' picks Retry or Cancel, without it the only choice is to acknowledge and the run is
        ' cancelled.
        System.Media.SystemSounds.Asterisk.Play()
        If (retryButton = True) Then
            If MsgBox("An Error has occured during " & vbCrLf & lblTitle.Text & vbCrLf & vbCrLf & _
                    "Logged as Error in" & vbCrLf & m_PresentState.ToString & vbCrLf & lblStatus.Text & vbCrLf & _
                    errorMessage, MsgBoxStyle.RetryCancel + MsgBoxStyle.Critical + MsgBoxStyle.Question, Nothing) = MsgBoxResult.Cancel Then

                ' Cancel moves the machine to CANCEL_STATE instead of letting it go on.
                m_PresentState = STATE_MACHINE.CANCEL_STATE

            Else
                ' Retry leaves m_PresentState as it is, clears the stored message and refills the
                ' retry budget so the failed state can be attempted again.
                m_errorMsg = ""
                m_stateRetryCount = RETRY_COUNT
            End If
        Else
            ' An Exclamation box has only an OK button, so this test always passes and this path
            ' always ends in CANCEL_STATE.
            If MsgBox("An Error has occured during " & vbCrLf & lblTitle.Text & vbCrLf & vbCrLf & _
                    "Logged as Error in" & vbCrLf & m_PresentState.ToString & vbCrLf & lblStatus.Text & vbCrLf & _
                    errorMessage, MsgBoxStyle.Exclamation, Nothing) = MsgBoxResult.Ok Then

                m_PresentState = STATE_MACHINE.CANCEL_STATE
            End If
        End If
        ' Reached on every path, whether the user retried or cancelled.
        okToCalcTime = False
    End Sub

    Private Sub btnCancelDataEntry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelDataEntry.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Checks the required customer fields; only when all pass does it switch from the data panel
    ''' to the instructions and show the buttons that start the search.
    ''' </summary>
    Private Sub btnOKDataEntry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOKDataEntry.Click
        Dim errorMsg As String = Nothing

        'Check for empty required field
        If (txtCustomerName.Text.Trim = "") Then
            ' errorMsg starts as Nothing; appending to it gives a string, so Nothing at the end
            ' means no check failed.
            errorMsg &= "Customer Name is required." & vbCrLf
        End If
        ' The phone number is trimmed before its length is checked, while zip and product number
        ' are not; only lengths are tested, not the characters.
        If (txtPhoneNumber.Text.Trim.Length <> 10) Then
            errorMsg &= "Telephone Number must be full 10 digits." & vbCrLf
        End If
        If (txtZip.Text.Length <> 5) Then
            errorMsg &= "Zip Code must be full 5 digits." & vbCrLf
        End If
        If (txtMELMEZAProductNumber.Text.Length <> 7) Then
            errorMsg &= "MELMEZA Product Number must be full 7 digits." & vbCrLf
        End If
        If (txtEngineName.Text.Trim = "") Then
            errorMsg &= "Engine Name is required." & vbCrLf
        End If
        If (errorMsg = Nothing) Then
            pnlCustomerData.Visible = False
            pnlInstructions.Visible = True
            btnCancel.Visible = True
            btnStartTIUSearch.Visible = True
        Else
            MsgBox("Errors within the required fields." & vbCrLf & vbCrLf & errorMsg, MsgBoxStyle.Exclamation, Nothing)
        End If

        'Now update the app setting with the entered data
        My.Settings.MfgDataCustomerName = txtCustomerName.Text
        My.Settings.MfgDataAddress1 = txtAddress1.Text
        My.Settings.MfgDataAddress2 = txtAddress2.Text
        My.Settings.MfgDataCity = txtCity.Text
        My.Settings.MfgDataState = txtState.Text
        My.Settings.MfgDataZip = txtZip.Text
        My.Settings.MfgDataEmail = txtEmail.Text
        My.Settings.MfgDataTelephone = txtPhoneNumber.Text
        My.Settings.MfgDataCabNumber = txtEngineCabNumber.Text
        My.Settings.MfgDataRoadName = txtEngineRoadName.Text
        My.Settings.MfgDataEngineName = txtEngineName.Text
        My.Settings.MfgDataMELMEZAProductNumber = txtMELMEZAProductNumber.Text
        My.Settings.MfgDataPCBRevisionData = txtPCBRevData.Text
        My.Settings.MfgDataSoundFilename = txtSoundFilename.Text
        My.Settings.MfgDataDspCodeFilename = txtDSPFilename.Text

    End Sub

    '*************************************************************************************************
    '* Name:MergeMfgData
    '* Assumptions: The MELMEZA sound file memory space is present and setup
    '*
    '* inputs: NONE
    '*
    '* Outputs:
    '*      NONE
    '*
    '*************************************************************************************************
    Private Sub MergeMfgData()
        ' Builds the manufacturing record as fixed-width text and stores each character as two hex
        ' digit characters starting at index 15268 of the sound file's character buffer.
        Dim HexVal As Byte
        Dim altHexVal As Byte()
        Dim strBuffer As String
        Dim tempBuffer As String
        Dim index As Integer
        Dim sectorIndex As Integer
        Dim tempByte As Byte
        Dim AppendMsg As String

        Try

            'Loading the data into the eeprom data buffer
            strBuffer = txtEngineCabNumber.Text.PadLeft(32, " ")
            strBuffer = strBuffer & txtEngineRoadName.Text.PadLeft(32, " ")
            strBuffer = strBuffer & txtEngineName.Text.PadLeft(32, " ")
            ' Key block: dealer number (6), two-digit year, month, day, product number (7) and the
            ' next serial, right-aligned together in 32 characters.
            tempBuffer = My.Settings.DealerNumber.PadLeft(6, " ")
            ' Mid from position 3 for 2 characters takes the last two digits of a four-digit year.
            tempBuffer = tempBuffer & Mid(Now.Year.ToString, 3, 2).PadLeft(2, "0")
            tempBuffer = tempBuffer & Now.Month.ToString.PadLeft(2, "0")
            tempBuffer = tempBuffer & Now.Day.ToString.PadLeft(2, "0")
            tempBuffer = tempBuffer & txtMELMEZAProductNumber.Text.PadLeft(7, "0")
            ' Uses LastSerialNumber + 1 without storing it; with "41" stored, "42" is written here
            ' and WriteMfgData later saves "42".
            tempBuffer = tempBuffer & Str(Val(My.Settings.LastSerialNumber.Trim) + 1).Trim
            strBuffer = strBuffer & tempBuffer.PadLeft(32, " ")

            strBuffer = strBuffer & Mid(Now.Year.ToString, 3, 2).PadLeft(2, "0")    'last two digits of year
            strBuffer = strBuffer & Now.Month.ToString.PadLeft(2, "0")
            strBuffer = strBuffer & Now.Day.ToString.PadLeft(2, "0")
            'Sound files will be appended to this string before being processed by the sound file
            strBuffer = strBuffer & txtDSPFilename.Text.PadLeft(32, " ")
            strBuffer = strBuffer & txtPCBRevData.Text.PadLeft(32, " ")
            strBuffer = strBuffer & txtSoundFilename.Text.PadLeft(32, " ")

            'This is the RailSounds data missing from the TIU manufacturing data
            tempBuffer = txtMELMEZAProductNumber.Text.PadLeft(7, "0")
            tempBuffer = tempBuffer & txtPhoneNumber.Text.PadLeft(10, "0")
            tempBuffer = tempBuffer & txtCustomerName.Text.Trim.PadRight(32, " ").Substring(0, 15)
            strBuffer = strBuffer & tempBuffer.PadLeft(32, " ")

            'Reserve a Manf data array of 20001
            altHexVal = New Byte(20000) {}
            AppendMsg = Nothing
            tempByte = 0
            'The data has to go at 15268
            sectorIndex = 15268
            index = 0

            For index = 0 To strBuffer.Length - 1
                ' Hex then Val with "&H" turns the character back into its own code, so 'A' gives
                ' 65; a code above 255 does not fit a Byte and raises an exception.
                HexVal = Convert.ToByte(Val("&H" & Hex(AscW(strBuffer.Chars(index))).Trim))

                'Upper 4 bits first
                tempByte = (HexVal And &HF0) >> 4
                m_MELMEZASoundFileAccess.m_dataCharSet(sectorIndex) = Chr(IIf(tempByte >= 10, tempByte + 55, tempByte + 48))
                sectorIndex = sectorIndex + 1
                tempByte = HexVal And &HF
                m_MELMEZASoundFileAccess.m_dataCharSet(sectorIndex) = Chr(IIf(tempByte >= 10, tempByte + 55, tempByte + 48))
                sectorIndex = sectorIndex + 1
            Next index

        Catch ex As Exception
            ' Any failure, including a character that does not fit a byte or an index past the
            ' buffer, is rethrown with only its message kept.
            Throw New System.ApplicationException("System Error #1" & vbCrLf & ex.Message)
        End Try
    End Sub

    '*************************************************************************************************
    '* Name:WriteMfgData
    '* Assumptions: 
    '*      The application startup directory exists
    '*      Access to write the data will be for the key the EIS version of the serial number
    '*
    '* inputs: NONE
    '*
    '* Outputs:
    '*      NONE
    '*
    '*************************************************************************************************
    Private Sub WriteMfgData()
        ' Appends one tab-separated line per engine to a dealer-named text file in the startup
        ' folder, then advances the stored serial.
        Dim filename As String
        Dim buffer As String

        Try

            buffer = Str(Val(My.Settings.LastSerialNumber.Trim) + 1).Trim & vbTab
            buffer = buffer & My.Settings.DealerNumber & vbTab
            buffer = buffer & txtMELMEZAProductNumber.Text & vbTab
            ' Joins dealer, two-digit year, month, day, product number and next serial with no
            ' separators into one combined key field.
            buffer = buffer & My.Settings.DealerNumber
            buffer = buffer & Mid(Now.Year.ToString, 3, 2)
            buffer = buffer & Now.Month.ToString.PadLeft(2, "0")
            buffer = buffer & Now.Day.ToString.PadLeft(2, "0")
            buffer = buffer & txtMELMEZAProductNumber.Text
            buffer = buffer & Str(Val(My.Settings.LastSerialNumber.Trim) + 1).Trim & vbTab
            buffer = buffer & txtEngineCabNumber.Text.Trim & vbTab
            buffer = buffer & txtEngineRoadName.Text.Trim & vbTab
            buffer = buffer & txtEngineName.Text.Trim & vbTab
            buffer = buffer & txtPCBRevData.Text.Trim & vbTab
            buffer = buffer & txtSoundFilename.Text.Trim & vbTab
            ' Str puts a leading space before positive numbers; Trim removes it from month and day
            ' before zero padding, giving a slash-separated date field.
            buffer = buffer & Str(Now.Year) & "/" & Str(Now.Month).Trim.PadLeft(2, "0") & "/" & _
                Str(Now.Day).Trim.PadLeft(2, "0") & vbTab
            buffer = buffer & txtDSPFilename.Text.Trim & vbTab
            buffer = buffer & txtCustomerName.Text.Trim & vbTab
            buffer = buffer & txtAddress1.Text.Trim & vbTab
            buffer = buffer & txtAddress2.Text.Trim & vbTab
            buffer = buffer & txtCity.Text.Trim & vbTab
            buffer = buffer & txtState.Text.Trim & vbTab
            buffer = buffer & txtZip.Text.Trim & vbTab
            buffer = buffer & txtPhoneNumber.Text.Trim & vbTab
            buffer = buffer & txtEmail.Text.Trim
            buffer = buffer & vbCrLf
            ' WriteAllText with append set to True creates the file if it is missing and otherwise
            ' adds the line at its end.
            filename = Application.StartupPath() & "\" & My.Settings.DealerNumber & ".txt"
            My.Computer.FileSystem.WriteAllText(filename, buffer, True)

            'Update the key
            My.Settings.LastSerialNumber = Str(Val(My.Settings.LastSerialNumber) + 1).Trim

        Catch ex As Exception
            ' Failures surface as an ApplicationException carrying only the message of the
            ' original error.
            Throw New System.ApplicationException("System Error #1" & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Each click restarts the sequence from its first state and lets the timer drive it from
    ''' there.
    ''' </summary>
    Private Sub btnStartTIUSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartTIUSearch.Click
        m_PresentState = STATE_MACHINE.SELECT_FILE_STATE
        tmrStateMachine.Enabled = True
    End Sub

    ''' <summary>
    ''' Fills the fields from the values the OK handler saved, so entries carry over between
    ''' sessions.
    ''' </summary>
    Private Sub frmSendingMfgDataToEngineWithSound_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtCustomerName.Text = My.Settings.MfgDataCustomerName
        txtAddress1.Text = My.Settings.MfgDataAddress1
        txtAddress2.Text = My.Settings.MfgDataAddress2
        txtCity.Text = My.Settings.MfgDataCity
        txtState.Text = My.Settings.MfgDataState
        txtZip.Text = My.Settings.MfgDataZip
        txtEmail.Text = My.Settings.MfgDataEmail
        txtPhoneNumber.Text = My.Settings.MfgDataTelephone
        txtEngineCabNumber.Text = My.Settings.MfgDataCabNumber
        txtEngineRoadName.Text = My.Settings.MfgDataRoadName
        txtEngineName.Text = My.Settings.MfgDataEngineName
        txtMELMEZAProductNumber.Text = My.Settings.MfgDataMELMEZAProductNumber
        txtPCBRevData.Text = My.Settings.MfgDataPCBRevisionData
        txtSoundFilename.Text = My.Settings.MfgDataSoundFilename
        txtDSPFilename.Text = My.Settings.MfgDataDspCodeFilename
    End Sub
End Class
