Imports System.Reflection
Imports System.Threading

''' <summary>
''' Test helper: runs the TIU stand-in (stubs/TIUStandIn) on a fresh pseudo-terminal with its own
''' state folder, for one test. The test process itself must run with stubs/ptyioctl's
''' libptyioctl.so in LD_PRELOAD (test.sh sets it) so that SerialPort can open the pty.
''' </summary>
Public Class StandIn
    Implements IDisposable

    ''' <summary>The port the program opens, e.g. /dev/ttyS8.</summary>
    Public ReadOnly PortName As String
    Public ReadOnly StateDir As String
    Private ReadOnly m_process As Process

    ''' <param name="engineConfig">engine.cfg lines (type=, memory=, address=, quality=, ...), or Nothing for the default PS3 O engine with 4 MB.</param>
    Public Sub New(Optional ByVal engineConfig As String = Nothing)
        StateDir = Path.Combine(Path.GetTempPath(), "tiu-standin-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(StateDir)
        If engineConfig IsNot Nothing Then File.WriteAllText(Path.Combine(StateDir, "engine.cfg"), engineConfig)
        Dim psi As New ProcessStartInfo("mono", """" & RepoFile("002_PelreVel0betaP/stubs/TIUStandIn/bin/Release/net48/TIUStandIn.exe") & """ """" """ & StateDir & """")
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.EnvironmentVariables.Remove("LD_PRELOAD")
        m_process = Process.Start(psi)
        ' "TIU stand-in ready on /dev/ttyS8 (/dev/pts/3), engine state in ..."
        Dim ready As String = m_process.StandardOutput.ReadLine
        If ready Is Nothing OrElse Not ready.StartsWith("TIU stand-in ready on ") Then Throw New InvalidOperationException("Stand-in did not start: " & ready)
        PortName = ready.Split(" "c)(4)
    End Sub

    ''' <summary>The engine's flash as the stand-in keeps it.</summary>
    Public Function Memory() As Byte()
        Return File.ReadAllBytes(Path.Combine(StateDir, "memory.bin"))
    End Function

    ''' <summary>Stops the unit (SIGTERM, so it removes its /dev/ttyS link).</summary>
    Public Sub [Stop]()
        If Not m_process.HasExited Then
            Process.Start("kill", m_process.Id.ToString).WaitForExit()
            If Not m_process.WaitForExit(5000) Then m_process.Kill()
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        [Stop]()
        Try
            Directory.Delete(StateDir, True)
        Catch ex As IOException
        End Try
    End Sub

    ''' <summary>A path below the repository's top folder.</summary>
    Public Shared Function RepoFile(ByVal relative As String) As String
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(dir, "002_PelreVel0betaP"))
            dir = Path.GetDirectoryName(dir.TrimEnd("/"c))
        Loop
        Return Path.Combine(dir, relative)
    End Function
End Class

''' <summary>
''' Test helper: runs the message loop while a form works, answering its message boxes. Every box's
''' text is kept in Messages; Answer chooses the button (by default Yes, OK, Cancel for
''' Retry/Cancel, Ignore for Abort/Retry/Ignore).
''' </summary>
Public Class FormDriver
    Public ReadOnly Messages As New List(Of String)
    Public Answer As Func(Of String, MessageBoxButtons, DialogResult) = AddressOf DefaultAnswer
    Private ReadOnly m_answered As New HashSet(Of Form)

    Public Shared Function DefaultAnswer(ByVal text As String, ByVal buttons As MessageBoxButtons) As DialogResult
        Select Case buttons
            Case MessageBoxButtons.YesNo, MessageBoxButtons.YesNoCancel : Return DialogResult.Yes
            Case MessageBoxButtons.RetryCancel : Return DialogResult.Cancel
            Case MessageBoxButtons.AbortRetryIgnore : Return DialogResult.Ignore
            Case Else : Return DialogResult.OK
        End Select
    End Function

    ''' <summary>
    ''' Does first (e.g. a button click), then runs until the form is closed or until done returns
    ''' True; False on timeout.
    ''' </summary>
    Public Function Run(ByVal form As Form, ByVal timeoutSeconds As Integer, Optional ByVal done As Func(Of Boolean) = Nothing, Optional ByVal first As Action = Nothing) As Boolean
        Dim watcher As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler watcher.Tick, AddressOf AnswerBoxes
        watcher.Start()
        Dim deadline As DateTime = Now.AddSeconds(timeoutSeconds)
        Try
            If first IsNot Nothing Then first()
            Do Until form.IsDisposed OrElse (done IsNot Nothing AndAlso done()) OrElse Now > deadline
                Application.DoEvents()
                Thread.Sleep(1)
            Loop
            Return Now <= deadline
        Finally
            watcher.Stop()
            watcher.Dispose()
        End Try
    End Function

    Private Sub AnswerBoxes(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If f.GetType.Name <> "MessageBoxForm" OrElse Not f.Visible OrElse m_answered.Contains(f) Then Continue For
            m_answered.Add(f)
            Dim text As String = CStr(Field(f, "msgbox_text"))
            Messages.Add(text)
            f.DialogResult = Answer(text, CType(Field(f, "msgbox_buttons"), MessageBoxButtons))
        Next
    End Sub

    Public Function Saw(ByVal part As String) As Boolean
        Return Messages.Any(Function(m) m.Contains(part))
    End Function

    ''' <summary>Reads a private field of an object (or of its base types).</summary>
    Public Shared Function Field(ByVal target As Object, ByVal name As String) As Object
        Return FindField(target.GetType, name).GetValue(target)
    End Function

    ''' <summary>Sets a form's private m_PresentState to the state of that name.</summary>
    Public Shared Sub SetState(ByVal form As Form, ByVal stateName As String)
        Dim f As FieldInfo = FindField(form.GetType, "m_PresentState")
        f.SetValue(form, [Enum].Parse(f.FieldType, stateName))
    End Sub

    Public Shared Function State(ByVal form As Form) As String
        Return Field(form, "m_PresentState").ToString
    End Function

    Private Shared Function FindField(ByVal t As Type, ByVal name As String) As FieldInfo
        Do
            Dim f As FieldInfo = t.GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
            If f IsNot Nothing Then Return f
            t = t.BaseType
        Loop
    End Function
End Class
