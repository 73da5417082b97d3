Option Strict Off
Option Explicit On

Imports Be.Windows.Forms

Friend Class frmHex
	Inherits System.Windows.Forms.Form
    Private visualControls() As String = New String() {"components", "ToolTipMain", "mnuFileSave", "mnuFilePrint", "mnuFileClose", "mnuFile", "mnuEditFind", "mnuEditNext", "mnuEditSep", "mnuEditCopy", "mnuEditSelectAll", "mnuEdit", "MainMenu1", "dlgCommonDialogSave", "dlgCommonDialog", "rtbView", "listViewHelper1"}

	Dim mOffset As Integer
	Dim mSize As Integer
	Dim mBuff() As Byte
	Dim mProvider As Be.Windows.Forms.DynamicByteProvider
	Dim mfName As String
	''' <summary>
	''' Copies size bytes of DiscImg, starting at byte sector * 256, into mBuff and shows them
	''' modally in the hex box. For example, sector 3 and size 600 copy bytes 768 to 1367. DoEvents
	''' runs when i is 0, 1024, 2048 and so on, so the UI keeps responding during long copies. A
	''' size of 0 gives an empty buffer and skips the loop.
	''' </summary>
	Public Sub Show_File(ByVal sector As Integer, ByVal size As Integer, ByVal fname As String)

		mOffset = sector * 256
		mSize = size
		mfName = fname
		ReDim mBuff(mSize - 1)
		Dim i As Integer
		Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		For i = 0 To mSize - 1
			mBuff(i) = DiscImg(mOffset + i)
			If i Mod 1024 = 0 Then System.Windows.Forms.Application.DoEvents()
		Next 
		Cursor.Current = System.Windows.Forms.Cursors.Default

		mProvider = New DynamicByteProvider(mBuff)
		' Each edit reported by the provider adds "*" to the title; only the save menu restores
		' the plain title.
		AddHandler mProvider.Changed, AddressOf Changed

		Me.Text = "Hex Edit - " & mfName
		hexbox.ByteProvider = mProvider
		hexbox.BytesPerLine = 16

		' Blocks until the form closes, and FormClosing has offered to save by then, so the caller
		' sees DiscImg after any save.
		Me.ShowDialog()
	End Sub
	Private Sub Changed()
		Me.Text = "Hex Edit - " & mfName & "*"
	End Sub
	''' <summary>
	''' Fits the hex box into the client area between the menu and the status bar.
	''' </summary>
	Private Sub Form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        Dim boxLeft As Integer = 0
        Dim boxTop As Integer = MainMenu1.Height
        Dim boxWidth As Integer = Me.ClientRectangle.Width - (2 * boxLeft)
        Dim boxHeight As Integer = Me.ClientRectangle.Height - boxTop - sbStatusBar.Height
        hexbox.SetBounds(boxLeft, boxTop, boxWidth, boxHeight)
    End Sub

    Private Sub frmHex_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveChanges(True)
    End Sub

    Private Sub frmHex_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Stored positions are divided by 15 here and multiplied by 15 on close, so the setting
        ' holds the position times 15. The default "105" places the form at 7.
        Me.Left = GetSetting(My.Application.Info.Title, "Settings", "HexLeft", "105") / 15
        Me.Top = GetSetting(My.Application.Info.Title, "Settings", "HexTop", "105") / 15
        Form_Resize(Me, New System.EventArgs())
    End Sub
    Private Sub frmHex_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        ' A minimized window's position is not stored, so the last normal position is kept.
        If Me.WindowState <> System.Windows.Forms.FormWindowState.Minimized Then
            SaveSetting((My.Application.Info.Title), "Settings", "HexLeft", CStr(Me.Left * 15))
            SaveSetting((My.Application.Info.Title), "Settings", "HexTop", CStr(Me.Top * 15))
        End If
    End Sub

    Public Sub ReLoadForm(ByVal addEvents As Boolean)
        If addEvents Then AddHandler Resize, AddressOf Form_Resize
    End Sub

    Private Sub mnuFileClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Writes the edited bytes back over the same DiscImg range that Show_File read, but only when
    ''' the provider reports changes. With ask True the user may decline. Bytes inserted past mSize
    ''' are never written, because the loop stops at mSize. a_change and gDirty are set only when
    ''' bytes were written.
    ''' </summary>
    Private Sub SaveChanges(ByVal ask As Boolean)
        If mProvider.HasChanges() Then
            If Not ask OrElse MessageBox.Show("Save your changes now ?", "Changes will be lost", MessageBoxButtons.YesNo) = System.Windows.Forms.DialogResult.Yes Then
                ' A byte deleted in the editor leaves the provider shorter than the area shown.
                For i As Integer = 0 To Math.Min(mSize, mProvider.Length) - 1
                    DiscImg(mOffset + i) = mProvider.ReadByte(i)
                    If i Mod 1024 = 0 Then System.Windows.Forms.Application.DoEvents()
                Next i
                a_change = True
                gDirty = True
            End If
        End If
    End Sub

    Private Sub mnuFileSaveChanges_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileSaveChanges.Click
        SaveChanges(False)
        ' ApplyChanges clears the provider's change flag, so FormClosing will not ask again for
        ' edits already written.
        mProvider.ApplyChanges()
        Me.Text = "Hex Edit - " & mfName
    End Sub


    Private _formFind As frmHexFind
    Private _findOptions As New FindOptions()

    ''' <summary>
    ''' Reuses the open find form, or builds a new one if it was never created or has been closed.
    ''' Every instance gets the same _findOptions object, so search settings carry over.
    ''' </summary>
    Private Sub mnuEditFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditFind.Click
        If _formFind Is Nothing Then
            _formFind = New frmHexFind
            _formFind.HexBox = Me.hexbox
            _formFind.FindOptions = _findOptions
            _formFind.Show()
        ElseIf _formFind.IsDisposed Then
            _formFind = New frmHexFind
            _formFind.HexBox = Me.hexbox
            _formFind.FindOptions = _findOptions
            _formFind.Show()
        Else
            _formFind.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Does the same as the Find menu, then searches straight away.
    ''' </summary>
    Private Sub mnuEditNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditNext.Click

        If _formFind Is Nothing Then
            _formFind = New frmHexFind
            _formFind.HexBox = Me.hexbox
            _formFind.FindOptions = _findOptions
            _formFind.Show()
            _formFind.FindNext()
        ElseIf _formFind.IsDisposed Then
            _formFind = Nothing
            _formFind = New frmHexFind
            _formFind.HexBox = Me.hexbox
            _formFind.FindOptions = _findOptions
            _formFind.Show()
            _formFind.FindNext()
        Else
            _formFind.Focus()
            _formFind.FindNext()
        End If
    End Sub
    Private Sub FindFile()
        Dim offset As Integer
        offset = (hexbox.CurrentLine - 1) * 16 + (hexbox.CurrentPositionInLine - 1) + mOffset
        ' On drive 1, 204800 bytes (800 sectors) are taken off before the sector is looked up.
        If cur_drive = 1 Then
            offset = offset - 51200 * 4
        End If
        sbStatusBar.Items(0).Text = "Please wait, seaching ..."
        Dim mLV As System.Windows.Forms.ListView
        If cur_drive = 0 Then
            mLV = fMainForm.lvwDB0
        Else
            mLV = fMainForm.lvwDB1
        End If
        Dim fName As String
        fName = SearchFile(mLV, offset \ 256)
        sbStatusBar.Items(0).Text = fName

    End Sub
    Private Sub mnuFileIdentify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileIdentify.Click
        FindFile()
    End Sub
    ''' <summary>
    ''' Subitems 4 and 5 hold a file's size and its start sector as hex text. A file spans sectors
    ''' start to start + (size - 1) \ 256. For example, size 300 hex (768) at sector 10 hex spans
    ''' sectors 16 to 18. A size of 0 gives (-1) \ 256 = 0, so only the start sector matches.
    ''' </summary>
    Private Function SearchFile(ByVal mLV As System.Windows.Forms.ListView, ByVal find_sector As Integer) As String
        ' PURPOSE: search mLV (list view) for the file that holds find_sector
        ' INPUT  : mLV (list view - left or right)
        ' RETURN : "$" below the root sector, an empty string, if the file is not found
        ' MODIFIES : mSelectedItem, the selection in mLV

        ' declarations:
        Dim file_size, file_sector As Integer

        If find_sector < GetRootSector(cur_drive) Then Return "$"

        ' The first item whose range contains the sector wins; later overlapping items are
        ' ignored.
        For Each mItem As System.Windows.Forms.ListViewItem In mLV.Items
            file_size = CInt("&H" & mItem.SubItems(4).Text)
            file_sector = CInt("&H" & mItem.SubItems(5).Text)

            If find_sector >= file_sector And find_sector <= file_sector + (file_size - 1) \ 256 Then
                ' Clears every selection first, so only the matched file ends up selected.
                For Each mItem2 As System.Windows.Forms.ListViewItem In mLV.Items
                    mItem2.Selected = False
                Next

                mSelectedItem = mItem
                mItem.Selected = True
                Return mItem.Text
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Each click in the hex box looks up the file under the cursor and shows its name in the
    ''' status bar.
    ''' </summary>
    Private Sub hexbox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles hexbox.Click
        FindFile()
    End Sub
    End Class
