Partial Class frmSendingSNToEngineFromFile
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSendingSNToEngineFromFile))
        Me.lblTitle = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.lblNote = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.txtCustomerName = New System.Windows.Forms.TextBox
        Me.txtDSPFilename = New System.Windows.Forms.TextBox
        Me.txtSoundFilename = New System.Windows.Forms.TextBox
        Me.txtFullSerialNumber = New System.Windows.Forms.TextBox
        Me.txtEngineCabNumber = New System.Windows.Forms.TextBox
        Me.txtPCBRevData = New System.Windows.Forms.TextBox
        Me.txtEngineName = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.txtEngineRoadName = New System.Windows.Forms.TextBox
        Me.txtDate = New System.Windows.Forms.TextBox
        Me.txtLoaderDate = New System.Windows.Forms.TextBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.txtPCName = New System.Windows.Forms.TextBox
        Me.txtLoaderVersion = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.txtTIUAddress = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.lnkDetails = New System.Windows.Forms.LinkLabel
        Me.pnlStatus = New System.Windows.Forms.Panel
        Me.clbStatus = New System.Windows.Forms.CheckedListBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.lblTIUFound = New System.Windows.Forms.Label
        Me.tmrSendDataStateMachine = New System.Windows.Forms.Timer(Me.components)
        Me.Label1 = New System.Windows.Forms.Label
        Me.grpStatusBox = New System.Windows.Forms.GroupBox
        Me.lblFileNameLoaded = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.lblEngineMemory = New System.Windows.Forms.Label
        Me.lblEngineAddress = New System.Windows.Forms.Label
        Me.lblEngineType = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.lblEngineState = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.lblStatus = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.pnlShowData = New System.Windows.Forms.Panel
        Me.btnGetDataFromEngine = New System.Windows.Forms.Button
        Me.btnLoadFile = New System.Windows.Forms.Button
        Me.btnSendDataToEngine = New System.Windows.Forms.Button
        Me.pnlInstructions = New System.Windows.Forms.Panel
        Me.btnStartTIUSearch = New System.Windows.Forms.Button
        Me.tmrReadBackStateMachine = New System.Windows.Forms.Timer(Me.components)
        Me.dlgOpenSerialNumberFile = New System.Windows.Forms.OpenFileDialog
        Me.btnExit = New System.Windows.Forms.Button
        Me.pbSendData = New System.Windows.Forms.ProgressBar
        Me.pnlProgramming = New System.Windows.Forms.Panel
        Me.lblPowerWarning = New System.Windows.Forms.Label
        Me.lblRetryRate = New System.Windows.Forms.Label
        Me.lblLoadTime = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.pbSendDataTotal = New System.Windows.Forms.ProgressBar
        Me.lblProgress = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.pnlStatus.SuspendLayout()
        Me.grpStatusBox.SuspendLayout()
        Me.pnlShowData.SuspendLayout()
        Me.pnlInstructions.SuspendLayout()
        Me.pnlProgramming.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(52, 9)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(401, 16)
        Me.lblTitle.TabIndex = 3
        Me.lblTitle.Text = "Sending the Serial Number Data to the Engine from a File"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblNote)
        Me.GroupBox2.Controls.Add(Me.Label29)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.Label20)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Label21)
        Me.GroupBox2.Controls.Add(Me.Label19)
        Me.GroupBox2.Controls.Add(Me.txtCustomerName)
        Me.GroupBox2.Controls.Add(Me.txtDSPFilename)
        Me.GroupBox2.Controls.Add(Me.txtSoundFilename)
        Me.GroupBox2.Controls.Add(Me.txtFullSerialNumber)
        Me.GroupBox2.Controls.Add(Me.txtEngineCabNumber)
        Me.GroupBox2.Controls.Add(Me.txtPCBRevData)
        Me.GroupBox2.Controls.Add(Me.txtEngineName)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.txtEngineRoadName)
        Me.GroupBox2.Controls.Add(Me.txtDate)
        Me.GroupBox2.Location = New System.Drawing.Point(10, 2)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox2.Size = New System.Drawing.Size(329, 272)
        Me.GroupBox2.TabIndex = 27
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Engine"
        '
        'lblNote
        '
        Me.lblNote.AutoSize = True
        Me.lblNote.Location = New System.Drawing.Point(5, 251)
        Me.lblNote.Name = "lblNote"
        Me.lblNote.Size = New System.Drawing.Size(320, 13)
        Me.lblNote.TabIndex = 49
        Me.lblNote.Text = "NOTE: This information reflects the last serial number programmed."
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(221, 223)
        Me.Label29.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(109, 13)
        Me.Label29.TabIndex = 48
        Me.Label29.Text = "Customer Name (Aux)"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(221, 97)
        Me.Label10.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(64, 13)
        Me.Label10.TabIndex = 40
        Me.Label10.Text = "Road Name"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(221, 125)
        Me.Label17.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(92, 13)
        Me.Label17.TabIndex = 42
        Me.Label17.Text = "Full Serial Number"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(221, 173)
        Me.Label20.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(83, 13)
        Me.Label20.TabIndex = 44
        Me.Label20.Text = "Sound Filename"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(221, 50)
        Me.Label16.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(71, 13)
        Me.Label16.TabIndex = 41
        Me.Label16.Text = "Engine Name"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(221, 73)
        Me.Label9.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(66, 13)
        Me.Label9.TabIndex = 39
        Me.Label9.Text = "Cab Number"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(221, 198)
        Me.Label21.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(98, 13)
        Me.Label21.TabIndex = 45
        Me.Label21.Text = "PCB Revision Data"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(221, 149)
        Me.Label19.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(102, 13)
        Me.Label19.TabIndex = 43
        Me.Label19.Text = "DSP Code Filename"
        '
        'txtCustomerName
        '
        Me.txtCustomerName.BackColor = System.Drawing.SystemColors.Window
        Me.txtCustomerName.Location = New System.Drawing.Point(108, 221)
        Me.txtCustomerName.Margin = New System.Windows.Forms.Padding(2)
        Me.txtCustomerName.MaxLength = 7
        Me.txtCustomerName.Name = "txtCustomerName"
        Me.txtCustomerName.ReadOnly = True
        Me.txtCustomerName.Size = New System.Drawing.Size(109, 20)
        Me.txtCustomerName.TabIndex = 35
        Me.txtCustomerName.TabStop = False
        '
        'txtDSPFilename
        '
        Me.txtDSPFilename.BackColor = System.Drawing.SystemColors.Window
        Me.txtDSPFilename.Location = New System.Drawing.Point(11, 147)
        Me.txtDSPFilename.Margin = New System.Windows.Forms.Padding(2)
        Me.txtDSPFilename.MaxLength = 32
        Me.txtDSPFilename.Name = "txtDSPFilename"
        Me.txtDSPFilename.ReadOnly = True
        Me.txtDSPFilename.Size = New System.Drawing.Size(206, 20)
        Me.txtDSPFilename.TabIndex = 13
        Me.txtDSPFilename.TabStop = False
        '
        'txtSoundFilename
        '
        Me.txtSoundFilename.BackColor = System.Drawing.SystemColors.Window
        Me.txtSoundFilename.Location = New System.Drawing.Point(11, 171)
        Me.txtSoundFilename.Margin = New System.Windows.Forms.Padding(2)
        Me.txtSoundFilename.MaxLength = 32
        Me.txtSoundFilename.Name = "txtSoundFilename"
        Me.txtSoundFilename.ReadOnly = True
        Me.txtSoundFilename.Size = New System.Drawing.Size(206, 20)
        Me.txtSoundFilename.TabIndex = 15
        Me.txtSoundFilename.TabStop = False
        '
        'txtFullSerialNumber
        '
        Me.txtFullSerialNumber.BackColor = System.Drawing.SystemColors.Window
        Me.txtFullSerialNumber.Location = New System.Drawing.Point(11, 122)
        Me.txtFullSerialNumber.Margin = New System.Windows.Forms.Padding(2)
        Me.txtFullSerialNumber.MaxLength = 32
        Me.txtFullSerialNumber.Name = "txtFullSerialNumber"
        Me.txtFullSerialNumber.ReadOnly = True
        Me.txtFullSerialNumber.Size = New System.Drawing.Size(206, 20)
        Me.txtFullSerialNumber.TabIndex = 9
        Me.txtFullSerialNumber.TabStop = False
        '
        'txtEngineCabNumber
        '
        Me.txtEngineCabNumber.BackColor = System.Drawing.SystemColors.Window
        Me.txtEngineCabNumber.Location = New System.Drawing.Point(11, 71)
        Me.txtEngineCabNumber.Margin = New System.Windows.Forms.Padding(2)
        Me.txtEngineCabNumber.MaxLength = 32
        Me.txtEngineCabNumber.Name = "txtEngineCabNumber"
        Me.txtEngineCabNumber.ReadOnly = True
        Me.txtEngineCabNumber.Size = New System.Drawing.Size(206, 20)
        Me.txtEngineCabNumber.TabIndex = 8
        Me.txtEngineCabNumber.TabStop = False
        '
        'txtPCBRevData
        '
        Me.txtPCBRevData.BackColor = System.Drawing.SystemColors.Window
        Me.txtPCBRevData.Location = New System.Drawing.Point(11, 195)
        Me.txtPCBRevData.Margin = New System.Windows.Forms.Padding(2)
        Me.txtPCBRevData.MaxLength = 32
        Me.txtPCBRevData.Name = "txtPCBRevData"
        Me.txtPCBRevData.ReadOnly = True
        Me.txtPCBRevData.Size = New System.Drawing.Size(206, 20)
        Me.txtPCBRevData.TabIndex = 14
        Me.txtPCBRevData.TabStop = False
        '
        'txtEngineName
        '
        Me.txtEngineName.BackColor = System.Drawing.SystemColors.Window
        Me.txtEngineName.Location = New System.Drawing.Point(11, 47)
        Me.txtEngineName.Margin = New System.Windows.Forms.Padding(2)
        Me.txtEngineName.MaxLength = 32
        Me.txtEngineName.Name = "txtEngineName"
        Me.txtEngineName.ReadOnly = True
        Me.txtEngineName.Size = New System.Drawing.Size(206, 20)
        Me.txtEngineName.TabIndex = 12
        Me.txtEngineName.TabStop = False
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(221, 25)
        Me.Label18.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(30, 13)
        Me.Label18.TabIndex = 4
        Me.Label18.Text = "Date"
        '
        'txtEngineRoadName
        '
        Me.txtEngineRoadName.BackColor = System.Drawing.SystemColors.Window
        Me.txtEngineRoadName.Location = New System.Drawing.Point(11, 95)
        Me.txtEngineRoadName.Margin = New System.Windows.Forms.Padding(2)
        Me.txtEngineRoadName.MaxLength = 32
        Me.txtEngineRoadName.Name = "txtEngineRoadName"
        Me.txtEngineRoadName.ReadOnly = True
        Me.txtEngineRoadName.Size = New System.Drawing.Size(206, 20)
        Me.txtEngineRoadName.TabIndex = 11
        Me.txtEngineRoadName.TabStop = False
        '
        'txtDate
        '
        Me.txtDate.BackColor = System.Drawing.SystemColors.Window
        Me.txtDate.Location = New System.Drawing.Point(108, 22)
        Me.txtDate.Margin = New System.Windows.Forms.Padding(2)
        Me.txtDate.MaxLength = 10
        Me.txtDate.Name = "txtDate"
        Me.txtDate.ReadOnly = True
        Me.txtDate.Size = New System.Drawing.Size(109, 20)
        Me.txtDate.TabIndex = 10
        Me.txtDate.TabStop = False
        '
        'txtLoaderDate
        '
        Me.txtLoaderDate.BackColor = System.Drawing.SystemColors.Window
        Me.txtLoaderDate.Location = New System.Drawing.Point(16, 122)
        Me.txtLoaderDate.Margin = New System.Windows.Forms.Padding(2)
        Me.txtLoaderDate.MaxLength = 10
        Me.txtLoaderDate.Name = "txtLoaderDate"
        Me.txtLoaderDate.ReadOnly = True
        Me.txtLoaderDate.Size = New System.Drawing.Size(68, 20)
        Me.txtLoaderDate.TabIndex = 22
        Me.txtLoaderDate.TabStop = False
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(86, 129)
        Me.Label24.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(30, 13)
        Me.Label24.TabIndex = 18
        Me.Label24.Text = "Date"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtLoaderDate)
        Me.GroupBox1.Controls.Add(Me.Label24)
        Me.GroupBox1.Controls.Add(Me.Label22)
        Me.GroupBox1.Controls.Add(Me.txtPCName)
        Me.GroupBox1.Controls.Add(Me.txtLoaderVersion)
        Me.GroupBox1.Controls.Add(Me.Label23)
        Me.GroupBox1.Controls.Add(Me.txtTIUAddress)
        Me.GroupBox1.Controls.Add(Me.Label25)
        Me.GroupBox1.Location = New System.Drawing.Point(344, 2)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox1.Size = New System.Drawing.Size(134, 147)
        Me.GroupBox1.TabIndex = 26
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Loader"
        Me.GroupBox1.Visible = False
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(13, 28)
        Me.Label22.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(52, 13)
        Me.Label22.TabIndex = 16
        Me.Label22.Text = "PC Name"
        '
        'txtPCName
        '
        Me.txtPCName.BackColor = System.Drawing.SystemColors.Window
        Me.txtPCName.Location = New System.Drawing.Point(16, 43)
        Me.txtPCName.Margin = New System.Windows.Forms.Padding(2)
        Me.txtPCName.MaxLength = 18
        Me.txtPCName.Name = "txtPCName"
        Me.txtPCName.ReadOnly = True
        Me.txtPCName.Size = New System.Drawing.Size(114, 20)
        Me.txtPCName.TabIndex = 20
        Me.txtPCName.TabStop = False
        '
        'txtLoaderVersion
        '
        Me.txtLoaderVersion.BackColor = System.Drawing.SystemColors.Window
        Me.txtLoaderVersion.Location = New System.Drawing.Point(16, 95)
        Me.txtLoaderVersion.Margin = New System.Windows.Forms.Padding(2)
        Me.txtLoaderVersion.MaxLength = 10
        Me.txtLoaderVersion.Name = "txtLoaderVersion"
        Me.txtLoaderVersion.ReadOnly = True
        Me.txtLoaderVersion.Size = New System.Drawing.Size(68, 20)
        Me.txtLoaderVersion.TabIndex = 23
        Me.txtLoaderVersion.TabStop = False
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(66, 77)
        Me.Label23.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(66, 13)
        Me.Label23.TabIndex = 17
        Me.Label23.Text = "TIU Address"
        '
        'txtTIUAddress
        '
        Me.txtTIUAddress.BackColor = System.Drawing.SystemColors.Window
        Me.txtTIUAddress.Location = New System.Drawing.Point(16, 70)
        Me.txtTIUAddress.Margin = New System.Windows.Forms.Padding(2)
        Me.txtTIUAddress.MaxLength = 4
        Me.txtTIUAddress.Name = "txtTIUAddress"
        Me.txtTIUAddress.ReadOnly = True
        Me.txtTIUAddress.Size = New System.Drawing.Size(47, 20)
        Me.txtTIUAddress.TabIndex = 21
        Me.txtTIUAddress.TabStop = False
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(86, 102)
        Me.Label25.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(42, 13)
        Me.Label25.TabIndex = 19
        Me.Label25.Text = "Version"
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
        'pnlStatus
        '
        Me.pnlStatus.Controls.Add(Me.lnkDetails)
        Me.pnlStatus.Controls.Add(Me.clbStatus)
        Me.pnlStatus.Controls.Add(Me.Label27)
        Me.pnlStatus.Controls.Add(Me.Label28)
        Me.pnlStatus.Controls.Add(Me.lblTIUFound)
        Me.pnlStatus.Location = New System.Drawing.Point(19, 35)
        Me.pnlStatus.Margin = New System.Windows.Forms.Padding(2)
        Me.pnlStatus.Name = "pnlStatus"
        Me.pnlStatus.Size = New System.Drawing.Size(456, 273)
        Me.pnlStatus.TabIndex = 35
        Me.pnlStatus.Visible = False
        '
        'clbStatus
        '
        Me.clbStatus.FormattingEnabled = True
        Me.clbStatus.Location = New System.Drawing.Point(56, 139)
        Me.clbStatus.Margin = New System.Windows.Forms.Padding(2)
        Me.clbStatus.Name = "clbStatus"
        Me.clbStatus.Size = New System.Drawing.Size(342, 109)
        Me.clbStatus.TabIndex = 6
        Me.clbStatus.Visible = False
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(172, 15)
        Me.Label27.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(114, 17)
        Me.Label27.TabIndex = 5
        Me.Label27.Text = "PLEASE WAIT!"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(50, 67)
        Me.Label28.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(361, 52)
        Me.Label28.TabIndex = 4
        Me.Label28.Text = "ESTABLISHING COMMUNICATIONS." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "IF THE PROCESS STALLS FOR" & _
            " MORE THAN 1 MINUTE AT ANY STEP," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "PRESS CANCEL AND TRY AGAIN." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        'tmrSendDataStateMachine
        '
        Me.tmrSendDataStateMachine.Interval = 250
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(127, 2)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(236, 26)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Follow these Power Up Instructions in Sequence" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "and press START when ready."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grpStatusBox
        '
        Me.grpStatusBox.Controls.Add(Me.lblFileNameLoaded)
        Me.grpStatusBox.Controls.Add(Me.Label33)
        Me.grpStatusBox.Controls.Add(Me.lblEngineMemory)
        Me.grpStatusBox.Controls.Add(Me.lblEngineAddress)
        Me.grpStatusBox.Controls.Add(Me.lblEngineType)
        Me.grpStatusBox.Controls.Add(Me.Label15)
        Me.grpStatusBox.Controls.Add(Me.Label14)
        Me.grpStatusBox.Controls.Add(Me.Label13)
        Me.grpStatusBox.Controls.Add(Me.lblEngineState)
        Me.grpStatusBox.Controls.Add(Me.Label11)
        Me.grpStatusBox.Controls.Add(Me.lblStatus)
        Me.grpStatusBox.Location = New System.Drawing.Point(15, 310)
        Me.grpStatusBox.Margin = New System.Windows.Forms.Padding(2)
        Me.grpStatusBox.Name = "grpStatusBox"
        Me.grpStatusBox.Padding = New System.Windows.Forms.Padding(2)
        Me.grpStatusBox.Size = New System.Drawing.Size(352, 128)
        Me.grpStatusBox.TabIndex = 33
        Me.grpStatusBox.TabStop = False
        Me.grpStatusBox.Text = "Status"
        Me.grpStatusBox.Visible = False
        '
        'lblFileNameLoaded
        '
        Me.lblFileNameLoaded.AutoSize = True
        Me.lblFileNameLoaded.Location = New System.Drawing.Point(45, 28)
        Me.lblFileNameLoaded.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblFileNameLoaded.Name = "lblFileNameLoaded"
        Me.lblFileNameLoaded.Size = New System.Drawing.Size(45, 13)
        Me.lblFileNameLoaded.TabIndex = 10
        Me.lblFileNameLoaded.Text = "Label34"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(20, 15)
        Me.Label33.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(65, 13)
        Me.Label33.TabIndex = 9
        Me.Label33.Text = "File Loaded:"
        '
        'lblEngineMemory
        '
        Me.lblEngineMemory.AutoSize = True
        Me.lblEngineMemory.Location = New System.Drawing.Point(304, 67)
        Me.lblEngineMemory.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblEngineMemory.Name = "lblEngineMemory"
        Me.lblEngineMemory.Size = New System.Drawing.Size(37, 13)
        Me.lblEngineMemory.TabIndex = 8
        Me.lblEngineMemory.Text = "15 Mb"
        '
        'lblEngineAddress
        '
        Me.lblEngineAddress.AutoSize = True
        Me.lblEngineAddress.Location = New System.Drawing.Point(164, 67)
        Me.lblEngineAddress.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblEngineAddress.Name = "lblEngineAddress"
        Me.lblEngineAddress.Size = New System.Drawing.Size(19, 13)
        Me.lblEngineAddress.TabIndex = 7
        Me.lblEngineAddress.Text = "??"
        '
        'lblEngineType
        '
        Me.lblEngineType.AutoSize = True
        Me.lblEngineType.Location = New System.Drawing.Point(236, 67)
        Me.lblEngineType.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblEngineType.Name = "lblEngineType"
        Me.lblEngineType.Size = New System.Drawing.Size(19, 13)
        Me.lblEngineType.TabIndex = 6
        Me.lblEngineType.Text = "??"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(278, 54)
        Me.Label15.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(47, 13)
        Me.Label15.TabIndex = 5
        Me.Label15.Text = "Memory:"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(116, 54)
        Me.Label14.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(48, 13)
        Me.Label14.TabIndex = 4
        Me.Label14.Text = "Address:"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(213, 54)
        Me.Label13.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(34, 13)
        Me.Label13.TabIndex = 3
        Me.Label13.Text = "Type:"
        '
        'lblEngineState
        '
        Me.lblEngineState.AutoSize = True
        Me.lblEngineState.Location = New System.Drawing.Point(45, 67)
        Me.lblEngineState.Name = "lblEngineState"
        Me.lblEngineState.Size = New System.Drawing.Size(64, 13)
        Me.lblEngineState.TabIndex = 2
        Me.lblEngineState.Text = "Searching..."
        Me.lblEngineState.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(20, 54)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(43, 13)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "Engine:"
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(5, 105)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(22, 13)
        Me.lblStatus.TabIndex = 0
        Me.lblStatus.Text = "     "
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(8, 162)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(451, 26)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "6)  Connect a 9-pin serial DB-9 or USB cable between the TIU and the PC." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "     NOTE: You will need a US" & _
            "B-serial adapter if you do not have a DB-9 serial port on your PC."
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(8, 114)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(231, 13)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "4)  Remove all the other engines from the track."
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(387, 348)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(2)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(98, 54)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "CANCEL"
        Me.btnCancel.UseVisualStyleBackColor = False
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
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 66)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(288, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "2)  Ensure there is no power going to any inputs on the TIU."
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(0, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 23)
        Me.Label5.TabIndex = 11
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(8, 138)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(206, 13)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "5)  Connect TIU Fixed 1 OUT to the track."
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(8, 199)
        Me.Label12.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(200, 13)
        Me.Label12.TabIndex = 10
        Me.Label12.Text = "7)  Apply power to Fixed IN 1 on the TIU."
        '
        'pnlShowData
        '
        Me.pnlShowData.Controls.Add(Me.btnGetDataFromEngine)
        Me.pnlShowData.Controls.Add(Me.GroupBox2)
        Me.pnlShowData.Controls.Add(Me.GroupBox1)
        Me.pnlShowData.Controls.Add(Me.btnLoadFile)
        Me.pnlShowData.Location = New System.Drawing.Point(5, 32)
        Me.pnlShowData.Margin = New System.Windows.Forms.Padding(2)
        Me.pnlShowData.Name = "pnlShowData"
        Me.pnlShowData.Size = New System.Drawing.Size(491, 276)
        Me.pnlShowData.TabIndex = 34
        Me.pnlShowData.Visible = False
        '
        'btnGetDataFromEngine
        '
        Me.btnGetDataFromEngine.Location = New System.Drawing.Point(358, 160)
        Me.btnGetDataFromEngine.Name = "btnGetDataFromEngine"
        Me.btnGetDataFromEngine.Size = New System.Drawing.Size(114, 42)
        Me.btnGetDataFromEngine.TabIndex = 20
        Me.btnGetDataFromEngine.Text = "Get Serial Number Data from Engine"
        Me.btnGetDataFromEngine.UseVisualStyleBackColor = True
        '
        'btnLoadFile
        '
        Me.btnLoadFile.Location = New System.Drawing.Point(360, 214)
        Me.btnLoadFile.Margin = New System.Windows.Forms.Padding(2)
        Me.btnLoadFile.Name = "btnLoadFile"
        Me.btnLoadFile.Size = New System.Drawing.Size(114, 42)
        Me.btnLoadFile.TabIndex = 21
        Me.btnLoadFile.Text = "Load a Serial Number File"
        Me.btnLoadFile.UseVisualStyleBackColor = True
        '
        'btnSendDataToEngine
        '
        Me.btnSendDataToEngine.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSendDataToEngine.Location = New System.Drawing.Point(379, 313)
        Me.btnSendDataToEngine.Name = "btnSendDataToEngine"
        Me.btnSendDataToEngine.Size = New System.Drawing.Size(110, 54)
        Me.btnSendDataToEngine.TabIndex = 0
        Me.btnSendDataToEngine.Text = "Send Serial Number Data to the Engine"
        Me.btnSendDataToEngine.UseVisualStyleBackColor = True
        Me.btnSendDataToEngine.Visible = False
        '
        'pnlInstructions
        '
        Me.pnlInstructions.Controls.Add(Me.Label32)
        Me.pnlInstructions.Controls.Add(Me.Label12)
        Me.pnlInstructions.Controls.Add(Me.Label5)
        Me.pnlInstructions.Controls.Add(Me.Label1)
        Me.pnlInstructions.Controls.Add(Me.Label8)
        Me.pnlInstructions.Controls.Add(Me.Label3)
        Me.pnlInstructions.Controls.Add(Me.Label7)
        Me.pnlInstructions.Controls.Add(Me.Label4)
        Me.pnlInstructions.Controls.Add(Me.Label6)
        Me.pnlInstructions.Location = New System.Drawing.Point(5, 43)
        Me.pnlInstructions.Margin = New System.Windows.Forms.Padding(2)
        Me.pnlInstructions.Name = "pnlInstructions"
        Me.pnlInstructions.Size = New System.Drawing.Size(491, 230)
        Me.pnlInstructions.TabIndex = 32
        '
        'btnStartTIUSearch
        '
        Me.btnStartTIUSearch.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnStartTIUSearch.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnStartTIUSearch.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnStartTIUSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStartTIUSearch.Location = New System.Drawing.Point(15, 348)
        Me.btnStartTIUSearch.Margin = New System.Windows.Forms.Padding(2)
        Me.btnStartTIUSearch.Name = "btnStartTIUSearch"
        Me.btnStartTIUSearch.Size = New System.Drawing.Size(98, 54)
        Me.btnStartTIUSearch.TabIndex = 0
        Me.btnStartTIUSearch.Text = "START"
        Me.btnStartTIUSearch.UseVisualStyleBackColor = False
        '
        'tmrReadBackStateMachine
        '
        Me.tmrReadBackStateMachine.Interval = 250
        '
        'dlgOpenSerialNumberFile
        '
        Me.dlgOpenSerialNumberFile.Filter = "Serial Number files (*.txt)|*.txt"
        Me.dlgOpenSerialNumberFile.Title = "Select a Serial Number File"
        '
        'btnExit
        '
        Me.btnExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.Location = New System.Drawing.Point(379, 377)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(110, 54)
        Me.btnExit.TabIndex = 1
        Me.btnExit.Text = "Exit"
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.Visible = False
        '
        'pbSendData
        '
        Me.pbSendData.Location = New System.Drawing.Point(3, 84)
        Me.pbSendData.Margin = New System.Windows.Forms.Padding(2)
        Me.pbSendData.Name = "pbSendData"
        Me.pbSendData.Size = New System.Drawing.Size(442, 11)
        Me.pbSendData.TabIndex = 19
        '
        'pnlProgramming
        '
        Me.pnlProgramming.Controls.Add(Me.lblPowerWarning)
        Me.pnlProgramming.Controls.Add(Me.lblRetryRate)
        Me.pnlProgramming.Controls.Add(Me.pbSendData)
        Me.pnlProgramming.Controls.Add(Me.lblLoadTime)
        Me.pnlProgramming.Controls.Add(Me.Label2)
        Me.pnlProgramming.Controls.Add(Me.Label26)
        Me.pnlProgramming.Controls.Add(Me.Label30)
        Me.pnlProgramming.Controls.Add(Me.Label31)
        Me.pnlProgramming.Controls.Add(Me.pbSendDataTotal)
        Me.pnlProgramming.Controls.Add(Me.lblProgress)
        Me.pnlProgramming.Location = New System.Drawing.Point(26, 27)
        Me.pnlProgramming.Margin = New System.Windows.Forms.Padding(2)
        Me.pnlProgramming.Name = "pnlProgramming"
        Me.pnlProgramming.Size = New System.Drawing.Size(451, 275)
        Me.pnlProgramming.TabIndex = 2
        Me.pnlProgramming.Visible = False
        '
        'lblPowerWarning
        '
        Me.lblPowerWarning.AutoSize = True
        Me.lblPowerWarning.BackColor = System.Drawing.Color.Red
        Me.lblPowerWarning.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblPowerWarning.Location = New System.Drawing.Point(4, 245)
        Me.lblPowerWarning.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblPowerWarning.Name = "lblPowerWarning"
        Me.lblPowerWarning.Size = New System.Drawing.Size(443, 13)
        Me.lblPowerWarning.TabIndex = 38
        Me.lblPowerWarning.Text = " WARNING:  DO NOT REMOVE ENGINE OR POWER FROM TRACK DURING LOADING "
        Me.lblPowerWarning.Visible = False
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
        'lblLoadTime
        '
        Me.lblLoadTime.AutoSize = True
        Me.lblLoadTime.Location = New System.Drawing.Point(279, 162)
        Me.lblLoadTime.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLoadTime.Name = "lblLoadTime"
        Me.lblLoadTime.Size = New System.Drawing.Size(74, 13)
        Me.lblLoadTime.TabIndex = 18
        Me.lblLoadTime.Text = "20 MINUTES."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(83, 162)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(201, 13)
        Me.Label2.TabIndex = 17
        Me.Label2.Text = "LOAD TIME IS TYPICALLY LESS THEN"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(172, 13)
        Me.Label26.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(114, 17)
        Me.Label26.TabIndex = 16
        Me.Label26.Text = "PLEASE WAIT!"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(48, 188)
        Me.Label30.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(361, 26)
        Me.Label30.TabIndex = 4
        Me.Label30.Text = "IF THE PROCESS STALLS FOR MORE THAN 1 MINUTE AT ANY STEP," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "PRESS CANCEL AND TRY AGAIN." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(2, 47)
        Me.Label31.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(111, 13)
        Me.Label31.TabIndex = 2
        Me.Label31.Text = "Sending the Mfg Data"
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
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(187, 106)
        Me.lblProgress.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(74, 13)
        Me.lblProgress.TabIndex = 1
        Me.lblProgress.Text = "00% Complete"
        Me.lblProgress.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(8, 90)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(302, 13)
        Me.Label32.TabIndex = 12
        Me.Label32.Text = "3)  Place the PS2 or PS3 engine you wish to load on the track."
        '
        'frmSendingSNToEngineFromFile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(499, 439)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnSendDataToEngine)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.btnStartTIUSearch)
        Me.Controls.Add(Me.grpStatusBox)
        Me.Controls.Add(Me.pnlShowData)
        Me.Controls.Add(Me.pnlProgramming)
        Me.Controls.Add(Me.pnlStatus)
        Me.Controls.Add(Me.pnlInstructions)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSendingSNToEngineFromFile"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sending the Serial Number Data to the Engine from a File"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.pnlStatus.ResumeLayout(False)
        Me.pnlStatus.PerformLayout()
        Me.grpStatusBox.ResumeLayout(False)
        Me.grpStatusBox.PerformLayout()
        Me.pnlShowData.ResumeLayout(False)
        Me.pnlInstructions.ResumeLayout(False)
        Me.pnlInstructions.PerformLayout()
        Me.pnlProgramming.ResumeLayout(False)
        Me.pnlProgramming.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub


End Class
