<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mdiLoaderParent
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mdiLoaderParent))
        Me.BottomToolStripPanel = New System.Windows.Forms.ToolStripPanel
        Me.TopToolStripPanel = New System.Windows.Forms.ToolStripPanel
        Me.RightToolStripPanel = New System.Windows.Forms.ToolStripPanel
        Me.LeftToolStripPanel = New System.Windows.Forms.ToolStripPanel
        Me.ContentPanel = New System.Windows.Forms.ToolStripContentPanel
        Me.ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.mnBackground = New System.Windows.Forms.ToolStripMenuItem
        Me.MELMEZALogoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DCSLogoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ProductPictureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.YourPictureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FixedColorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ContentsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DealerToolStrip = New System.Windows.Forms.ToolStrip
        Me.bnLogin = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.bnViewMfgDataReport = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.bnGetMfgDataFromEngine = New System.Windows.Forms.ToolStripButton
        Me.bnSendMfgDataToEngine = New System.Windows.Forms.ToolStripButton
        Me.bnSendMfgDataToEngineWithSound = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.EngineSystemToolStrip = New System.Windows.Forms.ToolStrip
        Me.btSendSoundToEngine = New System.Windows.Forms.ToolStripButton
        Me.btGetSoundFileFromEngine = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.btSendCodeToTIU = New System.Windows.Forms.ToolStripButton
        Me.btSendCodeToRemote = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator
        Me.btGetEEDataFromRemote = New System.Windows.Forms.ToolStripButton
        Me.btSendEEDataToRemote = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.btSendDSPCodeToEngine = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.DealerImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.MenuStrip = New System.Windows.Forms.MenuStrip
        Me.mnEngine = New System.Windows.Forms.ToolStripMenuItem
        Me.mnGetSoundFromEngine = New System.Windows.Forms.ToolStripMenuItem
        Me.mnSendSoundToEngine = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator
        Me.mnSendDSPToEngine = New System.Windows.Forms.ToolStripMenuItem
        Me.mnSystem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnSendCodeToTIU = New System.Windows.Forms.ToolStripMenuItem
        Me.mnSendCodeToRemote = New System.Windows.Forms.ToolStripMenuItem
        Me.mnSendCodeToDCSCommander = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.mnGetEEDataFromTheRemote = New System.Windows.Forms.ToolStripMenuItem
        Me.mnSendEEDataToTheRemote = New System.Windows.Forms.ToolStripMenuItem
        Me.mnDealer = New System.Windows.Forms.ToolStripMenuItem
        Me.mnLogin = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator
        Me.mnViewMfgDataReport = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator
        Me.mnGetMfgDataFromEngine = New System.Windows.Forms.ToolStripMenuItem
        Me.mnSendMfgDataToEngine = New System.Windows.Forms.ToolStripMenuItem
        Me.mnSendMfgDataToEngineWithSound = New System.Windows.Forms.ToolStripMenuItem
        Me.mnProduction = New System.Windows.Forms.ToolStripMenuItem
        Me.SendSendTheSerialNumberDataToTheEngineFromAFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GetTheSerialNumberDataFromTheEngineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnOptions = New System.Windows.Forms.ToolStripMenuItem
        Me.mnSerialPort = New System.Windows.Forms.ToolStripMenuItem
        Me.AutoSearchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator
        Me.CommWindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.ServiceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem
        Me.Icon32x32ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.ProductionToolStrip = New System.Windows.Forms.ToolStrip
        Me.bnSendSNDataToEngineFromFile = New System.Windows.Forms.ToolStripButton
        Me.bnProdGetMfgDataFromEngine = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator
        Me.DealerToolStrip.SuspendLayout()
        Me.EngineSystemToolStrip.SuspendLayout()
        Me.MenuStrip.SuspendLayout()
        Me.ProductionToolStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'BottomToolStripPanel
        '
        Me.BottomToolStripPanel.Location = New System.Drawing.Point(0, 0)
        Me.BottomToolStripPanel.Name = "BottomToolStripPanel"
        Me.BottomToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.BottomToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.BottomToolStripPanel.Size = New System.Drawing.Size(0, 0)
        '
        'TopToolStripPanel
        '
        Me.TopToolStripPanel.Location = New System.Drawing.Point(0, 0)
        Me.TopToolStripPanel.Name = "TopToolStripPanel"
        Me.TopToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.TopToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.TopToolStripPanel.Size = New System.Drawing.Size(0, 0)
        '
        'RightToolStripPanel
        '
        Me.RightToolStripPanel.Location = New System.Drawing.Point(0, 0)
        Me.RightToolStripPanel.Name = "RightToolStripPanel"
        Me.RightToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.RightToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.RightToolStripPanel.Size = New System.Drawing.Size(0, 0)
        '
        'LeftToolStripPanel
        '
        Me.LeftToolStripPanel.Location = New System.Drawing.Point(0, 0)
        Me.LeftToolStripPanel.Name = "LeftToolStripPanel"
        Me.LeftToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.LeftToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.LeftToolStripPanel.Size = New System.Drawing.Size(0, 0)
        '
        'ContentPanel
        '
        Me.ContentPanel.AutoScroll = True
        Me.ContentPanel.Size = New System.Drawing.Size(732, 535)
        '
        'ToolStripStatusLabel
        '
        Me.ToolStripStatusLabel.Name = "ToolStripStatusLabel"
        Me.ToolStripStatusLabel.Size = New System.Drawing.Size(49, 18)
        Me.ToolStripStatusLabel.Text = "Status"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(416, 6)
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(416, 6)
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(416, 6)
        '
        'mnBackground
        '
        Me.mnBackground.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MELMEZALogoToolStripMenuItem, Me.DCSLogoToolStripMenuItem, Me.ProductPictureToolStripMenuItem, Me.YourPictureToolStripMenuItem, Me.FixedColorToolStripMenuItem})
        Me.mnBackground.Name = "mnBackground"
        Me.mnBackground.Size = New System.Drawing.Size(170, 22)
        Me.mnBackground.Text = "&Backgound Image"
        Me.mnBackground.Visible = False
        '
        'MELMEZALogoToolStripMenuItem
        '
        Me.MELMEZALogoToolStripMenuItem.Name = "MELMEZALogoToolStripMenuItem"
        Me.MELMEZALogoToolStripMenuItem.Size = New System.Drawing.Size(156, 22)
        Me.MELMEZALogoToolStripMenuItem.Text = "MELMEZA Logo"
        '
        'DCSLogoToolStripMenuItem
        '
        Me.DCSLogoToolStripMenuItem.Name = "DCSLogoToolStripMenuItem"
        Me.DCSLogoToolStripMenuItem.Size = New System.Drawing.Size(156, 22)
        Me.DCSLogoToolStripMenuItem.Text = "DCS Logo"
        '
        'ProductPictureToolStripMenuItem
        '
        Me.ProductPictureToolStripMenuItem.Name = "ProductPictureToolStripMenuItem"
        Me.ProductPictureToolStripMenuItem.Size = New System.Drawing.Size(156, 22)
        Me.ProductPictureToolStripMenuItem.Text = "Product Picture"
        '
        'YourPictureToolStripMenuItem
        '
        Me.YourPictureToolStripMenuItem.Name = "YourPictureToolStripMenuItem"
        Me.YourPictureToolStripMenuItem.Size = New System.Drawing.Size(156, 22)
        Me.YourPictureToolStripMenuItem.Text = "Your Picture"
        '
        'FixedColorToolStripMenuItem
        '
        Me.FixedColorToolStripMenuItem.Name = "FixedColorToolStripMenuItem"
        Me.FixedColorToolStripMenuItem.Size = New System.Drawing.Size(156, 22)
        Me.FixedColorToolStripMenuItem.Text = "Fixed Color"
        '
        'ContentsToolStripMenuItem
        '
        Me.ContentsToolStripMenuItem.Name = "ContentsToolStripMenuItem"
        Me.ContentsToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F1), System.Windows.Forms.Keys)
        Me.ContentsToolStripMenuItem.Size = New System.Drawing.Size(205, 22)
        Me.ContentsToolStripMenuItem.Text = "&Contents"
        Me.ContentsToolStripMenuItem.Visible = False
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(202, 6)
        Me.ToolStripSeparator8.Visible = False
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(205, 22)
        Me.AboutToolStripMenuItem.Text = "&About ..."
        '
        'DealerToolStrip
        '
        Me.DealerToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.DealerToolStrip.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.DealerToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.bnLogin, Me.ToolStripSeparator9, Me.bnViewMfgDataReport, Me.ToolStripSeparator4, Me.bnGetMfgDataFromEngine, Me.bnSendMfgDataToEngine, Me.bnSendMfgDataToEngineWithSound, Me.ToolStripSeparator3})
        Me.DealerToolStrip.Location = New System.Drawing.Point(0, 63)
        Me.DealerToolStrip.Name = "DealerToolStrip"
        Me.DealerToolStrip.Size = New System.Drawing.Size(747, 39)
        Me.DealerToolStrip.Stretch = True
        Me.DealerToolStrip.TabIndex = 9
        Me.DealerToolStrip.Text = "ToolStrip1"
        '
        'bnLogin
        '
        Me.bnLogin.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bnLogin.Image = CType(resources.GetObject("bnLogin.Image"), System.Drawing.Image)
        Me.bnLogin.ImageTransparentColor = System.Drawing.SystemColors.ActiveBorder
        Me.bnLogin.Name = "bnLogin"
        Me.bnLogin.Size = New System.Drawing.Size(36, 36)
        Me.bnLogin.Text = "Service Center Dealer Login"
        Me.bnLogin.ToolTipText = "Click to Login"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 39)
        '
        'bnViewMfgDataReport
        '
        Me.bnViewMfgDataReport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bnViewMfgDataReport.Image = CType(resources.GetObject("bnViewMfgDataReport.Image"), System.Drawing.Image)
        Me.bnViewMfgDataReport.ImageTransparentColor = System.Drawing.SystemColors.ActiveBorder
        Me.bnViewMfgDataReport.Name = "bnViewMfgDataReport"
        Me.bnViewMfgDataReport.Size = New System.Drawing.Size(36, 36)
        Me.bnViewMfgDataReport.Text = "View the Serial Number Data Report"
        Me.bnViewMfgDataReport.ToolTipText = "View the Serial Number Data Report"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 39)
        '
        'bnGetMfgDataFromEngine
        '
        Me.bnGetMfgDataFromEngine.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bnGetMfgDataFromEngine.Image = CType(resources.GetObject("bnGetMfgDataFromEngine.Image"), System.Drawing.Image)
        Me.bnGetMfgDataFromEngine.ImageTransparentColor = System.Drawing.SystemColors.ActiveBorder
        Me.bnGetMfgDataFromEngine.Name = "bnGetMfgDataFromEngine"
        Me.bnGetMfgDataFromEngine.Size = New System.Drawing.Size(36, 36)
        Me.bnGetMfgDataFromEngine.Text = "Get the Serial Number Data From the Engine"
        '
        'bnSendMfgDataToEngine
        '
        Me.bnSendMfgDataToEngine.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bnSendMfgDataToEngine.Image = CType(resources.GetObject("bnSendMfgDataToEngine.Image"), System.Drawing.Image)
        Me.bnSendMfgDataToEngine.ImageTransparentColor = System.Drawing.SystemColors.ActiveBorder
        Me.bnSendMfgDataToEngine.Name = "bnSendMfgDataToEngine"
        Me.bnSendMfgDataToEngine.Size = New System.Drawing.Size(36, 36)
        Me.bnSendMfgDataToEngine.Text = "Send the Serial Number Data to the Engine"
        Me.bnSendMfgDataToEngine.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        '
        'bnSendMfgDataToEngineWithSound
        '
        Me.bnSendMfgDataToEngineWithSound.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bnSendMfgDataToEngineWithSound.Image = CType(resources.GetObject("bnSendMfgDataToEngineWithSound.Image"), System.Drawing.Image)
        Me.bnSendMfgDataToEngineWithSound.ImageTransparentColor = System.Drawing.SystemColors.ActiveBorder
        Me.bnSendMfgDataToEngineWithSound.Name = "bnSendMfgDataToEngineWithSound"
        Me.bnSendMfgDataToEngineWithSound.Size = New System.Drawing.Size(36, 36)
        Me.bnSendMfgDataToEngineWithSound.Text = "Send the Serial Number Data to the Engine with a Sound File"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 39)
        '
        'EngineSystemToolStrip
        '
        Me.EngineSystemToolStrip.AllowMerge = False
        Me.EngineSystemToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.EngineSystemToolStrip.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.EngineSystemToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btSendSoundToEngine, Me.btGetSoundFileFromEngine, Me.ToolStripSeparator1, Me.btSendCodeToTIU, Me.btSendCodeToRemote, Me.ToolStripSeparator11, Me.btGetEEDataFromRemote, Me.btSendEEDataToRemote, Me.ToolStripSeparator2, Me.btSendDSPCodeToEngine, Me.ToolStripSeparator18, Me.ToolStripButton1})
        Me.EngineSystemToolStrip.Location = New System.Drawing.Point(0, 24)
        Me.EngineSystemToolStrip.Name = "EngineSystemToolStrip"
        Me.EngineSystemToolStrip.Size = New System.Drawing.Size(747, 39)
        Me.EngineSystemToolStrip.Stretch = True
        Me.EngineSystemToolStrip.TabIndex = 6
        Me.EngineSystemToolStrip.Text = "ToolStrip"
        '
        'btSendSoundToEngine
        '
        Me.btSendSoundToEngine.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btSendSoundToEngine.Image = CType(resources.GetObject("btSendSoundToEngine.Image"), System.Drawing.Image)
        Me.btSendSoundToEngine.ImageTransparentColor = System.Drawing.SystemColors.ActiveBorder
        Me.btSendSoundToEngine.Name = "btSendSoundToEngine"
        Me.btSendSoundToEngine.Size = New System.Drawing.Size(36, 36)
        Me.btSendSoundToEngine.Text = "Send the Sound File to the Engine"
        '
        'btGetSoundFileFromEngine
        '
        Me.btGetSoundFileFromEngine.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btGetSoundFileFromEngine.Image = CType(resources.GetObject("btGetSoundFileFromEngine.Image"), System.Drawing.Image)
        Me.btGetSoundFileFromEngine.ImageTransparentColor = System.Drawing.SystemColors.ActiveBorder
        Me.btGetSoundFileFromEngine.Name = "btGetSoundFileFromEngine"
        Me.btGetSoundFileFromEngine.Size = New System.Drawing.Size(36, 36)
        Me.btGetSoundFileFromEngine.Text = "Get the Sound File from the Engine"
        Me.btGetSoundFileFromEngine.ToolTipText = "Get a Sound File from the Engine"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 39)
        '
        'btSendCodeToTIU
        '
        Me.btSendCodeToTIU.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btSendCodeToTIU.Image = CType(resources.GetObject("btSendCodeToTIU.Image"), System.Drawing.Image)
        Me.btSendCodeToTIU.ImageTransparentColor = System.Drawing.SystemColors.ActiveBorder
        Me.btSendCodeToTIU.Name = "btSendCodeToTIU"
        Me.btSendCodeToTIU.Size = New System.Drawing.Size(36, 36)
        Me.btSendCodeToTIU.Text = "Send the Code to the TIU"
        Me.btSendCodeToTIU.ToolTipText = "Send the Code to the TIU"
        '
        'btSendCodeToRemote
        '
        Me.btSendCodeToRemote.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btSendCodeToRemote.Image = CType(resources.GetObject("btSendCodeToRemote.Image"), System.Drawing.Image)
        Me.btSendCodeToRemote.ImageTransparentColor = System.Drawing.SystemColors.ActiveBorder
        Me.btSendCodeToRemote.Name = "btSendCodeToRemote"
        Me.btSendCodeToRemote.Size = New System.Drawing.Size(36, 36)
        Me.btSendCodeToRemote.Text = "Send the Code to the Remote"
        Me.btSendCodeToRemote.ToolTipText = "Send the Code to the Remote"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(6, 39)
        '
        'btGetEEDataFromRemote
        '
        Me.btGetEEDataFromRemote.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btGetEEDataFromRemote.Image = CType(resources.GetObject("btGetEEDataFromRemote.Image"), System.Drawing.Image)
        Me.btGetEEDataFromRemote.ImageTransparentColor = System.Drawing.SystemColors.ActiveBorder
        Me.btGetEEDataFromRemote.Name = "btGetEEDataFromRemote"
        Me.btGetEEDataFromRemote.Size = New System.Drawing.Size(36, 36)
        Me.btGetEEDataFromRemote.Text = "Transfer the Remote Data to the PC"
        '
        'btSendEEDataToRemote
        '
        Me.btSendEEDataToRemote.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btSendEEDataToRemote.Image = CType(resources.GetObject("btSendEEDataToRemote.Image"), System.Drawing.Image)
        Me.btSendEEDataToRemote.ImageTransparentColor = System.Drawing.SystemColors.ActiveBorder
        Me.btSendEEDataToRemote.Name = "btSendEEDataToRemote"
        Me.btSendEEDataToRemote.Size = New System.Drawing.Size(36, 36)
        Me.btSendEEDataToRemote.Text = "Transfer the Remote Data from the PC"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 39)
        '
        'btSendDSPCodeToEngine
        '
        Me.btSendDSPCodeToEngine.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btSendDSPCodeToEngine.Image = CType(resources.GetObject("btSendDSPCodeToEngine.Image"), System.Drawing.Image)
        Me.btSendDSPCodeToEngine.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btSendDSPCodeToEngine.Name = "btSendDSPCodeToEngine"
        Me.btSendDSPCodeToEngine.Size = New System.Drawing.Size(36, 36)
        Me.btSendDSPCodeToEngine.Text = "Send Flash Code to the Engine"
        Me.btSendDSPCodeToEngine.ToolTipText = "Send Flash Code to the Engine" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "NOTE:  This feature is for PS3/HO Dies" & _
            "el Engine ONLY"
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(6, 39)
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.SystemColors.ActiveBorder
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripButton1.Text = "Send the Code to DCS Commander"
        '
        'DealerImageList
        '
        SetImageStream(Me.DealerImageList, resources.GetObject("DealerImageList.ImageStream"), 2)
        Me.DealerImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.DealerImageList.Images.SetKeyName(0, "dcsDealerNotLoggedIn.ICO")
        Me.DealerImageList.Images.SetKeyName(1, "dcsDealerLoggedIn.ICO")
        '
        'MenuStrip
        '
        Me.MenuStrip.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnEngine, Me.mnSystem, Me.mnDealer, Me.mnProduction, Me.mnOptions, Me.mnAbout, Me.mnHelp})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Padding = New System.Windows.Forms.Padding(4, 2, 0, 2)
        Me.MenuStrip.Size = New System.Drawing.Size(747, 24)
        Me.MenuStrip.TabIndex = 13
        Me.MenuStrip.Text = "MenuStrip1"
        '
        'mnEngine
        '
        Me.mnEngine.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnGetSoundFromEngine, Me.mnSendSoundToEngine, Me.ToolStripSeparator17, Me.mnSendDSPToEngine})
        Me.mnEngine.Name = "mnEngine"
        Me.mnEngine.Size = New System.Drawing.Size(55, 20)
        Me.mnEngine.Text = "Engine"
        '
        'mnGetSoundFromEngine
        '
        Me.mnGetSoundFromEngine.ImageTransparentColor = System.Drawing.Color.Black
        Me.mnGetSoundFromEngine.Name = "mnGetSoundFromEngine"
        Me.mnGetSoundFromEngine.Size = New System.Drawing.Size(258, 22)
        Me.mnGetSoundFromEngine.Text = "Get the Sound File from the Engine"
        '
        'mnSendSoundToEngine
        '
        Me.mnSendSoundToEngine.Image = CType(resources.GetObject("mnSendSoundToEngine.Image"), System.Drawing.Image)
        Me.mnSendSoundToEngine.ImageTransparentColor = System.Drawing.Color.Black
        Me.mnSendSoundToEngine.Name = "mnSendSoundToEngine"
        Me.mnSendSoundToEngine.Size = New System.Drawing.Size(258, 22)
        Me.mnSendSoundToEngine.Text = "Send the Sound File to the Engine"
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(255, 6)
        '
        'mnSendDSPToEngine
        '
        Me.mnSendDSPToEngine.Image = CType(resources.GetObject("mnSendDSPToEngine.Image"), System.Drawing.Image)
        Me.mnSendDSPToEngine.Name = "mnSendDSPToEngine"
        Me.mnSendDSPToEngine.Size = New System.Drawing.Size(258, 22)
        Me.mnSendDSPToEngine.Text = "Send Flash Code to the Engine"
        '
        'mnSystem
        '
        Me.mnSystem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnSendCodeToTIU, Me.mnSendCodeToRemote, Me.mnSendCodeToDCSCommander, Me.ToolStripSeparator10, Me.mnGetEEDataFromTheRemote, Me.mnSendEEDataToTheRemote})
        Me.mnSystem.Name = "mnSystem"
        Me.mnSystem.Size = New System.Drawing.Size(57, 20)
        Me.mnSystem.Text = "System"
        '
        'mnSendCodeToTIU
        '
        Me.mnSendCodeToTIU.Image = CType(resources.GetObject("mnSendCodeToTIU.Image"), System.Drawing.Image)
        Me.mnSendCodeToTIU.Name = "mnSendCodeToTIU"
        Me.mnSendCodeToTIU.Size = New System.Drawing.Size(243, 22)
        Me.mnSendCodeToTIU.Text = "Send Code to the TIU"
        '
        'mnSendCodeToRemote
        '
        Me.mnSendCodeToRemote.Image = CType(resources.GetObject("mnSendCodeToRemote.Image"), System.Drawing.Image)
        Me.mnSendCodeToRemote.Name = "mnSendCodeToRemote"
        Me.mnSendCodeToRemote.Size = New System.Drawing.Size(243, 22)
        Me.mnSendCodeToRemote.Text = "Send Code to the Remote"
        '
        'mnSendCodeToDCSCommander
        '
        Me.mnSendCodeToDCSCommander.Image = CType(resources.GetObject("mnSendCodeToDCSCommander.Image"), System.Drawing.Image)
        Me.mnSendCodeToDCSCommander.Name = "mnSendCodeToDCSCommander"
        Me.mnSendCodeToDCSCommander.Size = New System.Drawing.Size(243, 22)
        Me.mnSendCodeToDCSCommander.Text = "Send Code To DCS Commander"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(240, 6)
        '
        'mnGetEEDataFromTheRemote
        '
        Me.mnGetEEDataFromTheRemote.Image = CType(resources.GetObject("mnGetEEDataFromTheRemote.Image"), System.Drawing.Image)
        Me.mnGetEEDataFromTheRemote.Name = "mnGetEEDataFromTheRemote"
        Me.mnGetEEDataFromTheRemote.Size = New System.Drawing.Size(243, 22)
        Me.mnGetEEDataFromTheRemote.Text = "Transfer Remote Data to PC"
        Me.mnGetEEDataFromTheRemote.ToolTipText = "Get the EE Data from the Remote"
        '
        'mnSendEEDataToTheRemote
        '
        Me.mnSendEEDataToTheRemote.Image = CType(resources.GetObject("mnSendEEDataToTheRemote.Image"), System.Drawing.Image)
        Me.mnSendEEDataToTheRemote.Name = "mnSendEEDataToTheRemote"
        Me.mnSendEEDataToTheRemote.Size = New System.Drawing.Size(243, 22)
        Me.mnSendEEDataToTheRemote.Text = "Transfer Remote Data From PC"
        Me.mnSendEEDataToTheRemote.ToolTipText = "Send the EE Data to the Remote"
        '
        'mnDealer
        '
        Me.mnDealer.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnLogin, Me.ToolStripSeparator12, Me.mnViewMfgDataReport, Me.ToolStripSeparator13, Me.mnGetMfgDataFromEngine, Me.mnSendMfgDataToEngine, Me.mnSendMfgDataToEngineWithSound})
        Me.mnDealer.Name = "mnDealer"
        Me.mnDealer.Size = New System.Drawing.Size(79, 20)
        Me.mnDealer.Text = "ASC/Dealer"
        '
        'mnLogin
        '
        Me.mnLogin.Image = CType(resources.GetObject("mnLogin.Image"), System.Drawing.Image)
        Me.mnLogin.Name = "mnLogin"
        Me.mnLogin.Size = New System.Drawing.Size(391, 22)
        Me.mnLogin.Text = "Service Center Dealer Login"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(388, 6)
        '
        'mnViewMfgDataReport
        '
        Me.mnViewMfgDataReport.Image = CType(resources.GetObject("mnViewMfgDataReport.Image"), System.Drawing.Image)
        Me.mnViewMfgDataReport.Name = "mnViewMfgDataReport"
        Me.mnViewMfgDataReport.Size = New System.Drawing.Size(391, 22)
        Me.mnViewMfgDataReport.Text = "View the Serial Number Data Report"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(388, 6)
        '
        'mnGetMfgDataFromEngine
        '
        Me.mnGetMfgDataFromEngine.Image = CType(resources.GetObject("mnGetMfgDataFromEngine.Image"), System.Drawing.Image)
        Me.mnGetMfgDataFromEngine.Name = "mnGetMfgDataFromEngine"
        Me.mnGetMfgDataFromEngine.Size = New System.Drawing.Size(391, 22)
        Me.mnGetMfgDataFromEngine.Text = "Get the Serial Number Data from the Engine"
        '
        'mnSendMfgDataToEngine
        '
        Me.mnSendMfgDataToEngine.Image = CType(resources.GetObject("mnSendMfgDataToEngine.Image"), System.Drawing.Image)
        Me.mnSendMfgDataToEngine.Name = "mnSendMfgDataToEngine"
        Me.mnSendMfgDataToEngine.Size = New System.Drawing.Size(391, 22)
        Me.mnSendMfgDataToEngine.Text = "Send the Serial Number Data to the Engine"
        '
        'mnSendMfgDataToEngineWithSound
        '
        Me.mnSendMfgDataToEngineWithSound.Image = CType(resources.GetObject("mnSendMfgDataToEngineWithSound.Image"), System.Drawing.Image)
        Me.mnSendMfgDataToEngineWithSound.Name = "mnSendMfgDataToEngineWithSound"
        Me.mnSendMfgDataToEngineWithSound.Size = New System.Drawing.Size(391, 22)
        Me.mnSendMfgDataToEngineWithSound.Text = "Send the Serial Number Data to the Engine with a Sound File"
        '
        'mnProduction
        '
        Me.mnProduction.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SendSendTheSerialNumberDataToTheEngineFromAFileToolStripMenuItem, Me.GetTheSerialNumberDataFromTheEngineToolStripMenuItem})
        Me.mnProduction.Name = "mnProduction"
        Me.mnProduction.Size = New System.Drawing.Size(78, 20)
        Me.mnProduction.Text = "Production"
        '
        'SendSendTheSerialNumberDataToTheEngineFromAFileToolStripMenuItem
        '
        Me.SendSendTheSerialNumberDataToTheEngineFromAFileToolStripMenuItem.Image = CType(resources.GetObject("SendSendTheSerialNumberDataToTheEngineFromAFileToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SendSendTheSerialNumberDataToTheEngineFromAFileToolStripMenuItem.Name = "SendSendTheSerialNumberDataToTheEngineFromAFileToolStripMenuItem"
        Me.SendSendTheSerialNumberDataToTheEngineFromAFileToolStripMenuItem.Size = New System.Drawing.Size(357, 22)
        Me.SendSendTheSerialNumberDataToTheEngineFromAFileToolStripMenuItem.Text = "Send the Serial Number Data to the Engine from a File"
        Me.SendSendTheSerialNumberDataToTheEngineFromAFileToolStripMenuItem.ToolTipText = "Send the Serial Number Data to the Engine from a File"
        '
        'GetTheSerialNumberDataFromTheEngineToolStripMenuItem
        '
        Me.GetTheSerialNumberDataFromTheEngineToolStripMenuItem.Image = CType(resources.GetObject("GetTheSerialNumberDataFromTheEngineToolStripMenuItem.Image"), System.Drawing.Image)
        Me.GetTheSerialNumberDataFromTheEngineToolStripMenuItem.Name = "GetTheSerialNumberDataFromTheEngineToolStripMenuItem"
        Me.GetTheSerialNumberDataFromTheEngineToolStripMenuItem.Size = New System.Drawing.Size(357, 22)
        Me.GetTheSerialNumberDataFromTheEngineToolStripMenuItem.Text = "Get the Serial Number Data From the Engine"
        '
        'mnOptions
        '
        Me.mnOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnBackground, Me.mnSerialPort, Me.ToolStripSeparator16, Me.ToolStripMenuItem1})
        Me.mnOptions.Name = "mnOptions"
        Me.mnOptions.Size = New System.Drawing.Size(61, 20)
        Me.mnOptions.Text = "Options"
        '
        'mnSerialPort
        '
        Me.mnSerialPort.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AutoSearchToolStripMenuItem, Me.ToolStripSeparator15, Me.ToolStripMenuItem3, Me.ToolStripSeparator14, Me.CommWindowToolStripMenuItem})
        Me.mnSerialPort.Image = CType(resources.GetObject("mnSerialPort.Image"), System.Drawing.Image)
        Me.mnSerialPort.Name = "mnSerialPort"
        Me.mnSerialPort.Size = New System.Drawing.Size(170, 22)
        Me.mnSerialPort.Text = "&Serial Port"
        '
        'AutoSearchToolStripMenuItem
        '
        Me.AutoSearchToolStripMenuItem.DoubleClickEnabled = True
        Me.AutoSearchToolStripMenuItem.Image = CType(resources.GetObject("AutoSearchToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AutoSearchToolStripMenuItem.Name = "AutoSearchToolStripMenuItem"
        Me.AutoSearchToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.AutoSearchToolStripMenuItem.Tag = "Auto"
        Me.AutoSearchToolStripMenuItem.Text = "Auto Search for TIU"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(210, 6)
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(213, 22)
        Me.ToolStripMenuItem3.Text = "List is Built at Runtime"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(210, 6)
        '
        'CommWindowToolStripMenuItem
        '
        Me.CommWindowToolStripMenuItem.Name = "CommWindowToolStripMenuItem"
        Me.CommWindowToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.CommWindowToolStripMenuItem.Tag = "CommWindow"
        Me.CommWindowToolStripMenuItem.Text = "Communications Window"
        Me.CommWindowToolStripMenuItem.Visible = False
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(167, 6)
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(170, 22)
        Me.ToolStripMenuItem1.Text = "Comm Window"
        Me.ToolStripMenuItem1.Visible = False
        '
        'mnAbout
        '
        Me.mnAbout.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.mnAbout.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem2})
        Me.mnAbout.Name = "mnAbout"
        Me.mnAbout.Size = New System.Drawing.Size(44, 20)
        Me.mnAbout.Text = "&Help"
        Me.mnAbout.Visible = False
        '
        'AboutToolStripMenuItem2
        '
        Me.AboutToolStripMenuItem2.Name = "AboutToolStripMenuItem2"
        Me.AboutToolStripMenuItem2.Size = New System.Drawing.Size(107, 22)
        Me.AboutToolStripMenuItem2.Text = "About"
        '
        'mnHelp
        '
        Me.mnHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ServiceToolStripMenuItem, Me.AboutToolStripMenuItem3})
        Me.mnHelp.Name = "mnHelp"
        Me.mnHelp.Size = New System.Drawing.Size(44, 20)
        Me.mnHelp.Text = "Help"
        '
        'ServiceToolStripMenuItem
        '
        Me.ServiceToolStripMenuItem.Name = "ServiceToolStripMenuItem"
        Me.ServiceToolStripMenuItem.Size = New System.Drawing.Size(111, 22)
        Me.ServiceToolStripMenuItem.Text = "Service"
        '
        'AboutToolStripMenuItem3
        '
        Me.AboutToolStripMenuItem3.Name = "AboutToolStripMenuItem3"
        Me.AboutToolStripMenuItem3.Size = New System.Drawing.Size(111, 22)
        Me.AboutToolStripMenuItem3.Text = "About"
        '
        'Icon32x32ImageList
        '
        SetImageStream(Me.Icon32x32ImageList, resources.GetObject("Icon32x32ImageList.ImageStream"), 20)
        Me.Icon32x32ImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.Icon32x32ImageList.Images.SetKeyName(0, "dcsSendSoundToEngine.ico")
        Me.Icon32x32ImageList.Images.SetKeyName(1, "dcsGetSoundFromEngine.ico")
        Me.Icon32x32ImageList.Images.SetKeyName(2, "dcsSendCodeToTIU.ico")
        Me.Icon32x32ImageList.Images.SetKeyName(3, "dcsSendCodeToRemote.ico")
        Me.Icon32x32ImageList.Images.SetKeyName(4, "dcsDealerGetEEFromRemote.ICO")
        Me.Icon32x32ImageList.Images.SetKeyName(5, "dcsDealerSendEEToRemote.ICO")
        Me.Icon32x32ImageList.Images.SetKeyName(6, "dcsDealerReport.ICO")
        Me.Icon32x32ImageList.Images.SetKeyName(7, "dcsDealerGetMfgFromEngine.ICO")
        Me.Icon32x32ImageList.Images.SetKeyName(8, "dcsDealerSendMfgToEngine.ico")
        Me.Icon32x32ImageList.Images.SetKeyName(9, "dcsDealerSendMfgToEngineWithSound.ico")
        Me.Icon32x32ImageList.Images.SetKeyName(10, "dcsSerialPort.ICO")
        Me.Icon32x32ImageList.Images.SetKeyName(11, "checked.ico")
        Me.Icon32x32ImageList.Images.SetKeyName(12, "dcsSearchForTIU.ICO")
        Me.Icon32x32ImageList.Images.SetKeyName(13, "dcsCommMonitor.ICO")
        Me.Icon32x32ImageList.Images.SetKeyName(14, "dcsLargeIcon.ICO")
        Me.Icon32x32ImageList.Images.SetKeyName(15, "dcsSmallIcon.ICO")
        Me.Icon32x32ImageList.Images.SetKeyName(16, "dcsService.ICO")
        Me.Icon32x32ImageList.Images.SetKeyName(17, "dcsAbout.ICO")
        Me.Icon32x32ImageList.Images.SetKeyName(18, "dcsProductionFileSNToEngine.ico")
        Me.Icon32x32ImageList.Images.SetKeyName(19, "dcsSendDSPToEngine.ico")
        '
        'ProductionToolStrip
        '
        Me.ProductionToolStrip.AllowMerge = False
        Me.ProductionToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ProductionToolStrip.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ProductionToolStrip.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ProductionToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.bnSendSNDataToEngineFromFile, Me.bnProdGetMfgDataFromEngine, Me.ToolStripSeparator20})
        Me.ProductionToolStrip.Location = New System.Drawing.Point(0, 102)
        Me.ProductionToolStrip.Name = "ProductionToolStrip"
        Me.ProductionToolStrip.Size = New System.Drawing.Size(747, 39)
        Me.ProductionToolStrip.Stretch = True
        Me.ProductionToolStrip.TabIndex = 20
        Me.ProductionToolStrip.Text = "ToolStrip2"
        '
        'bnSendSNDataToEngineFromFile
        '
        Me.bnSendSNDataToEngineFromFile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bnSendSNDataToEngineFromFile.Image = CType(resources.GetObject("bnSendSNDataToEngineFromFile.Image"), System.Drawing.Image)
        Me.bnSendSNDataToEngineFromFile.ImageTransparentColor = System.Drawing.SystemColors.ActiveBorder
        Me.bnSendSNDataToEngineFromFile.Name = "bnSendSNDataToEngineFromFile"
        Me.bnSendSNDataToEngineFromFile.Size = New System.Drawing.Size(36, 36)
        Me.bnSendSNDataToEngineFromFile.Text = "Send the Serial Number Data to the Engine from a File"
        Me.bnSendSNDataToEngineFromFile.ToolTipText = "Send the Serial Number Data to the Engine from a File"
        '
        'bnProdGetMfgDataFromEngine
        '
        Me.bnProdGetMfgDataFromEngine.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bnProdGetMfgDataFromEngine.Image = CType(resources.GetObject("bnProdGetMfgDataFromEngine.Image"), System.Drawing.Image)
        Me.bnProdGetMfgDataFromEngine.ImageTransparentColor = System.Drawing.SystemColors.ActiveBorder
        Me.bnProdGetMfgDataFromEngine.Name = "bnProdGetMfgDataFromEngine"
        Me.bnProdGetMfgDataFromEngine.Size = New System.Drawing.Size(36, 36)
        Me.bnProdGetMfgDataFromEngine.Text = "Get the Serial Number Data From the Engine"
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New System.Drawing.Size(6, 39)
        '
        'mdiLoaderParent
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(747, 620)
        Me.Controls.Add(Me.ProductionToolStrip)
        Me.Controls.Add(Me.DealerToolStrip)
        Me.Controls.Add(Me.EngineSystemToolStrip)
        Me.Controls.Add(Me.MenuStrip)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Name = "mdiLoaderParent"
        Me.Text = "Form title comes from app settings "
        Me.DealerToolStrip.ResumeLayout(False)
        Me.DealerToolStrip.PerformLayout()
        Me.EngineSystemToolStrip.ResumeLayout(False)
        Me.EngineSystemToolStrip.PerformLayout()
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.ProductionToolStrip.ResumeLayout(False)
        Me.ProductionToolStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents mnSendSoundToEngine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnGetSoundFromEngine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnSendCodeToTIU As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnSendCodeToRemote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnLogin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnViewMfgDataReport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnGetMfgDataFromEngine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnSendMfgDataToEngine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnSendMfgDataToEngineWithSound As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnBackground As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MELMEZALogoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DCSLogoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProductPictureToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents YourPictureToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FixedColorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContentsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DealerToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents bnLogin As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EngineSystemToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents btSendSoundToEngine As System.Windows.Forms.ToolStripButton
    Friend WithEvents btGetSoundFileFromEngine As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btSendCodeToTIU As System.Windows.Forms.ToolStripButton
    Friend WithEvents btSendCodeToRemote As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DealerImageList As System.Windows.Forms.ImageList
    Friend WithEvents bnViewMfgDataReport As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents bnGetMfgDataFromEngine As System.Windows.Forms.ToolStripButton
    Friend WithEvents bnSendMfgDataToEngine As System.Windows.Forms.ToolStripButton
    Friend WithEvents bnSendMfgDataToEngineWithSound As System.Windows.Forms.ToolStripButton
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents mnEngine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnSystem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnDealer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnSerialPort As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AutoSearchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btGetEEDataFromRemote As System.Windows.Forms.ToolStripButton
    Friend WithEvents btSendEEDataToRemote As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnGetEEDataFromTheRemote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnSendEEDataToTheRemote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CommWindowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Icon32x32ImageList As System.Windows.Forms.ImageList
    Friend WithEvents mnHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ServiceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btSendDSPCodeToEngine As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnSendDSPToEngine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnProduction As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SendSendTheSerialNumberDataToTheEngineFromAFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProductionToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents bnSendSNDataToEngineFromFile As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BottomToolStripPanel As System.Windows.Forms.ToolStripPanel
    Friend WithEvents TopToolStripPanel As System.Windows.Forms.ToolStripPanel
    Friend WithEvents RightToolStripPanel As System.Windows.Forms.ToolStripPanel
    Friend WithEvents LeftToolStripPanel As System.Windows.Forms.ToolStripPanel
    Friend WithEvents ContentPanel As System.Windows.Forms.ToolStripContentPanel
    Friend WithEvents bnProdGetMfgDataFromEngine As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator20 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GetTheSerialNumberDataFromTheEngineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnSendCodeToDCSCommander As System.Windows.Forms.ToolStripMenuItem

End Class
