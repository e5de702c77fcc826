<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSendingDSPToEngine
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSendingDSPToEngine))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.dlgOpenDSPCodeFile = New System.Windows.Forms.OpenFileDialog()
        Me.pnlInstructions = New System.Windows.Forms.Panel()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.tmrStateMachine = New System.Windows.Forms.Timer(Me.components)
        Me.pbSendData = New System.Windows.Forms.ProgressBar()
        Me.lblLoadTime = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.pnlProgramming = New System.Windows.Forms.Panel()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.lblRetryRate = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblStartTime = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.pbSendDataTotal = New System.Windows.Forms.ProgressBar()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.lblEngineMemory = New System.Windows.Forms.Label()
        Me.grpStatusBox = New System.Windows.Forms.GroupBox()
        Me.lblFileSize = New System.Windows.Forms.Label()
        Me.Labl2 = New System.Windows.Forms.Label()
        Me.lblEISDSPAddress = New System.Windows.Forms.Label()
        Me.lblEISDSPMaxLength = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.lblFileLoaded = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.lblEngineAddress = New System.Windows.Forms.Label()
        Me.lblEngineType = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lblEngineState = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.lblPowerWarning = New System.Windows.Forms.Label()
        Me.clbStatus = New System.Windows.Forms.CheckedListBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.pnlStatus = New System.Windows.Forms.Panel()
        Me.lnkDetails = New System.Windows.Forms.LinkLabel()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.lblTIUFound = New System.Windows.Forms.Label()
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.btnStartTIUSearch = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.pnlInstructions.SuspendLayout()
        Me.pnlProgramming.SuspendLayout()
        Me.grpStatusBox.SuspendLayout()
        Me.pnlStatus.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(127, 2)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(236, 26)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Follow these Power Up Instructions in Sequence" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "and press STAR" & _
            "T when ready." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(381, 334)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(2)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(98, 54)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "CANCEL"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(124, 7)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(242, 16)
        Me.lblTitle.TabIndex = 3
        Me.lblTitle.Text = "Sending Flash Code to the Engine"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 42)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(234, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "1)  Close ALL other programs running on the PC."
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(8, 84)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(309, 13)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "3)  Place the PS3 HO or O engine you wish to load on the track."
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(8, 126)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(206, 13)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "5)  Connect TIU Fixed 1 OUT to the track."
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(8, 105)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(213, 13)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "4)  Remove all other engines from the track."
        '
        'dlgOpenDSPCodeFile
        '
        Me.dlgOpenDSPCodeFile.Filter = "Engine Flash Code files (*.zip, *.srec)|*.zip;*.srec"
        Me.dlgOpenDSPCodeFile.Title = "Select a Engine DSP Code File"
        '
        'pnlInstructions
        '
        Me.pnlInstructions.Controls.Add(Me.Label2)
        Me.pnlInstructions.Controls.Add(Me.Label4)
        Me.pnlInstructions.Controls.Add(Me.Label12)
        Me.pnlInstructions.Controls.Add(Me.Label5)
        Me.pnlInstructions.Controls.Add(Me.Label1)
        Me.pnlInstructions.Controls.Add(Me.Label3)
        Me.pnlInstructions.Controls.Add(Me.Label7)
        Me.pnlInstructions.Controls.Add(Me.Label6)
        Me.pnlInstructions.Location = New System.Drawing.Point(0, 38)
        Me.pnlInstructions.Margin = New System.Windows.Forms.Padding(2)
        Me.pnlInstructions.Name = "pnlInstructions"
        Me.pnlInstructions.Size = New System.Drawing.Size(491, 230)
        Me.pnlInstructions.TabIndex = 2
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(8, 194)
        Me.Label12.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(200, 13)
        Me.Label12.TabIndex = 10
        Me.Label12.Text = "7)  Apply power to Fixed IN 1 on the TIU."
        '
        'tmrStateMachine
        '
        Me.tmrStateMachine.Interval = 250
        '
        'pbSendData
        '
        Me.pbSendData.Location = New System.Drawing.Point(3, 84)
        Me.pbSendData.Margin = New System.Windows.Forms.Padding(2)
        Me.pbSendData.Name = "pbSendData"
        Me.pbSendData.Size = New System.Drawing.Size(442, 11)
        Me.pbSendData.TabIndex = 19
        '
        'lblLoadTime
        '
        Me.lblLoadTime.AutoSize = True
        Me.lblLoadTime.Location = New System.Drawing.Point(219, 161)
        Me.lblLoadTime.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLoadTime.Name = "lblLoadTime"
        Me.lblLoadTime.Size = New System.Drawing.Size(154, 13)
        Me.lblLoadTime.TabIndex = 18
        Me.lblLoadTime.Text = "XXX MINUTES   ( XX:XX AM ) "
        Me.lblLoadTime.Visible = False
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(99, 161)
        Me.Label17.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(274, 13)
        Me.Label17.TabIndex = 17
        Me.Label17.Text = "LOAD TIME IS TYPICALLY LESS THEN 1.5 MINUTES."
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(172, 13)
        Me.Label16.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(114, 17)
        Me.Label16.TabIndex = 16
        Me.Label16.Text = "PLEASE WAIT!"
        '
        'pnlProgramming
        '
        Me.pnlProgramming.Controls.Add(Me.lblFileName)
        Me.pnlProgramming.Controls.Add(Me.lblRetryRate)
        Me.pnlProgramming.Controls.Add(Me.pbSendData)
        Me.pnlProgramming.Controls.Add(Me.lblLoadTime)
        Me.pnlProgramming.Controls.Add(Me.Label17)
        Me.pnlProgramming.Controls.Add(Me.Label16)
        Me.pnlProgramming.Controls.Add(Me.Label10)
        Me.pnlProgramming.Controls.Add(Me.lblStartTime)
        Me.pnlProgramming.Controls.Add(Me.Label9)
        Me.pnlProgramming.Controls.Add(Me.pbSendDataTotal)
        Me.pnlProgramming.Controls.Add(Me.lblProgress)
        Me.pnlProgramming.Location = New System.Drawing.Point(21, 27)
        Me.pnlProgramming.Margin = New System.Windows.Forms.Padding(2)
        Me.pnlProgramming.Name = "pnlProgramming"
        Me.pnlProgramming.Size = New System.Drawing.Size(447, 228)
        Me.pnlProgramming.TabIndex = 13
        Me.pnlProgramming.Visible = False
        '
        'lblFileName
        '
        Me.lblFileName.AutoSize = True
        Me.lblFileName.Location = New System.Drawing.Point(86, 47)
        Me.lblFileName.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(45, 13)
        Me.lblFileName.TabIndex = 3
        Me.lblFileName.Text = "Label10"
        '
        'lblRetryRate
        '
        Me.lblRetryRate.AutoSize = True
        Me.lblRetryRate.BackColor = System.Drawing.Color.Yellow
        Me.lblRetryRate.Location = New System.Drawing.Point(128, 134)
        Me.lblRetryRate.Name = "lblRetryRate"
        Me.lblRetryRate.Size = New System.Drawing.Size(0, 13)
        Me.lblRetryRate.TabIndex = 20
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(48, 188)
        Me.Label10.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(361, 26)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "IF THE PROCESS STALLS FOR MORE THAN 1 MINUTE AT ANY STEP," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "PRESS CANCEL AND T" & _
            "RY AGAIN." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblStartTime
        '
        Me.lblStartTime.AutoSize = True
        Me.lblStartTime.Location = New System.Drawing.Point(172, 121)
        Me.lblStartTime.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblStartTime.Name = "lblStartTime"
        Me.lblStartTime.Size = New System.Drawing.Size(105, 13)
        Me.lblStartTime.TabIndex = 15
        Me.lblStartTime.Text = "Started at: 12:00 PM"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(2, 47)
        Me.Label9.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(89, 13)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "Sending the File: "
        '
        'pbSendDataTotal
        '
        Me.pbSendDataTotal.Location = New System.Drawing.Point(3, 64)
        Me.pbSendDataTotal.Margin = New System.Windows.Forms.Padding(2)
        Me.pbSendDataTotal.Name = "pbSendDataTotal"
        Me.pbSendDataTotal.Size = New System.Drawing.Size(442, 24)
        Me.pbSendDataTotal.TabIndex = 0
        '
        'lblProgress
        '
        Me.lblProgress.Location = New System.Drawing.Point(6, 106)
        Me.lblProgress.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(437, 13)
        Me.lblProgress.TabIndex = 1
        Me.lblProgress.Text = "00% Complete"
        Me.lblProgress.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblEngineMemory
        '
        Me.lblEngineMemory.AutoSize = True
        Me.lblEngineMemory.Location = New System.Drawing.Point(299, 101)
        Me.lblEngineMemory.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblEngineMemory.Name = "lblEngineMemory"
        Me.lblEngineMemory.Size = New System.Drawing.Size(19, 13)
        Me.lblEngineMemory.TabIndex = 8
        Me.lblEngineMemory.Text = "??"
        '
        'grpStatusBox
        '
        Me.grpStatusBox.Controls.Add(Me.lblFileSize)
        Me.grpStatusBox.Controls.Add(Me.Labl2)
        Me.grpStatusBox.Controls.Add(Me.lblEISDSPAddress)
        Me.grpStatusBox.Controls.Add(Me.lblEISDSPMaxLength)
        Me.grpStatusBox.Controls.Add(Me.Label20)
        Me.grpStatusBox.Controls.Add(Me.Label19)
        Me.grpStatusBox.Controls.Add(Me.lblFileLoaded)
        Me.grpStatusBox.Controls.Add(Me.Label18)
        Me.grpStatusBox.Controls.Add(Me.lblEngineMemory)
        Me.grpStatusBox.Controls.Add(Me.lblEngineAddress)
        Me.grpStatusBox.Controls.Add(Me.lblEngineType)
        Me.grpStatusBox.Controls.Add(Me.Label15)
        Me.grpStatusBox.Controls.Add(Me.Label14)
        Me.grpStatusBox.Controls.Add(Me.Label13)
        Me.grpStatusBox.Controls.Add(Me.lblEngineState)
        Me.grpStatusBox.Controls.Add(Me.Label11)
        Me.grpStatusBox.Controls.Add(Me.lblStatus)
        Me.grpStatusBox.Location = New System.Drawing.Point(10, 288)
        Me.grpStatusBox.Margin = New System.Windows.Forms.Padding(2)
        Me.grpStatusBox.Name = "grpStatusBox"
        Me.grpStatusBox.Padding = New System.Windows.Forms.Padding(2)
        Me.grpStatusBox.Size = New System.Drawing.Size(352, 144)
        Me.grpStatusBox.TabIndex = 14
        Me.grpStatusBox.TabStop = False
        Me.grpStatusBox.Text = "Status"
        Me.grpStatusBox.Visible = False
        '
        'lblFileSize
        '
        Me.lblFileSize.AutoSize = True
        Me.lblFileSize.Location = New System.Drawing.Point(45, 56)
        Me.lblFileSize.Name = "lblFileSize"
        Me.lblFileSize.Size = New System.Drawing.Size(19, 13)
        Me.lblFileSize.TabIndex = 16
        Me.lblFileSize.Text = "??"
        '
        'Labl2
        '
        Me.Labl2.AutoSize = True
        Me.Labl2.Location = New System.Drawing.Point(14, 43)
        Me.Labl2.Name = "Labl2"
        Me.Labl2.Size = New System.Drawing.Size(49, 13)
        Me.Labl2.TabIndex = 15
        Me.Labl2.Text = "File Size:"
        '
        'lblEISDSPAddress
        '
        Me.lblEISDSPAddress.AutoSize = True
        Me.lblEISDSPAddress.Location = New System.Drawing.Point(158, 56)
        Me.lblEISDSPAddress.Name = "lblEISDSPAddress"
        Me.lblEISDSPAddress.Size = New System.Drawing.Size(19, 13)
        Me.lblEISDSPAddress.TabIndex = 14
        Me.lblEISDSPAddress.Text = "??"
        '
        'lblEISDSPMaxLength
        '
        Me.lblEISDSPMaxLength.AutoSize = True
        Me.lblEISDSPMaxLength.Location = New System.Drawing.Point(299, 56)
        Me.lblEISDSPMaxLength.Name = "lblEISDSPMaxLength"
        Me.lblEISDSPMaxLength.Size = New System.Drawing.Size(19, 13)
        Me.lblEISDSPMaxLength.TabIndex = 13
        Me.lblEISDSPMaxLength.Text = "??"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(211, 43)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(111, 13)
        Me.Label20.TabIndex = 12
        Me.Label20.Text = "EIS DSP Max Length:"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(86, 42)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(93, 13)
        Me.Label19.TabIndex = 11
        Me.Label19.Text = "EIS DSP Address:"
        '
        'lblFileLoaded
        '
        Me.lblFileLoaded.AutoSize = True
        Me.lblFileLoaded.Location = New System.Drawing.Point(70, 24)
        Me.lblFileLoaded.Name = "lblFileLoaded"
        Me.lblFileLoaded.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFileLoaded.Size = New System.Drawing.Size(33, 13)
        Me.lblFileLoaded.TabIndex = 10
        Me.lblFileLoaded.Text = "None"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(6, 24)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(65, 13)
        Me.Label18.TabIndex = 9
        Me.Label18.Text = "File Loaded:"
        '
        'lblEngineAddress
        '
        Me.lblEngineAddress.AutoSize = True
        Me.lblEngineAddress.Location = New System.Drawing.Point(158, 101)
        Me.lblEngineAddress.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblEngineAddress.Name = "lblEngineAddress"
        Me.lblEngineAddress.Size = New System.Drawing.Size(19, 13)
        Me.lblEngineAddress.TabIndex = 7
        Me.lblEngineAddress.Text = "??"
        '
        'lblEngineType
        '
        Me.lblEngineType.AutoSize = True
        Me.lblEngineType.Location = New System.Drawing.Point(230, 101)
        Me.lblEngineType.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblEngineType.Name = "lblEngineType"
        Me.lblEngineType.Size = New System.Drawing.Size(19, 13)
        Me.lblEngineType.TabIndex = 6
        Me.lblEngineType.Text = "??"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(272, 87)
        Me.Label15.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(47, 13)
        Me.Label15.TabIndex = 5
        Me.Label15.Text = "Memory:"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(110, 87)
        Me.Label14.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(48, 13)
        Me.Label14.TabIndex = 4
        Me.Label14.Text = "Address:"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(207, 87)
        Me.Label13.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(34, 13)
        Me.Label13.TabIndex = 3
        Me.Label13.Text = "Type:"
        '
        'lblEngineState
        '
        Me.lblEngineState.AutoSize = True
        Me.lblEngineState.Location = New System.Drawing.Point(39, 101)
        Me.lblEngineState.Name = "lblEngineState"
        Me.lblEngineState.Size = New System.Drawing.Size(64, 13)
        Me.lblEngineState.TabIndex = 2
        Me.lblEngineState.Text = "Searching..."
        Me.lblEngineState.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(14, 87)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(43, 13)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "Engine:"
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(3, 120)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(16, 13)
        Me.lblStatus.TabIndex = 0
        Me.lblStatus.Text = "   "
        '
        'lblPowerWarning
        '
        Me.lblPowerWarning.AutoSize = True
        Me.lblPowerWarning.BackColor = System.Drawing.Color.Red
        Me.lblPowerWarning.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblPowerWarning.Location = New System.Drawing.Point(34, 265)
        Me.lblPowerWarning.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblPowerWarning.Name = "lblPowerWarning"
        Me.lblPowerWarning.Size = New System.Drawing.Size(443, 13)
        Me.lblPowerWarning.TabIndex = 11
        Me.lblPowerWarning.Text = " WARNING:  DO NOT REMOVE ENGINE OR POWER FROM TRACK DURING LOADING "
        Me.lblPowerWarning.Visible = False
        '
        'clbStatus
        '
        Me.clbStatus.FormattingEnabled = True
        Me.clbStatus.Location = New System.Drawing.Point(56, 139)
        Me.clbStatus.Margin = New System.Windows.Forms.Padding(2)
        Me.clbStatus.Name = "clbStatus"
        Me.clbStatus.Size = New System.Drawing.Size(342, 49)
        Me.clbStatus.TabIndex = 6
        Me.clbStatus.Visible = False
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(50, 67)
        Me.Label21.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(361, 52)
        Me.Label21.TabIndex = 4
        Me.Label21.Text = "ESTABLISHING COMMUNICATIONS." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "IF THE PROCESS STA" & _
            "LLS FOR MORE THAN 1 MINUTE AT ANY STEP," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "PRESS CANCEL AND TRY AGAIN." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlStatus
        '
        Me.pnlStatus.Controls.Add(Me.lnkDetails)
        Me.pnlStatus.Controls.Add(Me.clbStatus)
        Me.pnlStatus.Controls.Add(Me.Label22)
        Me.pnlStatus.Controls.Add(Me.Label21)
        Me.pnlStatus.Controls.Add(Me.lblTIUFound)
        Me.pnlStatus.Location = New System.Drawing.Point(19, 33)
        Me.pnlStatus.Margin = New System.Windows.Forms.Padding(2)
        Me.pnlStatus.Name = "pnlStatus"
        Me.pnlStatus.Size = New System.Drawing.Size(447, 230)
        Me.pnlStatus.TabIndex = 16
        Me.pnlStatus.Visible = False
        '
        'lnkDetails
        '
        Me.lnkDetails.AutoSize = True
        Me.lnkDetails.Location = New System.Drawing.Point(205, 123)
        Me.lnkDetails.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lnkDetails.Name = "lnkDetails"
        Me.lnkDetails.Size = New System.Drawing.Size(39, 13)
        Me.lnkDetails.TabIndex = 7
        Me.lnkDetails.TabStop = True
        Me.lnkDetails.Text = "Details"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(172, 15)
        Me.Label22.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(114, 17)
        Me.Label22.TabIndex = 5
        Me.Label22.Text = "PLEASE WAIT!"
        '
        'lblTIUFound
        '
        Me.lblTIUFound.AutoSize = True
        Me.lblTIUFound.Location = New System.Drawing.Point(167, 42)
        Me.lblTIUFound.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblTIUFound.Name = "lblTIUFound"
        Me.lblTIUFound.Size = New System.Drawing.Size(118, 13)
        Me.lblTIUFound.TabIndex = 2
        Me.lblTIUFound.Text = "TIU FOUND ON COM1"
        '
        'SerialPort1
        '
        Me.SerialPort1.BaudRate = 57600
        Me.SerialPort1.DtrEnable = True
        Me.SerialPort1.Handshake = System.IO.Ports.Handshake.RequestToSend
        Me.SerialPort1.RtsEnable = True
        '
        'btnStartTIUSearch
        '
        Me.btnStartTIUSearch.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnStartTIUSearch.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnStartTIUSearch.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnStartTIUSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStartTIUSearch.Location = New System.Drawing.Point(10, 334)
        Me.btnStartTIUSearch.Margin = New System.Windows.Forms.Padding(2)
        Me.btnStartTIUSearch.Name = "btnStartTIUSearch"
        Me.btnStartTIUSearch.Size = New System.Drawing.Size(98, 54)
        Me.btnStartTIUSearch.TabIndex = 0
        Me.btnStartTIUSearch.Text = "START"
        Me.btnStartTIUSearch.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 63)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(469, 13)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "2)  Disconnect All Power and USB connections to the TIU.  Disconnect the TIU from" & _
            " the Track(s)."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 147)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(474, 39)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = resources.GetString("Label2.Text")
        '
        'frmSendingDSPToEngine
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(494, 440)
        Me.Controls.Add(Me.pnlInstructions)
        Me.Controls.Add(Me.grpStatusBox)
        Me.Controls.Add(Me.btnStartTIUSearch)
        Me.Controls.Add(Me.lblPowerWarning)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.pnlProgramming)
        Me.Controls.Add(Me.pnlStatus)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSendingDSPToEngine"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sending Flash Code to the Engine"
        Me.pnlInstructions.ResumeLayout(False)
        Me.pnlInstructions.PerformLayout()
        Me.pnlProgramming.ResumeLayout(False)
        Me.pnlProgramming.PerformLayout()
        Me.grpStatusBox.ResumeLayout(False)
        Me.grpStatusBox.PerformLayout()
        Me.pnlStatus.ResumeLayout(False)
        Me.pnlStatus.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents dlgOpenDSPCodeFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents pnlInstructions As System.Windows.Forms.Panel
    Friend WithEvents tmrStateMachine As System.Windows.Forms.Timer
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents pbSendData As System.Windows.Forms.ProgressBar
    Friend WithEvents lblLoadTime As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents pnlProgramming As System.Windows.Forms.Panel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblStartTime As System.Windows.Forms.Label
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents pbSendDataTotal As System.Windows.Forms.ProgressBar
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents lblEngineMemory As System.Windows.Forms.Label
    Friend WithEvents grpStatusBox As System.Windows.Forms.GroupBox
    Friend WithEvents lblEngineAddress As System.Windows.Forms.Label
    Friend WithEvents lblEngineType As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lblEngineState As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents lblFileLoaded As System.Windows.Forms.Label
    Friend WithEvents lblEISDSPAddress As System.Windows.Forms.Label
    Friend WithEvents lblEISDSPMaxLength As System.Windows.Forms.Label
    Friend WithEvents lblPowerWarning As System.Windows.Forms.Label
    Friend WithEvents clbStatus As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents pnlStatus As System.Windows.Forms.Panel
    Friend WithEvents lnkDetails As System.Windows.Forms.LinkLabel
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents lblTIUFound As System.Windows.Forms.Label
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    Friend WithEvents lblRetryRate As System.Windows.Forms.Label
    Friend WithEvents btnStartTIUSearch As System.Windows.Forms.Button
    Friend WithEvents lblFileSize As System.Windows.Forms.Label
    Friend WithEvents Labl2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
