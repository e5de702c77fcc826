Imports System.Reflection
Imports System.Threading

''' <summary>
''' Test helper: runs a test's forms on one thread and answers the modal boxes that the program
''' opens on the way (message boxes, file dialogs and the dealer dialogs), as a user would.
''' </summary>
Public Class DealerUi
    Private Const NonPublic As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    ''' <summary>The text of every message box seen, in order.</summary>
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>Numbers typed into the login dialog, one each time it is open.</summary>
    Public ReadOnly Logins As New Queue(Of String)
    ''' <summary>Files chosen in the open-file dialogs, one each time one is open.</summary>
    Public ReadOnly Files As New Queue(Of String)
    ''' <summary>The button clicked in a message box whose text holds the key; else the first.</summary>
    Public ReadOnly Answers As New Dictionary(Of String, String)

    Private WithEvents m_timer As System.Windows.Forms.Timer

    ''' <summary>
    ''' The dealer's log, where the program puts it: "StartupPath\n.txt". Under Mono that is one file
    ''' name in StartupPath's parent folder, like the installer's other backslash paths.
    ''' </summary>
    Public Shared Function DealerFile(ByVal number As String) As String
        Return Application.StartupPath & "\" & number & ".txt"
    End Function

    <Runtime.InteropServices.DllImport("libc")>
    Private Shared Function symlink(ByVal target As String, ByVal linkPath As String) As Integer
    End Function

    ''' <summary>
    ''' Logs out, removes every dealer log, and lays out the folder "StartupPath\" that the login
    ''' searches as a link to the folder that holds those logs.
    ''' </summary>
    Public Shared Sub ResetDealer()
        Dim parent As String = Path.GetDirectoryName(Application.StartupPath)
        Dim name As String = Path.GetFileName(Application.StartupPath) & "\"
        For Each f As String In Directory.GetFiles(parent, "*.txt")
            If Path.GetFileName(f).StartsWith(name) Then File.Delete(f)
        Next
        If Not Directory.Exists(Application.StartupPath & "\") Then
            symlink(".", Path.Combine(parent, name))
        End If
        Global.PelreVel._0_betaP.My.MySettings.Default.DealerNumber = ""
        Global.PelreVel._0_betaP.My.MySettings.Default.LastSerialNumber = ""
    End Sub

    ''' <summary>Runs body on a fresh thread with the watcher on, and rethrows what it throws.</summary>
    Public Shared Sub Run(ByVal body As Action(Of DealerUi))
        Dim failure As Exception = Nothing
        Dim t As New Thread(Sub()
                                Dim ui As New DealerUi
                                ui.m_timer = New System.Windows.Forms.Timer With {.Interval = 100}
                                ui.m_timer.Start()
                                Try
                                    body(ui)
                                Catch ex As Exception
                                    failure = ex
                                Finally
                                    ui.m_timer.Stop()
                                    For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                        f.Dispose()
                                    Next
                                End Try
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        t.Join()
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>Pumps messages until done() holds; fails after timeoutSeconds.</summary>
    Public Sub WaitFor(ByVal done As Func(Of Boolean), ByVal what As String, Optional ByVal timeoutSeconds As Integer = 120)
        Dim until As Date = Now.AddSeconds(timeoutSeconds)
        Do Until done()
            If Now > until Then Throw New TimeoutException("Timed out waiting for " & what & ". Messages: " & String.Join(" | ", Messages))
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    Public Function Saw(ByVal text As String) As Boolean
        Return Messages.Any(Function(m) m.Contains(text))
    End Function

    ' Set while a chosen action waits in the message queue, so one form is not answered twice.
    Private m_posted As Boolean

    ' The action runs from the message queue, not inside the tick: a click that opens another modal
    ' box then leaves the timer free to answer that one too.
    Private Sub Post(ByVal f As Form, ByVal action As Action)
        m_posted = True
        f.BeginInvoke(New MethodInvoker(Sub()
                                            m_posted = False
                                            action()
                                        End Sub))
    End Sub

    Private Sub m_timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_timer.Tick
        If m_posted Then Exit Sub
        ' The newest form first: it is the one that is waiting for the user.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().Reverse().ToArray()
            If f.GetType().Name = "MessageBoxForm" Then
                Dim text As String = CStr(f.GetType().GetField("msgbox_text", NonPublic).GetValue(f))
                Messages.Add(text)
                Dim buttons As Button() = CType(f.GetType().GetField("buttons", NonPublic).GetValue(f), Button()).Where(Function(b) b IsNot Nothing).ToArray()
                Dim choice As String = (From a In Answers Where text.Contains(a.Key) Select a.Value).FirstOrDefault()
                Post(f, AddressOf If(buttons.FirstOrDefault(Function(b) b.Text = choice), buttons(0)).PerformClick)
                Exit Sub
            ElseIf TypeOf f Is dlgDealerInit Then
                Dim init As dlgDealerInit = CType(f, dlgDealerInit)
                init.rbCreateNewFile.Checked = True
                Post(f, AddressOf init.OK_Button.PerformClick)
                Exit Sub
            ElseIf TypeOf f Is dlgDealerLogin AndAlso f.Visible Then
                Dim login As dlgDealerLogin = CType(f, dlgDealerLogin)
                If Logins.Count = 0 Then
                    Post(f, AddressOf login.btnCancel.PerformClick)
                Else
                    login.mtxtLoginNumber.Text = Logins.Dequeue()
                    Post(f, AddressOf login.btnOK.PerformClick)
                End If
                Exit Sub
            ElseIf f.GetType().Name = "DialogForm" AndAlso Files.Count > 0 Then
                ' The dialog's form belongs to a FileDialog field of the form that shows it.
                For Each owner As Form In Application.OpenForms
                    For Each field As FieldInfo In owner.GetType().GetFields(NonPublic Or BindingFlags.Public)
                        Dim dlg As FileDialog = TryCast(field.GetValue(owner), FileDialog)
                        If dlg IsNot Nothing AndAlso GetType(CommonDialog).GetField("form", NonPublic).GetValue(dlg) Is f Then
                            CType(GetType(FileDialog).GetField("fileNameComboBox", NonPublic).GetValue(dlg), ComboBox).Text = Files.Dequeue()
                            Post(f, AddressOf CType(GetType(FileDialog).GetField("openSaveButton", NonPublic).GetValue(dlg), Button).PerformClick)
                            Exit Sub
                        End If
                    Next
                Next
            End If
        Next
    End Sub

End Class
