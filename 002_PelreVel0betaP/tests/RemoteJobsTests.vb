Imports System.Reflection
Imports Settings = PelreVel._0_betaP.My.MySettings

''' <summary>
''' The remote data and code loading jobs through the forms' own state machines against the TIU
''' stand-in (its remote and its byte-level loader). The tests start past the file dialogs: they set
''' the dialog's file name and the state that follows the dialog.
''' </summary>
Public Class RemoteJobsTests

    Private Shared Function TempFile(ByVal name As String) As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "pelrevel-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        Return Path.Combine(dir, name)
    End Function

    ''' <summary>Runs a form from the given state until it closes; returns what its boxes said.</summary>
    Private Shared Function RunForm(ByVal form As Form, ByVal state As String) As FormDriver
        FormDriver.SetState(form, state)
        form.Show()
        CType(form.GetType.GetProperty("tmrStateMachine", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(form), Timer).Enabled = True
        Dim driver As New FormDriver
        Assert.True(driver.Run(form, 120))
        Return driver
    End Function

    Private Shared Function GetRemoteData(ByVal file As String) As FormDriver
        Dim form As New frmGettingEEDataFromRemote
        form.dlgSaveEEDataFile.FileName = file
        Return RunForm(form, "PREP_FOR_GET_PORTS_STATE")
    End Function

    ''' <summary>The remote's memory as the transfer writes it: 4 hex digits of address, 32 of data, CR.</summary>
    Private Shared Function RemoteText(ByVal memory() As Byte) As String
        Dim text As New Text.StringBuilder
        For address As Integer = 0 To memory.Length - 1 Step 16
            text.Append(address.ToString("X4") & BitConverter.ToString(memory, address, 16).Replace("-", "") & vbCr)
        Next
        Return text.ToString
    End Function

    <Fact>
    Public Sub GetsTheRemoteDataIntoATextFile()
        Using unit As New StandIn
            Settings.Default.ComPort = unit.PortName
            Dim memory(&H1FFF) As Byte
            For i As Integer = 0 To memory.Length - 1
                memory(i) = CByte((i * 7) And &HFF)
            Next
            File.WriteAllBytes(Path.Combine(unit.StateDir, "remote-memory.bin"), memory)
            Dim saved As String = TempFile("remote.txt")
            Assert.True(GetRemoteData(saved).Saw("Getting EE Data from Remote Complete!"))
            Assert.Equal(RemoteText(memory), File.ReadAllText(saved))
            Assert.Equal(saved, Settings.Default.LastEEPromFileName)
        End Using
    End Sub

    <Fact>
    Public Sub SendsAChangedTextFileToTheRemoteAndGetsTheSameBack()
        Using unit As New StandIn
            Settings.Default.ComPort = unit.PortName
            Dim memory(&H1FFF) As Byte
            memory(&H125) = &H5A
            Dim sent As String = TempFile("changed.txt")
            File.WriteAllText(sent, RemoteText(memory))
            Dim form As New frmSendingEEDataToRemote
            form.dlgOpenEEDataFile.FileName = sent
            Assert.True(RunForm(form, "LOAD_FILE_STATE").Saw("Sending EE Data to the Remote Complete!"))

            Dim back As String = TempFile("back.txt")
            GetRemoteData(back)
            Assert.Equal(File.ReadAllText(sent), File.ReadAllText(back))
        End Using
    End Sub

    <Fact>
    Public Sub RefusesARemoteDataFileOfTheWrongForm()
        Using unit As New StandIn
            Settings.Default.ComPort = unit.PortName
            Dim sent As String = TempFile("wrong.txt")
            File.WriteAllText(sent, "0000FFFF" & vbCr)
            Dim form As New frmSendingEEDataToRemote
            form.dlgOpenEEDataFile.FileName = sent
            Dim driver As FormDriver = RunForm(form, "LOAD_FILE_STATE")
            Assert.True(driver.Saw("Remote EE Data File Error."))
            Assert.False(File.Exists(Path.Combine(unit.StateDir, "remote-memory.bin")))
        End Using
    End Sub

    <Theory>
    <InlineData("0000" & "00112233445566778899AABBCCDDEEFF" & vbCr & "0010" & "FFEEDDCCBBAA99887766554433221100" & vbCr, "")>
    <InlineData("0000" & "00112233445566778899AABBCCDDEEFF" & vbLf & "0010" & "FFEEDDCCBBAA99887766554433221100" & vbLf, "")>
    <InlineData("0000" & "00112233445566778899AABBCCDDEEF" & vbCr, "Record (1) : 000000112233445566778899AABBCCDDEEF")>
    <InlineData("0000" & "00112233445566778899AABBCCDDEEFF" & vbCr & "0010" & "FFEEDDCCBBAA99887766554433221G00" & vbCr, "Record (2) : 0010FFEEDDCCBBAA99887766554433221G00")>
    <InlineData("0000" & "00112233445566778899AABBCCDDEEFF" & vbCrLf & "0010" & "FFEEDDCCBBAA99887766554433221100", "")>
    <InlineData("0000" & "00112233445566778899AABBCCDDEEFF" & vbCr & "0010" & "FFEEDDCCBBAA99887766554433221:00" & vbCr, "Record (2) : 0010FFEEDDCCBBAA99887766554433221:00")>
    Public Sub ConvertsRemoteDataFilesIntoRecords(ByVal text As String, ByVal fault As String)
        Dim file As String = TempFile("data.txt")
        IO.File.WriteAllText(file, text)
        Dim remoteFile As New class_EERemoteFile
        If fault = "" Then
            remoteFile.ConvertFile(file)
            Assert.Equal({"000000112233445566778899AABBCCDDEEFF", "0010FFEEDDCCBBAA99887766554433221100", New String("F"c, 36)}, remoteFile.m_dataRecords)
        Else
            Dim ex = Assert.Throws(Of ApplicationException)(Sub() remoteFile.ConvertFile(file))
            Assert.StartsWith("System Error #1", ex.Message)
            Assert.EndsWith(fault, ex.Message)
        End If
    End Sub

    <Fact>
    Public Sub RecordChecksumIsTheLowByteOfTheCharacterSum()
        Dim port As New class_TIURemoteEEDataSerialPort
        Dim method = Function(argType As Type) GetType(class_TIURemoteEEDataSerialPort).GetMethod("CalculateCheckSum", BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {argType}, Nothing)
        Dim record As String = New String("0"c, 36)
        ' 36 times "0" (48) is 1728 = 6C0 hex; a received block's last byte is its checksum, not summed.
        Assert.Equal(CByte(&HC0), method(GetType(String)).Invoke(port, {record}))
        Dim block() As Byte = Text.Encoding.ASCII.GetBytes(record & "F")
        Assert.Equal(CByte(&HC0), method(GetType(Byte())).Invoke(port, {block}))
        Assert.Equal(CByte((48 * 35 + 65) And &HFF), method(GetType(String)).Invoke(port, {New String("0"c, 35) & "A"}))
    End Sub

    ''' <summary>An S-record file of S2 records, 32 bytes a line.</summary>
    Private Shared Function CodeFile(ByVal start As Integer, ByVal code() As Byte) As String
        Dim file As String = TempFile("code.mot")
        Dim lines As New List(Of String)
        For offset As Integer = 0 To code.Length - 1 Step 32
            Dim bytes As New List(Of Byte) From {36, CByte((start + offset) >> 16), CByte(((start + offset) >> 8) And &HFF), CByte((start + offset) And &HFF)}
            bytes.AddRange(code.Skip(offset).Take(32))
            bytes.Add(CByte((Not bytes.Sum(Function(b) CInt(b))) And &HFF))
            lines.Add("S2" & BitConverter.ToString(bytes.ToArray).Replace("-", ""))
        Next
        lines.Add("S804000000FB")
        IO.File.WriteAllLines(file, lines)
        Return file
    End Function

    ''' <summary>Sends a code file through the form and returns the code the unit's loader kept.</summary>
    Private Shared Function SendCode(ByVal form As frmSendingCodeToTIU, ByVal file As String, ByVal done As String) As class_MotorolaSRecordFile
        Using unit As New StandIn
            Settings.Default.ComPort = unit.PortName
            form.dlgOpenCodeFile.FileName = file
            Assert.True(RunForm(form, "LOAD_FILE_STATE").Saw(done))
            Dim loaded As New class_MotorolaSRecordFile
            loaded.ConvertFile(Path.Combine(unit.StateDir, "loaded-code.srec"))
            Return loaded
        End Using
    End Function

    <Fact>
    Public Sub SendsTheCodeToTheTIU()
        Dim code(&H2FF) As Byte
        For i As Integer = 0 To code.Length - 1
            code(i) = CByte((i * 5) And &HFF)
        Next
        Dim file As String = CodeFile(&HF8000, code)
        Dim loaded = SendCode(New frmSendingCodeToTIU, file, "Sending the Code to the TIU Complete!")
        Assert.Equal(&HF8000, loaded.m_startAddress)
        Assert.Equal(BitConverter.ToString(code).Replace("-", ""), New String(loaded.m_byteCharArray, 2 * &HF8000, 2 * code.Length))
        Assert.Equal(file, Settings.Default.LastTIUFileName)
    End Sub

    <Fact>
    Public Sub SendsTheCodeToTheRemote()
        Dim code(&H1FF) As Byte
        For i As Integer = 0 To code.Length - 1
            code(i) = CByte((255 - i) And &HFF)
        Next
        Dim file As String = CodeFile(&H1E000, code)
        Dim loaded = SendCode(New frmSendingCodeToRemote, file, "Sending the Code to the Remote Complete!")
        Assert.Equal(BitConverter.ToString(code).Replace("-", ""), New String(loaded.m_byteCharArray, 2 * &H1E000, 2 * code.Length))
        Assert.Equal(file, Settings.Default.LastRemoteFileName)
    End Sub

    <Fact>
    Public Sub RefusesACodeFileOfTheWrongForm()
        Using unit As New StandIn
            Settings.Default.ComPort = unit.PortName
            Dim file As String = TempFile("notes.mot")
            IO.File.WriteAllText(file, "not a code file")
            Dim form As New frmSendingCodeToTIU
            form.dlgOpenCodeFile.FileName = file
            Assert.True(RunForm(form, "LOAD_FILE_STATE").Saw("Code File Error."))
            Assert.False(IO.File.Exists(Path.Combine(unit.StateDir, "loaded-code.srec")))
        End Using
    End Sub

    <Fact>
    Public Sub SendCodeToDCSCommanderStartsItsLoader()
        ' The installer's layout in the working folder (see start.sh): Mono finds the literal name
        ' and runs the file at the same path with "/" separators.
        Dim loader As String = StandIn.RepoFile("002_PelreVel0betaP/stubs/DCZULoader/bin/Release/net48/DCZULoader.exe")
        Directory.CreateDirectory("C:/windows/melmeza_exes")
        File.Copy(loader, "C:/windows/melmeza_exes/DCZU Boot Strap Loader.exe", True)
        File.Copy(loader, "C:\windows\melmeza_exes\DCZU Boot Strap Loader.exe", True)
        Process.Start("chmod", "+x ""C:/windows/melmeza_exes/DCZU Boot Strap Loader.exe"" ""C:\windows\melmeza_exes\DCZU Boot Strap Loader.exe""").WaitForExit()

        Dim main As New mdiLoaderParent
        main.ToolStripButton1.PerformClick()
        Dim started As Integer = 0
        Dim deadline As DateTime = Now.AddSeconds(10)
        Do While started = 0 AndAlso Now < deadline
            For Each dir As String In Directory.GetDirectories("/proc")
                Dim id As Integer
                If Integer.TryParse(Path.GetFileName(dir), id) AndAlso id <> Process.GetCurrentProcess.Id Then
                    Try
                        If File.ReadAllText(Path.Combine(dir, "cmdline")).Contains("DCZU Boot Strap Loader.exe") Then started = id
                    Catch ex As Exception
                    End Try
                End If
            Next
            Threading.Thread.Sleep(100)
        Loop
        main.Dispose()
        Assert.NotEqual(0, started)
        Process.GetProcessById(started).Kill()
    End Sub

End Class
