' Runs the main MDI window that launches each engine, remote, dealer and production operation as a
' child form. Every launch handler follows the same pattern: it creates a new child form, sets
' this window as its parent, disables the menus and toolbars through EnableChoices(False), and
' then shows the child. Dealer features depend on My.Settings.DealerNumber, where an empty string
' means logged out. Load, the dealer drop-down and the login button all re-read that setting to
' set the login icons and enable or disable the dealer items. The serial-port menu is rebuilt each
' time it opens, and the chosen port name is saved in My.Settings.ComPort, with "Auto" as the
' fallback. Helper methods run external batch files, executables and a zip extraction from a fixed
' Windows folder.
Imports System.IO

Public Class mdiLoaderParent

    ''' <summary>
    ''' Sets one icon size for the menu and all three toolbars, and saves that size in
    ''' My.Settings.IconScalingSize. The image indices are shared so that a menu item and its
    ''' matching toolbar button show the same picture; for example, Images(7) is used by dealer
    ''' drop-down item 4, dealer toolbar item 4 and production item 1. Every list passed in must
    ''' contain at least 20 images, because index 19 is read.
    ''' </summary>
    Private Sub SizeIconButtonsToolStripMenuItem(ByVal sz As Size, ByVal iconList As ImageList)
        My.Settings.IconScalingSize = sz
        mnEngine.DropDownItems(0).Image = iconList.Images(1)
        mnEngine.DropDownItems(1).Image = iconList.Images(0)
        mnEngine.DropDownItems(3).Image = iconList.Images(16)
        mnSystem.DropDownItems(0).Image = iconList.Images(2)
        mnSystem.DropDownItems(1).Image = iconList.Images(3)
        mnSystem.DropDownItems(3).Image = iconList.Images(4)
        mnSystem.DropDownItems(4).Image = iconList.Images(5)
        mnDealer.DropDownItems(2).Image = iconList.Images(6)
        mnDealer.DropDownItems(4).Image = iconList.Images(7)
        mnDealer.DropDownItems(5).Image = iconList.Images(8)
        mnDealer.DropDownItems(6).Image = iconList.Images(9)
        mnOptions.DropDownItems(2).Image = iconList.Images(10)
        mnHelp.DropDownItems(0).Image = iconList.Images(17)
        mnHelp.DropDownItems(1).Image = iconList.Images(18)
        mnProduction.DropDownItems(0).Image = iconList.Images(19)
        mnProduction.DropDownItems(1).Image = iconList.Images(7)

        MenuStrip.ImageScalingSize = sz

        EngineSystemToolStrip.Items(0).Image = iconList.Images(0)
        EngineSystemToolStrip.Items(1).Image = iconList.Images(1)
        EngineSystemToolStrip.Items(3).Image = iconList.Images(2)
        EngineSystemToolStrip.Items(4).Image = iconList.Images(3)
        EngineSystemToolStrip.Items(6).Image = iconList.Images(4)
        EngineSystemToolStrip.Items(7).Image = iconList.Images(5)
        EngineSystemToolStrip.Items(9).Image = iconList.Images(16)
        EngineSystemToolStrip.ImageScalingSize = sz

        DealerToolStrip.Items(2).Image = iconList.Images(6)
        DealerToolStrip.Items(4).Image = iconList.Images(7)
        DealerToolStrip.Items(5).Image = iconList.Images(8)
        DealerToolStrip.Items(6).Image = iconList.Images(9)
        DealerToolStrip.ImageScalingSize = sz

        ProductionToolStrip.Items(0).Image = iconList.Images(19)
        ProductionToolStrip.Items(1).Image = iconList.Images(7)
        ProductionToolStrip.ImageScalingSize = sz

        ' Changing ImageScalingSize alone does not resize the strip. Growing it by one pixel and
        ' then restoring its size forces a new layout with the new scaling, and the strip ends at
        ' its original size.
        sz = EngineSystemToolStrip.Size
        sz.Width += 1
        sz.Height += 1
        EngineSystemToolStrip.Size = sz
        sz.Width -= 1
        sz.Height -= 1
        EngineSystemToolStrip.Size = sz


        sz = DealerToolStrip.Size
        sz.Width += 1
        sz.Height += 1
        DealerToolStrip.Size = sz
        sz.Width -= 1
        sz.Height -= 1
        DealerToolStrip.Size = sz

        sz = ProductionToolStrip.Size
        sz.Width += 1
        sz.Height += 1
        ProductionToolStrip.Size = sz
        sz.Width -= 1
        sz.Height -= 1
        ProductionToolStrip.Size = sz
    End Sub
    ''' <summary>
    ''' Applies the 32x32 image set through SizeIconButtonsToolStripMenuItem.
    ''' </summary>
    Private Sub LargeIconButtonsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SizeIconButtonsToolStripMenuItem(New Size(32, 32), Icon32x32ImageList)
    End Sub
    ''' <summary>
    ''' The menu item and the toolbar button share this handler. Each click opens a new MDI child
    ''' and locks the rest of the UI first, so only one operation runs at a time.
    ''' </summary>
    Private Sub mnSendCodeToTIU_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnSendCodeToTIU.Click, btSendCodeToTIU.Click
        Dim sdForm As New frmSendingCodeToTIU
        sdForm.MdiParent = Me
        EnableChoices(False)
        sdForm.Show()
    End Sub
    Private Sub mnSendCodeToRemote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnSendCodeToRemote.Click, btSendCodeToRemote.Click
        Dim sdForm As New frmSendingCodeToRemote
        sdForm.MdiParent = Me
        EnableChoices(False)
        sdForm.Show()
    End Sub
    Private Sub mnSendSoundToEngine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnSendSoundToEngine.Click, btSendSoundToEngine.Click
        Dim sdForm As New frmSendingSoundToEngine
        sdForm.MdiParent = Me
        EnableChoices(False)
        sdForm.Show()

    End Sub
    Private Sub mnGetSoundFromEngine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnGetSoundFromEngine.Click, btGetSoundFileFromEngine.Click
        Dim sdForm As New frmGettingSoundFromEngine
        sdForm.MdiParent = Me
        EnableChoices(False)
        sdForm.Show()
    End Sub
    ''' <summary>
    ''' Enables or disables every menu and toolbar together, and also the minimize box. It is Public
    ''' so that other forms can pass True to restore them; inside this form it is only ever called
    ''' with False. Update() repaints straight away, so the disabled state is visible before a child
    ''' form begins its work.
    ''' </summary>
    Public Sub EnableChoices(ByVal setting As Boolean)

        MenuStrip.Enabled = setting
        EngineSystemToolStrip.Enabled = setting
        DealerToolStrip.Enabled = setting
        ProductionToolStrip.Enabled = setting
        MinimizeBox = setting

        Update()

    End Sub
    ''' <summary>
    ''' If any MDI child is still open, the user must confirm before exiting. The dialog defaults to
    ''' No, and answering No cancels the close and returns before any cleanup runs.
    ''' </summary>
    Private Sub mdiLoaderParent_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If MdiChildren.Length <> 0 Then
            If MsgBox("Applications are stil being processed." & vbNewLine & vbNewLine & "Are you sure you want to exit?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.No Then
                e.Cancel = True
                Return
            End If
        End If

        ' Logs the dealer out as part of exiting.
        My.Settings.DealerNumber = ""
        If e.CloseReason <> CloseReason.ApplicationExitCall Then Application.Exit() ' Mono raises FormClosing again from Exit

    End Sub
    ''' <summary>
    ''' Runs a batch file that writes a device report to TIU_DEFAULT, then reads that report. Every
    ''' path returns 0: either through an explicit Return, or by reaching the end of the Function,
    ''' which returns the Integer default. Any failure is shown in a message box instead of being
    ''' thrown to the caller.
    ''' </summary>
    Public Function UpdateTIUSettings() As Integer
        Dim fileSerialNumber As String
        Dim DriverMsgs() As String
        Dim DilimiterChar As Char
        Const TIU_DEFAULT As String = "c:\WINDOWS\melmeza_exes\TIUSernum.txt"

        Dim SComport As Integer = 10
        DilimiterChar = ","

        ' Deletes any earlier report first, so that a run in which the batch file writes nothing
        ' cannot leave an old result to be read below.
        If My.Computer.FileSystem.FileExists(TIU_DEFAULT) Then
            File.Delete(TIU_DEFAULT)
        End If


        Try
            Dim psi As New System.Diagnostics.ProcessStartInfo("cmd.exe", "/c c:\WINDOWS\melmeza_exes\TIUSernum.bat")
            psi.UseShellExecute = False
            psi.CreateNoWindow = True
            ' WaitForExit blocks the UI thread until the batch file finishes, which guarantees the
            ' report file is complete before it is opened.
            Using proc As System.Diagnostics.Process = System.Diagnostics.Process.Start(psi)
                proc.WaitForExit()
            End Using
        Catch ex As Exception
            MsgBox("TIU Update Check could not complete " + ex.Message + vbNewLine)
            Return 0
        End Try

        Try
            ' If the batch file did not create the file, this throws, and the Catch at the end
            ' turns that into a message box.
            Using sr As StreamReader = New StreamReader(TIU_DEFAULT)
                fileSerialNumber = sr.ReadToEnd
            End Using

            ' Splits the report on commas. A report whose first field contains "No devices found"
            ' stops the check. If the report has no comma, reading DriverMsgs(1) throws an index
            ' error, which the same Catch handles.
            DriverMsgs = fileSerialNumber.Split(DilimiterChar)
            If DriverMsgs(0).Contains("No devices found") Then
                Return 0
            End If
            ' The second batch file runs only when the second field names that specific device
            ' type; for any other device, nothing more happens.
            If DriverMsgs(1).Contains("FT232R") Then
                Dim psi As New System.Diagnostics.ProcessStartInfo("cmd.exe", "/c c:\WINDOWS\melmeza_exes\TIUUpdate.bat")
                psi.UseShellExecute = False
                psi.CreateNoWindow = True
                Using proc As System.Diagnostics.Process = System.Diagnostics.Process.Start(psi)
                    proc.WaitForExit()
                End Using
            End If

        Catch ex As Exception

            MsgBox("TIU Update Check could not complete " + ex.Message + vbNewLine)
        End Try

    End Function

    ''' <summary>
    ''' Extracts every entry of the archive FileName into the folder filepath, replacing existing
    ''' files without asking and pausing 20 ms between entries.
    ''' </summary>
    Private Sub UnzipFile(ByVal filepath As String, ByVal FileName As String)

        Try

            Using zip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(FileName)

                For Each e As Ionic.Zip.ZipEntry In zip

                    e.Extract(filepath, Ionic.Zip.ExtractExistingFileAction.OverwriteSilently)
                    Threading.Thread.Sleep(20)

                Next

            End Using

        Catch ex1 As Exception
            ' The caller in Load catches this, so a missing or unreadable archive is shown as a
            ' message and form load continues.
            Throw New ApplicationException("Application Error #1 - unzip()" & vbNewLine & ex1.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Startup work, in order: set the title, make sure the user files folder exists, extract the
    ''' command-line tool if it is missing, show or hide the dealer and production UI from settings,
    ''' apply the login state, and check the saved serial port. Each failure in the early steps
    ''' shows a message box and lets the rest of Load continue.
    ''' </summary>
    Private Sub mdiLoaderParent_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = My.Application.Info.Title

        Dim Names() As String

        Try
            Dim defaultPath As String = Application.StartupPath & "\My MELMEZA Files"
            If Not My.Computer.FileSystem.DirectoryExists(defaultPath) Then
                My.Computer.FileSystem.CreateDirectory(defaultPath)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' The zip is extracted only when the executable is absent, so a tool that is already
        ' installed is never overwritten at startup.
        If My.Computer.FileSystem.FileExists("C:\WINDOWS\melmeza_exes\FT_Prog-CmdLine.exe") Then
        Else
            Try
                UnzipFile("C:\WINDOWS\melmeza_exes\", "C:\WINDOWS\melmeza_exes\FT_Prog-CmdLine.zip")
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If

        ' These two settings hide the whole dealer and production menus and toolbars. The login
        ' state below only enables or disables items inside them.
        mnDealer.Visible = My.Settings.DealerVersion
        DealerToolStrip.Visible = My.Settings.DealerVersion

        mnProduction.Visible = My.Settings.ProductionVersion
        ProductionToolStrip.Visible = My.Settings.ProductionVersion

        ' Image 0 of DealerImageList marks the logged-out state and image 1 the logged-in state;
        ' the same pair is used in the dealer drop-down and the login handler. The tooltip hides
        ' the dealer number behind asterisks.
        If My.Settings.DealerNumber = "" Then
            bnLogin.Image = DealerImageList.Images(0)
            mnLogin.Image = DealerImageList.Images(0)
            bnLogin.ToolTipText = "Click to Login"

            EnableDealerChoices(False)
        Else
            bnLogin.Image = DealerImageList.Images(1)
            mnLogin.Image = DealerImageList.Images(1)
            bnLogin.ToolTipText = "Logged in as ******" & vbNewLine & "Click to Logout"
            EnableDealerChoices(True)
        End If

        ' With no serial ports this creates a zero-length array, because ReDim to -1 is allowed.
        ' Sorting is required because BinarySearch only works on sorted data.
        ReDim Names(My.Computer.Ports.SerialPortNames.Count - 1)
        My.Computer.Ports.SerialPortNames.CopyTo(Names, 0)

        Array.Sort(Names)

        ' BinarySearch returns a negative value when the name is absent. For example, if the ports
        ' are COM1 and COM3 and the saved port is COM5, the setting becomes "Auto". A saved "Auto"
        ' also fails the search and is simply written back unchanged.
        If Array.BinarySearch(Names, My.Settings.ComPort) < 0 Then
            My.Settings.ComPort = "Auto"
        End If

    End Sub

    ''' <summary>
    ''' Refreshes the first item's text, the icons and the dealer items each time the menu opens, so
    ''' they match DealerNumber even if another form changed it.
    ''' </summary>
    Private Sub mnDealer_DropDownOpening1(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnDealer.DropDownOpening
        If My.Settings.DealerNumber = "" Then
            mnDealer.DropDownItems(0).Text = "Service Center Dealer Login"
            mnDealer.DropDownItems(0).ToolTipText = "Click here to Login"
            EnableDealerChoices(False)
            mnLogin.Image = DealerImageList.Images(0)
            bnLogin.Image = DealerImageList.Images(0)
        Else
            mnDealer.DropDownItems(0).Text = "Logged in as ******"
            mnDealer.DropDownItems(0).ToolTipText = "Click here to Logout"
            EnableDealerChoices(True)
            mnLogin.Image = DealerImageList.Images(1)
            bnLogin.Image = DealerImageList.Images(1)
        End If
    End Sub
    ''' <summary>
    ''' Switches all four dealer data commands in both the menu and the dealer toolbar, so the two
    ''' never disagree.
    ''' </summary>
    Private Sub EnableDealerChoices(ByVal setting As Boolean)

        mnViewMfgDataReport.Enabled = setting
        mnGetMfgDataFromEngine.Enabled = setting
        mnSendMfgDataToEngine.Enabled = setting
        mnSendMfgDataToEngineWithSound.Enabled = setting

        bnGetMfgDataFromEngine.Enabled = setting
        bnSendMfgDataToEngine.Enabled = setting
        bnSendMfgDataToEngineWithSound.Enabled = setting
        bnViewMfgDataReport.Enabled = setting

    End Sub
    ''' <summary>
    ''' Toggles the login. When logged out, it shows the login dialog modally; when logged in, it
    ''' clears the dealer number and the last serial number.
    ''' </summary>
    Private Sub mnLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnLogin.Click, bnLogin.Click
        If My.Settings.DealerNumber = "" Then
            dlgDealerLogin.ShowDialog()
        Else
            My.Settings.DealerNumber = ""
            My.Settings.LastSerialNumber = ""

        End If
        ' This runs after either branch and reads the setting again, so a dialog that was
        ' cancelled or failed leaves the logged-out icons and disabled items in place.
        If My.Settings.DealerNumber = "" Then
            bnLogin.Image = DealerImageList.Images(0)
            mnLogin.Image = DealerImageList.Images(0)
            bnLogin.ToolTipText = "Click here to Login"

            EnableDealerChoices(False)
        Else
            bnLogin.Image = DealerImageList.Images(1)
            mnLogin.Image = DealerImageList.Images(1)
            bnLogin.ToolTipText = "Logged in as ******" & vbNewLine & "Click here to Logout"

            EnableDealerChoices(True)
        End If
    End Sub

    ''' <summary>
    ''' Four different controls, including one on the production toolbar, open this same form.
    ''' </summary>
    Private Sub mnGetMfgDataFromEngine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnGetMfgDataFromEngine.Click, bnGetMfgDataFromEngine.Click, bnProdGetMfgDataFromEngine.Click, GetTheSerialNumberDataFromTheEngineToolStripMenuItem.Click
        Dim sdForm As New frmGettingMfgDataFromEngine
        sdForm.MdiParent = Me
        EnableChoices(False)
        sdForm.Show()

    End Sub

    Private Sub mnViewMfgDataReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnViewMfgDataReport.Click, bnViewMfgDataReport.Click
        Dim sdForm As New frmViewMfgDataReport
        sdForm.MdiParent = Me
        EnableChoices(False)
        sdForm.Show()


    End Sub

    Private Sub mnSendMfgDataToEngine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnSendMfgDataToEngine.Click, bnSendMfgDataToEngine.Click
        Dim sdForm As New frmSendingMfgDataToEngine
        sdForm.MdiParent = Me
        EnableChoices(False)
        sdForm.Show()

    End Sub

    Private Sub mnSendMfgDataToEngineWithSound_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnSendMfgDataToEngineWithSound.Click, bnSendMfgDataToEngineWithSound.Click
        Dim sdForm As New frmSendingMfgDataToEngineWithSound
        sdForm.MdiParent = Me
        EnableChoices(False)
        sdForm.Show()

    End Sub

    ''' <summary>
    ''' A click on the last item opens the communications window. A click on any other item clears
    ''' the item images and saves that item's Tag (a port name or "Auto") as the COM port. The
    ''' selection mark is drawn again when the menu is rebuilt on its next opening.
    ''' </summary>
    Private Sub mnSerialPort_DropDownItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles mnSerialPort.DropDownItemClicked
        If e.ClickedItem.Text = mnSerialPort.DropDownItems(mnSerialPort.DropDownItems.Count - 1).Text Then
            Dim crForm As New frmCommunicationWindow
            crForm.MdiParent = Me
            EnableChoices(False)
            crForm.Show()
        Else
            Dim items As ToolStripItem
            For i As Integer = mnSerialPort.DropDownItems.Count - 3 To 0 Step -1
                items = mnSerialPort.DropDownItems.Item(i)
                items.Image = Nothing
            Next
            Dim iconList As ImageList = Icon32x32ImageList
            My.Settings.ComPort = e.ClickedItem.Tag.ToString
        End If

    End Sub
    ''' <summary>
    ''' Rebuilds the whole drop-down each time it opens, in this order: "Auto", a separator, one
    ''' item per port sorted by name, and finally the hidden communications window item. Image 11
    ''' marks whichever item's Tag equals My.Settings.ComPort.
    ''' </summary>
    Private Sub mnSerialPort_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnSerialPort.DropDownOpening
        Dim MnItem As ToolStripMenuItem
        ' The "Auto" item must be captured before Clear. Clear takes it out of the collection, but
        ' the same object is reused and added back as the first item.
        Dim hold As ToolStripItem = mnSerialPort.DropDown.Items(0)
        Dim iconList As ImageList = Icon32x32ImageList

        mnSerialPort.DropDownItems.Clear()

        hold.ImageScaling = ToolStripItemImageScaling.None
        hold.Tag = "Auto"
        hold.Image = iconList.Images(12)

        If My.Settings.ComPort = hold.Tag.ToString Then hold.Image = iconList.Images(11)
        mnSerialPort.DropDownItems.Add(hold)
        mnSerialPort.DropDownItems.Add(New ToolStripSeparator)

        Dim sTemp() As String
        ' If reading the port list fails, the error is swallowed and the menu shows only "Auto",
        ' the separator and the communications item.
        Try

            ReDim sTemp(My.Computer.Ports.SerialPortNames.Count - 1)
            For l As Integer = 0 To My.Computer.Ports.SerialPortNames.Count - 1
                sTemp(l) = My.Computer.Ports.SerialPortNames(l)
            Next

            Array.Sort(sTemp)

            For l As Integer = 0 To sTemp.Length - 1

                Dim sTemp1 As String = sTemp(l)
                Dim sptemp As New System.IO.Ports.SerialPort
                MnItem = New ToolStripMenuItem("Use " + sTemp1 + " for TIU")
                MnItem.DoubleClickEnabled = True
                ' Each port is tested by opening and closing it. A port that cannot be opened, for
                ' example because another program holds it, stays in the list but is disabled and
                ' marked " - unavailable".
                Try
                    sptemp.PortName = sTemp1
                    sptemp.Open()
                    sptemp.Close()
                Catch ex As Exception
                    MnItem.Text = MnItem.Text + " - unavailable"
                    MnItem.Enabled = False
                End Try
                MnItem.ImageScaling = ToolStripItemImageScaling.None
                MnItem.Tag = sTemp1
                If My.Settings.ComPort = MnItem.Tag.ToString Then
                    MnItem.Image = iconList.Images(11)
                End If

                mnSerialPort.DropDownItems.Add(MnItem)
            Next
        Catch ex As Exception

        End Try

        ' The communications item is created hidden, and it is also disabled while the port
        ' setting is "Auto".
        MnItem = New ToolStripMenuItem("Communications Window")
        MnItem.ImageScaling = ToolStripItemImageScaling.None
        MnItem.Tag = "CommWindow"
        MnItem.Visible = False
        MnItem.Image = iconList.Images(13)
        If My.Settings.ComPort = "Auto" Then MnItem.Enabled = False

        mnSerialPort.DropDownItems.Add(MnItem)

    End Sub

    ''' <summary>
    ''' Opens the EE data read form as a child, with the rest of the UI locked.
    ''' </summary>
    Private Sub bnGetEEDataFromRemote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnGetEEDataFromTheRemote.Click, btGetEEDataFromRemote.Click
        Dim sdForm As New frmGettingEEDataFromRemote
        sdForm.MdiParent = Me
        EnableChoices(False)
        sdForm.Show()
    End Sub

    Private Sub bnSendEEDataToRemote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnSendEEDataToTheRemote.Click, btSendEEDataToRemote.Click
        Dim sdForm As New frmSendingEEDataToRemote
        sdForm.MdiParent = Me
        EnableChoices(False)
        sdForm.Show()
    End Sub

    ''' <summary>
    ''' Opens the automatic search form as a child, with the rest of the UI locked.
    ''' </summary>
    Private Sub AutoSearchToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutoSearchToolStripMenuItem.Click
        Dim sdForm As New frmAutoSearchForTIU
        sdForm.MdiParent = Me
        EnableChoices(False)
        sdForm.Show()
    End Sub

    Private Sub EngineSystemToolStrip_LayoutCompleted(ByVal sender As Object, ByVal e As System.EventArgs) Handles EngineSystemToolStrip.LayoutCompleted
        Dim iconList As ImageList = Icon32x32ImageList

    End Sub

    Private Sub DealerToolStrip_LayoutCompleted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DealerToolStrip.LayoutCompleted
        Dim iconList As ImageList = Icon32x32ImageList



    End Sub

    ''' <summary>
    ''' Both Help dialogs are modal, so the main window waits until they close.
    ''' </summary>
    Private Sub AboutToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem3.Click
        dlgAbout.ShowDialog()
    End Sub

    Private Sub ServiceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ServiceToolStripMenuItem.Click
        dlgService.ShowDialog()
    End Sub

    ''' <summary>
    ''' Shows the default instance of the communications form as a separate window. Unlike the other
    ''' launchers, it does not make the form an MDI child or disable the menus.
    ''' </summary>
    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click
        frmCommunicationWindow.Show()
    End Sub

    ''' <summary>
    ''' Opens the DSP code sending form as a child, with the rest of the UI locked.
    ''' </summary>
    Private Sub mnSendDSPCodeToEngine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnSendDSPToEngine.Click, btSendDSPCodeToEngine.Click
        Dim sdForm As New frmSendingDSPToEngine
        sdForm.MdiParent = Me
        EnableChoices(False)
        sdForm.Show()

    End Sub

    ''' <summary>
    ''' Opens the form that sends serial number data from a file, with the rest of the UI locked.
    ''' </summary>
    Private Sub bnSendSNDataToEngineFromFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendSendTheSerialNumberDataToTheEngineFromAFileToolStripMenuItem.Click, bnSendSNDataToEngineFromFile.Click
        Dim sdForm As New frmSendingSNToEngineFromFile
        sdForm.MdiParent = Me
        EnableChoices(False)
        sdForm.Show()

    End Sub

    ''' <summary>
    ''' Starts an external executable from the fixed folder without waiting for it, so this window
    ''' stays usable and its menus remain enabled.
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click, mnSendCodeToDCSCommander.Click

        Shell("C:\windows\melmeza_exes\DCZU Boot Strap Loader.exe", AppWinStyle.NormalFocus, False)

    End Sub
End Class
