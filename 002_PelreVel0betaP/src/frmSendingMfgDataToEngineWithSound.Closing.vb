' Handles shutting this form down. The Cancel button closes the form, and the closing handler asks
' the user to confirm unless the state machine is already in its cancel state. The state-machine
' timer is paused during the prompt and restored if the user declines; otherwise the engine serial
' port is closed and the parent's choices are re-enabled.
Partial Public Class frmSendingMfgDataToEngineWithSound
    Inherits System.Windows.Forms.Form

    '===================================================================================================
    'This deals with what state the engine is in when the DATA LOADER is connected
    '===================================================================================================

    '===================================================================================================
    'Cancel Button pressed
    '===================================================================================================
    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        ' Goes through FormClosing, so the confirmation and cleanup below apply here too.
        Me.Close()
    End Sub

    '===================================================================================================
    'Form Closing
    '===================================================================================================
    Private Sub frmSendingMfgDataToEngine_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If (m_PresentState <> STATE_MACHINE.CANCEL_STATE) Then
            ' Saving the prior state lets a declined prompt restore the timer exactly, without
            ' starting one that was stopped; pausing it keeps state-machine steps from running
            ' while the dialog is open.
            Dim timerWasRunning As Boolean = tmrStateMachine.Enabled
            tmrStateMachine.Enabled = False
            If (MsgBoxResult.No = MsgBox("Are you sure you want to stop" & vbCrLf _
                                         & "Sending the Serial Number Data to the Engine?", _
                                         MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2)) Then
                ' Keeps the form open, skipping the port close and re-enable below.
                e.Cancel = True
                tmrStateMachine.Enabled = timerWasRunning
                Exit Sub
            End If
        End If

        If (m_EngineSerialPortAccess.m_comPort.IsOpen = True) Then
            m_EngineSerialPortAccess.m_comPort.Close()
        End If

        ' Runs on every close that goes ahead.
        mdiLoaderParent.EnableChoices(True)

    End Sub

End Class
