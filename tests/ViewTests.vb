Imports System.Drawing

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

    ''' <summary>Clicks a Save menu item and answers its save dialog with the path: the file name
    ''' box holds the suggested name, which is replaced by the full path. Gives the text of the
    ''' message box that follows, which is closed, or Nothing when none shows.</summary>
    Private Function SaveAs(menu As ToolStripMenuItem, target As String) As String
        WhenOpen(Of Form)(Sub(d)
                              For Each c As Control In d.Controls
                                  If TypeOf c Is ComboBox AndAlso c.Text.Contains(".") Then c.Text = target
                              Next
                              For Each c As Control In d.Controls
                                  If TypeOf c Is Button AndAlso c.Text = "Save" Then CType(c, Button).PerformClick()
                              Next
                          End Sub, "DialogForm")
        Return MessageFrom(AddressOf menu.PerformClick)
    End Function

    <Fact>
    Public Sub ModeViewSavesABmpFile()
        Dim f = Open(MakeSide("MODE", New DiscFile("$.SCREEN", New Byte(&H4FFF) {}, &H3000, &H3000)), ".ssd")
        f.lvwDB0.Items(0).Selected = True
        f.mnuFileViewMode1.PerformClick()
        Dim target As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".bmp")
        Assert.Null(SaveAs(frmMode.DefInstance.mnuFileSave, target))

        Dim saved As Byte() = File.ReadAllBytes(target)
        Assert.Equal("BM", Chr(saved(0)) & Chr(saved(1)))
        ' a folder that takes no files: the save says why it failed
        Assert.NotNull(SaveAs(frmMode.DefInstance.mnuFileSave, "/proc/mode.bmp"))
        frmMode.DefInstance.Close()
    End Sub

    <Fact>
    Public Sub ViewSaveWritesTheTextAndSaysWhenItCannot()
        Dim v = View("0", Text("HELLO" & vbCr & "WORLD" & vbCr))
        Dim target As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".txt")
        Assert.Null(SaveAs(v.mnuFileSave, target))
        Assert.StartsWith(v.rtbView.Text, File.ReadAllText(target))
        Assert.Contains("/proc/view.txt", SaveAs(v.mnuFileSave, "/proc/view.txt"))
        v.Close()
    End Sub

    <Fact>
    Public Sub WordWiseShowsBoldAndUnderlineSwitchedOnTogether()
        Dim v = View("7", Text(Chr(2) & "DS" & Chr(2) & "US" & Chr(7) & "Both" & vbCr), &HFFFFFF, &HFFFFFF)
        v.rtbView.Select(v.rtbView.Text.IndexOf("Both"), 1)
        Assert.Equal(FontStyle.Bold Or FontStyle.Underline, v.rtbView.SelectionFont.Style)
        v.Close()
    End Sub

    Private Function ViewByMenu(item As ToolStripMenuItem, row As Integer) As frmView
        fMainForm.lvwDB0.Items(row).Selected = True
        item.PerformClick()
        Return frmView.DefInstance
    End Function

    <Fact>
    Public Sub ViewAsTextDropsTheTopBitAndLineFeeds()
        Dim f = Open(MakeSide("TEXT", New DiscFile("$.NOTE", {AscW("O"), AscW("N"), 13, 10, &HC1, AscW("B")})), ".ssd")
        Dim v = ViewByMenu(f.mnuFileViewText, 0)
        Try
            Assert.Equal("View File - $.NOTE", v.Text)
            Assert.Equal("ON" & vbCrLf & "AB", v.rtbView.Text)
        Finally
            v.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ViewAsHexShowsOffsetBytesAndCharactersSixteenToARow()
        Dim data As New List(Of Byte)(Text("ABCDEFGHIJKLMNOP"))
        data.AddRange({13, &HC1})
        Dim f = Open(MakeSide("HEX", New DiscFile("$.DUMP", data.ToArray())), ".ssd")
        Dim v = ViewByMenu(f.mnuFileViewHex, 0)
        Try
            Assert.Equal("000000 : 41 42 43 44 45 46 47 48 49 4A 4B 4C 4D 4E 4F 50  ABCDEFGHIJKLMNOP" & vbCrLf &
                         "000010 : 0D C1 " & New String(" "c, 42) & " .A" & vbCrLf, v.rtbView.Text)
        Finally
            v.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ViewAsDisassemblyListsFromTheLoadAddress()
        ' LDA #&41 : JSR OSWRCH : BNE back to the start : RTS
        Dim code As Byte() = {&HA9, &H41, &H20, &HEE, &HFF, &HD0, &HF9, &H60}
        Dim f = Open(MakeSide("DIS", New DiscFile("$.CODE", code, &HFF1900, &HFF1900),
                              New DiscFile("$.PROG", {13, 0, 10, 5, &HF1, 13, 255}, &H1900)), ".ssd")
        Dim v = ViewByMenu(f.mnuFileViewDis, 0)
        Try
            Assert.Equal("Disassemble File - $.CODE", v.Text)
            Dim lines As String() = v.rtbView.Text.Split({vbCrLf}, StringSplitOptions.None)
            ' address, bytes, instruction, then the bytes as characters with the top bit cleared
            Assert.Matches("^1900  A9 41       LDA  #&41 +\)A$", lines(0))
            Assert.Matches("^1902  20 EE FF    JSR  oswrch +  n\.$", lines(1))
            Assert.Matches("^1905  D0 F9       BNE  &1900 +Py$", lines(2))
            Assert.Matches("^1907  60          RTS +`$", lines(3))
            Assert.Equal({"", ""}, {lines(4), lines(5)})    ' RTS is followed by a blank line
        Finally
            v.Close()
        End Try
        ' a file from 13 to 255 is BASIC and is not disassembled
        v = ViewByMenu(f.mnuFileViewDis, 1)
        Dim shown As String = v.rtbView.Text
        v.Close()
        Assert.Equal("This appears to be a BASIC program", shown)
    End Sub

    <Fact>
    Public Sub ModeViewDrawsTheBytesAsPixels()
        ' One strip of 640 bytes: eight bytes per character cell, one byte per pixel row.
        Dim screen(639) As Byte
        screen(0) = &HA5   ' MODE 1: colours 2, 1, 2, 1
        screen(1) = &HFF   ' the next row: four of colour 3
        screen(8) = &HF    ' the next cell: four of colour 1
        Dim f = Open(MakeSide("MODE", New DiscFile("$.SCREEN", screen, &H3000)), ".ssd")
        f.lvwDB0.Items(0).Selected = True
        f.mnuFileViewMode1.PerformClick()
        Dim m = frmMode.DefInstance
        Try
            Assert.Equal("View Mode 1 File - $.SCREEN", m.Text)
            ' MODE 1 pixels are two screen pixels wide, and each row is two high.
            Assert.Equal("YRYRRK", Colours(m.Picture1.Image, 1, 1, 3, 0, 5, 1, 7, 1, 9, 0, 17, 0))
            Assert.Equal("WWK", Colours(m.Picture1.Image, 1, 2, 7, 3, 1, 4))
            ' The same bytes in MODE 0: a bit a pixel, one screen pixel wide.
            m.cmdMode0.PerformClick()
            Assert.Equal("WKWKKW", Colours(m.Picture1.Image, 0, 0, 1, 1, 2, 0, 4, 1, 8, 0, 12, 1))
        Finally
            m.Close()
        End Try
    End Sub

    ''' <summary>The colours at the (x, y) points as letters: K black, R red, Y yellow, W white.</summary>
    Private Function Colours(img As Image, ParamArray xy() As Integer) As String
        Dim s As String = ""
        For i As Integer = 0 To xy.Length - 1 Step 2
            Dim argb As Integer = CType(img, Bitmap).GetPixel(xy(i), xy(i + 1)).ToArgb()
            s &= If(argb = Color.Black.ToArgb(), "K", If(argb = Color.Red.ToArgb(), "R",
                 If(argb = Color.Yellow.ToArgb(), "Y", If(argb = Color.White.ToArgb(), "W", "?"))))
        Next
        Return s
    End Function

End Class
