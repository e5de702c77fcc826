Imports System.Reflection
Imports Settings = PelreVel._0_betaP.My.MySettings

''' <summary>
''' The engine jobs through the forms' own state machines against the TIU stand-in (one PS3 O
''' engine with 4 MB). The tests start past the file dialogs: they set the dialog's file name and
''' the state that follows the dialog.
''' </summary>
Public Class EngineJobsTests

    Private Shared Function TempFile(ByVal name As String) As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "pelrevel-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        Return Path.Combine(dir, name)
    End Function

    Private Shared Function Start(ByVal form As Form, ByVal state As String) As Form
        FormDriver.SetState(form, state)
        form.Show()
        CType(form.GetType.GetProperty("tmrStateMachine", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(form), Timer).Enabled = True
        Return form
    End Function

    <Fact>
    Public Sub AutoSearchFindsTheUnitAndKeepsItsPort()
        Using unit As New StandIn
            Settings.Default.ComPort = "Auto"
            Dim form As New frmAutoSearchForTIU
            form.Show()
            form.btnStartTIUSearch.PerformClick()
            Dim driver As New FormDriver
            Assert.True(driver.Run(form, 60))
            Assert.True(driver.Saw("Auto Search for TIU is Complete!"))
            ' The search ends on the first port where a TIU answers: this one, unless another
            ' stand-in's port comes earlier in the list.
            Dim others = IO.Ports.SerialPort.GetPortNames.Where(Function(p) p <> unit.PortName AndAlso New FileInfo(p).Attributes.HasFlag(FileAttributes.ReparsePoint))
            Assert.Contains(Settings.Default.ComPort, others.Concat({unit.PortName}))
            If Not others.Any Then Assert.Equal(unit.PortName, Settings.Default.ComPort)
        End Using
    End Sub

    <Fact>
    Public Sub OptionsMenuChoosesThePort()
        Using unit As New StandIn
            Settings.Default.ComPort = "Auto"
            Dim main As New mdiLoaderParent
            main.mnSerialPort.ShowDropDown()
            Dim item As ToolStripItem = main.mnSerialPort.DropDownItems.Cast(Of ToolStripItem).First(Function(i) unit.PortName.Equals(i.Tag))
            Assert.Equal("Use " & unit.PortName & " for TIU", item.Text)
            item.PerformClick()
            Assert.Equal(unit.PortName, Settings.Default.ComPort)
            main.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub CommunicationsWindowUnlocksAndSendsCommands()
        Using unit As New StandIn
            Settings.Default.ComPort = unit.PortName
            Dim form As New frmCommunicationWindow
            form.Show()
            Dim driver As New FormDriver
            driver.Run(form, 10, Function() form.SerialPortAccess.IsOpen)
            form.btnUnlock.PerformClick()
            Assert.Contains("okay", form.txtReceive.Text)
            Dim typeKey = form.GetType.GetMethod("txtSend_KeyPress", BindingFlags.Instance Or BindingFlags.NonPublic)
            For Each c As Char In "y4" & vbCr
                typeKey.Invoke(form, New Object() {form.txtSend, New KeyPressEventArgs(c)})
            Next
            driver.Run(form, 10, Function() form.txtReceive.Text.Contains("y4 okay"))
            form.btnW004000000010.PerformClick()
            driver.Run(form, 10, Function() form.txtReceive.Text.Contains("W004000000010 okay"))
            form.btnSendData.PerformClick()
            driver.Run(form, 10, Function() form.txtReceive.Text.Contains("done okay"))
            form.btnR004000000100.PerformClick()
            Assert.True(driver.Run(form, 10, Function() form.txtReceive.Text.Contains("R004000000100 00112233445566778899AABBCCDDEEFFFFFF")))
            Assert.True(driver.Run(form, 10, first:=Sub() form.btnCancel.PerformClick()))
            Assert.True(driver.Saw("Communications Window"))
        End Using
    End Sub

    <Fact>
    Public Sub GetsTheSoundFileFromTheEngine()
        Using unit As New StandIn
            Settings.Default.ComPort = unit.PortName
            Dim file As String = TempFile("got.melmeza")
            Dim form As New frmGettingSoundFromEngine
            form.dlgSaveSoundFile.FileName = file
            Dim driver As New FormDriver
            Assert.True(driver.Run(Start(form, "PREP_FOR_GET_PORTS_STATE"), 900))
            Assert.True(driver.Saw("Getting the Sound File from the Engine Complete!"))
            Dim got() As Byte = IO.File.ReadAllBytes(file)
            Dim flash() As Byte = unit.Memory
            ' The sound area ends 512 bytes below the flash code (EIS); EE parameters sit at 4000 hex.
            Assert.Equal(&H3FE01, got.Length)
            Assert.Equal(flash.Skip(&H8000).Take(&H37E00), got.Skip(&H8000).Take(&H37E00))
            Assert.Equal(CByte(7 * 5), got(&H4000 + 5))
        End Using
    End Sub

    <Fact>
    Public Sub SendsAChangedSoundFileToTheEngine()
        Using unit As New StandIn
            Settings.Default.ComPort = unit.PortName
            Dim sound() As Byte = unit.Memory.Take(&H3FE00).ToArray
            For i As Integer = &H9000 To &H90FF
                sound(i) = CByte(i And &HFF)
            Next
            Dim file As String = TempFile("changed.melmeza")
            IO.File.WriteAllBytes(file, sound)
            Dim form As New frmSendingSoundToEngine
            form.dlgOpenSoundFile.FileName = file
            Dim driver As New FormDriver
            Assert.True(driver.Run(Start(form, "LOAD_FILE_STATE"), 900))
            Assert.False(driver.Saw("Error"), String.Join(" | ", driver.Messages))
            Dim flash() As Byte = unit.Memory
            Assert.Equal(sound.Skip(&H8000).Take(&H37E00), flash.Skip(&H8000).Take(&H37E00))
            Assert.Equal(sound.Take(&H1F00), flash.Take(&H1F00))
        End Using
    End Sub

    <Fact>
    Public Sub TheSoundFileIsCheckedAgainstTheEnginesTypeAndMemory()
        ' A PS3 board refuses a 3V O/G file (bit 5 of byte 34) of 8 MB and one byte, which counts
        ' as 16 MB, and an HO Steam file (bit 2 of byte 6431).
        Dim file As String = TempFile("big.melmeza")
        Dim sound(8 * 1024 * 1024) As Byte
        sound(34) = &H20
        IO.File.WriteAllBytes(file, sound)
        Dim soundFile As New class_MELMEZASoundFile
        soundFile.ConvertFile(file)
        Assert.Equal("16 MB", soundFile.m_fileMemorySize)
        Assert.False(soundFile.CheckSoundFileCompatability("PS3"))
        Dim steam(32 * 1024) As Byte
        steam(6431) = &H4
        IO.File.WriteAllBytes(file, steam)
        soundFile.ConvertFile(file)
        Assert.Equal("HO Steam", soundFile.m_fileEngineType)
        Assert.False(soundFile.CheckSoundFileCompatability("PS3"))

        ' A 16 MB engine takes a 4 MB file.
        Using unit As New StandIn("type=4" & vbLf & "memory=16")
            Settings.Default.ComPort = unit.PortName
            Dim fits(2 * 1024 * 1024) As Byte
            fits(34) = &H20
            IO.File.WriteAllBytes(file, fits)
            Dim form As New frmSendingSoundToEngine
            form.dlgOpenSoundFile.FileName = file
            Dim timer As Timer = CType(form.GetType.GetProperty("tmrStateMachine", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(form), Timer)
            Dim driver As New FormDriver
            ' Any box holds the state machine, which would open the file dialog after a refusal.
            driver.Answer = Function(text, buttons)
                                timer.Interval = Integer.MaxValue
                                Return FormDriver.DefaultAnswer(text, buttons)
                            End Function
            Assert.True(driver.Run(Start(form, "LOAD_FILE_STATE"), 120, Function() driver.Messages.Any OrElse FormDriver.State(form) = "TRANSFER_MFG_DATA_STATE"))
            Assert.Empty(driver.Messages)
            form.Dispose()
        End Using
    End Sub

    ''' <summary>Writes an S-record file: S0 with the tuple code, S2 records of 32 bytes from address start.</summary>
    Private Shared Sub WriteSRecord(ByVal file As String, ByVal tupleCode As Integer, ByVal data() As Byte, Optional ByVal start As Integer = 0)
        Dim lines As New List(Of String)
        lines.Add(Record("S0", 2, 0, New Byte() {0, CByte(tupleCode)}))
        For a As Integer = 0 To data.Length - 1 Step 32
            lines.Add(Record("S2", 3, start + a, data.Skip(a).Take(32).ToArray))
        Next
        lines.Add(Record("S8", 3, 0, New Byte() {}))
        IO.File.WriteAllLines(file, lines)
    End Sub

    Private Shared Function Record(ByVal type As String, ByVal addressLength As Integer, ByVal address As Integer, ByVal data() As Byte) As String
        Dim bytes As New List(Of Byte) From {CByte(addressLength + data.Length + 1)}
        For i As Integer = addressLength - 1 To 0 Step -1
            bytes.Add(CByte((address >> (8 * i)) And &HFF))
        Next
        bytes.AddRange(data)
        bytes.Add(CByte((Not bytes.Sum(Function(b) CInt(b))) And &HFF))
        Return type & BitConverter.ToString(bytes.ToArray).Replace("-", "")
    End Function

    Private Shared Sub SendFlashCode(ByVal unit As StandIn, ByVal file As String)
        Settings.Default.ComPort = unit.PortName
        Dim form As New frmSendingDSPToEngine
        form.dlgOpenDSPCodeFile.FileName = file
        ' The power-on wait after the code is written, 45 s, is cut short here.
        form.GetType.GetField("m_DSPPowerOnWaitMsec", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(form, 1000)
        Dim driver As New FormDriver
        Assert.True(driver.Run(Start(form, "LOAD_FILE_LIST_STATE"), 900))
        Assert.False(driver.Saw("Error"), String.Join(" | ", driver.Messages))
    End Sub

    <Fact>
    Public Sub SendsFlashCodeFromAnSRecordFileAndFromAZip()
        Dim code(&H2FFF) As Byte
        For i As Integer = 0 To code.Length - 1
            code(i) = CByte((i * 3) And &HFF)
        Next
        Using unit As New StandIn
            Dim file As String = TempFile("dsp.srec")
            ' The EIS places the DSP code at 40000 hex; this file's addresses are the engine's, the
            ' zip's below start at 0.
            WriteSRecord(file, 2, code, &H40000)
            SendFlashCode(unit, file)
            Assert.Equal(code, unit.Memory.Skip(&H40000).Take(code.Length).ToArray)

            Dim fpga() As Byte = code.Reverse.ToArray
            Dim zipFile As String = TempFile("update.zip")
            WriteSRecord(Path.Combine(Path.GetDirectoryName(zipFile), "fpga.srec"), 3, fpga)
            Using zip As New Ionic.Zip.ZipFile
                zip.AddFile(Path.Combine(Path.GetDirectoryName(zipFile), "fpga.srec"), "")
                zip.Save(zipFile)
            End Using
            SendFlashCode(unit, zipFile)
            Assert.Equal(fpga, unit.Memory.Skip(&H80000).Take(fpga.Length).ToArray)
        End Using
    End Sub

    <Fact>
    Public Sub EachFormCancelsAndReportsAUnitThatDoesNotAnswer()
        Dim port As String
        Using unit As New StandIn
            port = unit.PortName
        End Using
        Settings.Default.ComPort = port
        Dim driver As New FormDriver
        driver.Answer = Function(text, buttons) If(buttons = MessageBoxButtons.OKCancel OrElse buttons = MessageBoxButtons.RetryCancel, DialogResult.Cancel, FormDriver.DefaultAnswer(text, buttons))
        Dim file As String = TempFile("x.melmeza")
        IO.File.WriteAllBytes(file, New Byte(&H7FFF) {})
        Dim getSound As New frmGettingSoundFromEngine
        getSound.dlgSaveSoundFile.FileName = file
        Dim sendSound As New frmSendingSoundToEngine
        sendSound.dlgOpenSoundFile.FileName = file
        Dim srec As String = TempFile("x.srec")
        WriteSRecord(srec, 2, New Byte(31) {})
        Dim sendCode As New frmSendingDSPToEngine
        sendCode.dlgOpenDSPCodeFile.FileName = srec
        For Each run In {Tuple.Create(CType(getSound, Form), "PREP_FOR_GET_PORTS_STATE"),
                         Tuple.Create(CType(sendSound, Form), "LOAD_FILE_STATE"),
                         Tuple.Create(CType(sendCode, Form), "LOAD_FILE_LIST_STATE")}
            driver.Messages.Clear()
            Assert.True(driver.Run(Start(run.Item1, run.Item2), 30))
            Assert.True(driver.Saw("Unable to search for TIU on " & port), run.Item1.Name)
        Next

        ' Cancel before START: each engine form asks, and closes on Yes.
        For Each form As Form In {New frmGettingSoundFromEngine, New frmSendingSoundToEngine, New frmSendingDSPToEngine}
            driver.Messages.Clear()
            form.Show()
            Assert.True(driver.Run(form, 10, first:=Sub() CType(form.Controls.Find("btnCancel", True)(0), Button).PerformClick()))
            Assert.True(driver.Saw("Are you sure you want to stop"), form.Name)
        Next

        Dim comm As New frmCommunicationWindow
        comm.Show()
        driver.Messages.Clear()
        Assert.True(driver.Run(comm, 10))
        Assert.True(driver.Saw("Unable to open the specified serial port."))

        ' Cancel while searching: the form asks, and closes on Yes.
        Settings.Default.ComPort = "Auto"
        Dim search As New frmAutoSearchForTIU
        search.Show()
        search.btnStartTIUSearch.PerformClick()
        driver.Run(search, 2, Function() False)
        Assert.True(driver.Run(search, 10, first:=Sub() search.btnCancel.PerformClick()))
        Assert.True(driver.Saw("Are you sure you want to stop"))
    End Sub

End Class
