''' <summary>
''' The dealer and production editions' jobs, through the program's own forms: the dealer login,
''' and the serial-number file of the production edition.
''' </summary>
Public Class DealerLoginTests
    Implements IDisposable

    Private Shared ReadOnly Settings As PelreVel._0_betaP.My.MySettings = PelreVel._0_betaP.My.MySettings.Default

    Public Sub New()
        DealerUi.ResetDealer()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        DealerUi.ResetDealer()
    End Sub

    <Fact>
    Public Sub FirstLoginRegistersTheDealerAndLogoutEndsTheSession()
        DealerUi.Run(Sub(ui)
                         Dim main As New mdiLoaderParent
                         ' The first OK finds no log and registers one through dlgDealerInit; the
                         ' second logs in with it.
                         ui.Logins.Enqueue("920001")
                         ui.Logins.Enqueue("920001")
                         main.mnLogin.PerformClick()
                         Assert.True(File.Exists(DealerUi.DealerFile("920001")))
                         Assert.Equal("920001", Settings.DealerNumber)
                         Assert.Equal("70000", Settings.LastSerialNumber)
                         Assert.True(main.mnSendMfgDataToEngine.Enabled)
                         Assert.True(main.mnViewMfgDataReport.Enabled)

                         main.mnLogin.PerformClick()
                         Assert.Equal("", Settings.DealerNumber)
                         Assert.False(main.mnSendMfgDataToEngine.Enabled)
                     End Sub)
    End Sub

    <Fact>
    Public Sub LoginRefusesANumberBelowTheRangeASecondDealerAndABadLog()
        DealerUi.Run(Sub(ui)
                         Dim main As New mdiLoaderParent
                         ui.Logins.Enqueue("919999")
                         main.mnLogin.PerformClick()
                         Assert.True(ui.Saw("Invalid Dealer Number."))
                         Assert.Equal("", Settings.DealerNumber)
                         ' A short number is refused too, though as text "93" sorts above "920000".
                         ui.Logins.Enqueue("93")
                         main.mnLogin.PerformClick()
                         Assert.False(File.Exists(DealerUi.DealerFile("93")))
                         Assert.Equal("", Settings.DealerNumber)

                         ui.Logins.Enqueue("920001")
                         main.mnLogin.PerformClick()
                         ' One dealer log per install: another number is not registered beside it.
                         ui.Logins.Enqueue("920002")
                         main.mnLogin.PerformClick()
                         Assert.True(ui.Saw("Unregistered Dealer Number."))
                         Assert.False(File.Exists(DealerUi.DealerFile("920002")))
                         Assert.Equal("", Settings.DealerNumber)

                         ' A log whose last record's serial is outside 70000-79999 is refused.
                         File.AppendAllText(DealerUi.DealerFile("920001"), "69999" & vbTab & "920001" & vbTab & "1234567" & vbTab & "920001251215123456769999" & vbCrLf)
                         ui.Logins.Enqueue("920001")
                         main.mnLogin.PerformClick()
                         Assert.True(ui.Saw("That Dealer Number File Format is Invalid."))
                         Assert.Equal("", Settings.DealerNumber)
                     End Sub)
    End Sub

End Class

Public Class SerialNumberFileTests

    Private Const Header As String =
        "MELMEZA-SCS SERIAL NUMBER FILE (DO NOT CHANGE THIS LINE!)" & vbCrLf &
        "START:00000000123456251201765432100000" & vbCrLf &
        "ENG CAB#:1234" & vbCrLf &
        "ENG ROAD NAME:Santa Fe" & vbCrLf &
        "ENG ENGINE TYPE:F3 Diesel" & vbCrLf &
        "DSP CODE INFO:dsp5.2" & vbCrLf &
        "PCB REV:Rev C" & vbCrLf &
        "FLASH FILE NAME:f3.melmeza" & vbCrLf &
        "AUX:Hobby Shop" & vbCrLf &
        "*********************************************************" & vbCrLf

    Private Shared Function WriteFile(ByVal text As String) As String
        Dim name As String = Path.Combine(Path.GetTempPath(), "sn-" & Guid.NewGuid().ToString("N") & ".txt")
        File.WriteAllText(name, text)
        Return name
    End Function

    ''' <summary>Loads the file through Load File; returns the form for a look at what it shows.</summary>
    Private Shared Function Load(ByVal ui As DealerUi, ByVal fileName As String) As frmSendingSNToEngineFromFile
        Dim form As New frmSendingSNToEngineFromFile
        form.Show()
        ui.Files.Enqueue(fileName)
        ' The first file is chosen from the instructions panel, a later one from the data panel.
        If form.btnStartTIUSearch.Visible Then form.btnStartTIUSearch.PerformClick() Else form.btnLoadFile.PerformClick()
        Return form
    End Function

    <Fact>
    Public Sub LoadFileShowsTheHeaderAndTheLastSerialNumber()
        DealerUi.Run(Sub(ui)
                         Dim name As String = WriteFile(Header &
                             "00000000123456251210765432100007" & vbTab & "25/12/10" & vbTab & "10:00:00" & vbCrLf &
                             "00000000123456251211765432100008" & vbTab & "25/12/11" & vbTab & "11:00:00" & vbCrLf)
                         Dim form = Load(ui, name)
                         Assert.Empty(ui.Messages)
                         Assert.Equal(name, form.lblFileNameLoaded.Text)
                         Assert.Equal("123456251211765432100008", form.txtFullSerialNumber.Text)
                         Assert.Equal("25/12/11 - 11:00:00", form.txtDate.Text)
                         Assert.Equal("Santa Fe", form.txtEngineRoadName.Text)
                         Assert.Equal("Hobby Shop", form.txtCustomerName.Text)
                         Assert.True(form.btnSendDataToEngine.Visible)

                         ' With no records yet, the START serial is the one shown.
                         form = Load(ui, WriteFile(Header))
                         Assert.Equal("00000000123456251201765432100000", form.txtFullSerialNumber.Text)
                     End Sub)
    End Sub

    <Fact>
    Public Sub LoadFileStopsAtTheFirstMalformedLine()
        DealerUi.Run(Sub(ui)
                         Dim lines As String() = Header.Split({vbCrLf}, StringSplitOptions.None)
                         Dim cases As New Dictionary(Of String, String) From {
                             {"Line : 1", "SERIAL NUMBER FILE" & vbCrLf & String.Join(vbCrLf, lines.Skip(1))},
                             {"Line : 5", Header.Replace("ENG ENGINE TYPE:", "ENGINE TYPE:")},
                             {"Line : 10", Header.Replace("*****" & vbCrLf, "****" & vbCrLf & "x" & vbCrLf)},
                             {"Line : 11", Header & "12345678123456251210765432100007" & vbTab & "25/12/10" & vbCrLf}}
                         For Each c In cases
                             ui.Messages.Clear()
                             Dim form = Load(ui, WriteFile(c.Value))
                             Assert.Contains("The system parser detected an error in the serial number file.", ui.Messages.Single())
                             Assert.Contains(c.Key, ui.Messages.Single())
                             Assert.False(form.btnSendDataToEngine.Visible)
                         Next
                     End Sub)
    End Sub

End Class

''' <summary>
''' The dealer and production jobs against the TIU stand-in (one PS3 O engine with 4 MB) that keeps
''' what is written to the engine.
''' </summary>
Public Class DealerJobsTests
    Implements IDisposable

    Private Shared ReadOnly Settings As PelreVel._0_betaP.My.MySettings = PelreVel._0_betaP.My.MySettings.Default

    Public Sub New()
        DealerUi.ResetDealer()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        DealerUi.ResetDealer()
        Settings("DealerVersion") = False
    End Sub

    ''' <summary>Registers dealer 920001 on its first login, through the main window.</summary>
    Private Shared Function LogIn(ByVal ui As DealerUi) As mdiLoaderParent
        Dim main As New mdiLoaderParent
        ui.Logins.Enqueue("920001")
        ui.Logins.Enqueue("920001")
        main.mnLogin.PerformClick()
        Assert.Equal("920001", Settings.DealerNumber)
        Return main
    End Function

    Private Shared Function Find(ByVal form As Form, ByVal name As String) As Control
        Return form.Controls.Find(name, True).Single()
    End Function

    ''' <summary>Fills in the data entry panel of either dealer send form and presses OK.</summary>
    Private Shared Sub EnterData(ByVal form As Form, ByVal customer As String)
        form.Show()
        Dim values As New Dictionary(Of String, String) From {
            {"txtCustomerName", customer}, {"txtPhoneNumber", "5551234567"}, {"txtZip", "12345"},
            {"txtMELMEZAProductNumber", "1234567"}, {"txtEngineName", "F3 Diesel"}, {"txtEngineCabNumber", "1234"},
            {"txtEngineRoadName", "Santa Fe"}, {"txtPCBRevData", "Rev C"}, {"txtSoundFilename", "f3.melmeza"}, {"txtDSPFilename", "dsp5.2"}}
        For Each v In values
            Find(form, v.Key).Text = v.Value
        Next
        CType(Find(form, "btnOKDataEntry"), Button).PerformClick()
    End Sub

    ''' <summary>The serial-number record as the engine keeps it (262 characters at 7634).</summary>
    Private Shared Function EngineRecord(ByVal unit As StandIn) As String
        Return Text.Encoding.ASCII.GetString(unit.Memory(), 7634, 262)
    End Function

    ''' <summary>Reads the data back through Get the SN Data from the Engine.</summary>
    Private Shared Function GetData(ByVal ui As DealerUi) As Dictionary(Of String, String)
        Dim form As New frmGettingMfgDataFromEngine
        form.Show()
        form.btnStartTIUSearch.PerformClick()
        ui.WaitFor(Function() form.IsDisposed OrElse form.lblStatus.Text.StartsWith("Displaying"), "the data read back")
        Assert.False(form.IsDisposed, String.Join(" | ", ui.Messages))
        Dim shown = form.lvMfgData.Items.Cast(Of ListViewItem)().ToDictionary(Function(i) i.Text, Function(i) i.SubItems(1).Text)
        form.btnExit.PerformClick()
        Return shown
    End Function

    <Fact>
    Public Sub DealerSendsTheSNDataReadsItBackAndSeesTheReport()
        Using unit As New StandIn
            Settings.ComPort = unit.PortName
            DealerUi.Run(Sub(ui)
                             Dim main As mdiLoaderParent = LogIn(ui)
                             Dim form As New frmSendingMfgDataToEngine
                             EnterData(form, "Pat Doe")
                             form.btnStartTIUSearch.PerformClick()
                             ui.WaitFor(Function() form.IsDisposed, "the send")
                             Assert.True(ui.Saw("Sending the Serial Number Data to the Engine is Complete!"))

                             ' The next serial number, in the engine, in the dealer's log and as the last one used.
                             Dim serial As String = "920001" & Now.ToString("yyMMdd") & "1234567" & "70001"
                             Assert.Contains(serial.PadLeft(32), EngineRecord(unit))
                             Assert.StartsWith("70001" & vbTab & "920001" & vbTab & "1234567" & vbTab & serial & vbTab & "1234" & vbTab & "Santa Fe", File.ReadAllText(DealerUi.DealerFile("920001")))
                             Assert.Equal("70001", Settings.LastSerialNumber)

                             Dim shown = GetData(ui)
                             Assert.Equal(serial, shown("Serial Number"))
                             Assert.Equal("1234", shown("Cab Number"))
                             Assert.Equal("Pat Doe", shown("Customer Name"))

                             Assert.True(main.mnViewMfgDataReport.Enabled)
                             Dim report As New frmViewMfgDataReport
                             report.Show()
                             Assert.Equal("70001", report.lvReport.Items.Cast(Of ListViewItem)().Single().Text)
                             Assert.Equal("Pat Doe", report.lvReport.Items(0).SubItems(11).Text)

                             ' Logging in again takes the last serial number from the log.
                             main.mnLogin.PerformClick()
                             ui.Logins.Enqueue("920001")
                             main.mnLogin.PerformClick()
                             Assert.Equal("70001", Settings.LastSerialNumber)
                         End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub DealerSendsTheSNDataWithASoundFile()
        ' A 3V O/G sound file (bit 5 of byte 34), which the PS3 O engine takes.
        Dim soundFile As String = Path.Combine(Path.GetTempPath(), "dealer-" & Guid.NewGuid().ToString("N") & ".melmeza")
        Dim sound(64 * 1024 - 1) As Byte
        For i As Integer = 0 To sound.Length - 1
            sound(i) = CByte(i Mod 251)
        Next
        sound(34) = &H20
        File.WriteAllBytes(soundFile, sound)
        Settings("DealerVersion") = True   ' the dealer edition, which writes the loader record
        Using unit As New StandIn
            Settings.ComPort = unit.PortName
            DealerUi.Run(Sub(ui)
                             LogIn(ui)
                             Dim form As New frmSendingMfgDataToEngineWithSound
                             EnterData(form, "Lee Roe")
                             ui.Files.Enqueue(soundFile)
                             form.btnStartTIUSearch.PerformClick()
                             ui.WaitFor(Function() form.IsDisposed, "the send with the sound file", 300)
                             Assert.True(ui.Saw("Complete"))
                             Dim memory As Byte() = unit.Memory()
                             Assert.Equal(sound.Skip(&H8000), memory.Skip(&H8000).Take(&H8000))
                             Assert.Contains(("920001" & Now.ToString("yyMMdd") & "1234567" & "70001").PadLeft(32), EngineRecord(unit))
                             Assert.StartsWith("70001" & vbTab & "920001", File.ReadAllText(DealerUi.DealerFile("920001")))
                             Assert.Equal("70001", Settings.LastSerialNumber)

                             ' The loader record: this PC, the TIU address the send chose, today.
                             Dim shown = GetData(ui)
                             Assert.Equal(Environment.MachineName.PadRight(9).Substring(0, 9).Trim, shown("Loaded by PC"))
                             Assert.Equal("4", shown("Loaded at Address"))
                             Assert.Equal(Now.ToString("yy/MM/dd", Globalization.CultureInfo.InvariantCulture), shown("Loader Date"))
                         End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub ASoundFileTooLargeForTheUnitStopsTheSend()
        ' A 2 MB 3V O/G file needs long addressing, which this unit lacks.
        Dim soundFile As String = Path.Combine(Path.GetTempPath(), "dealer-" & Guid.NewGuid().ToString("N") & ".melmeza")
        Dim sound(1024 * 1024) As Byte
        sound(34) = &H20
        File.WriteAllBytes(soundFile, sound)
        Using unit As New StandIn("type=1" & vbLf & "memory=2" & vbLf & "address=4" & vbLf & "quality=100" & vbLf & "longaddress=0" & vbLf & "extendedaddress=0" & vbLf)
            Settings.ComPort = unit.PortName
            DealerUi.Run(Sub(ui)
                             LogIn(ui)
                             Dim form As New frmSendingMfgDataToEngineWithSound
                             EnterData(form, "Lee Roe")
                             ui.Files.Enqueue(soundFile)
                             form.btnStartTIUSearch.PerformClick()
                             ui.WaitFor(Function() form.IsDisposed OrElse ui.Saw("Complete"), "the send to stop")
                             Assert.True(ui.Saw("does not support long addressing"))
                             Assert.False(ui.Saw("Complete"))
                             Assert.Equal("70000", Settings.LastSerialNumber)
                         End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub DataEntryRequiresEachField()
        DealerUi.Run(Sub(ui)
                         LogIn(ui)
                         Dim form As New frmSendingMfgDataToEngine
                         EnterData(form, " ")
                         Assert.Contains("Customer Name is required.", ui.Messages.Single())
                         Assert.False(form.btnStartTIUSearch.Visible)
                         Find(form, "txtZip").Text = "123"
                         CType(Find(form, "btnOKDataEntry"), Button).PerformClick()
                         Assert.Contains("Zip Code must be full 5 digits.", ui.Messages.Last())
                     End Sub)
    End Sub

    <Fact>
    Public Sub ProductionSendsTheNextSerialNumberFromAFileAndGetsItBack()
        Dim snFile As String = Path.Combine(Path.GetTempPath(), "sn-" & Guid.NewGuid().ToString("N") & ".txt")
        File.WriteAllText(snFile,
            "MELMEZA-SCS SERIAL NUMBER FILE (DO NOT CHANGE THIS LINE!)" & vbCrLf & "START:00000000123456251201765432100000" & vbCrLf &
            "ENG CAB#:1234" & vbCrLf & "ENG ROAD NAME:Santa Fe" & vbCrLf & "ENG ENGINE TYPE:F3 Diesel" & vbCrLf & "DSP CODE INFO:dsp5.2" & vbCrLf &
            "PCB REV:Rev C" & vbCrLf & "FLASH FILE NAME:f3.melmeza" & vbCrLf & "AUX:Hobby Shop" & vbCrLf &
            "*********************************************************" & vbCrLf &
            "00000000123456251210765432100007" & vbTab & "25/12/10" & vbTab & "10:00:00")
        Using unit As New StandIn
            Settings.ComPort = unit.PortName
            DealerUi.Run(Sub(ui)
                             Dim form As New frmSendingSNToEngineFromFile
                             form.Show()
                             ui.Files.Enqueue(snFile)
                             form.btnStartTIUSearch.PerformClick()
                             form.btnSendDataToEngine.PerformClick()
                             ui.WaitFor(Function() ui.Saw("Sending the Serial Number Data to the Engine is Complete!"), "the send")
                             ' The send writes the next number with today's date and appends it to the file.
                             Dim serial As String = "00000000123456" & Now.ToString("yyMMdd") & "7654321" & "00008"
                             Assert.Contains(serial & vbTab & Now.ToString("yy/MM/dd"), File.ReadAllLines(snFile).Last())
                             Assert.Contains(serial, EngineRecord(unit))
                             Assert.Equal(serial, form.txtFullSerialNumber.Text)

                             form.txtFullSerialNumber.Text = ""
                             form.btnGetDataFromEngine.PerformClick()
                             ui.WaitFor(Function() form.btnExit.Visible AndAlso form.txtFullSerialNumber.Text <> "", "the data read back")
                             Assert.Equal(serial, form.txtFullSerialNumber.Text)
                             Assert.Equal("Hobby Shop", form.txtCustomerName.Text)

                             Assert.Equal(serial, GetData(ui)("Serial Number"))
                         End Sub)
        End Using
    End Sub

End Class
