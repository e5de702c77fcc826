''' <summary>
''' Shows the logged-in dealer's log, one row for each record that WriteMfgData appended to
''' DealerNumber.txt in the startup folder.
''' </summary>
Public Class frmViewMfgDataReport

    Private Sub frmViewMfgDataReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim fileName As String = System.Windows.Forms.Application.StartupPath & "\" & My.Settings.DealerNumber & ".txt"

        lblFileName.Text = fileName
        lvReport.Items.Clear()
        Try
            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(fileName)
                MyReader.SetDelimiters(vbTab)
                While Not MyReader.EndOfData
                    Dim parts As String() = MyReader.ReadFields()
                    Dim item As New ListViewItem(parts(0))
                    For i As Integer = 1 To parts.Length - 1
                        item.SubItems.Add(parts(i))
                    Next
                    lvReport.Items.Add(item)
                End While
            End Using
            lblCount.Text = lvReport.Items.Count.ToString & " record(s)"
        Catch ex As Exception
            MsgBox("Unable to read the Serial Number Data Report." & vbCrLf & fileName & vbCrLf & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub frmViewMfgDataReport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Call mdiLoaderParent.EnableChoices(True)
    End Sub

End Class
