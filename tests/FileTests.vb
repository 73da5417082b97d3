Public Class FileTests

    Private Function TwoFiles() As frmMain
        Return Open(MakeSide("FILES", New DiscFile("$.ONE", Text("1"), &H1100, &H1101), New DiscFile("$.TWO", Text("2"), &H2200, &H2202)), ".ssd")
    End Function

    <Fact>
    Public Sub AddressDialogShowsTheSelectedFilesAddressesEachTime()
        Dim f = TwoFiles()
        Dim shown As New List(Of String)
        For Each row As Integer In {0, 1}
            f.lvwDB0.Items(row).Selected = True
            WhenOpen(Of frmAddr)(Sub(d)
                                     shown.Add(d.txtLoad.Text)
                                     d.cmdCancel.PerformClick()
                                 End Sub)
            f.mnuFileAddresses.PerformClick()
        Next
        Assert.Equal({"001100", "002200"}, shown.ToArray())
    End Sub

    <Fact>
    Public Sub ClosingTheAddressDialogAfterARejectedValueWritesNothing()
        Dim f = TwoFiles()
        f.lvwDB0.Items(0).Selected = True
        Dim msg As Func(Of String) = Nothing
        WhenOpen(Of frmAddr)(Sub(d)
                                 d.txtExec.Text = "ZZ"
                                 msg = NextMessage()
                                 d.cmdOK.PerformClick()
                                 d.Close()
                             End Sub)
        f.mnuFileAddresses.PerformClick()

        Assert.Equal("Exec Address Contains Illegal Characters", msg())
        Assert.Equal("001101", f.lvwDB0.Items(0).SubItems(3).Text)
        Assert.False(gDirty)
    End Sub

    <Fact>
    Public Sub ActionsUseTheSelectedFileOnItsOwnDrive()
        Dim f = Open(MakeDsd(MakeSide("A", New DiscFile("$.ONE", Text("1")), New DiscFile("$.TWO", Text("2"))),
                             MakeSide("B", New DiscFile("$.OTHER", Text("3"))), True), ".dsd")
        f.lvwDB0.Items(0).Selected = True
        f.lvwDB0.Items(0).Selected = False
        f.lvwDB0.Items(1).Selected = True
        Assert.Same(f.lvwDB0.Items(1), mSelectedItem)

        ' a click on blank space in the other side's list
        Dim down = GetType(frmMain).GetMethod("lvwDB0_MouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        down.Invoke(f, {f.lvwDB1, New MouseEventArgs(MouseButtons.Left, 1, 200, 300, 0)})
        Assert.Equal(1, cur_drive)
        Assert.Null(mSelectedItem)
    End Sub

End Class
