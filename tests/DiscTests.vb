''' <summary>
''' Checks the disc-level jobs (import, compact, save, split, boot option, new-disc menus and the
''' Cat, Ex and Map views) against bytes read straight from DiscImg and the free-space tables. Every
''' test builds its image with MakeSide and MakeDsd, opens it through Open so that DiscImg,
''' cur_drive and the free runs are rebuilt, and then calls either the module routines or the menu
''' items. Reading back uses GetDirOffset and GetPos to find a catalogue entry; its info half lies
''' 256 bytes further on, where GetSize and GetSector give hex strings.
''' </summary>
Public Class DiscTests

    Private Function FileBytes(drive As Integer, name As String) As Byte()
        ' The entry's info half sits one sector after its name half.
        Dim e As Integer = GetDirOffset(drive, GetPos(drive, name)) + 256
        ' GetSize returns hex digits, so "&H" is added before CInt parses them.
        Dim data(CInt("&H" & GetSize(e)) - 1) As Byte
        ' The start sector times 256, plus where the drive begins in DiscImg, gives the file's
        ' first byte.
        Array.Copy(DiscImg, CInt("&H" & GetSector(e)) * 256 + GetStartSectorOfDrive(drive), data, 0, data.Length)
        Return data
    End Function

    <Fact>
    Public Sub ImportIntoTheLowestGapThenCompactKeepsTheFile()
        Dim side1 = MakeSide("SIDE1", New DiscFile("$.FIRST", Text("FIRST")), New DiscFile("$.SECOND", Text("SECOND")))
        Open(MakeDsd(MakeSide("SIDE0"), side1, True), ".dsd")
        cur_drive = 1
        ' cur_drive is set first because DeleteFile is given only the name, not a drive.
        DeleteFile("$.FIRST", False)
        Dim dir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        File.WriteAllBytes(Path.Combine(dir, "NEWFILE"), Text("NEW DATA"))

        ' ImportFile returns False here, with the file added.
        Assert.False(ImportFile(1, Path.Combine(dir, "NEWFILE")))
        ' $.FIRST sat at sector 2, so the import takes that lowest gap, and its entry follows
        ' $.SECOND at sector 3.
        Assert.Equal({"$.SECOND", "$.NEWFILE"}, {GetName(1, 0), GetName(1, 1)})
        Compact(1)

        Assert.Equal(Text("NEW DATA"), FileBytes(1, "$.NEWFILE"))
        Assert.Equal(Text("SECOND"), FileBytes(1, "$.SECOND"))
    End Sub

    <Fact>
    Public Sub NewSingleSidedDiscMakesDriveZeroCurrent()
        Dim f = Open(MakeDsd(MakeSide("A"), MakeSide("B", New DiscFile("$.ONSIDE1", Text("1"))), True), ".dsd")
        f.lvwDB1.Items(0).Selected = True
        Assert.Equal(1, cur_drive)

        ' A single-sided disc has only drive 0, so the drive-1 list is hidden and drive 0 becomes
        ' current.
        f.mnuDiscNew80SSD.PerformClick()

        Assert.Equal(0, cur_drive)
        Assert.False(f.lvwDB1.Visible)
    End Sub

    <Fact>
    Public Sub BootOptionMarksTheDiscChanged()
        Dim f = Open(MakeSide("BOOT"), ".ssd")
        Dim boot = frmBoot.CreateInstance()
        boot.Show()
        boot.optExec.Checked = True
        boot.cmdOK.PerformClick()

        ' Byte 6 keeps the boot option in bits 4-5 and the high bits of the sector count in bits
        ' 0-1: Exec is 3, and 800 sectors is &H320, so 3 << 4 Or 3 = &H33.
        Assert.Equal(&H33, CInt(DiscImg(256 + 6)))
        Assert.True(gDirty)
        Assert.EndsWith("*", f.Text)
    End Sub

    Private Function Pattern(n As Integer) As Byte()
        Dim b(n - 1) As Byte
        ' Multiplying by 7 makes neighbouring bytes differ, so a wrong sector or offset shows up
        ' in the comparison.
        For i As Integer = 0 To n - 1 : b(i) = CByte((i * 7 + 1) And 255) : Next
        Return b
    End Function

    Private Function Head(b As Byte(), n As Integer) As Byte()
        Dim h(n - 1) As Byte
        Array.Copy(b, h, n)
        Return h
    End Function

    <Fact>
    Public Sub NewDiscMenusFormatEachLayoutWithAnEmptyCatalogue()
        Dim f = MainForm()
        Dim menus = {f.mnuDiscNew40SSD, f.mnuDiscNew80SSD, f.mnuDiscNew80DSD, f.mnuDiscNew40SSDWatford, f.mnuDiscNew80SSDWatford, f.mnuDiscNew80DSDWatford}
        For i As Integer = 0 To 5
            Open(MakeDsd(MakeSide("OLD0", New DiscFile("$.A", Text("A"))), MakeSide("OLD1", New DiscFile("$.B", Text("B"))), True), ".dsd")
            menus(i).PerformClick()
            ' Menu order: i Mod 3 picks 40-track (400 sectors), 80-track, or 80-track
            ' double-sided, and the last three are the Watford forms.
            Dim sectors As Integer = If(i Mod 3 = 0, 400, 800), sides As Integer = If(i Mod 3 = 2, 2, 1), watford As Boolean = i >= 3
            ' A Watford side also uses sectors 2-3 for the second catalogue, so its free space
            ' starts at sector 4 instead of 2.
            Dim root As Integer = If(watford, 4, 2)

            Assert.Equal(If(sides = 2, "NewDisc.dsd", "NewDisc.ssd"), gsRoot)
            Assert.Equal(sides = 2, f.lvwDB1.Visible)
            Assert.Empty(Rows(f.lvwDB0))
            For d As Integer = 0 To sides - 1
                Dim s As Integer = GetStartSectorOfDrive(d)
                ' Sector count high and low bytes, then byte 261 (entries times 8) and the first
                ' name byte, both zero on an empty catalogue.
                Assert.Equal({sectors \ 256, sectors And 255, 0, 0}, {DiscImg(s + 262), DiscImg(s + 263), DiscImg(s + 261), DiscImg(s + 8)})
                Assert.Equal(If(watford, "AA-AA-AA-AA-AA-AA-AA-AA", "00-00-00-00-00-00-00-00"), BitConverter.ToString(DiscImg, s + 512, 8))
                Assert.Equal(If(watford, {sectors \ 256, sectors And 255}, {0, 0}), {DiscImg(s + 774), DiscImg(s + 775)})
                Assert.Equal({1, root, sectors - root}, {FreeSpaceNum(d), FreeSpaceMap(d, 0), FreeSpaceLen(d, 0)})
            Next
        Next
    End Sub

    <Fact>
    Public Sub OpenSsdClearsTheLastDiscAndListsDriveZeroAlone()
        Dim old = MakeSide("OLD", New DiscFile("$.OLD", Pattern(600)))
        Open(MakeDsd(old, old, True), ".dsd")
        ' Head keeps three sectors: both catalogue sectors and the one data sector.
        Dim f = Open(Head(MakeSide("NEW", New DiscFile("$.NEW", Text("N"), &H1900, &H8023)), 768), ".ssd")

        Assert.Equal({"$.NEW| |001900|008023|000001|002"}, Rows(f.lvwDB0).ToArray())
        Assert.False(f.lvwDB1.Visible)
        Assert.Equal(0, cur_drive)
        ' past the short image, and on the other side, nothing of the old disc is left
        Assert.Equal({0, 0}, {DiscImg(768), DiscImg(GetStartSectorOfDrive(1) + 256 + 5)})
        ' One free run from sector 3, since the file takes sector 2: 800 - 3 = 797.
        Assert.Equal({1, 3, 797}, {FreeSpaceNum(0), FreeSpaceMap(0, 0), FreeSpaceLen(0, 0)})
    End Sub

    <Fact>
    Public Sub OpenDsdWithInterleavingOffReadsSideAfterSide()
        Dim f = MainForm()
        f.mnuOptionsInterleaved.Checked = True
        ' Checked is set and then the click turns it off, so the image is read with interleaving
        ' off.
        f.mnuOptionsInterleaved.PerformClick()
        Dim data = Pattern(3000)
        f.OpenImage(WriteTemp(MakeDsd(MakeSide("SIDE0", New DiscFile("$.ZERO", Text("0"))), MakeSide("SIDE1", New DiscFile("$.LONG", data)), False), ".dsd"))

        Assert.False(f.mnuOptionsInterleaved.Checked)
        Assert.Equal({"$.ZERO| |000000|000000|000001|002"}, Rows(f.lvwDB0).ToArray())
        ' &HBB8 is 3000, the length of $.LONG.
        Assert.Equal({"$.LONG| |000000|000000|000BB8|002"}, Rows(f.lvwDB1).ToArray())
        Dim onDisc(2999) As Byte
        ' The data starts at sector 2, so 512 bytes past the start of drive 1.
        Array.Copy(DiscImg, GetStartSectorOfDrive(1) + 512, onDisc, 0, 3000)
        Assert.Equal(data, onDisc)
    End Sub

    <Fact>
    Public Sub SaveInDemoModeSaysSoAndWritesNothing()
        Dim img = MakeSide("DEMO", New DiscFile("$.A", Text("A")))
        Dim f = Open(img, ".ssd")
        ' Locking the file marks the disc changed, so Save has something to write.
        LockFile("$.A")
        Dim msg = NextMessage()
        f.mnuDiscSave.PerformClick()

        Assert.Equal("Feature not available in demo mode", msg())
        Assert.Equal(img, File.ReadAllBytes(gsRoot))
        Assert.True(gDirty)

        ' Yes to "Save your changes now ?" (as Exit, Open and New ask) with the save refused: the
        ' changes stay marked, so the next of those asks again
        Dim refused As Func(Of String) = Nothing
        ' Found by its form name, the message box is answered by clicking the button whose caption
        ' reads Yes once the accelerator "&" is dropped.
        WhenOpen(Of Form)(Sub(m)
                              refused = NextMessage()
                              For Each c As Control In m.Controls
                                  If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = "Yes" Then CType(c, Button).PerformClick()
                              Next
                          End Sub, "MessageBoxForm")
        f.QuerySaveChanges()
        Assert.Equal("Feature not available in demo mode", refused())
        Assert.True(gDirty)
    End Sub

    <Fact>
    Public Sub SavedImagesLoadBackAsTheyWere()
        ' a file over a track long, and a zero-length file that still takes the last sector
        Dim side0 = MakeSide("SAVE0", New DiscFile("$.LONG", Pattern(3000)), New DiscFile("$.EMPTY", New Byte() {}))
        Dim side1 = MakeSide("SAVE1", New DiscFile("$.ONE", Text("1")))
        Dim target As String = WriteTemp(New Byte() {}, ".ssd")
        ' 3000 bytes take 12 sectors, 2 to 13, and $.EMPTY still holds sector 14, so the saved
        ' .ssd ends after 15 sectors.
        Dim ssd = Head(side0, 15 * 256)
        Open(ssd, ".ssd")
        SaveDisc_SSD(target)
        Assert.Equal(ssd, File.ReadAllBytes(target))

        For Each interleaved As Boolean In {True, False}
            Dim dsd = MakeDsd(side0, side1, interleaved)
            Open(dsd, ".dsd", interleaved)
            ' gDirty is set by hand, so the assert after saving shows that the save cleared it.
            gDirty = True
            SaveDisc_DSD(target)
            Assert.Equal(dsd, File.ReadAllBytes(target))
            Assert.False(gDirty)
        Next
    End Sub

    <Fact>
    Public Sub CompactMovesTheFilesDownIntoOneFreeRun()
        Dim data = Pattern(600)
        ' Layout: A at 2, GAP1 at 3-4, EMPTY at 5, GAP2 at 6, C (600 bytes, 3 sectors) at 7-9;
        ' once the gaps go, compacting puts EMPTY at 3 and C at 4-6, which leaves 7 onward free,
        ' 800 - 7 = 793.
        Dim f = Open(MakeSide("COMPACT", New DiscFile("$.A", Text("A")), New DiscFile("$.GAP1", New Byte(511) {}), New DiscFile("$.EMPTY", New Byte() {}),
                              New DiscFile("$.GAP2", Text("G")), New DiscFile("$.C", data, &H1900)), ".ssd")
        DeleteFile("$.GAP1", True)
        DeleteFile("$.GAP2", True)
        ' Cleared so that the assert afterwards shows that Compact itself marks the disc changed.
        gDirty = False
        f.mnuDiscCompact.PerformClick()

        Assert.Equal({"$.A| |000000|000000|000001|002", "$.C| |001900|000000|000258|004", "$.EMPTY| |000000|000000|000000|003"}, Rows(f.lvwDB0).ToArray())
        Assert.Equal(data, FileBytes(0, "$.C"))
        Assert.Equal({1, 7, 793}, {FreeSpaceNum(0), FreeSpaceMap(0, 0), FreeSpaceLen(0, 0)})
        Assert.True(gDirty)
    End Sub

    <Fact>
    Public Sub CompactWorksOnTheDriveItIsGivenWhateverDriveIsCurrent()
        Dim side0 = MakeSide("SIDE0", New DiscFile("$.A", Text("A0")), New DiscFile("$.B", Text("B0")))
        Dim side1 = MakeSide("SIDE1", New DiscFile("$.GAP", Text("G")), New DiscFile("$.KEEP", Text("KEEP")))
        Open(MakeDsd(side0, side1, True), ".dsd")
        cur_drive = 1
        DeleteFile("$.GAP", True)
        ' Switched back so that Compact(1) must act on the drive it is given and not on cur_drive.
        cur_drive = 0
        Compact(1)

        ' $.KEEP drops from sector 3 into the gap that $.GAP left at 2.
        Assert.Equal("002", GetSector(GetDirOffset(1, GetPos(1, "$.KEEP")) + 256))
        Assert.Equal(Text("KEEP"), FileBytes(1, "$.KEEP"))
        Assert.Equal({Text("A0"), Text("B0")}, {FileBytes(0, "$.A"), FileBytes(0, "$.B")})
    End Sub

    ''' <summary>Opens a Disc menu view and hands back its lines, trailing spaces cut, joined by "|".</summary>
    Private Function ViewText(item As ToolStripMenuItem) As String
        item.PerformClick()
        Dim v = frmView.DefInstance
        ' Lines are split on CR LF, so a trailing empty line stays in and shows as a final "|".
        Dim lines = v.rtbView.Text.Split({vbCrLf}, StringSplitOptions.None)
        v.Close()
        For i As Integer = 0 To lines.Length - 1 : lines(i) = lines(i).TrimEnd() : Next
        Return String.Join("|", lines)
    End Function

    <Fact>
    Public Sub FreeSpaceMapViewListsTheFreeRuns()
        Dim f = Open(MakeSide("MAP", New DiscFile("$.A", New Byte(299) {}), New DiscFile("$.GAP", Text("G")), New DiscFile("$.B", Text("B"))), ".ssd")
        DeleteFile("$.GAP", True)
        ' A takes sectors 2-3 and B sector 5, so 4 is one free sector, and 6 on is &H31A (794)
        ' sectors.
        Assert.Equal("Address : Length|000004  : 000001|000006  : 00031A|", ViewText(f.mnuDiscMap))
    End Sub

    <Fact>
    Public Sub CatViewShowsTheHeaderThenTheFilesTwoToALine()
        Dim side = MakeSide("MYDISC", New DiscFile("$.B", Text("B")), New DiscFile("X.C", Text("C")), New DiscFile("$.A", Text("A"), locked:=True), New DiscFile("$.D", Text("D")))
        ' Byte 4 is the sequence number, shown as "(12)"; OR-ing &H30 into byte 6 sets boot option
        ' 3.
        side(256 + 4) = &H12 : side(256 + 6) = side(256 + 6) Or &H30
        Dim f = Open(side, ".ssd")
        Assert.Equal("MYDISC (12) FM|Drive 0             Option 3 (Exec)|Dir. :0.$           Lib. :0.$||" &
                     "    A        L          B|    D||  X.C||", ViewText(f.mnuDiscViewCat))
    End Sub

    <Fact>
    Public Sub ExViewListsEachFileOfTheCurrentDrive()
        Dim f = Open(MakeDsd(MakeSide("A", New DiscFile("$.ZERO", Text("0"))),
                             MakeSide("B", New DiscFile("$.B", New Byte(299) {}, &HFF1900, &HFF8023, True), New DiscFile("A.A", Text("A"), &H3000)), True), ".dsd")
        ' Deselecting and then selecting again raises the selection change, which makes drive 1
        ' current.
        f.lvwDB1.Items(0).Selected = False
        f.lvwDB1.Items(0).Selected = True
        ' &H12C is the 300 bytes of $.B at sectors 2-3, so A.A starts at 4.
        Assert.Equal("$.B        L  FF1900  FF8023  00012C  002|A.A           003000  000000  000001  004|", ViewText(f.mnuDiscViewEx))
    End Sub

    <Fact>
    Public Sub SplitDsdWritesEachSideAsAnSsd()
        Dim side0 = MakeSide("LEFT", New DiscFile("$.LONG", Pattern(3000)))
        Dim side1 = MakeSide("RIGHT", New DiscFile("$.R", Text("R")))
        ' The output folder sits beside the input folder, named the same with "out" added.
        Dim src As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N")), dst As String = src & "out"
        Directory.CreateDirectory(src) : Directory.CreateDirectory(dst)
        ' the program joins folder and name with a backslash, as the handler passes them
        File.WriteAllBytes(src & "\PAIR.dsd", MakeDsd(side0, side1, True))
        MainForm().mnuOptionsInterleaved.Checked = True
        SplitDSDImage(src, dst, "PAIR.dsd")

        ' Each .ssd ends after its side's last used sector: $.LONG fills 2-13, so 14 sectors; $.R
        ' is at 2, so 3.
        Assert.Equal(Head(side0, 14 * 256), File.ReadAllBytes(dst & "\PAIR_A.ssd"))
        Assert.Equal(Head(side1, 3 * 256), File.ReadAllBytes(dst & "\PAIR_B.ssd"))
    End Sub

End Class
