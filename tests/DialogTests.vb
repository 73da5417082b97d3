Public Class DialogTests

    <Fact>
    Public Sub TitleOKSetsTheTitleThatCatShows()
        Dim f = Open(MakeSide("MYDISC", New DiscFile("$.TEXT", Text("X"))), ".ssd")
        Dim t = frmTitle.CreateInstance()
        t.Show()
        Assert.Equal("MYDISC", t.txtTitle.Text)
        t.txtTitle.Text = "GAMES"
        t.cmdOK.PerformClick()
        Assert.True(t.IsDisposed)
        Assert.Equal("GAMES", GetTitle(0))
        f.mnuDiscViewCat_Click(Nothing, Nothing)
        Dim v = frmView.DefInstance
        Assert.Equal("GAMES (1) FM", v.rtbView.Lines(0))
        v.Close()
    End Sub

    <Fact>
    Public Sub AboutShowsTheVersion()
        Dim a = frmAbout.DefInstance
        a.Show()
        Assert.Equal("Version " & GetType(frmAbout).Assembly.GetName().Version.ToString(3), a.lblVersion.Text)
        a.cmdOK.PerformClick()
        Assert.True(a.IsDisposed)
    End Sub

    <Fact>
    Public Sub FindOKThenFindNextMoveOnAndF3BeforeAnyFindLeavesTheView()
        Dim f = Open(MakeSide("FIND", New DiscFile("$.TEXT", Text("HELLO WORLD" & vbCr & "FOO HELLO BAR" & vbCr))), ".ssd")
        f.mnuFileViewText.PerformClick()
        Dim v = frmView.DefInstance
        Dim shown As String = v.rtbView.Text
        ' fp is where frmView's search stands: Mono's RichTextBox.Find does not select the match.
        Dim fp = GetType(frmView).GetField("fp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

        ' F3 before any Find (gStr as the program starts) leaves caret and text alone.
        gStr = ""
        v.rtbView.SelectionStart = 3
        v.mnuEditNext_Click(Nothing, Nothing)
        Assert.Equal(3, v.rtbView.SelectionStart)
        Assert.Equal(shown, v.rtbView.Text)

        ' Edit > Find: a timer fills in and OKs the dialog while ShowDialog runs.
        Dim tm As New Timer With {.Interval = 20}
        AddHandler tm.Tick, Sub()
                                For Each d As Form In Application.OpenForms
                                    If TypeOf d Is frmFind Then
                                        tm.Stop()
                                        DirectCast(d, frmFind).txtFind.Text = "HELLO"
                                        DirectCast(d, frmFind).cmdOK.PerformClick()
                                        Exit For
                                    End If
                                Next
                            End Sub
        tm.Start()
        v.mnuEditFind_Click(Nothing, Nothing)
        Assert.True(gDoFind)
        Assert.Equal("HELLO", gStr)
        Assert.Equal(shown.IndexOf("HELLO"), fp.GetValue(v))
        v.mnuEditNext_Click(Nothing, Nothing)
        Assert.Equal(shown.IndexOf("HELLO", 1), fp.GetValue(v))
        ' No third one: Find Next finds nothing, and after that does nothing.
        v.mnuEditNext_Click(Nothing, Nothing)
        Assert.Equal(-1, fp.GetValue(v))
        v.mnuEditNext_Click(Nothing, Nothing)
        Assert.Equal(-1, fp.GetValue(v))
        Assert.Equal(shown, v.rtbView.Text)
        v.Close()
    End Sub

End Class
