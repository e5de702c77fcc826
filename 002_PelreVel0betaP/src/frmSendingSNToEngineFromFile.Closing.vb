' Both the Cancel and Exit buttons close the form; the FormClosing handler asks for confirmation
' while the Cancel button is visible, then closes the engine serial port and re-enables the
' parent's choices.
Imports dcs
Imports Ionic.Zip
Imports System.IO.File
Imports System.IO.BinaryReader
Imports System.IO

Partial Public Class frmSendingSNToEngineFromFile
    Inherits System.Windows.Forms.Form

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click, btnExit.Click
        Me.Close()
    End Sub

    Private Sub frmSendingSNToEngineFromFile_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' No prompt appears once the state machine is already in its cancel state.
        If m_PresentState <> STATE_MACHINE.CANCEL_STATE Then

            If btnCancel.Visible = True Then
                ' Both timers pause during the prompt so neither state machine advances; answering
                ' No restores each to its prior state and keeps the form open.
                Dim sendWasRunning As Boolean = tmrSendDataStateMachine.Enabled
                Dim readBackWasRunning As Boolean = tmrReadBackStateMachine.Enabled
                tmrSendDataStateMachine.Enabled = False
                tmrReadBackStateMachine.Enabled = False
                If MsgBox("Are you sure you want to stop" & vbCrLf _
                     & "Sending the Serial Number Data to the Engine from a File?", vbYesNo + vbQuestion + vbDefaultButton2) = vbNo Then
                    e.Cancel = True
                    tmrSendDataStateMachine.Enabled = sendWasRunning
                    tmrReadBackStateMachine.Enabled = readBackWasRunning
                    Exit Sub
                End If
            End If
        End If

        ' Reached only when closing goes ahead.
        If m_EngineSerialPortAccess.m_comPort.IsOpen Then
            m_EngineSerialPortAccess.m_comPort.Close()
        End If

        Call mdiLoaderParent.EnableChoices(True)
    End Sub

End Class
