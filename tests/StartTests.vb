''' <summary>
''' Opens an interleaved two-sided .dsd and checks each side's catalogue columns in its own list.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub OpenImageListsTheCatalogueOfBothSides()
        Dim side0 = MakeSide("DISC0", New DiscFile("$.TEXT", Text("HELLO" & vbCr), &H1900, &H8023),
                              New DiscFile("B.CODE", New Byte(299) {}, &HFF1900, &HFF1900, True))
        Dim side1 = MakeSide("DISC1", New DiscFile("$.OTHER", Text("X")))
        Dim f = Open(MakeDsd(side0, side1, True), ".dsd")

        ' 300 bytes show as 00012C; B.CODE starts at sector 3 because $.TEXT fills sector 2.
        Assert.Equal({"$.TEXT| |001900|008023|000006|002", "B.CODE|L|FF1900|FF1900|00012C|003"}, Rows(f.lvwDB0).ToArray())
        Assert.Equal({"$.OTHER| |000000|000000|000001|002"}, Rows(f.lvwDB1).ToArray())
        Assert.True(f.lvwDB1.Visible)
    End Sub

End Class
