''' <summary>
''' Drives three dialogs the way a user would: Title rewrites the catalogue title and marks the main
''' form changed, About shows the assembly's three-part version, and Find with Find Next moves the
''' text view's selection through repeated matches. A modal dialog is answered by a WhenOpen hook,
''' which must be set up before the click or call that shows the dialog.
''' </summary>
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
        Assert.EndsWith("*", f.Text)
        ' The handler is called directly, so the Cat view is built from the catalogue as the Title
        ' dialog left it.
        f.mnuDiscViewCat_Click(Nothing, Nothing)
        Dim v = frmView.DefInstance
        ' The bracketed number is the catalogue's sequence byte in hex, as the Cat view test shows
        ' with &H12.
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

        ' F3 before any Find (gStr as the program starts) leaves caret and text alone.
        gStr = ""
        v.rtbView.SelectionStart = 3
        v.mnuEditNext_Click(Nothing, Nothing)
        Assert.Equal(3, v.rtbView.SelectionStart)

        WhenOpen(Of frmFind)(Sub(d)
                                 d.txtFind.Text = "HELLO"
                                 d.cmdOK.PerformClick()
                             End Sub)
        v.mnuEditFind_Click(Nothing, Nothing)
        ' The first match selects exactly the five letters of HELLO.
        Assert.Equal({shown.IndexOf("HELLO"), 5}, {v.rtbView.SelectionStart, v.rtbView.SelectionLength})
        v.mnuEditNext_Click(Nothing, Nothing)
        Assert.Equal(shown.IndexOf("HELLO", 1), v.rtbView.SelectionStart)
        ' No third one: Find Next finds nothing, and after that leaves the view as it is.
        v.mnuEditNext_Click(Nothing, Nothing)
        ' The first of these two calls finds no third match; the second shows that a failed search
        ' leaves later Find Next calls harmless.
        v.mnuEditNext_Click(Nothing, Nothing)
        Assert.Equal(shown, v.rtbView.Text)
        v.Close()
    End Sub

End Class
