Public Class class_MotorolaSRecordFile

    ' Tuple codes of the code files. The S0 header record of a code file carries one of them in its
    ' first two data bytes (high byte first), telling which EIS area the file is for.
    Public ReadOnly m_EIS_TPL_BOILER_FW As Integer = &H1
    Public ReadOnly m_EIS_TPL_DSP As Integer = &H2
    Public ReadOnly m_EIS_TPL_FPGA As Integer = &H3
    Public ReadOnly m_EIS_TPL_DCC_CV As Integer = &H4
    Public ReadOnly m_EIS_TPL_HARDWARE As Integer = &H5

    Public m_tupleCode As Integer = -1           'the tuple code read from the S0 header, -1 when none
    Public m_startAddress As Integer = 0         'the lowest address holding data
    Public m_fileMemorySize As Integer = 0       'bytes from m_startAddress up to the highest address holding data
    ''' <summary>
    ''' Two hex characters per byte, at index 2 * address, so the S-record address space from 0 up
    ''' to 32 MB fits. Bytes that no record sets read as "FF", the value of erased flash.
    ''' </summary>
    Public m_maxCharAddress As Integer = &H3FFFFFF
    Public m_byteCharArray() As Char

    '========================================================================================================
    ''' <summary>
    ''' Lists the code files to load. A .zip file is unpacked into a folder made for this load
    ''' (fileInUpdate set, the caller deletes the folder), and its .srec files are listed in the zip's
    ''' order; any other file is listed alone.
    ''' </summary>
    Public Sub LoadFileList(ByRef fileNames() As String, ByRef fileCount As Integer, ByVal fileName As String, ByRef fileInUpdate As Boolean)
        Dim tempFolder As String
        Dim entryFileName As String

        fileInUpdate = False
        fileCount = 0

        If Not IO.Path.GetExtension(fileName).Equals(".zip", StringComparison.OrdinalIgnoreCase) Then
            fileNames(0) = fileName
            fileCount = 1
            Exit Sub
        End If

        tempFolder = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(tempFolder)
        fileInUpdate = True

        Try
            Using zip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(fileName)
                For Each e As Ionic.Zip.ZipEntry In zip
                    If Not e.IsDirectory AndAlso e.FileName.EndsWith(".srec", StringComparison.OrdinalIgnoreCase) Then
                        If fileCount >= fileNames.Length Then
                            Throw New ApplicationException("The zip file holds more than " & fileNames.Length.ToString & " code files.")
                        End If

                        ' Folders inside the zip are dropped, so every file lands in the one temporary folder.
                        entryFileName = IO.Path.Combine(tempFolder, IO.Path.GetFileName(e.FileName.Replace("\", "/")))
                        Using outStream As IO.FileStream = IO.File.Create(entryFileName)
                            e.Extract(outStream)
                        End Using

                        fileNames(fileCount) = entryFileName
                        fileCount += 1
                    End If
                Next
            End Using

            If fileCount = 0 Then
                Throw New ApplicationException("The zip file holds no .srec code file.")
            End If
        Catch ex As Exception
            IO.Directory.Delete(tempFolder, True)
            fileInUpdate = False
            fileCount = 0
            Throw New ApplicationException("Zip file error - LoadFileList()" & vbCrLf & ex.Message)
        End Try

    End Sub

    '========================================================================================================
    ''' <summary>
    ''' Reads a Motorola S-record file: S0 header (tuple code), S1/S2/S3 data with 16/24/32-bit
    ''' addresses, S5/S6 record count, S7/S8/S9 end. Each record's count and checksum (the ones'
    ''' complement of the low byte of the sum of count, address and data bytes) are checked.
    ''' </summary>
    Public Sub ConvertFile(ByVal fileName As String)
        Dim lines() As String
        Dim record As String
        Dim recordBytes() As Byte
        Dim addressLength As Integer
        Dim address As Integer
        Dim dataLength As Integer
        Dim lowAddress As Integer = Integer.MaxValue
        Dim highAddress As Integer = -1
        Dim dataRecordCount As Integer = 0
        Dim sum As Integer
        Dim index As Integer

        m_tupleCode = -1
        m_startAddress = 0
        m_fileMemorySize = 0

        ReDim m_byteCharArray(m_maxCharAddress)
        For index = 0 To m_byteCharArray.Length - 1
            m_byteCharArray(index) = "F"c
        Next index

        lines = IO.File.ReadAllLines(fileName)

        For lineNumber As Integer = 1 To lines.Length
            record = lines(lineNumber - 1).Trim()
            If record = "" Then Continue For

            If record.Length < 10 Or (record.Length Mod 2) <> 0 Or record.Chars(0) <> "S"c Then
                Throw New ApplicationException("Not an S-record at line " & lineNumber.ToString)
            End If

            Select Case record.Chars(1)
                Case "0"c, "1"c, "5"c, "9"c
                    addressLength = 2
                Case "2"c, "6"c, "8"c
                    addressLength = 3
                Case "3"c, "7"c
                    addressLength = 4
                Case Else
                    Throw New ApplicationException("Unknown S-record type at line " & lineNumber.ToString)
            End Select

            ' The bytes after the type: count, address, data and checksum.
            ReDim recordBytes(record.Length \ 2 - 2)
            Try
                For index = 0 To recordBytes.Length - 1
                    recordBytes(index) = Convert.ToByte(record.Substring(2 + index * 2, 2), 16)
                Next index
            Catch ex As FormatException
                Throw New ApplicationException("Bad hex digits at line " & lineNumber.ToString)
            End Try

            If recordBytes(0) <> recordBytes.Length - 1 Or recordBytes(0) < addressLength + 1 Then
                Throw New ApplicationException("Wrong byte count at line " & lineNumber.ToString)
            End If

            sum = 0
            For index = 0 To recordBytes.Length - 2
                sum += recordBytes(index)
            Next index
            If ((Not sum) And &HFF) <> recordBytes(recordBytes.Length - 1) Then
                Throw New ApplicationException("Checksum error at line " & lineNumber.ToString)
            End If

            ' The address is stored high byte first.
            Dim longAddress As Long = 0
            For index = 1 To addressLength
                longAddress = longAddress * 256 + recordBytes(index)
            Next index
            dataLength = recordBytes.Length - 2 - addressLength

            Select Case record.Chars(1)
                Case "0"c
                    If dataLength >= 2 Then
                        m_tupleCode = recordBytes(addressLength + 1) * 256 + recordBytes(addressLength + 2)
                    End If

                Case "1"c, "2"c, "3"c
                    If (longAddress + dataLength) * 2 > m_byteCharArray.Length Then
                        Throw New ApplicationException("Address " & Hex(longAddress) & " out of range at line " & lineNumber.ToString)
                    End If
                    address = CInt(longAddress)

                    For index = 0 To dataLength - 1
                        Hex(recordBytes(addressLength + 1 + index)).PadLeft(2, "0"c).CopyTo(0, m_byteCharArray, (address + index) * 2, 2)
                    Next index

                    If dataLength > 0 Then
                        lowAddress = Math.Min(lowAddress, address)
                        highAddress = Math.Max(highAddress, address + dataLength - 1)
                    End If
                    dataRecordCount += 1

                Case "5"c, "6"c
                    If longAddress <> dataRecordCount Then
                        Throw New ApplicationException("Record count " & longAddress.ToString & " does not match the " & dataRecordCount.ToString & " data records at line " & lineNumber.ToString)
                    End If

                Case Else
                    ' S7, S8 and S9 end the file; their start address is not used here.
                    Exit For
            End Select
        Next lineNumber

        If highAddress < 0 Then
            Throw New ApplicationException("No data records in the S-record file")
        End If

        m_startAddress = lowAddress
        m_fileMemorySize = highAddress - lowAddress + 1

    End Sub

End Class
