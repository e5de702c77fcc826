''' <summary>
''' Prepares the dealer log file at m_newFileName for a dealer number that has none yet, either by
''' writing an empty file or by copying that dealer's older .txt file into place. The caller must
''' set m_newFileName and m_newDealerNumber before showing the dialog, because Load reads the number
''' and OK writes to the name. A copy is first sought under a fixed install folder. If that search
''' does not find exactly one match, the user is asked to locate the file.
''' </summary>
Public Class dlgDealerInit

    Public m_newFileName As String

    Public m_newDealerNumber As String

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim filesFound As System.Collections.ObjectModel.ReadOnlyCollection(Of String)

        Try
            If rbCreateNewFile.Checked = True Then
                My.Computer.FileSystem.WriteAllText(m_newFileName, String.Empty, False)
            ElseIf rbCopyFile.Checked = True Then
                filesFound = Nothing
                If My.Computer.FileSystem.DirectoryExists("C:\Program Files\MELMEZA DCS Loader\") Then
                    filesFound = My.Computer.FileSystem.GetFiles("C:\Program Files\MELMEZA DCS Loader\", FileIO.SearchOption.SearchAllSubDirectories, m_newDealerNumber & ".txt")
                End If

                ' Exactly one match is copied without asking. No match, or several matches (the
                ' search includes subfolders), falls back to asking the user.
                If filesFound IsNot Nothing AndAlso filesFound.Count = 1 Then
                    ' CopyFile does not overwrite here, so an existing target raises an exception
                    ' that the Catch reports.
                    My.Computer.FileSystem.CopyFile(filesFound.Item(0).ToString, m_newFileName)
                Else
                    dlgCopyFile.FileName = m_newDealerNumber & ".txt"
                    dlgCopyFile.Filter = "Dealer Log file, " & m_newDealerNumber & ".txt|" & m_newDealerNumber & ".txt"
                    dlgCopyFile.Title = "Locate and copy file " & m_newDealerNumber & ".txt from the older version"
                    If dlgCopyFile.ShowDialog = Windows.Forms.DialogResult.OK Then
                        'Verify file name
                        Dim fileCheck As Boolean
                        fileCheck = My.Computer.FileSystem.FileExists(dlgCopyFile.FileName)
                        If fileCheck = True Then
                            My.Computer.FileSystem.CopyFile(dlgCopyFile.FileName, m_newFileName)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox("Unexpected Error!" & vbCrLf & ex.Message)
        End Try
        ' This is also reached after an error or a cancelled file prompt, so OK does not guarantee
        ' that the file now exists.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgDealerInit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblTitle.Text = "Inital Dealer Log file setup for " & m_newDealerNumber.ToString & "."
    End Sub

End Class
