<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGettingMfgDataFromEngine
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
        Me.lblTitle = New System.Windows.Forms.Label
        Me.pnlInstructions = New System.Windows.Forms.Panel
        Me.lblInstructions = New System.Windows.Forms.Label
        Me.lblTIUFound = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblEngineAddress = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblEngineType = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblEngineMemory = New System.Windows.Forms.Label
        Me.lvMfgData = New System.Windows.Forms.ListView
        Me.colField = New System.Windows.Forms.ColumnHeader
        Me.colValue = New System.Windows.Forms.ColumnHeader
        Me.lblStatus = New System.Windows.Forms.Label
        Me.lstStatus = New System.Windows.Forms.ListBox
        Me.btnStartTIUSearch = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnExit = New System.Windows.Forms.Button
        Me.tmrStateMachine = New System.Windows.Forms.Timer(Me.components)
        Me.pnlInstructions.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(12, 9)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(330, 16)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Getting the Serial Number Data from the Engine"
        '
        'pnlInstructions
        '
        Me.pnlInstructions.Controls.Add(Me.lblInstructions)
        Me.pnlInstructions.Location = New System.Drawing.Point(12, 32)
        Me.pnlInstructions.Name = "pnlInstructions"
        Me.pnlInstructions.Size = New System.Drawing.Size(476, 60)
        Me.pnlInstructions.TabIndex = 1
        '
        'lblInstructions
        '
        Me.lblInstructions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblInstructions.Name = "lblInstructions"
        Me.lblInstructions.TabIndex = 0
        Me.lblInstructions.Text = "Connect the TIU to this computer and place ONE engine on the track." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Then click Start."
        '
        'lblTIUFound
        '
        Me.lblTIUFound.AutoSize = True
        Me.lblTIUFound.Location = New System.Drawing.Point(12, 100)
        Me.lblTIUFound.Name = "lblTIUFound"
        Me.lblTIUFound.TabIndex = 2
        Me.lblTIUFound.Text = "TIU NOT FOUND"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 122)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Engine Address:"
        '
        'lblEngineAddress
        '
        Me.lblEngineAddress.AutoSize = True
        Me.lblEngineAddress.Location = New System.Drawing.Point(110, 122)
        Me.lblEngineAddress.Name = "lblEngineAddress"
        Me.lblEngineAddress.TabIndex = 4
        Me.lblEngineAddress.Text = "??"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(160, 122)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Type:"
        '
        'lblEngineType
        '
        Me.lblEngineType.AutoSize = True
        Me.lblEngineType.Location = New System.Drawing.Point(200, 122)
        Me.lblEngineType.Name = "lblEngineType"
        Me.lblEngineType.TabIndex = 6
        Me.lblEngineType.Text = "??"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(330, 122)
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Memory:"
        '
        'lblEngineMemory
        '
        Me.lblEngineMemory.AutoSize = True
        Me.lblEngineMemory.Location = New System.Drawing.Point(385, 122)
        Me.lblEngineMemory.Name = "lblEngineMemory"
        Me.lblEngineMemory.TabIndex = 8
        Me.lblEngineMemory.Text = "??"
        '
        'lvMfgData
        '
        Me.lvMfgData.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colField, Me.colValue})
        Me.lvMfgData.FullRowSelect = True
        Me.lvMfgData.Location = New System.Drawing.Point(12, 145)
        Me.lvMfgData.Name = "lvMfgData"
        Me.lvMfgData.Size = New System.Drawing.Size(476, 220)
        Me.lvMfgData.TabIndex = 9
        Me.lvMfgData.View = System.Windows.Forms.View.Details
        '
        'colField
        '
        Me.colField.Text = "Field"
        Me.colField.Width = 140
        '
        'colValue
        '
        Me.colValue.Text = "Value"
        Me.colValue.Width = 310
        '
        'lblStatus
        '
        Me.lblStatus.Location = New System.Drawing.Point(12, 372)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(476, 18)
        Me.lblStatus.TabIndex = 10
        Me.lblStatus.Text = "Ready"
        '
        'lstStatus
        '
        Me.lstStatus.Location = New System.Drawing.Point(12, 392)
        Me.lstStatus.Name = "lstStatus"
        Me.lstStatus.Size = New System.Drawing.Size(476, 56)
        Me.lstStatus.TabIndex = 11
        '
        'btnStartTIUSearch
        '
        Me.btnStartTIUSearch.Location = New System.Drawing.Point(212, 458)
        Me.btnStartTIUSearch.Name = "btnStartTIUSearch"
        Me.btnStartTIUSearch.Size = New System.Drawing.Size(85, 25)
        Me.btnStartTIUSearch.TabIndex = 12
        Me.btnStartTIUSearch.Text = "Start"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(403, 458)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(85, 25)
        Me.btnCancel.TabIndex = 13
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.Visible = False
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(403, 458)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(85, 25)
        Me.btnExit.TabIndex = 14
        Me.btnExit.Text = "Exit"
        '
        'tmrStateMachine
        '
        Me.tmrStateMachine.Interval = 250
        '
        'frmGettingMfgDataFromEngine
        '
        Me.ClientSize = New System.Drawing.Size(500, 495)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.pnlInstructions)
        Me.Controls.Add(Me.lblTIUFound)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblEngineAddress)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblEngineType)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblEngineMemory)
        Me.Controls.Add(Me.lvMfgData)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.lstStatus)
        Me.Controls.Add(Me.btnStartTIUSearch)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnExit)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmGettingMfgDataFromEngine"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Getting the Serial Number Data from the Engine"
        Me.pnlInstructions.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents pnlInstructions As System.Windows.Forms.Panel
    Friend WithEvents lblInstructions As System.Windows.Forms.Label
    Friend WithEvents lblTIUFound As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblEngineAddress As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblEngineType As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblEngineMemory As System.Windows.Forms.Label
    Friend WithEvents lvMfgData As System.Windows.Forms.ListView
    Friend WithEvents colField As System.Windows.Forms.ColumnHeader
    Friend WithEvents colValue As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents lstStatus As System.Windows.Forms.ListBox
    Friend WithEvents btnStartTIUSearch As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents tmrStateMachine As System.Windows.Forms.Timer
End Class
