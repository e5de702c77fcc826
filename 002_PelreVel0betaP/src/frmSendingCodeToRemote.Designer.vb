<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSendingCodeToRemote
    Inherits frmSendingCodeToTIU

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.Text = "Sending the Code to the Remote"
        '
        'lblInstructions
        '
        Me.lblInstructions.Text = "Close ALL other programs running on the PC, plug the Remote tether cable into the TIU Remote Jack, turn the remote ON and press START."
        '
        'frmSendingCodeToRemote
        '
        Me.Name = "frmSendingCodeToRemote"
        Me.Text = "Sending the Code to the Remote"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
