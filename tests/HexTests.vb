Imports System.Linq
Imports Be.Windows.Forms

Public Class HexTests

    ''' <summary>Clicks a menu item that opens the hex editor, which waits in ShowDialog; a timer
    ''' runs work on the shown editor and closes it. Pending edits are dropped before closing, as
    ''' nobody is there to answer "Save your changes now ?".</summary>
    Private Sub InHexEditor(menu As ToolStripMenuItem, work As Action(Of frmHex, HexBox))
        Dim failure As Exception = Nothing
        ' The menu click blocks in ShowDialog, so the work has to run from a timer whose Tick
        ' comes through the dialog's message loop.
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               Dim hf As frmHex = Application.OpenForms.OfType(Of frmHex)().FirstOrDefault()
                               ' Ticks before the editor is shown do nothing and leave the timer
                               ' running.
                               If hf Is Nothing OrElse Not hf.Visible Then Return
                               ' The timer is stopped first so that the work runs only once.
                               t.Stop()
                               Dim box As HexBox = hf.Controls.OfType(Of HexBox)().Single()
                               Try
                                   work(hf, box)
                               Catch ex As Exception
                                   ' The exception is held and thrown again after ShowDialog
                                   ' returns, since the work runs inside the dialog's message loop
                                   ' and not in the test.
                                   failure = ex
                               End Try
                               box.ByteProvider.ApplyChanges()
                               hf.Close()
                           End Sub
        t.Start()
        menu.PerformClick()
        t.Dispose()
        If failure IsNot Nothing Then Throw failure
    End Sub

    Private Function Caret(box As HexBox) As Long
        Return (box.CurrentLine - 1) * 16 + box.CurrentPositionInLine - 1
    End Function

    <Fact>
    Public Sub SaveChangesWritesTheEditedByteIntoTheImage()
        Dim f = Open(MakeSide("DISC", New DiscFile("$.CODE", {1, 2, 3})), ".ssd")
        ' The item and drive are set directly, as the file hex editor reads them to know which
        ' file to show.
        mSelectedItem = f.lvwDB0.Items(0) : cur_drive = 0
        Dim shown As Byte() = Nothing, edited As String = Nothing, saved As String = Nothing
        InHexEditor(f.mnuFileHexEdit, Sub(hf, box)
                                          shown = {box.ByteProvider.ReadByte(0), box.ByteProvider.ReadByte(1), box.ByteProvider.ReadByte(2)}
                                          box.ByteProvider.WriteByte(1, &HAA)
                                          edited = hf.Text
                                          hf.mnuFileSaveChanges.PerformClick()
                                          saved = hf.Text
                                      End Sub)
        Assert.Equal({CByte(1), CByte(2), CByte(3)}, shown)
        ' A "*" marks the title while edits are unsaved, and saving removes it.
        Assert.Equal("Hex Edit - $.CODE*", edited)
        Assert.Equal("Hex Edit - $.CODE", saved)
        ' The file starts at sector 2, so its byte 1 is at 2 * 256 + 1.
        Assert.Equal(CByte(&HAA), DiscImg(2 * 256 + 1))
        Assert.True(gDirty)
        Assert.EndsWith("*", f.Text)
    End Sub

    <Fact>
    Public Sub FindFindsTextThenHexAndF3FindsTheNext()
        Dim f = Open(MakeSide("DISC", New DiscFile("$.TEXT", Text("one Two two TWO"))), ".ssd")
        mSelectedItem = f.lvwDB0.Items(0) : cur_drive = 0
        Dim found As New List(Of Long)
        InHexEditor(f.mnuFileHexEdit, Sub(hf, box)
                                          hf.mnuEditFind.PerformClick()
                                          Dim ff As frmHexFind = Application.OpenForms.OfType(Of frmHexFind)().Single()
                                          ff.txtFind.Text = "two"
                                          ff.cmdFindNext.PerformClick()
                                          found.Add(Caret(box))
                                          hf.mnuEditNext.PerformClick()
                                          found.Add(Caret(box))
                                          ff.optHex.Checked = True
                                          ff.txtFind.Text = "54 57"
                                          ff.cmdFindNext.PerformClick()
                                          found.Add(Caret(box))
                                      End Sub)
        ' Text search ignores case, finding "Two" at 4 and then "two" at 8; the hex bytes 54 57,
        ' the ASCII codes of "TW", match only at 12.
        Assert.Equal({4L, 8L, 12L}, found.ToArray())
    End Sub

    <Fact>
    Public Sub WholeDiscShowsTheCurrentDriveAndIdentifyNamesTheFile()
        Dim f = Open(MakeDsd(MakeSide("DISC0"), MakeSide("DISC1", New DiscFile("$.OTHER", Text("OTHER SIDE"))), True), ".dsd")
        cur_drive = 1
        Dim length As Long, first As Byte, names As New List(Of String)
        InHexEditor(f.mnuDiscHexEdit, Sub(hf, box)
                                          ' The whole-disc view covers just the current side: 800
                                          ' sectors of 256 bytes.
                                          length = box.ByteProvider.Length
                                          first = box.ByteProvider.ReadByte(0)
                                          hf.mnuFileIdentify.PerformClick()
                                          names.Add(hf.sbStatusBar.Items(0).Text)
                                          ' The search moves the caret into the data of $.OTHER,
                                          ' which Identify then names.
                                          box.Find(New FindOptions With {.Text = "SIDE"})
                                          hf.mnuFileIdentify.PerformClick()
                                          names.Add(hf.sbStatusBar.Items(0).Text)
                                      End Sub)
        Assert.Equal(204800L, length)
        ' Side 1's catalogue starts with its title, so the first byte is the "D" of DISC1.
        Assert.Equal(CByte(AscW("D"c)), first)
        Assert.Equal({"$", "$.OTHER"}, names.ToArray())
    End Sub

End Class
