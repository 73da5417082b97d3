' The catalogue rules that the disc jobs rest on, read through opening an image and the jobs that
' change it.
Public Class CatalogueRuleTests

    ''' <summary>An 800-sector side with files F00, F01... given as (start sector, length) pairs and
    ''' listed in that order; on a Watford side the entries past 31 go to the second catalogue.</summary>
    Private Function Side(watford As Boolean, ParamArray sectorLength() As Integer) As Byte()
        Dim s(204799) As Byte
        s(262) = 3 : s(263) = &H20
        If watford Then
            For i As Integer = 512 To 519 : s(i) = &HAA : Next
            s(774) = 3 : s(775) = &H20
        End If
        For n As Integer = 0 To sectorLength.Length \ 2 - 1
            Dim sector As Integer = sectorLength(2 * n), length As Integer = sectorLength(2 * n + 1)
            Dim cat As Integer = If(n < 31, 0, 512), e As Integer = cat + 8 + (n Mod 31) * 8
            Array.Copy(Text("F" & n.ToString("00") & "    "), 0, s, e, 7)
            s(e + 7) = AscW("$"c)
            s(cat + 256 + 5) += 8
            s(e + 256 + 4) = length And 255 : s(e + 256 + 5) = (length >> 8) And 255
            s(e + 256 + 6) = ((length >> 16) And 3) << 4 Or ((sector >> 8) And 3)
            s(e + 256 + 7) = sector And 255
        Next
        Return s
    End Function

    Private Function Runs(drive As Integer) As String
        Dim r As New List(Of String)
        For i As Integer = 0 To FreeSpaceNum(drive) - 1 : r.Add(FreeSpaceMap(drive, i) & "+" & FreeSpaceLen(drive, i)) : Next
        Return String.Join(" ", r)
    End Function

    <Fact>
    Public Sub HighBitsOfLoadExecLengthAndSectorShareByteSix()
        ' 513 sectors from 2, 256 from &H203, one at &H303: every two-bit field takes several values
        Dim f = Open(MakeSide("BITS", New DiscFile("$.BIG", New Byte(&H200FF) {}, &H21900, &HFF8023),
                              New DiscFile("$.MID", New Byte(&HFFFF) {}, &HFF0E00, &H10203),
                              New DiscFile("$.TOP", Text("T"), &H1FFFF, &H23456)), ".ssd")

        Assert.Equal({"$.BIG| |021900|FF8023|020100|002", "$.MID| |FF0E00|010203|010000|203", "$.TOP| |01FFFF|023456|000001|303"}, Rows(f.lvwDB0).ToArray())
        Assert.Equal("772+28", Runs(0))
    End Sub

    <Fact>
    Public Sub WatfordSecondCatalogueHoldsTheEntriesPast31()
        ' 33 one-byte files from sector 4 up, the first catalogue's entries highest
        Dim pairs As New List(Of Integer)
        For n As Integer = 0 To 32 : pairs.AddRange({36 - n, 1}) : Next
        Dim f = Open(Side(True, pairs.ToArray()), ".ssd")

        Assert.Equal(33, f.lvwDB0.Items.Count)
        Assert.Equal({"$.F30| |000000|000000|000001|006", "$.F31| |000000|000000|000001|005", "$.F32| |000000|000000|000001|004"}, Rows(f.lvwDB0).GetRange(30, 3).ToArray())
        Assert.Equal("37+763", Runs(0))
    End Sub

    <Fact>
    Public Sub AWatfordImportGoesToTheSecondCatalogueWhenTheFirstIsFull()
        ' 31 one-byte files from sector 4 up, with sector 20 left free
        Dim pairs As New List(Of Integer)
        For n As Integer = 0 To 30 : pairs.AddRange({If(n < 15, 35 - n, 34 - n), 1}) : Next
        Open(Side(True, pairs.ToArray()), ".ssd")
        Dim host As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"), "NEW")
        Directory.CreateDirectory(Path.GetDirectoryName(host))
        File.WriteAllBytes(host, Text("N"))

        Assert.False(ImportFile(0, host))
        Assert.Equal({&HF8, 8}, {CInt(DiscImg(256 + 5)), CInt(DiscImg(768 + 5))})
        Assert.Equal({"$.F30", "$.NEW"}, {GetName(0, 30), GetName(0, 31)})
        Assert.Equal("014", GetSector(GetDirOffset(0, 31) + 256))
    End Sub

    <Fact>
    Public Sub CompactKeepsASecondCatalogueFileThatLiesBelowTheFirstCataloguesFiles()
        ' the first catalogue's 31 files at sectors 40 down to 10, the second's one file at 5
        Dim pairs As New List(Of Integer)
        For n As Integer = 0 To 30 : pairs.AddRange({40 - n, 1}) : Next
        pairs.AddRange({5, 1})
        Dim s = Side(True, pairs.ToArray())
        For n As Integer = 0 To 31 : s(pairs(2 * n) * 256) = CByte(n + 1) : Next
        Open(s, ".ssd")
        Compact(0)

        For n As Integer = 0 To 31
            Dim e As Integer = GetDirOffset(0, GetPos(0, "$.F" & n.ToString("00"))) + 256
            Assert.Equal(n + 1, CInt(DiscImg(CInt("&H" & GetSector(e)) * 256)))
        Next
        Assert.Equal("36+764", Runs(0))
    End Sub

    <Fact>
    Public Sub AFileRunningPastSector800IsAnInvalidDisc()
        Dim msg = NextMessage()
        Dim f = Open(Side(False, 799, 768), ".ssd")
        Assert.Equal("Invalid Disc Format For Drive 0", msg())
        Assert.Empty(Rows(f.lvwDB0))
    End Sub

    <Fact>
    Public Sub FreeSpaceRunsCountAZeroLengthFileAsOneSector()
        ' 256 bytes at 2, nothing at 5, 257 bytes at 7-8, 512 bytes at the last two sectors
        Open(Side(False, 798, 512, 7, 257, 5, 0, 2, 256), ".ssd")
        Assert.Equal("3+2 6+1 9+789", Runs(0))
        ' the same on the second side of a double-sided disc
        Open(MakeDsd(MakeSide("EMPTY"), Side(False, 5, 0, 2, 256), True), ".dsd")
        Assert.Equal("3+2 6+794", Runs(1))
    End Sub

    <Fact>
    Public Sub SequenceNumberCountsInBcdOnTheChangedDriveOnly()
        Dim f = Open(MakeDsd(MakeSide("A", New DiscFile("$.A", Text("A"))), MakeSide("B", New DiscFile("$.B", Text("B"))), True), ".dsd")
        Dim seq As Integer = GetStartSectorOfDrive(1) + 256 + 4
        DiscImg(256 + 4) = &H42
        For Each pair As Integer() In {New Integer() {&H9, &H10}, New Integer() {&H99, &H0}}
            DiscImg(seq) = pair(0)
            f.lvwDB1.Items(0).Selected = False
            f.lvwDB1.Items(0).Selected = True
            f.mnuFileLock.PerformClick()
            Assert.Equal(pair(1), CInt(DiscImg(seq)))
        Next
        Assert.Equal(&H42, CInt(DiscImg(256 + 4)))
    End Sub

End Class
