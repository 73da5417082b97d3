''' <summary>
''' Exercises the File menu on the selected entry (address editing, lock and unlock, delete, rename,
''' sorting, export and drag-drop import) and checks both the list rows and the catalogue bytes in
''' DiscImg. Selection is made through ListView items, and the form's selection handling records the
''' row in mSelectedItem and the drive in cur_drive, which the menu handlers then act on. Modal
''' dialogs are answered by WhenOpen hooks set before the menu click. Private handlers and Mono's
''' ListView internals are reached by reflection, as no public member raises them.
''' </summary>
Public Class FileTests

    Private Function TwoFiles() As frmMain
        ' $.ONE lands at sector 2 and $.TWO at 3, each one byte long.
        Return Open(MakeSide("FILES", New DiscFile("$.ONE", Text("1"), &H1100, &H1101), New DiscFile("$.TWO", Text("2"), &H2200, &H2202)), ".ssd")
    End Function

    <Fact>
    Public Sub AddressDialogShowsTheSelectedFilesAddressesEachTime()
        Dim f = TwoFiles()
        Dim shown As New List(Of String)
        For Each row As Integer In {0, 1}
            f.lvwDB0.Items(row).Selected = True
            ' The hook records the Load field and cancels, so the dialog is filled anew from each
            ' row selected.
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
                                 ' After the rejected OK the dialog stays open, so it is closed
                                 ' directly.
                                 d.Close()
                             End Sub)
        f.mnuFileAddresses.PerformClick()

        Assert.Equal("Exec Address Contains Illegal Characters", msg())
        ' Column 3 is the exec address.
        Assert.Equal("001101", f.lvwDB0.Items(0).SubItems(3).Text)
        Assert.Equal({"001100", "001101"}, {a_load, a_exec})    ' the shared addresses as they were
        Assert.False(gDirty)
    End Sub

    <Fact>
    Public Sub ActionsUseTheSelectedFileOnItsOwnDrive()
        Dim f = Open(MakeDsd(MakeSide("A", New DiscFile("$.ONE", Text("1")), New DiscFile("$.TWO", Text("2"))),
                             MakeSide("B", New DiscFile("$.OTHER", Text("3"))), True), ".dsd")
        f.lvwDB0.Items(0).Selected = True
        ' Selecting and then clearing row 0 before selecting row 1 shows that mSelectedItem
        ' follows the last selection made.
        f.lvwDB0.Items(0).Selected = False
        f.lvwDB0.Items(1).Selected = True
        Assert.Same(f.lvwDB0.Items(1), mSelectedItem)

        ' a click on blank space in the other side's list
        Dim down = GetType(frmMain).GetMethod("lvwDB0_MouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' The point (200, 300) lies below any row, so the click picks the drive without picking a
        ' file.
        down.Invoke(f, {f.lvwDB1, New MouseEventArgs(MouseButtons.Left, 1, 200, 300, 0)})
        Assert.Equal(1, cur_drive)
        Assert.Null(mSelectedItem)
    End Sub
    Private Const NonPublic As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    Private Sub SelectOnly(lv As ListView, row As Integer)
        ' Other rows are cleared first so that only one row ends up selected.
        For Each it As ListViewItem In lv.Items
            If it.Index <> row Then it.Selected = False
        Next
        lv.Items(row).Selected = True
    End Sub

    Private Function Names(f As frmMain) As String()
        Dim n As New List(Of String)
        For Each it As ListViewItem In f.lvwDB0.Items : n.Add(it.Text) : Next
        Return n.ToArray()
    End Function

    <Fact>
    Public Sub LockAndUnlockSetAndClearTheLockBit()
        Dim f = TwoFiles()
        SelectOnly(f.lvwDB0, 1)
        f.mnuFileLock.PerformClick()
        Dim entry As Integer = GetDirOffset(0, GetPos(0, "$.TWO"))
        Assert.Equal({"$.ONE| |001100|001101|000001|002", "$.TWO|L|002200|002202|000001|003"}, Rows(f.lvwDB0).ToArray())
        ' The lock flag is bit 7 of the directory character, the eighth byte of the name entry.
        Assert.Equal(&H80 Or AscW("$"), CInt(DiscImg(entry + 7)))
        Assert.True(gDirty)

        SelectOnly(f.lvwDB0, 1)
        f.mnuFileUnlock.PerformClick()
        Assert.Equal(" ", f.lvwDB0.Items(1).SubItems(1).Text)
        Assert.Equal(AscW("$"), CInt(DiscImg(entry + 7)))
    End Sub

    <Fact>
    Public Sub ARebuiltListKeepsTheColumnSortChosen()
        Dim f = Open(MakeSide("SORT", New DiscFile("$.ALPHA", New Byte(299) {}), New DiscFile("$.BETA", Text("1"), locked:=True),
                              New DiscFile("$.GAMMA", New Byte(199) {})), ".ssd")
        Try
            For Each col As Integer In {1, 4}    ' Att, then Size
                f.lvwDB0_ColumnClick(f.lvwDB0, New ColumnClickEventArgs(col))
                SelectOnly(f.lvwDB0, 0)
                ' Locking rebuilds the list, which has to come back in the sort that the column
                ' click chose.
                f.mnuFileLock.PerformClick()    ' rebuilds the list
                Dim cells As New List(Of String)
                For Each it As ListViewItem In f.lvwDB0.Items : cells.Add(it.SubItems(col).Text) : Next
                Dim sorted As New List(Of String)(cells)
                ' The expected order is the cells' own order by string compare, reversed when Tag
                ' records a descending sort.
                sorted.Sort(AddressOf String.Compare)
                If f.lvwDB0.Tag = SortOrder.Descending Then sorted.Reverse()
                Assert.Equal(3, cells.Count)
                Assert.Equal(sorted, cells)
            Next
            ' Sizes are shown as hex text, 00012C, 0000C8 and 000001 for 300, 200 and 1 bytes, so
            ' the descending order puts BETA last.
            Assert.Equal({"$.ALPHA", "$.GAMMA", "$.BETA"}, Names(f))    ' Size, descending
        Finally
            f.lvwDB0.ListViewItemSorter = Nothing : f.lvwDB0.Sorting = SortOrder.None    ' the next rebuild sorts by name again
        End Try
    End Sub

    <Fact>
    Public Sub DeleteRefusesALockedFileUnlessDeleteLockedIsOn()
        Dim f = Open(MakeSide("DEL", New DiscFile("$.LOCKED", Text("L"), locked:=True), New DiscFile("$.OPEN", Text("O"))), ".ssd")
        ' The option is saved and restored, since it lives on the form that other tests share.
        Dim setting As Boolean = f.mnuOptionsDelete.Checked
        Try
            f.mnuOptionsDelete.Checked = False
            SelectOnly(f.lvwDB0, 0)
            Assert.Equal("Cannot Delete Locked File : $.LOCKED", MessageFrom(AddressOf f.mnuFileDelete.PerformClick))
            Assert.Equal({"$.LOCKED", "$.OPEN"}, Names(f))

            SelectOnly(f.lvwDB0, 1)
            Assert.Null(MessageFrom(AddressOf f.mnuFileDelete.PerformClick))
            Assert.Equal({"$.LOCKED"}, Names(f))

            ' Delete Locked is unchecked just above, so this click turns it on.
            f.mnuOptionsDelete.PerformClick()    ' Options > Delete Locked
            SelectOnly(f.lvwDB0, 0)
            Assert.Null(MessageFrom(AddressOf f.mnuFileDelete.PerformClick))
            Assert.Empty(Names(f))
            ' The catalogue's own entry count, not just the list, is back to zero.
            Assert.Equal(0, GetNumberOfDirEntries(0))
        Finally
            f.mnuOptionsDelete.Checked = setting
        End Try
    End Sub

    ''' <summary>Starts the edit as File > Rename does, types into the list's edit box and presses
    ''' Enter, which ends the edit through lvwDB_AfterLabelEdit.</summary>
    Private Function Rename(f As frmMain, row As Integer, typed As String) As String
        SelectOnly(f.lvwDB0, row)
        f.mnuFileRename.PerformClick()
        ' The edit box is private to Mono's ListView, so it is reached through its fields.
        Dim items As Object = GetType(ListView).GetField("item_control", NonPublic).GetValue(f.lvwDB0)    ' Mono's ListView
        Dim box As TextBox = CType(items.GetType().GetField("edit_text_box", NonPublic).GetValue(items), TextBox)
        box.Text = typed
        ' Enter is raised through the box's OnKeyDown, and MessageFrom returns any message it
        ' shows, or Nothing.
        Return MessageFrom(Sub() box.GetType().GetMethod("OnKeyDown", NonPublic).Invoke(box, {New KeyEventArgs(Keys.Enter)}))
    End Function

    <Fact>
    Public Sub RenameChecksTheNewName()
        Dim f = TwoFiles()
        ' A bare name gets the $ directory; the list is kept in name order, so the renamed $.ONE
        ' moves after $.TWO.
        Assert.Null(Rename(f, 0, "ZED"))
        Assert.Equal({"$.TWO", "$.ZED"}, Names(f))
        Assert.True(gDirty)

        ' Row 0 is now $.TWO, so this tries to give it a name already taken.
        Assert.Equal("$.ZED Already Exists", Rename(f, 0, "$.ZED"))
        Assert.Equal("File AB.CD Does Not Contain A Valid Directory Name", Rename(f, 0, "AB.CD"))
        Assert.Equal({"$.TWO", "$.ZED"}, Names(f))

        ' A one-letter directory is accepted, and "B.NEW" sorts after "$.ZED".
        Assert.Null(Rename(f, 0, "B.NEW"))
        Assert.Equal({"$.ZED", "B.NEW"}, Names(f))
    End Sub

    <Fact>
    Public Sub AddressDialogOkWritesBothAddressesWithTheirHighBits()
        ' 64 KB sets the length's high bits, which new addresses must leave alone.
        Dim f = Open(MakeSide("ADDR", New DiscFile("$.BIG", New Byte(&HFFFF) {}, &H1100, &H21101)), ".ssd")
        f.lvwDB0.Items(0).Selected = True
        WhenOpen(Of frmAddr)(Sub(d)
                                 ' Lower-case hex is accepted and shown in upper case; the
                                 ' five-digit exec is shown padded to six digits.
                                 d.txtLoad.Text = "ff2000"
                                 d.txtExec.Text = "12345"
                                 d.cmdOK.PerformClick()
                             End Sub)
        f.mnuFileAddresses.PerformClick()

        Assert.Equal("$.BIG| |FF2000|012345|010000|002", Rows(f.lvwDB0)(0))
        Dim info As Integer = GetDirOffset(0, 0) + 256
        ' Load low &H2000, exec low &H2345, length low 0, then byte 6: exec high 1 in bits 6-7
        ' (&H40), length high 1 in bits 4-5 (&H10), load high 3 in bits 2-3 (&H0C), so &H5C; start
        ' sector 2 last.
        Assert.Equal(New Byte() {&H0, &H20, &H45, &H23, &H0, &H0, &H5C, &H2}, New ArraySegment(Of Byte)(DiscImg, info, 8))
        Assert.True(gDirty)
    End Sub

    <Fact>
    Public Sub ExportWritesDataAndInfThatImportReadsBack()
        Dim f = Open(MakeSide("EXP", New DiscFile("$.CODE", Text("HELLO"), &HFF1900, &H8023, True)), ".ssd")
        f.lvwDB0.Items(0).Selected = True
        Dim folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        ' the folder dialog opens at the folder last chosen and is answered with OK
        f.fldBrowser.SelectedPath = folder
        WhenOpen(Of Form)(Sub(d)
                              For Each c As Control In d.Controls
                                  If TypeOf c Is Button AndAlso c.Text = "OK" Then CType(c, Button).PerformClick()
                              Next
                          End Sub, "DialogForm")
        f.mnuFileExport.PerformClick()

        ' the handler joins the folder and the name with "\"
        Dim exported As String = folder & "\" & "$.CODE"
        Assert.Equal(Text("HELLO"), File.ReadAllBytes(exported))
        ' One line gives name, load, exec and length as six hex digits each, and L for a locked
        ' file.
        Assert.Equal("$.CODE     FF1900 008023 000005 L ", File.ReadAllLines(exported & ".INF")(0))

        ' the pair dropped on an empty disc
        Open(MakeSide("IMP"), ".ssd")
        Dim drop = GetType(frmMain).GetMethod("lvwDB0_DragDrop", NonPublic)
        ' Both the data file and its .INF are dropped, and the import takes addresses and the lock
        ' flag from the .INF.
        drop.Invoke(f, {f.lvwDB0, New DragEventArgs(New DataObject(DataFormats.FileDrop, {exported, exported & ".INF"}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)})
        Assert.Equal({"$.CODE|L|FF1900|008023|000005|002"}, Rows(f.lvwDB0).ToArray())
        ' On the empty disc the file lands at sector 2, byte 512.
        Assert.Equal(Text("HELLO"), New ArraySegment(Of Byte)(DiscImg, 512, 5))
        File.Delete(exported) : File.Delete(exported & ".INF") : Directory.Delete(folder)
    End Sub

End Class
