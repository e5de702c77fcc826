' Shuts down the serial-number sending form. Unless the state machine is already in its cancel
' state, the closing handler pauses the state-machine timer and asks the user to confirm. If the
' user says No, the close is cancelled and the timer's earlier state is restored. If the user goes
' ahead, the engine serial port is closed and the main screen's choices are re-enabled.
Partial Public Class frmSendingMfgDataToEngine
    Inherits System.Windows.Forms.Form

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closing goes through FormClosing, so the Cancel button gets the same confirmation as the
        ' window's close box.
        Me.Close()
    End Sub

    Private Sub frmSendingMfgDataToEngine_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        '********************************************************************
        'DID THE USER TELL THE CODE TO STOP ?
        '********************************************************************
        If m_PresentState <> STATE_MACHINE.CANCEL_STATE Then

            Dim timerWasRunning As Boolean = tmrStateMachine.Enabled
            ' Pausing the timer keeps the state machine from advancing behind the modal prompt.
            tmrStateMachine.Enabled = False
            If MsgBox("Are you sure you want to stop" + vbCrLf + "Sending the Serial Number Data to the Engine?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.No Then
                e.Cancel = True
                ' The timer restarts only if it had been running before the prompt.
                tmrStateMachine.Enabled = timerWasRunning
                Exit Sub
            End If
        End If

        '******************************************************
        'USER SAID PULL THE PLUG, SHUT YOUR SELF DOWN !!!!
        '******************************************************
        If m_EngineSerialPortAccess.m_comPort.IsOpen = True Then
            m_EngineSerialPortAccess.m_comPort.Close()
        End If

        '*****************************************************
        'ENABLE THE MAIN SCREEN SO THE USER CAN CONTINUE
        '*****************************************************
        mdiLoaderParent.EnableChoices(True)
    End Sub

End Class
