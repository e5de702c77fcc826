' Stand-in (not part of the program) for the DCS Commander's boot strap loader, the outside program
' that "Send Code to DCS Commander" starts as "C:\windows\melmeza_exes\DCZU Boot Strap Loader.exe"
' (mdiLoaderParent.ToolStripButton1_Click). The real loader is not part of this project and loads
' nothing here: this window only shows that it was started, and where, until it is closed.
Module DCZULoader
    Sub Main()
        MsgBox("Stand-in for the DCS Commander boot strap loader." & vbCrLf & "Started from " & Environment.CurrentDirectory, MsgBoxStyle.Information, "DCZU Boot Strap Loader")
    End Sub
End Module
