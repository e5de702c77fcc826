' Checks a typed dealer number and loads its last serial number into My.Settings from a
' tab-delimited log file named after the number, kept beside the executable. A number passes only
' if it has six or more characters and compares at least "920000". If its file is missing, any
' other dealer-numbered .txt file in that folder blocks login. Otherwise dlgDealerInit is shown to
' create the file, and the login dialog stays open so that a second OK reads it. If the file
' exists, the fourth field of its last record supplies the serial number, and the dialog closes
' only when that succeeds.
Imports System.Collections.ObjectModel
Imports Microsoft.VisualBasic.FileIO

Public Class dlgDealerLogin

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim fileContentLine As String = Nothing
        Dim filesFound As ReadOnlyCollection(Of String)

        ' This compares strings, which orders like numbers only at six digits: "919999" is
        ' rejected and "920000" accepted. Shorter entries are rejected first.
        If mtxtLoginNumber.Text.Trim.Length < 6 OrElse mtxtLoginNumber.Text.Trim < "920000" Then
            MsgBox("Invalid Dealer Number.", MsgBoxStyle.Exclamation)
            mtxtLoginNumber.Text = ""
            mtxtLoginNumber.Focus()
        Else


            Try
                Dim fileName As String = System.Windows.Forms.Application.StartupPath & "\" & mtxtLoginNumber.Text.Trim & ".txt"
                Dim fileTest As Boolean = My.Computer.FileSystem.FileExists(fileName)
                If fileTest = False Then
                    'Find all older version Dealer files for current Dealer Number to alert user
                    filesFound = My.Computer.FileSystem.FindInFiles(System.Windows.Forms.Application.StartupPath & "\", "", True, Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly, "*.txt")
                    If filesFound.Count = 0 Then
                        'No Files Found, just proceed
                    Else
                        For Each fileFound As String In filesFound
                            'strip to file name only
                            Dim fileNameOnly As String = fileFound.Remove(0, fileFound.LastIndexOf("\"c) + 1)
                            fileNameOnly = fileNameOnly.Replace(".txt", "").Trim
                            ' This is a string comparison. "935000" falls in range, but "readme"
                            ' does not because "r" sorts after "9". A short name such as "95" also
                            ' passes.
                            If fileNameOnly <= "999999" And fileNameOnly >= "920000" Then
                                MsgBox("Unregistered Dealer Number.")
                                mtxtLoginNumber.Text = ""
                                mtxtLoginNumber.Focus()
                                Exit Sub
                            End If
                        Next
                    End If

                    With dlgDealerInit
                        .m_newFileName = fileName
                        .m_newDealerNumber = mtxtLoginNumber.Text.Trim
                        .ShowDialog()
                    End With
                Else
                    'Open file to verify serial number
                    Dim parts As String() = Nothing
                    Dim delimiter As String = vbTab
                    Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(fileName)
                        MyReader.SetDelimiters(delimiter)
                        'Read only the last line
                        While Not MyReader.EndOfData
                            ' Each pass overwrites parts, so after the loop it holds only the
                            ' final record, or stays Nothing for an empty file.
                            parts = MyReader.ReadFields()
                        End While
                    End Using

                    ' An empty log starts the serial number at "70000".
                    If parts Is Nothing Then
                        ' Note, this is the typical first file setup for a new display.
                        My.Settings.DealerNumber = mtxtLoginNumber.Text.Trim
                        My.Settings.LastSerialNumber = "70000"
                        Me.Close()
                    ElseIf Microsoft.VisualBasic.Right(parts(3), 5) < "70000" Or Microsoft.VisualBasic.Right(parts(3), 5) > "79999" Then
                        MsgBox("That Dealer Number File Format is Invalid." & vbCrLf & vbCrLf & _
                               "Try again or call for Technical Assistance.", MsgBoxStyle.Critical)
                    Else
                        My.Settings.DealerNumber = mtxtLoginNumber.Text.Trim
                        My.Settings.LastSerialNumber = Microsoft.VisualBasic.Right(parts(3), 5)
                        Me.Close()
                    End If

                End If

            Catch ex As Exception
                MsgBox("That Dealer Number is Invalid." & vbCrLf & ex.Message & vbCrLf & vbCrLf & "Try again or call for Technical Assistance", MsgBoxStyle.Exclamation)
                mtxtLoginNumber.Text = ""
                mtxtLoginNumber.Focus()

            End Try
        End If
        ' Runs on every path, including after Me.Close, so the box is empty whenever the dialog is
        ' still showing.
        mtxtLoginNumber.Text = ""
        mtxtLoginNumber.Focus()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgDealerLogin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
End Class
