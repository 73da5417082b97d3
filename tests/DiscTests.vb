Public Class DiscTests

    Private Function FileBytes(drive As Integer, name As String) As Byte()
        Dim e As Integer = GetDirOffset(drive, GetPos(drive, name)) + 256
        Dim data(CInt("&H" & GetSize(e)) - 1) As Byte
        Array.Copy(DiscImg, CInt("&H" & GetSector(e)) * 256 + GetStartSectorOfDrive(drive), data, 0, data.Length)
        Return data
    End Function

    <Fact>
    Public Sub ImportIntoTheLowestGapThenCompactKeepsTheFile()
        Dim side1 = MakeSide("SIDE1", New DiscFile("$.FIRST", Text("FIRST")), New DiscFile("$.SECOND", Text("SECOND")))
        Open(MakeDsd(MakeSide("SIDE0"), side1, True), ".dsd")
        cur_drive = 1
        DeleteFile("$.FIRST", False)
        Dim dir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        File.WriteAllBytes(Path.Combine(dir, "NEWFILE"), Text("NEW DATA"))

        Assert.False(ImportFile(1, Path.Combine(dir, "NEWFILE")))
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

        Assert.Equal(&H33, CInt(DiscImg(256 + 6)))
        Assert.True(gDirty)
        Assert.EndsWith("*", f.Text)
    End Sub

End Class
