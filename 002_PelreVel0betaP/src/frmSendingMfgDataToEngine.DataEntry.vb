Partial Public Class frmSendingMfgDataToEngine
    Inherits System.Windows.Forms.Form

    ' ============================================
    '  M O D U L E   L E V E L   V A R I A B L E S

    ''' <summary>
    ''' Members are numbered from 0 in declaration order, so inserting a state renumbers every state
    ''' after it, along with the numbers in the comments.
    ''' </summary>
    Public Enum STATE_MACHINE
        ' The following states are for SEARCHING FOR PORTS
        PREP_FOR_GET_PORTS_STATE                              ' 0  ' Display the searching instructions (Set port to 0 and other serial port variables)
        GET_PORTS_STATE                                       ' 1  ' Get serial port list
        OPEN_PORT_STATE                                       ' 2  ' Open serial port for transmit and receive operation
        SEARCH_FOR_TIU_STATE                                  ' 3  ' Start sending TIU request messages to find the first one and get the port with its baud rate

        ' Initialize connections.
        ' 1. Get Password.
        ' 2. Stop Scanning.
        ' 3. Set Address to Read.
        ' 4. Set Address to Write.
        ' 5. Other settings to ensure proper data entry.
        GET_PASSWORD_STATE                                    ' 4  ' Send the TIU request message to get the password
        SCAN_DISABLE_STATE                                    ' 5  ' Set the TIU in scan disable mode
        CHECK_FOR_ENGINES_STATE
        SET_WORKING_ADDRESS_STATE
        SET_SCS_MODE_STATE
        SET_THROTTLE_STATE
        SET_VOLUME_STATE
        SET_LIGHTS_STATE
        SET_QUALITY_STATE

        ' Determine the engine type of the engine responding to the BroadcastAddress 
        GET_ENGINE_TYPE_STATE
        LONG_ADDRESS_SUPPORT_STATE
        EXTENDED_ADDRESS_SUPPORT_STATE
        ADDRESS_SUPPORT_COMPATABILITY_STATE

        ' Find engine size. Engine must have 60K of instruction memory to be
        ' supported for sound decoder engines
        ENGINE_MEMORY_SIZE_STATE

        ' Read Data
        PREP_FOR_READ_DATA_STATE
        PREP_FOR_DATA_READ_STATE
        READ_DATA_STATE
        FINAL_READ_DATA_STATE

        MERGE_NEW_MFG_DATA_STATE

        ' Program Area needs to be setup
        SET_FAST_PROGRAMMING_MODE_STATE

        ' Erase Sectors and Write New MFG Data
        PREP_FOR_ERASE_AND_WRITE_SECTOR_STATE         ' Check first if data is already identical
        ERASE_SECTOR_STATE                      ' Erase impacted Sectors 
        BEGIN_WRITE_SECTOR_STATE                ' Start writing data to sector
        WRITE_SECTOR_DATA_STATE                 ' Continue writing data to sector
        CHECK_WRITE_SECTOR_RESPONSE_STATE       ' Check the response from writing the engine memory sector
        VERIFY_SECTOR_STATE                     ' Verify data writen in the sector just writen 
        COMPLETE_ERASE_AND_WRITE_SECTOR_STATE   ' Complete Erase and Write Sector State 

        SET_NORMAL_PROGRAMMING_MODE_STATE

        'upon completion of mfg data reset engine attributes back to their defaults
        SET_VOLUME_HIGH_STATE
        SET_HORN_OFF_STATE
        SET_BELL_OFF_STATE
        SET_TIU_SCAN_ENABLE_STATE

        APPEND_TO_FILE_STATE

        SET_SCS_MODE_3RD_TIME_STATE

        SEND_STARTUP_STATE
        SEND_FEATURE_RESET_STATE

        ' Final states
        COMPLETE_STATE
        CANCEL_STATE
    End Enum

    ''' <summary>
    ''' Shows or hides the detailed status list.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDetails.LinkClicked
        If clbStatus.Visible Then
            clbStatus.Visible = False
        Else
            clbStatus.Visible = True
        End If
    End Sub

    ' ===============================================================
    '  P U B L I C   C L A S S   P R O C E D U R E   S E C T I O N
    ' ========== PRIVATE PROCEDURE FOR ERROR BOX CALL ===============
    '
    Private Sub ErrorBox(ByVal errorMessage As String, _
                         Optional ByVal retryButton As Boolean = True)
        Call System.Media.SystemSounds.Asterisk.Play()
        If retryButton Then
            If (MsgBox("An Error has occured during " & vbCrLf & _
                       lblTitle.Text & vbCrLf & vbCrLf & _
                       "Logged as Error in" & vbCrLf & _
                       m_PresentState.ToString & vbCrLf & _
                       lblStatus.Text & vbCrLf & errorMessage, _
                       MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical Or _
                       MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = _
          MsgBoxResult.Cancel) Then
                m_PresentState = STATE_MACHINE.CANCEL_STATE
            Else
                m_errorMsg = ""
                ' Gives the failed state three more attempts after the user chooses to retry.
                m_stateRetryCount = RETRY_COUNT
                Return
            End If
        Else
            ' This box shows only an OK button, so this branch always ends in CANCEL_STATE.
            If (MsgBox("An Error has occured during " & vbCrLf & _
                       lblTitle.Text & vbCrLf & vbCrLf & _
                       "Logged as Error in" & vbCrLf & _
                       m_PresentState.ToString & vbCrLf & _
                       lblStatus.Text & vbCrLf & errorMessage, _
                       MsgBoxStyle.Exclamation) = MsgBoxResult.Ok) Then
                m_PresentState = STATE_MACHINE.CANCEL_STATE
            Else
                Return
            End If
        End If
    End Sub

    Private Sub btnCancelDataEntry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelDataEntry.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Checks the required fields and, only if all pass, swaps the customer panel for the search
    ''' instructions.
    ''' </summary>
    Private Sub btnOKDataEntry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOKDataEntry.Click
        Dim entryError As String = Nothing

        If txtCustomerName.Text.Trim = "" Then
            entryError &= "Customer Name is required." & vbCrLf
        End If
        If txtPhoneNumber.Text.Trim.Length <> 10 Then
            entryError &= "Telephone Number must be full 10 digits." & vbCrLf
        End If
        If txtZip.Text.Length <> 5 Then
            entryError &= "Zip Code must be full 5 digits." & vbCrLf
        End If
        If txtMELMEZAProductNumber.Text.Length <> 7 Then
            entryError &= "MELMEZA Product Number must be full 7 digits." & vbCrLf
        End If
        If txtEngineName.Text.Trim = "" Then
            entryError &= "Engine Name is required." & vbCrLf
        End If

        ' VB treats Nothing and an empty string as equal here, so no appended message means the
        ' entry is valid.
        If entryError = Nothing Then
            pnlCustomerData.Visible = False
            pnlInstructions.Visible = True
            btnCancel.Visible = True
            btnStartTIUSearch.Visible = True
        Else
            Call MsgBox("Errors within the required fields." & vbCrLf & vbCrLf & entryError, MsgBoxStyle.Exclamation)
        End If

        ' Entries are saved even when validation fails, so the user's input reappears on the next
        ' load.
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


    ''' <summary>
    ''' Writes the manufacturing block into m_byteCharArray starting at &amp;H3BA4, each character
    ''' stored as two ASCII hex digits, high nibble first, so the block takes twice as many array
    ''' slots as it has characters.
    ''' </summary>
    Private Sub MergeMfgData()
        Try
            Dim ascii As Byte
            ' PadLeft never cuts longer text, so any field over 32 characters shifts every later
            ' field to a different offset.
            Dim mfgData As String = txtEngineCabNumber.Text.PadLeft(32, " "c)
            mfgData &= txtEngineRoadName.Text.PadLeft(32, " "c)
            mfgData &= txtEngineName.Text.PadLeft(32, " "c)
            Dim serialNum As String = My.Settings.DealerNumber.PadLeft(6, " "c)
            ' Mid takes the last two digits of the four-digit year, giving the yy part of a yymmdd
            ' stamp.
            serialNum &= Mid(Now.Year.ToString, 3, 2).PadLeft(2, "0")
            serialNum &= Now.Month.ToString.PadLeft(2, "0")
            serialNum &= Now.Day.ToString.PadLeft(2, "0")
            serialNum &= txtMELMEZAProductNumber.Text.PadLeft(7, "0")
            ' The serial is the stored last serial plus one; Val of an empty setting is 0, so the
            ' first serial is 1. Str puts a leading space before a positive number, which Trim
            ' removes. For example, "41" becomes "42".
            serialNum &= Str(Val((My.Settings.LastSerialNumber.Trim)) + 1).Trim
            ' Field order is fixed: cab, road name, engine name, serial, six-character date, DSP
            ' file, PCB revision, sound file, customer. With no field over its width that is 262
            ' characters, or 524 slots.
            mfgData &= serialNum.PadLeft(32, " "c)
            mfgData &= Mid(Now.Year.ToString, 3, 2).PadLeft(2, "0"c)
            mfgData &= Now.Month.ToString.PadLeft(2, "0"c)
            mfgData &= Now.Day.ToString.PadLeft(2, "0"c)
            mfgData &= txtDSPFilename.Text.PadLeft(32, " "c)
            mfgData &= txtPCBRevData.Text.PadLeft(32, " "c)
            mfgData &= txtSoundFilename.Text.PadLeft(32, " "c)

            serialNum = txtMELMEZAProductNumber.Text.PadLeft(7, "0")
            serialNum &= txtPhoneNumber.Text.PadLeft(10, "0")
            ' Product (7) plus phone (10) plus 15 name characters make exactly 32, so the PadLeft
            ' below only adds spaces when the phone or product text is short.
            serialNum &= txtCustomerName.Text.Trim.PadRight(32, " "c).Substring(0, 15)
            mfgData &= serialNum.PadLeft(32, " "c)

            Dim newData(20000) As Byte
            Dim hex_Value_Leading As String = Nothing
            Dim char2nib As Byte = 0
            Dim pointer As Integer = &H3BA4
            Dim ctr As Integer = 0

            '*******************************
            '**  X5    X4		X3	X2  |  X1	X0	    **
            '	   engineCabNumber                  **
            '**  X11	X10	    X9	X8  |  X7	    X6   **
            '       engineRoadName			    **
            '  X17	X16	X15	X14 X13 X12 | X5  X4  X3   X2  X1 X0   **
            ' UserName1  Yr Mo Day  |Bottom4Digits    **
            '				 serialNumber                       **
            '  X23	X22	X21	X20 X19 X18         **
            '     <--M e r g e  D a t a  H e r e-->  **
            '  X29	X28	X27	X26 X25	X24     **
            '   <--M e r g e  D a t a  H e r e-->   **
            '  X35	X34	X33	X32 X31	X30 X29 X28 X27 X26 X25 X24    **
            ' UserName2  Filler|------------UserName2---------**
            '*******************************



            For ctr = 0 To mfgData.Length - 1

                '*****************************************
                '	Merge MfgData into m_byteCharArray
                '		Data stored in Ascending order
                '*****************************************

                ascii = CByte(Val("&H" & Hex(AscW(mfgData(ctr))).Trim))

                ' CByte overflows on a character code above 255, and the Catch turns that into an
                ' ApplicationException.
                char2nib = CByte(ascii And &HF0) >> 4                 ' Mask off left nibble
                ' Adding &H37 to 10..15 gives "A".."F", and adding &H30 to 0..9 gives "0".."9".
                ' For example, "A" (&H41) becomes "4" then "1".
                m_EngineSerialPortAccess.m_byteCharArray(pointer) = Chr(CInt(IIf(char2nib >= 10, char2nib + &H37, char2nib + &H30)))
                pointer += 1

                char2nib = (ascii And &HF)
                m_EngineSerialPortAccess.m_byteCharArray(pointer) = Chr(CInt(IIf(char2nib >= 10, char2nib + &H37, char2nib + &H30)))
                pointer += 1
            Next
        Catch Exp As Exception
            Throw New ApplicationException("System Error #1" & vbCrLf & Exp.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Appends one tab-separated record to DealerNumber.txt in the startup folder, then advances
    ''' LastSerialNumber.
    ''' </summary>
    Private Sub WriteMfgData()
        Dim filename As String
        Dim fileContent As String
        Try
            ' Uses the same plus-one serial as MergeMfgData, so the log and the engine block agree
            ' only while LastSerialNumber is unchanged between the two calls.
            fileContent = Str(Val(My.Settings.LastSerialNumber.Trim) + 1).Trim & vbTab
            fileContent &= My.Settings.DealerNumber & vbTab
            fileContent &= txtMELMEZAProductNumber.Text & vbTab
            ' This combined field joins dealer number, yymmdd, product number and serial without
            ' the padding used in MergeMfgData.
            fileContent &= My.Settings.DealerNumber
            fileContent &= Mid(Now.Year.ToString, 3, 2)
            fileContent &= Now.Month.ToString.PadLeft(2, "0")
            fileContent &= Now.Day.ToString.PadLeft(2, "0")

            fileContent &= txtMELMEZAProductNumber.Text
            fileContent &= Str(Val((My.Settings.LastSerialNumber.Trim)) + 1).Trim & vbTab

            fileContent &= txtEngineCabNumber.Text.Trim() & vbTab
            fileContent &= txtEngineRoadName.Text.Trim() & vbTab
            fileContent &= txtEngineName.Text.Trim() & vbTab
            fileContent &= txtPCBRevData.Text.Trim & vbTab
            fileContent &= txtSoundFilename.Text.Trim & vbTab
            fileContent &= Str(Now.Year) & "/" & Str(Now.Month).Trim.PadLeft(2, "0") & "/" & Str(Now.Day).Trim.PadLeft(2, "0") & vbTab
            fileContent &= txtDSPFilename.Text.Trim & vbTab
            fileContent &= txtCustomerName.Text.Trim & vbTab
            fileContent &= txtAddress1.Text.Trim & vbTab
            fileContent &= txtAddress2.Text.Trim & vbTab
            fileContent &= txtCity.Text.Trim & vbTab
            fileContent &= txtState.Text.Trim & vbTab
            fileContent &= txtZip.Text.Trim & vbTab
            fileContent &= txtPhoneNumber.Text.Trim & vbTab
            fileContent &= txtEmail.Text.Trim
            fileContent &= vbCrLf

            filename = Application.StartupPath & "\" & My.Settings.DealerNumber & ".txt"
            ' The final True appends to the file. If the write throws, the increment below is
            ' skipped and the serial is not used up.
            My.Computer.FileSystem.WriteAllText(filename, fileContent, True)
            My.Settings.LastSerialNumber = Str(Val(My.Settings.LastSerialNumber) + 1).Trim
        Catch Exp As Exception
            Throw New ApplicationException("System Error #1" & vbCrLf & Exp.Message)
        End Try
    End Sub

    Private Sub btnStartTIUSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartTIUSearch.Click
        ' Initialize variables and begin the state machine
        m_PresentState = STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
        ' The timer drives the state machine from here, beginning with the port search.
        tmrStateMachine.Enabled = True
    End Sub


    ''' <summary>
    ''' Refills the form with the values last saved by the OK button.
    ''' </summary>
    Private Sub frmSendingMfgDataToEngine_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Display Working copy to form 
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
