Imports System.Threading

''' <summary>
''' The program's own start: My.MyApplication creates its main form and runs it.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub ProgramStartsToItsMainWindow()
        Dim work As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(work)
        Dim oldDirectory As String = Environment.CurrentDirectory
        Environment.CurrentDirectory = work

        ' What the installer lays out: the console tool's zip (a backslash path is one file name under Mono).
        Using zip As New Ionic.Zip.ZipFile()
            zip.AddEntry("FT_Prog-CmdLine.exe", New Byte() {77, 90})
            zip.Save(Path.Combine(work, "C:\WINDOWS\melmeza_exes\FT_Prog-CmdLine.zip"))
        End Using

        Dim mainFormName As String = Nothing
        Dim mainFormTitle As String = Nothing
        Dim menus As String = Nothing
        Dim failure As Exception = Nothing
        Dim app As New PelreVel._0_betaP.My.MyApplication()

        Dim ui As New Thread(
            Sub()
                Try
                    AddHandler Application.Idle,
                        Sub(s, e)
                            If app.ApplicationContext.MainForm IsNot Nothing AndAlso app.ApplicationContext.MainForm.Visible AndAlso mainFormName Is Nothing Then
                                mainFormName = app.ApplicationContext.MainForm.GetType().Name
                                mainFormTitle = app.ApplicationContext.MainForm.Text
                                menus = String.Join(",", CType(app.ApplicationContext.MainForm, mdiLoaderParent).MenuStrip.Items.Cast(Of ToolStripItem)() _
                                    .Where(Function(i) i.Available).Select(Function(i) i.Text))
                                app.ApplicationContext.MainForm.Close()
                            End If
                        End Sub
                    app.Run(New String() {})
                Catch ex As Exception
                    failure = ex
                End Try
            End Sub)
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        Dim finished As Boolean = ui.Join(60000)
        Environment.CurrentDirectory = oldDirectory

        Assert.True(finished, "the program did not close")
        Assert.Null(failure)
        Assert.Equal("mdiLoaderParent", mainFormName)
        Assert.Equal("PelreVel0betaP", mainFormTitle)
        Assert.Equal("Engine,System,Options,Help", menus)
    End Sub

End Class
