''' <summary>
''' The S-record rules that Send Flash Code to the Engine rests on: record layout, address widths,
''' checksums, the tuple code in the header, and zips of code files.
''' </summary>
Public Class MotorolaSRecordFileTests

    ' A record with its byte count and checksum worked out: type, address and data in hex.
    Private Shared Function Record(ByVal type As String, ByVal address As String, ByVal data As String) As String
        Dim body As String = (address.Length \ 2 + data.Length \ 2 + 1).ToString("X2") & address & data
        Dim sum As Integer = 0
        For i As Integer = 0 To body.Length - 2 Step 2
            sum += Convert.ToInt32(body.Substring(i, 2), 16)
        Next
        Return "S" & type & body & ((Not sum) And &HFF).ToString("X2")
    End Function

    Private Shared Function WriteFile(ByVal folder As String, ByVal name As String, ByVal ParamArray records() As String) As String
        Dim fileName As String = Path.Combine(folder, name)
        File.WriteAllLines(fileName, records)
        Return fileName
    End Function

    Private Shared Function NewFolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    Private Shared Function CharsAt(ByVal codeFile As class_MotorolaSRecordFile, ByVal address As Integer, ByVal count As Integer) As String
        Return New String(codeFile.m_byteCharArray, address * 2, count * 2)
    End Function

    <Fact>
    Public Sub ConvertFilePlacesEachByteAsTwoHexCharsAtTwiceItsAddress()
        Dim folder As String = NewFolder()
        Dim codeFile As New class_MotorolaSRecordFile
        ' 16-, 24- and 32-bit addresses; the literal records carry checksums worked out by hand.
        codeFile.ConvertFile(WriteFile(folder, "dsp.srec",
            Record("0", "0000", "0002"),
            "S1070100DEADBEEFBF",
            Record("2", "010200", "0A0B"),
            Record("3", "00010300", "FF00"),
            "",
            "S5030003F9",
            "S9030000FC"))

        Assert.Equal(codeFile.m_EIS_TPL_DSP, codeFile.m_tupleCode)
        Assert.Equal(&H100, codeFile.m_startAddress)
        Assert.Equal(&H10301 - &H100 + 1, codeFile.m_fileMemorySize)
        Assert.Equal("DEADBEEF", CharsAt(codeFile, &H100, 4))
        Assert.Equal("0A0B", CharsAt(codeFile, &H10200, 2))
        Assert.Equal("FF00", CharsAt(codeFile, &H10300, 2))
        ' Bytes that no record sets read as erased flash.
        Assert.Equal("FFFF", CharsAt(codeFile, &HFF, 1) & CharsAt(codeFile, &H104, 1))

        ' A second file on the same object starts from a clean image.
        codeFile.ConvertFile(WriteFile(folder, "fpga.srec", Record("0", "0000", "0003"), Record("1", "0010", "01")))
        Assert.Equal(codeFile.m_EIS_TPL_FPGA, codeFile.m_tupleCode)
        Assert.Equal(&H10, codeFile.m_startAddress)
        Assert.Equal(1, codeFile.m_fileMemorySize)
        Assert.Equal("FFFFFFFF", CharsAt(codeFile, &H100, 4))
        Directory.Delete(folder, True)
    End Sub

    <Theory>
    <InlineData("S1070100DEADBEEFBE", "Checksum error at line 1")>
    <InlineData("S1080100DEADBEEFBF", "Wrong byte count at line 1")>
    <InlineData("S1070100DEADBEEGBF", "Bad hex digits at line 1")>
    <InlineData("S4070100DEADBEEFBF", "Unknown S-record type at line 1")>
    <InlineData(":10010000214601360121470136007EFE09D2190140", "Not an S-record at line 1")>
    <InlineData("S5030002FA", "Record count 2 does not match the 0 data records at line 1")>
    <InlineData("S9030000FC", "No data records")>
    <InlineData("S30902000000DEADBEEFBC", "Address 2000000 out of range at line 1")>
    Public Sub ConvertFileRejectsBrokenRecords(ByVal line As String, ByVal message As String)
        Dim folder As String = NewFolder()
        Dim codeFile As New class_MotorolaSRecordFile

        Dim ex As ApplicationException = Assert.Throws(Of ApplicationException)(Sub() codeFile.ConvertFile(WriteFile(folder, "bad.srec", line)))
        Assert.StartsWith(message, ex.Message)
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub LoadFileListUnpacksTheZipsCodeFilesIntoOneFolderOfTheirOwn()
        Dim folder As String = NewFolder()
        Dim codeFile As New class_MotorolaSRecordFile
        Dim fileUtils As New class_FileUtils
        Dim names(9) As String
        Dim count As Integer
        Dim fileInUpdate As Boolean

        Dim zipName As String = Path.Combine(folder, "update.zip")
        Using zip As New Ionic.Zip.ZipFile()
            zip.AddEntry("fpga.srec", Record("0", "0000", "0003") & vbCrLf & Record("1", "0000", "01"))
            zip.AddEntry("readme.txt", "not code")
            zip.AddEntry("dsp/dsp.SREC", Record("0", "0000", "0002") & vbCrLf & Record("1", "0000", "02"))
            zip.Save(zipName)
        End Using

        codeFile.LoadFileList(names, count, zipName, fileInUpdate)

        Assert.True(fileInUpdate)
        Assert.Equal(2, count)
        Assert.Equal(New String() {"fpga.srec", "dsp.SREC"}, names.Take(2).Select(Function(n) Path.GetFileName(n)).ToArray())
        ' The form deletes the folder of the first name: it holds both files, and is not the zip's folder.
        Dim unpacked As String = fileUtils.TrimFileName(names(0))
        Assert.Equal(unpacked, fileUtils.TrimFileName(names(1)))
        Assert.NotEqual(folder, unpacked)
        codeFile.ConvertFile(names(1))
        Assert.Equal(codeFile.m_EIS_TPL_DSP, codeFile.m_tupleCode)
        Directory.Delete(unpacked, True)

        ' A single .codeFile file is listed as it is, with nothing to delete afterwards.
        codeFile.LoadFileList(names, count, names(0), fileInUpdate)
        Assert.False(fileInUpdate)
        Assert.Equal(1, count)
        Directory.Delete(folder, True)
    End Sub

End Class
