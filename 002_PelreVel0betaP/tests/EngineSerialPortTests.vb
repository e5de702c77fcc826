''' <summary>The rules of class_EngineSerialPort that the engine jobs rest on, and the password answer.</summary>
Public Class EngineSerialPortTests

    Private Shared Function Engine(ByVal memorySize As String) As class_EngineSerialPort
        Dim port As New class_EngineSerialPort
        port.m_engineMemorySize = memorySize
        Return port
    End Function

    <Fact>
    Public Sub SectorsFollowTheFlashLayout()
        ' 1 MB: 16K, 8K, 8K, 32K boot sectors, then 64K; EE parameter sectors 1 and 2.
        Dim small = Engine("1 MB")
        Assert.Equal({0, &H4000, &H6000, &H8000, &H10000, &H20000}, Enumerable.Range(0, 6).Select(Function(s) small.ConvertSectorToAddress(s)).ToArray)
        Assert.Equal(2, small.ConvertAddressToSector(&H7FFF))
        Assert.Equal(5, small.ConvertAddressToSector(&H20000))
        Assert.Equal(4, small.GetFileDataMaxSector(&H20000))
        ' Larger flashes: eight 8K sectors, then 64K; EE parameter sectors 2 and 3 at the same addresses.
        Dim large = Engine("4 MB")
        Assert.Equal(&H4000, large.ConvertSectorToAddress(2))
        Assert.Equal(&H6000, large.ConvertSectorToAddress(3))
        Assert.Equal(&H10000, large.ConvertSectorToAddress(8))
        Assert.Equal(11, large.ConvertAddressToSector(&H40000))
        Assert.Equal(15, large.ConvertAddressToSector(&H80000))
        Assert.Equal(10, large.GetFileDataMaxSector(&H3FE01))
    End Sub

    <Fact>
    Public Sub BlankPagesAndSectorsAreNotSent()
        Dim port = Engine("4 MB")
        Dim image() As Char = New String("F"c, 2 * &H20000).ToCharArray
        Dim address, count As Integer
        ' Sector 8 (10000-1FFFF hex) is blank throughout: skipped, and the count spans the sector.
        Assert.Equal("Skipped", port.SendWriteSectorCommand(8, image, address, count, True))
        Assert.Equal(2 * &H10000, address)
        Assert.Equal(2 * &H10000, count)
        ' A code image for the region at 10000 hex whose file starts at 0: sector 8 is its index 0 on.
        port.m_EISDSPAddress = "10000"
        Assert.Equal("Skipped", port.SendWriteSectorCommandWithOffset(8, image, address, count, 2 * &H10000))
        Assert.Equal(2 * &H10000, address)
    End Sub

    <Fact>
    Public Sub BlockIntervalIsTheShareOfLongCommands()
        Dim port As New class_EngineSerialPort
        Dim smooth() As Char = "101112131415161718191A1B1C1D1E1F".ToCharArray
        Assert.Equal(0.0, port.GetBlockInterval(smooth, 2, 30, 0))
        Dim jumps() As Char = "00FF00FF00FF00FF".ToCharArray
        Assert.Equal(1.0, port.GetBlockInterval(jumps, 2, 14, 0))
        ' A code image: region at 4, file start 0 (offset 8), so address 12 is index 4.
        port.m_EISDSPAddress = "4"
        Assert.Equal(1.0, port.GetBlockInterval(jumps, 12, 4, 8))
        Assert.Equal(0.0, port.GetBlockInterval(smooth, 12, 4, 8))
    End Sub

    <Fact>
    Public Sub ChecksumCoversTheImageUpToItsLastData()
        Dim port As New class_EngineSerialPort
        Dim image() As Char = New String("F"c, 2 * &H2000).ToCharArray
        Call "0102".CopyTo(0, image, 0, 4)
        Call "10".CopyTo(0, image, 2 * &H1F20, 2)
        port.CalculateChecksumData(image)
        ' 01 + 02 + 10 + every FF byte between them, the checksum bytes left out.
        Dim sum As Integer = (&H1 + &H2 + &H10 + &HFF * (&H1F20 - 2 - 2)) And &HFFFF
        Assert.Equal((sum And &HFF).ToString("X2") & (sum >> 8).ToString("X2"), New String(image, 2 * &H1F1E, 4))
    End Sub

    <Fact>
    Public Sub PasswordAnswerFollowsTheChallenge()
        Dim tp As New class_TIUPassword
        Assert.Equal("A5C3", tp.CalculatePassword("0000"))
        Assert.Equal("42A6", tp.CalculatePassword("0001"))
        Assert.NotEqual(tp.CalculatePassword("1234"), tp.CalculatePassword("1235"))
        Assert.Throws(Of FormatException)(Sub() tp.CalculatePassword("XYZW"))
    End Sub

End Class
