Public Class ViewTests

    Private Function View(tag As String, data As Byte(), Optional load As Integer = 0, Optional exec As Integer = 0) As frmView
        Dim f = Open(MakeSide("VIEW", New DiscFile("$.FILE", data, load, exec)), ".ssd")
        f.lvwDB0.Items(0).Selected = True
        Dim v = frmView.CreateInstance()
        gViewForm = v
        v.Tag = tag
        v.Show()
        v.Show_File()
        Return v
    End Function

    <Fact>
    Public Sub BasicShowsLineNumbersAbove16383AfterGoto()
        ' 10 GOTO 20000 : GOTO 16384 ; &8D then the line number's three encoded bytes
        Dim prog As Byte() = {13, 0, 10, 14, &HE5, &H8D, &H50, &H60, &H4E, &H3A, &HE5, &H8D, &H50, &H40, &H40, 13, 255}
        Dim v = View("2", prog)
        Assert.Contains("GOTO20000:GOTO16384", v.rtbView.Text)
        v.Close()
    End Sub

    <Fact>
    Public Sub WordWiseBreaksThePageAtBP()
        Dim doc As Byte() = Text(Chr(2) & "EP" & Chr(7) & "Page one" & vbCr & Chr(2) & "BP" & Chr(7) & "Page two" & vbCr)
        Dim v = View("7", doc, &HFFFFFF, &HFFFFFF)
        Dim t As String = v.rtbView.Text
        Dim between As String = t.Substring(t.IndexOf("Page one"), t.IndexOf("Page two") - t.IndexOf("Page one"))
        Assert.True(between.Split(CChar(vbLf)).Length > 50, between.Length.ToString())
        v.Close()
    End Sub

    <Fact>
    Public Sub ModeViewSavesABmpFile()
        Dim f = Open(MakeSide("MODE", New DiscFile("$.SCREEN", New Byte(&H4FFF) {}, &H3000, &H3000)), ".ssd")
        f.lvwDB0.Items(0).Selected = True
        f.mnuFileViewMode1.PerformClick()
        Dim target As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".bmp")
        ' the save dialog: the file name box holds the suggested name, which is replaced by a full path
        WhenOpen(Of Form)(Sub(d)
                              For Each c As Control In d.Controls
                                  If TypeOf c Is ComboBox AndAlso c.Text.EndsWith(".bmp") Then c.Text = target
                              Next
                              For Each c As Control In d.Controls
                                  If TypeOf c Is Button AndAlso c.Text = "Save" Then CType(c, Button).PerformClick()
                              Next
                          End Sub, "DialogForm")
        frmMode.DefInstance.mnuFileSave.PerformClick()

        Dim saved As Byte() = File.ReadAllBytes(target)
        Assert.Equal("BM", Chr(saved(0)) & Chr(saved(1)))
        frmMode.DefInstance.Close()
    End Sub

End Class
