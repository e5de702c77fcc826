''' <summary>
''' The dealer and production editions' jobs, through the program's own forms: the dealer login,
''' and the serial-number file of the production edition.
''' </summary>
Public Class DealerLoginTests

    Private Shared ReadOnly Settings As PelreVel._0_betaP.My.MySettings = PelreVel._0_betaP.My.MySettings.Default

    Public Sub New()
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
