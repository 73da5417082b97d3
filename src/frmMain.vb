' Runs the main window of a disc-image explorer. It loads or creates a one- or two-sided image and
' lists each side's catalogue, side 0 in lvwDB0 and side 1 in lvwDB1. Menu, key, mouse and drag
' actions go to catalogue routines such as NewDisc, DeleteFile, RenameFile and ImportFile. Shared
' state ties it together: gsRoot names the image and picks its layout through a ".DSD" test,
' cur_drive says which side an action uses, mSelectedItem is the row it acts on, and gDirty marks
' unsaved edits. Most edits change the image bytes and then call GetRootTitles to rebuild the list
' from them. View actions put a mode code in a new form's Tag before showing it.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class frmMain 
	Inherits System.Windows.Forms.Form
    Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim t_cmdline As String = ""

        ' fMainForm is set first so that later code reached through it during load already sees
        ' this form.
        fMainForm = Me
        ' Positions are stored as 15 times the pixel value, and frmMain_Closed writes Left * 15
        ' back. The default "8700" gives Left = 580 and "3900" gives Top = 260.
        Me.Left = CInt(GetSetting(My.Application.Info.Title, "Settings", "MainLeft", "8700") / 15)
        Me.Top = CInt(GetSetting(My.Application.Info.Title, "Settings", "MainTop", "3900") / 15)
        gsRoot = GetSetting(My.Application.Info.Title, "Settings", "Root", "C:\")
        ' The form is shown before the option flags are read and the first image is built, so the
        ' window is on screen while those steps run.
        Me.Show()

        ' Each option defaults to True when no setting has been saved. CBool parses the stored
        ' "True"/"False" text written by CStr in frmMain_Closed.
        mnuOptionsDelete.Checked = CBool(GetSetting(My.Application.Info.Title, "Settings", "DeleteLocked", CStr(True)))
        mnuOptionsOverwrite.Checked = CBool(GetSetting(My.Application.Info.Title, "Settings", "OverwriteLocked", CStr(True)))
        mnuOptionsInterleaved.Checked = CBool(GetSetting(My.Application.Info.Title, "Settings", "Interleaved", CStr(True)))

        ' The parameterless overload is used here. It builds a blank two-sided image without
        ' asking to save, because nothing can be dirty yet at startup.
        mnuDiscNew80DSD_Click()
        cur_drive = 0

        'Get command line parameters
        If Len(VB.Command) > 0 Then
            t_cmdline = VB.Command
            ' When the argument starts with a quote, its first and last characters are both
            ' dropped. For example, "C:\my disc.ssd" in quotes becomes C:\my disc.ssd. This
            ' assumes the closing quote is the last character.
            If VB.Left(t_cmdline, 1) = ControlChars.Quote Then t_cmdline = Mid(t_cmdline, 2, t_cmdline.Length - 2) '(remove ")
            ' The image is opened only if Dir finds the file. Otherwise the blank image made above
            ' stays loaded.
            If Dir(t_cmdline, FileAttribute.Normal) <> "" Then
                OpenImage(t_cmdline)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Startup-only variant of the New 80-track DSD menu action. It skips the save prompt and the
    ''' fixed window layout, and sizes the status bar from the current lvwDB0 width instead.
    ''' </summary>
    Public Sub mnuDiscNew80DSD_Click()
        gsRoot = "NewDisc.dsd"
        ' make 80 track SSD
        NewDisc(0, 80, False)
        ' make 80 track DSD
        NewDisc(1, 80, False)
        ' SizeControls reads the visibility of lvwDB1 and the current list widths, not its
        ' argument.
        SizeControls(lvwDB0.Width)
        ' Side 1 is listed before side 0, so the last list filled, and the one whose first row is
        ' selected, is side 0.
        GetRootTitles(1)
        GetRootTitles(0)
    End Sub
    ''' <summary>
    ''' Splits the status bar between the two lists. When lvwDB1 is hidden, panel 1 is blanked and
    ''' hidden and panel 0 takes the width of lvwDB0 alone. When it is shown, panel 0 also covers
    ''' the splitter, and panel 1 is narrowed by 35 plus the splitter width.
    ''' </summary>
    Public Sub SizeControls(ByRef X As Single)
        If lvwDB1.Visible Then
            Me.sbStatusBar.Items(1).Visible = True
            Me.sbStatusBar.Items(0).Width = lvwDB0.Width + imgSplitter.SplitterWidth
            Me.sbStatusBar.Items(1).Width = lvwDB1.Width - (35 + imgSplitter.SplitterWidth)
        Else
            Me.sbStatusBar.Items(1).Text = ""
            Me.sbStatusBar.Items(1).Visible = False

            Me.sbStatusBar.Items(0).Width = lvwDB0.Width
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds one side's list from the catalogue bytes in DiscImg. Each entry's name comes from
    ''' its first 8 bytes. The other columns come from GetFileAttr at the entry offset and from
    ''' GetLoad, GetExec, GetSize and GetSector at the same offset plus &amp;H100 (256 bytes further
    ''' on). Every edit action ends by calling this, so the list always mirrors the image.
    ''' Afterwards the first row becomes mSelectedItem and cur_drive is set to this side, but only
    ''' when the side has at least one file.
    ''' </summary>
    Public Sub GetRootTitles(ByRef drive As Integer)
        Dim t_entry As Integer
        Dim fname As String
        Dim nLength As Integer
        Dim mLV As ListView
        Dim DirOffset As Integer
        If drive = 0 Then
            mLV = lvwDB0
        Else
            mLV = lvwDB1
        End If
        fname = ""
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        ' The selected row is cleared because the rows it pointed to are about to be removed.
        mSelectedItem = Nothing

        'Update form title
        Me.Text = "DFS.NET Explorer - " & gsRoot
        ' A trailing "*" in the title marks unsaved changes.
        If gDirty Then Me.Text = Me.Text & "*"

        'Make Columns
        MakeRootColumns(drive)

        mLV.Items.Clear()
        ' Ascending sorting by item text is active while rows are added, so each row is placed by
        ' name as it is inserted.
        mLV.Sorting = System.Windows.Forms.SortOrder.Ascending
        'show each file in catalogue
        For t_entry = 0 To GetNumberOfDirEntries(drive) - 1
            ' GetDirOffset gives the byte position of this entry's name in DiscImg, counting from
            ' 0 for the first entry.
            DirOffset = GetDirOffset(drive, t_entry)
            fname = ""
            For nLength = 0 To 6
                ' Each of the 7 name bytes has its top bit masked off with &H7F, so values 128 to
                ' 255 map onto 0 to 127 before Chr.
                fname = fname & Chr(DiscImg(DirOffset + nLength) And &H7F).ToString

            Next nLength
            ' A carriage return ends the name early. If the CR is at index 3, for example, nLength
            ' becomes 4 and only the first 3 characters are kept.
            nLength = fname.IndexOf(vbCr) + 1
            If nLength > 0 Then
                fname = fname.Substring(0, Math.Min(nLength - 1, fname.Length))
            End If
            ' An entry whose first name byte is zero ends the listing, even if the entry count is
            ' larger.
            If Asc(fname.Chars(0)) = &H0 Then Exit For
            'gets next filename
            fname = Chr(DiscImg(DirOffset + 7) And &H7F).ToString & "." & fname.Trim
            ' The key is "F" plus the name, and the image key is "book". The list's item text is
            ' the full prefixed name that DeleteFile, LockFile and RenameFile later receive.
            mItem = mLV.Items.Add("F" & fname, fname, "book")
            ' The subitems are added in the column order set by MakeRootColumns: 1 Attr, 2 Load, 3
            ' Exec, 4 Size, 5 Sector. The export, drag and address code read these by index.
            mItem.SubItems.Add(GetFileAttr(DirOffset))

            mItem.SubItems.Add(GetLoad(DirOffset + &H100))
            mItem.SubItems.Add(GetExec(DirOffset + &H100))
            mItem.SubItems.Add(GetSize(DirOffset + &H100))
            mItem.SubItems.Add(GetSector(DirOffset + &H100))
            'NOTE: Do NOT set .Selected until AFTER SubItems have been added
            mItem.Selected = False
        Next t_entry
        ' Rows were compared while their columns were still missing, so a column sort is redone now.
        mLV.Sort()


        'Get Free Space For Title Bar
        ShowFree(drive)
        ' The wait cursor is cleared before selecting the first row. Selecting raises
        ' ItemSelectionChanged, which sets mSelectedItem and cur_drive again for the same list.
        Me.Cursor = System.Windows.Forms.Cursors.Default
        If mLV.Items.Count > 0 Then
            mSelectedItem = mLV.Items.Item(0)
            mSelectedItem.Selected = True
            cur_drive = drive
        End If
    End Sub
    ''' <summary>
    ''' Recreates the six columns on the chosen list. Their positions are the subitem indices that
    ''' the rest of this form reads, so reordering them would shift every SubItems(n) lookup.
    ''' </summary>
    Public Sub MakeRootColumns(ByRef drive As Integer)
        Dim RV As ListView
        If drive = 0 Then
            RV = lvwDB0
        Else
            RV = lvwDB1
        End If
        'Make Columns
        RV.Columns.Clear()

        RV.Columns.Add("Filename", 80)
        RV.Columns.Add("Attr", 30)
        RV.Columns.Add("Load", 59)
        RV.Columns.Add("Exec", 59)
        RV.Columns.Add("Size", 59)
        RV.Columns.Add("Sector", 50)

        ' The list is sorted and cleared here, so callers start from an empty list with fresh
        ' columns.
        RV.Sort()
        RV.Items.Clear()
    End Sub
	Private Sub mnuDiscOpen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDiscOpen.Click
        Dim curpath As String

        ' Unsaved edits are offered for saving before the open dialog replaces the image.
        If gDirty Then
            QuerySaveChanges()
        End If
        curpath = GetSetting(My.Application.Info.Title, "Settings", "Root", "C:\")
        dlgCommonDialogOpen.FileName = ""
        dlgCommonDialogOpen.Title = "Open DFS Disc Image"
        dlgCommonDialogOpen.Filter = "DFS Disc (*.img;*.ssd;*.dsd)|*.img;*.ssd;*.dsd"
        dlgCommonDialogOpen.ShowDialog()
        ' Nothing happens when the dialog returns with no file name. A name that Dir cannot find
        ' is reported, and the current image is kept.
        If Err.Number <> VB.Constants.vbCancel Then
            If dlgCommonDialogOpen.FileName <> "" Then
                If Dir(dlgCommonDialogOpen.FileName) = "" Then
                    MessageBox.Show("File Not Found : " & dlgCommonDialogOpen.FileName, Application.ProductName)
                    Exit Sub
                End If
                OpenImage(dlgCommonDialogOpen.FileName)

            End If
        End If
    End Sub
    ''' <summary>
    ''' Loads an image and sets the window layout from its name. A name containing ".DSD" anywhere,
    ''' in any case, is loaded as two sides and shows both lists at width 744. Any other name, such
    ''' as "game.img", is loaded as one side and shows only lvwDB0 at width 382. The path is saved
    ''' as the "Root" setting before loading, so the open dialog and next start use it.
    ''' </summary>
    Public Sub OpenImage(ByRef sName As String)
        ' When called from mnuDiscOpen_Click after a No answer, gDirty is already cleared, so this
        ' second check does not ask again.
        If gDirty Then QuerySaveChanges()
        gsRoot = sName
        SaveSetting(My.Application.Info.Title, "Settings", "Root", gsRoot)

        If gsRoot.ToUpper.IndexOf(".DSD") >= 0 Then
            LoadDisc_DSD(gsRoot)
            Me.lvwDB1.Visible = True
            Me.Width = 744
            Me.imgSplitter.SplitterDistance = 358
            sbStatusBar.Items(1).Visible = True
            sbStatusBar.Items(0).Width = 362
            sbStatusBar.Items(1).Width = 319
            ' Side 1 is listed first so that side 0 ends up current with its first row selected.
            GetRootTitles(1)
            GetRootTitles(0)
        Else
            LoadDisc_SSD(gsRoot)
            Me.lvwDB1.Visible = False
            Me.Width = 382
            imgSplitter.SplitterDistance = 358
            sbStatusBar.Items(0).Width = 319
            sbStatusBar.Items(1).Text = ""
            ' cur_drive is forced to 0 because an empty side-0 list would otherwise leave it at
            ' whatever it was, possibly 1.
            cur_drive = 0
            GetRootTitles(0)
        End If
    End Sub
    Public Sub QuerySaveChanges()
        ' Answering No clears the flag, so the changes are dropped and no later check asks again.
        ' A save that is cancelled, refused or fails leaves the flag set.
        If MessageBox.Show("Save your changes now ?", "Changes will be lost", MessageBoxButtons.YesNo) = System.Windows.Forms.DialogResult.Yes Then
            Disc_Save(False)
        Else
            gDirty = False
        End If
    End Sub
    ''' <summary>
    ''' Writes the image to disk. When ask is True, or the name still starts with "NewDisc" (as
    ''' every new image does), the user picks a path first. Otherwise the image is saved over
    ''' gsRoot. A cancelled dialog or an empty name leaves gsRoot and the file unchanged.
    ''' </summary>
    Private Sub Disc_Save(ByVal ask As Boolean)
        ' Any exception inside this block is caught and its message shown, and the title is then
        ' left as it was.
        Try
            ' A False result from CheckReg(True) ends the save before any dialog is shown.
            If CheckReg(True) = False Then
                Exit Sub
            End If
            If ask Or VB.Left(gsRoot, 7) = "NewDisc" Then
                dlgCommonDialogSave.FileName = gsRoot
                dlgCommonDialogSave.Title = "Save DFS Disc Image As"
                dlgCommonDialogSave.Filter = "DFS Disc (*.img;*.ssd;*.dsd)|*.img;*.ssd;*.dsd"
                If dlgCommonDialogSave.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
                ' The chosen name is copied into the open dialog, so a later Open starts from it.
                dlgCommonDialogOpen.FileName = dlgCommonDialogSave.FileName
                If Err.Number = VB.Constants.vbCancel Then
                    Exit Sub
                End If
                If dlgCommonDialogOpen.FileName = "" Then
                    Exit Sub
                End If
                gsRoot = dlgCommonDialogOpen.FileName
            End If
            ' The ".DSD" test picks the same two-sided or one-sided writer that OpenImage used to
            ' load.
            If gsRoot.ToUpper.IndexOf(".DSD") >= 0 Then
                SaveDisc_DSD(gsRoot)
            Else
                SaveDisc_SSD(gsRoot)
            End If
            'Update form title
            Me.Text = "DFS.NET Explorer - " & gsRoot
            ' The "*" is added only if gDirty is still set after the writer returns.
            If gDirty Then Me.Text = Me.Text & "*"
        Catch excep As Exception
            MessageBox.Show(excep.Message, Application.ProductName)
        End Try
    End Sub
    ''' <summary>
    ''' Each view action does nothing without a selected row. It creates a new view form, stores a
    ''' mode code in Tag ("1" for this hex view), then calls Show and Show_File in that order, so
    ''' Tag is already set when either runs.
    ''' </summary>
    Private Sub mnuFileViewHex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileViewHex.Click
        If Not mSelectedItem Is Nothing Then
            frmView.DefInstance = frmView.CreateInstance()
            frmView.DefInstance.Tag = "1"
            frmView.DefInstance.Show()
            frmView.DefInstance.Show_File()
        End If
    End Sub
    ''' <summary>
    ''' Only a row becoming selected updates mSelectedItem. A deselection leaves the previous row in
    ''' place, while cur_drive follows whichever list raised the event.
    ''' </summary>
    Private Sub lvwDB0_ItemSelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lvwDB0.ItemSelectionChanged
        cur_drive = 0
        If e.IsSelected Then mSelectedItem = e.Item
    End Sub
    Private Sub lvwDB1_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lvwDB1.ItemSelectionChanged
        cur_drive = 1
        If e.IsSelected Then mSelectedItem = e.Item
    End Sub
    Private Sub mnuFileViewDis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileViewDis.Click
        If Not mSelectedItem Is Nothing Then
            frmView.DefInstance = frmView.CreateInstance()
            frmView.DefInstance.Tag = "6"
            frmView.DefInstance.Show()
            frmView.DefInstance.Show_File()
        End If
    End Sub
    Private Sub mnuFileViewBasic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileViewBasic.Click
        If Not mSelectedItem Is Nothing Then
            frmView.DefInstance = frmView.CreateInstance()
            frmView.DefInstance.Tag = "2"
            frmView.DefInstance.Show()
            frmView.DefInstance.Show_File()
        End If
    End Sub
    Private Sub mnuFileViewText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileViewText.Click
        If Not mSelectedItem Is Nothing Then
            frmView.DefInstance = frmView.CreateInstance()
            frmView.DefInstance.Tag = "0"
            frmView.DefInstance.Show()
            frmView.DefInstance.Show_File()
        End If
    End Sub
    ''' <summary>
    ''' The teletext view is shown through gTeletextForm with Tag "0", and unlike the other views no
    ''' Show_File call follows.
    ''' </summary>
    Private Sub mnuFileViewTeletext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileViewTeletext.Click
        If Not mSelectedItem Is Nothing Then
            gTeletextForm = frmTeletext.CreateInstance()
            gTeletextForm.Tag = "0"
            gTeletextForm.Show()
        End If
    End Sub

    ''' <summary>
    ''' This view goes through gViewForm instead of frmView.DefInstance, with mode code "7".
    ''' </summary>
    Private Sub mnuFileViewWordWise_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileViewWordWise.Click
        If Not mSelectedItem Is Nothing Then
            gViewForm = frmView.CreateInstance
            gViewForm.Tag = "7"
            gViewForm.Show()
            gViewForm.Show_File()
        End If
    End Sub
    ''' <summary>
    ''' The screen-mode views share frmMode and differ only in the Tag code ("0", "1", "2", "4" or
    ''' "5"), which matches the mode number in each handler's name.
    ''' </summary>
    Private Sub mnuFileViewMode0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileViewMode0.Click
        If Not mSelectedItem Is Nothing Then
            frmMode.DefInstance = frmMode.CreateInstance()
            frmMode.DefInstance.Tag = "0"
            frmMode.DefInstance.Show()
            frmMode.DefInstance.Show_File()
        End If
    End Sub
    Private Sub mnuFileViewMode1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileViewMode1.Click
        If Not mSelectedItem Is Nothing Then
            frmMode.DefInstance = frmMode.CreateInstance()
            frmMode.DefInstance.Tag = "1"
            frmMode.DefInstance.Show()
            frmMode.DefInstance.Show_File()
        End If
    End Sub
    Private Sub mnuFileViewMode2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileViewMode2.Click
        If Not mSelectedItem Is Nothing Then
            frmMode.DefInstance = frmMode.CreateInstance()
            frmMode.DefInstance.Tag = "2"
            frmMode.DefInstance.Show()
            frmMode.DefInstance.Show_File()
        End If
    End Sub
    Private Sub mnuFileViewMode4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileViewMode4.Click
        If Not mSelectedItem Is Nothing Then
            frmMode.DefInstance = frmMode.CreateInstance()
            frmMode.DefInstance.Tag = "4"
            frmMode.DefInstance.Show()
            frmMode.DefInstance.Show_File()
        End If
    End Sub
    Private Sub mnuFileViewMode5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileViewMode5.Click
        If Not mSelectedItem Is Nothing Then
            frmMode.DefInstance = frmMode.CreateInstance()
            frmMode.DefInstance.Tag = "5"
            frmMode.DefInstance.Show()
            frmMode.DefInstance.Show_File()
        End If
    End Sub
    Private Sub imgSplitter_SplitterMoving(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterCancelEventArgs) Handles imgSplitter.SplitterMoving
    End Sub
    Private Sub imgSplitter_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles imgSplitter.SplitterMoved
    End Sub
    ''' <summary>
    ''' Compacts the current side, then rebuilds its list so sector numbers reflect the moved files.
    ''' </summary>
    Public Sub mnuDiscCompact_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDiscCompact.Click
        Compact(cur_drive)
        GetRootTitles(cur_drive)
    End Sub
    ''' <summary>
    ''' Each New-disc action offers to save unsaved edits, names the image "NewDisc.ssd" or
    ''' "NewDisc.dsd" so that the next save asks for a path, builds the side or sides, and applies
    ''' the same fixed one-list or two-list layout that OpenImage uses.
    ''' </summary>
    Public Sub mnuDiscNew40SSDWatford_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDiscNew40SSDWatford.Click
        If gDirty Then QuerySaveChanges()
        gsRoot = "NewDisc.ssd"

        ' make 40 track SSD in Watford DFS mode
        NewDisc(0, 40, True)
		Me.lvwDB1.Visible = False
		
        Me.Width = 382
        imgSplitter.SplitterDistance = 358
        sbStatusBar.Items(0).Width = 319
        cur_drive = 0
        GetRootTitles(0)

    End Sub
    Public Sub mnuDiscNew80DSDWatford_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDiscNew80DSDWatford.Click
        If gDirty Then QuerySaveChanges()
        gsRoot = "NewDisc.dsd"

        ' make 80 track SSD in Watford DFS mode
        NewDisc(0, 80, True)
        ' make 80 track DSD in Watford DFS mode LAST
        NewDisc(1, 80, True)
		
        Me.lvwDB1.Visible = True
        Me.Width = 744
        imgSplitter.SplitterDistance = 358
        sbStatusBar.Items(1).Visible = True
        sbStatusBar.Items(0).Width = 362
        sbStatusBar.Items(1).Width = 319
        GetRootTitles(1)
        GetRootTitles(0)

    End Sub
    Public Sub mnuDiscNew80SSDWatford_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDiscNew80SSDWatford.Click
        If gDirty Then QuerySaveChanges()
        gsRoot = "NewDisc.ssd"

        ' make 80 track SSD in Watford DFS mode
        NewDisc(0, 80, True)
		Me.lvwDB1.Visible = false
		
        Me.Width = 382
        Me.imgSplitter.SplitterDistance = 358 
        sbStatusBar.Items(0).Width = 319
        cur_drive = 0
        GetRootTitles(0)

    End Sub
    Public Sub mnuDiscTitle_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDiscTitle.Click
        frmTitle.CreateInstance.Show()
    End Sub
    Public Sub mnuDiscBoot_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDiscBoot.Click
        frmBoot.CreateInstance.Show()
    End Sub
    ''' <summary>
    ''' Map and catalogue views need no selected row. They use Tag codes "3", "4" and "5" on a new
    ''' view form.
    ''' </summary>
    Public Sub mnuDiscMap_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDiscMap.Click
        frmView.DefInstance = frmView.CreateInstance()
        frmView.DefInstance.Tag = "3"
        frmView.DefInstance.Show()
        frmView.DefInstance.Show_File()
    End Sub
    Public Sub mnuDiscNew40SSD_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDiscNew40SSD.Click
        If gDirty Then QuerySaveChanges()
        gsRoot = "NewDisc.ssd"

        ' make 40 track SSD
        NewDisc(0, 40, False)
		Me.lvwDB1.Visible = False
		
        Me.Width = 382
        Me.imgSplitter.SplitterDistance = 358
        sbStatusBar.Items(0).Width = 319
        cur_drive = 0
        GetRootTitles(0)

    End Sub
    Public Sub mnuDiscNew80DSD_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDiscNew80DSD.Click
        If gDirty Then QuerySaveChanges()
        gsRoot = "NewDisc.dsd"

        NewDisc(0, 80, False)

        NewDisc(1, 80, False)
        lvwDB1.Visible = true
		
        Me.Width = 744
        Me.imgSplitter.SplitterDistance = 358
		
        sbStatusBar.Items(1).Visible = True
        sbStatusBar.Items(0).Width = 362
        sbStatusBar.Items(1).Width = 319
        GetRootTitles(1)
        GetRootTitles(0)

    End Sub
    Public Sub mnuDiscNew80SSD_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDiscNew80SSD.Click
        If gDirty Then QuerySaveChanges()
        gsRoot = "NewDisc.ssd"

        ' make 80 track SSD
        NewDisc(0, 80, False)
		Me.lvwDB1.Visible = False
		
        Me.Width = 382
        imgSplitter.SplitterDistance = 358 
		sbStatusBar.Items(0).Width = 319
        cur_drive = 0
        GetRootTitles(0)

    End Sub
    ''' <summary>
    ''' Save As confirms first and then always asks for a path, because Disc_Save(True) shows the
    ''' dialog whatever the current name is.
    ''' </summary>
    Public Sub mnuDiscSaveAs_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDiscSaveAs.Click
        If MessageBox.Show("Are You Sure ?", "Save Changes", MessageBoxButtons.YesNo) = System.Windows.Forms.DialogResult.No Then
            Exit Sub
        End If
        Disc_Save(True)
    End Sub
    Public Sub mnuDiscClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDiscClose.Click
        If gDirty Then QuerySaveChanges()
        ' Closing raises frmMain_Closed, which checks gDirty again. After a Yes or No answer here
        ' the flag is already handled.
        Me.Close()
    End Sub
    Public Sub mnuDiscViewCat_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDiscViewCat.Click
        frmView.DefInstance = frmView.CreateInstance()
        frmView.DefInstance.Tag = "4"
        frmView.DefInstance.Show()
        frmView.DefInstance.Show_File()
    End Sub
    Public Sub mnuDiscViewEx_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDiscViewEx.Click
        frmView.DefInstance = frmView.CreateInstance()
        frmView.DefInstance.Tag = "5"
        frmView.DefInstance.Show()
        frmView.DefInstance.Show_File()
    End Sub
    ''' <summary>
    ''' Each click flips the direction stored in the list's Tag and installs a new comparer for the
    ''' clicked column. Assigning ListViewItemSorter re-sorts at once. Tag starts as Nothing, which
    ''' does not equal Ascending, so the first click sorts ascending and the second descending,
    ''' whichever column is clicked.
    ''' </summary>
    Public Sub lvwDB0_ColumnClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ColumnClickEventArgs) Handles lvwDB0.ColumnClick

        Dim ColumnNumber As Integer

        ColumnNumber = eventArgs.Column
        If lvwDB0.Tag = System.Windows.Forms.SortOrder.Ascending Then
            lvwDB0.Tag = System.Windows.Forms.SortOrder.Descending
        Else
            lvwDB0.Tag = System.Windows.Forms.SortOrder.Ascending
        End If
        'Sort Using Custom IComparer
        Dim itemCompare As ListViewItemComparer = New ListViewItemComparer(ColumnNumber, lvwDB0.Tag)
        lvwDB0.ListViewItemSorter = itemCompare
    End Sub
    ''' <summary>
    ''' Same as lvwDB0_ColumnClick, with a separate direction kept in lvwDB1.Tag.
    ''' </summary>
    Public Sub lvwDB1_ColumnClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ColumnClickEventArgs) Handles lvwDB1.ColumnClick

        Dim ColumnNumber As Integer

        ColumnNumber = eventArgs.Column
        If lvwDB1.Tag = System.Windows.Forms.SortOrder.Ascending Then
            lvwDB1.Tag = System.Windows.Forms.SortOrder.Descending
        Else
            lvwDB1.Tag = System.Windows.Forms.SortOrder.Ascending
        End If
        'Sort Using Custom IComparer
        Dim itemCompare As ListViewItemComparer = New ListViewItemComparer(ColumnNumber, lvwDB1.Tag)
        lvwDB1.ListViewItemSorter = itemCompare
    End Sub

    Private Sub Ctx_mnuFile_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Ctx_mnuFile.Opening

        'When popping up a ContextMenuStrip after a Main Menu Strip with subitems, ie sub-menu
        'An error is raised if you try and open the Ctx_mnuFile before clearing it of un-selected subitems.
        'This is a quick way to move them independently to the Drop Down list.

        Dim fileitems As List(Of ToolStripItem) = New List(Of ToolStripItem)

        Ctx_mnuFile.Items.Clear()
        For Each c As ToolStripItem In Me.mnuFile.DropDownItems
            fileitems.Add(c)
        Next
        For Each ts As ToolStripItem In fileitems
            Me.Ctx_mnuFile.Items.Add(ts)
        Next

        e.Cancel = False
    End Sub

    ''' <summary>
    ''' Copying to a separate list first avoids changing Ctx_mnuFile.Items while enumerating it,
    ''' since each Add moves the item out of that collection.
    ''' </summary>
    Private Sub Ctx_mnuFile_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosingEventArgs) Handles Ctx_mnuFile.Closing

        'This moves all items from the Ctx_mnuFile back to the mnuFile Drop Down List Items
        'i.e. The Main Menu items

        Dim t_listOfMMI As List(Of ToolStripItem) = New List(Of ToolStripItem)

        For Each x As ToolStripItem In Ctx_mnuFile.Items
            t_listOfMMI.Add(x)
        Next
        For Each t_ts As ToolStripItem In t_listOfMMI
            mnuFile.DropDownItems.Add(t_ts)
        Next


    End Sub
    ''' <summary>
    ''' Handles both lists. The row under the pointer, or Nothing, becomes mSelectedItem, and
    ''' cur_drive is set from which list was pressed.
    ''' </summary>
    Private Sub lvwDB0_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvwDB0.MouseDown, lvwDB1.MouseDown

        Dim button As System.Windows.Forms.MouseButtons = e.Button
        'The sender is the ListView that was clicked
        Dim t_lvw As System.Windows.Forms.ListView
        t_lvw = CType(sender, System.Windows.Forms.ListView)
        Dim t_li As System.Windows.Forms.ListViewItem = t_lvw.GetItemAt(e.X, e.Y)

        ' A click on blank space leaves no file selected, so no action uses a row of the other
        ' list.
        mSelectedItem = t_li
        If (sender Is Me.lvwDB0) Then cur_drive = 0
        If (sender Is Me.lvwDB1) Then cur_drive = 1

        'Context Menu
        If (Not (mSelectedItem Is Nothing)) Then
            If button = System.Windows.Forms.MouseButtons.Right Then
                ' The menu opens at the pointer position converted to form client coordinates. A
                ' right-click on blank space shows no menu.
                Ctx_mnuFile.Show(Me, Me.PointToClient(System.Windows.Forms.Cursor.Position).X, Me.PointToClient(System.Windows.Forms.Cursor.Position).Y)
            End If
        End If
    End Sub

    Public Sub mnuHelpRegister_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpRegister.Click
        frmRegister.DefInstance.Show()
    End Sub
    Public Sub mnuHelpAbout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpAbout.Click

        frmAbout.DefInstance.Show()

    End Sub
    ''' <summary>
    ''' Edits the selected file's load and exec addresses. The current column text goes into a_load
    ''' and a_exec, and the modal frmAddr is shown. The file is changed only when a_change is True
    ''' after the dialog closes. Only this row's Load and Exec cells are then refreshed from the
    ''' image, not the whole list. GetPos returning -1 means the name was not found on the current
    ''' side, and then no cell is updated.
    ''' </summary>
    Public Sub mnuFileAddresses_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileAddresses.Click
        Dim t_entry As Integer
        If Not (mSelectedItem Is Nothing) Then
            a_load = mSelectedItem.SubItems(2).Text
            a_exec = mSelectedItem.SubItems(3).Text
            frmAddr.CreateInstance().ShowDialog()
            If a_change = True Then
                SetFileAddr(mSelectedItem.Text, a_load, a_exec)
                t_entry = GetPos(cur_drive, mSelectedItem.Text)

                If t_entry <> -1 Then
                    Dim DirOffset As Integer
                    DirOffset = GetDirOffset(cur_drive, t_entry)
                    mSelectedItem.SubItems(2).Text = GetLoad(DirOffset + &H100)
                    mSelectedItem.SubItems(3).Text = GetExec(DirOffset + &H100)
                    ShowFree(cur_drive)
                End If
            End If
        End If
    End Sub
    Public Sub mnuFileRename_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileRename.Click
        If Not (mSelectedItem Is Nothing) Then
            mSelectedItem.BeginEdit()
        End If
    End Sub
    ''' <summary>
    ''' Selecting each row raises ItemSelectionChanged, which leaves mSelectedItem at the last row.
    ''' It is then set back to row 0, which an empty list skips.
    ''' </summary>
    Public Sub mnuFileSelectAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileSelectAll.Click
        Dim mNumItems As Integer
        Dim mItemNumber As Integer
        Dim mLV As ListView
        If cur_drive = 0 Then
            mLV = lvwDB0
        Else
            mLV = lvwDB1
        End If

        'Select all items
        mNumItems = mLV.Items.Count
        For mItemNumber = 1 To mNumItems
            mLV.Items.Item(mItemNumber - 1).Selected = True
        Next

        If mLV.Items.Count > 0 Then mSelectedItem = mLV.Items.Item(0)

        mLV.Focus()
        mLV.Refresh()
    End Sub
    ''' <summary>
    ''' Every selected row on the current side is passed by name to DeleteFile, along with the
    ''' DeleteLocked option. The list is rebuilt only after the loop, so the indices stay valid
    ''' while files are removed. A null mSelectedItem blocks the whole action even if rows are
    ''' selected.
    ''' </summary>
    Public Sub mnuFileDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileDelete.Click
        Dim mNumItems As Integer
        Dim mItemNumber As Integer
        Dim mLV As ListView
        If cur_drive = 0 Then
            mLV = lvwDB0
        Else
            mLV = lvwDB1
        End If
        If Not (mSelectedItem Is Nothing) Then
            mNumItems = mLV.Items.Count
            For mItemNumber = 1 To mNumItems
                If mLV.Items.Item(mItemNumber - 1).Selected Then
                    DeleteFile(mLV.Items.Item(mItemNumber - 1).Text, mnuOptionsDelete.Checked)
                End If
            Next
            GetRootTitles(cur_drive)
        End If
    End Sub
    ''' <summary>
    ''' Lock and Unlock follow the same pattern as Delete: one call per selected name, then a single
    ''' rebuild so the Attr column shows the new state.
    ''' </summary>
    Public Sub mnuFileLock_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileLock.Click
        Dim mNumItems As Integer
        Dim mItemNumber As Integer
        Dim mLV As ListView
        If cur_drive = 0 Then
            mLV = lvwDB0
        Else
            mLV = lvwDB1
        End If
        If Not (mSelectedItem Is Nothing) Then
            mNumItems = mLV.Items.Count
            For mItemNumber = 1 To mNumItems
                If mLV.Items.Item(mItemNumber - 1).Selected Then
                    LockFile(mLV.Items.Item(mItemNumber - 1).Text)
                End If
            Next
            GetRootTitles(cur_drive)
        End If
    End Sub
    Public Sub mnuFileUnlock_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileUnlock.Click
        Dim mNumItems As Integer
        Dim mItemNumber As Integer
        Dim mLV As ListView
        If cur_drive = 0 Then
            mLV = lvwDB0
        Else
            mLV = lvwDB1
        End If
        If Not (mSelectedItem Is Nothing) Then
            mNumItems = mLV.Items.Count
            For mItemNumber = 1 To mNumItems
                If mLV.Items.Item(mItemNumber - 1).Selected Then
                    UnlockFile(mLV.Items.Item(mItemNumber - 1).Text)
                End If
            Next
            GetRootTitles(cur_drive)
        End If
    End Sub
    ''' <summary>
    ''' Writes each selected file to a chosen folder as a host file plus a one-line ".INF" file. The
    ''' hex Size and Sector columns locate the data in DiscImg, and DFS_TO_DOS makes the host file
    ''' name.
    ''' </summary>
    Public Sub mnuFileExport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileExport.Click
        Dim mNumItems As Integer
        Dim mItemNumber As Integer
        Dim mLV As ListView
        If cur_drive = 0 Then
            mLV = lvwDB0
        Else
            mLV = lvwDB1
        End If
        Dim t_filedata() As Byte
        Dim t_fsize As Integer
        Dim t_fsec As Integer
        Dim t_fptr As Integer
        Dim mFileName As String = ""

        'Get Dest Dir
        fldBrowser.ShowDialog()
        ' A cancelled folder dialog leaves SelectedPath empty, and nothing is written.
        If fldBrowser.SelectedPath = "" Then Exit Sub

        'Export Selected Files
        mNumItems = mLV.Items.Count
        For mItemNumber = 1 To mNumItems
            If mLV.Items.Item(mItemNumber - 1).Selected Then
                ' The columns hold hex text, so "&H" is prefixed before CInt. For example, "1A0"
                ' gives 416.
                t_fsize = CInt("&H" & mLV.Items.Item(mItemNumber - 1).SubItems(4).Text) 'File Size
                t_fsec = CInt("&H" & mLV.Items.Item(mItemNumber - 1).SubItems(5).Text) 'File Sector
                mFileName = DFS_TO_DOS(mLV.Items.Item(mItemNumber - 1).Text)

                'export file data
                If t_fsize > 0 Then

                    ReDim t_filedata(t_fsize - 1)
                    ' byte offset = sector * 256, drive 1 starts after 80 tracks of 10 sectors
                    t_fptr = (t_fsec * 256) + (cur_drive * 256 * 80 * 10)

                    For i As Integer = 0 To t_fsize - 1
                        t_filedata(i) = DiscImg(t_fptr + i)
                    Next i
                    My.Computer.FileSystem.WriteAllBytes(fldBrowser.SelectedPath & "\" & mFileName, t_filedata, False)
                Else
                    ' A zero-length file is still created, so every exported name has its data
                    ' file next to its .INF.
                    My.Computer.FileSystem.WriteAllText(fldBrowser.SelectedPath & "\" & mFileName, "", False)
                End If
                FileOpen(1, fldBrowser.SelectedPath & "\" & mFileName & ".INF", OpenMode.Output)
                ' The .INF line is the image name padded or cut to 10 characters, then load, exec,
                ' size and attribute, each followed by a space. "$.HELLO" becomes "$.HELLO   ".
                PrintLine(1, ((mLV.Items.Item(mItemNumber - 1).Text & New String(" ", 10)).Substring(0, 10)) _
                  & " " & mLV.Items.Item(mItemNumber - 1).SubItems(2).Text _
                  & " " & mLV.Items.Item(mItemNumber - 1).SubItems(3).Text _
                  & " " & mLV.Items.Item(mItemNumber - 1).SubItems(4).Text _
                  & " " & mLV.Items.Item(mItemNumber - 1).SubItems(1).Text _
                  & " ")
                ' File number 1 is closed before the next row reuses it.
                FileClose(1)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Delete, F2 and F5 map to the delete, rename and reload actions on the current side. Ctrl+A
    ''' selects all.
    ''' </summary>
    Private Sub lvwDB_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles lvwDB0.KeyDown, lvwDB1.KeyDown
        Dim KeyCode As Integer = eventArgs.KeyCode
        ' Modifier flags sit above bit 16 of KeyData. For Ctrl+A, KeyData is &H20041, which
        ' divided by &H10000 is about 2.001 and rounds to 2. Shift+Ctrl+A gives 3, which does not
        ' match.
        Dim Shift As Integer = eventArgs.KeyData / &H10000
        Try
            If KeyCode = System.Windows.Forms.Keys.Delete Then
                mnuFileDelete_Click(mnuFileDelete, New System.EventArgs())
            End If
            If KeyCode = System.Windows.Forms.Keys.F2 Then
                mnuFileRename_Click(mnuFileRename, New System.EventArgs())
            End If
            If KeyCode = System.Windows.Forms.Keys.F5 Then
                GetRootTitles(cur_drive)
            End If
            If KeyCode = System.Windows.Forms.Keys.A And Shift = 2 Then
                mnuFileSelectAll_Click(mnuFileSelectAll, New System.EventArgs())
            End If
        Finally
            ' Handled is set only when KeyCode is None, so the list still sees every real key,
            ' including the shortcuts above.
            eventArgs.Handled = (KeyCode = System.Windows.Forms.Keys.None)
        End Try
    End Sub
    ''' <summary>
    ''' Commits an in-place rename through RenameFile and always cancels the list's own edit.
    ''' </summary>
    Private Sub lvwDB_AfterLabelEdit(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.LabelEditEventArgs) Handles lvwDB0.AfterLabelEdit, lvwDB1.AfterLabelEdit
        Dim NewLabel As String
        If mSelectedItem Is Nothing Then
            eventArgs.CancelEdit = True
            Exit Sub
        End If
        NewLabel = eventArgs.Label
        ' A Nothing label means the user left the edit without changing the text.
        If NewLabel Is Nothing Then
            eventArgs.CancelEdit = True
            Exit Sub
        End If
        ' Surrounding spaces are dropped, and a name that is then empty is rejected without
        ' calling RenameFile.
        NewLabel = NewLabel.Trim
        If NewLabel = "" Then
            eventArgs.CancelEdit = True
            Exit Sub
        End If
        If Not (mSelectedItem Is Nothing) Then
            ' A False result from RenameFile reloads the list, which shows the new name, so the
            ' edit is cancelled: its label would land on the row now at the old index. True
            ' restores the old label.
            If RenameFile(NewLabel, mSelectedItem.Text, mnuOptionsDelete.Checked) = False Then
                eventArgs.CancelEdit = True
                GetRootTitles(cur_drive)
            Else
                eventArgs.CancelEdit = True
            End If
        Else
            eventArgs.CancelEdit = True
        End If
    End Sub

    ''' <summary>
    ''' Imports each dropped host file onto side 0 in drop order. The first ImportFile that returns
    ''' True stops the rest. i is set to 0 before every call and before the rebuild, so the side
    ''' number used is 0 whatever ImportFile leaves in the variable.
    ''' </summary>
    Private Sub lvwDB0_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvwDB0.DragDrop
		Dim t_files() As String = e.Data.GetData(DataFormats.FileDrop)
        Dim i As Integer
        Dim s As String

        cur_drive = 0
        For Each s In t_files
            i = 0
            If ImportFile(i, s) Then
                Exit For
            End If
        Next s
        i = 0
        GetRootTitles(i)
	End Sub
    ''' <summary>
    ''' Same as lvwDB0_DragDrop for side 1.
    ''' </summary>
    Private Sub lvwDB1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvwDB1.DragDrop
		Dim t_files() As String = e.Data.GetData(DataFormats.FileDrop)
        Dim i As Integer
        Dim s As String

        cur_drive = 1
        For Each s In t_files
            i = 1
            If ImportFile(i, s) Then
                Exit For
            End If
        Next s
        i = 1
        GetRootTitles(i)
    End Sub

    ''' <summary>
    ''' Only file drops from the host are accepted, and they are always shown as copies.
    ''' </summary>
    Private Sub lvwDB_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvwDB1.DragEnter, lvwDB0.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub
    Private Sub lvwDB_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwDB1.DragLeave, lvwDB0.DragLeave
    End Sub
    Private Sub lvwDB_GiveFeedback(ByVal sender As Object, ByVal e As System.Windows.Forms.GiveFeedbackEventArgs) Handles lvwDB1.GiveFeedback, lvwDB0.GiveFeedback
        e.UseDefaultCursors = True
    End Sub
    ''' <summary>
    ''' Dragging rows out first exports each selected file and its .INF to the temporary folder,
    ''' exactly as in mnuFileExport_Click. It then starts a file drop that lists all those paths, so
    ''' the target copies real files.
    ''' </summary>
    Private Sub lvwDB_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lvwDB1.ItemDrag, lvwDB0.ItemDrag
        Dim t_size As Integer
        Dim t_sector As Integer
        Dim t_filedata() As Byte
        Dim t_fileentry As String = ""
        Dim t_fptr As Integer
        Dim t_NumFiles As Integer
        ' Two paths are stored per file. The array has indices 0 to 128.
        Dim t_Flist(128) As String 'Hold 64 * 2 entries = exported file + .inf names ie 128

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        Dim mLV As ListView
        If cur_drive = 0 Then
            mLV = lvwDB0
        Else
            mLV = lvwDB1
        End If

        'Get temp path 
        Dim temppath As String = GetTemporaryPath() & "\"

        t_NumFiles = 0
        'Export Selected Files
        For c As Integer = 1 To mLV.Items.Count
            If mLV.Items.Item(c - 1).Selected Then
                t_size = CInt("&H" & mLV.Items.Item(c - 1).SubItems(4).Text)    'File Size
                t_sector = CInt("&H" & mLV.Items.Item(c - 1).SubItems(5).Text) 'File Sector
                t_fileentry = DFS_TO_DOS(mLV.Items.Item(c - 1).Text)
                t_Flist(t_NumFiles) = temppath & t_fileentry
                t_NumFiles = t_NumFiles + 1
                t_Flist(t_NumFiles) = temppath & t_fileentry & ".INF"
                t_NumFiles = t_NumFiles + 1

                'export file data
                If t_size > 0 Then
                    ReDim t_filedata(t_size - 1)
                    ' byte offset = sector * 256, drive 1 starts after 80 tracks of 10 sectors
                    t_fptr = (t_sector * 256) + (cur_drive * 256 * 80 * 10)
                    For i As Integer = 0 To t_size - 1
                        t_filedata(i) = DiscImg(t_fptr + i)
                    Next i

                    My.Computer.FileSystem.WriteAllBytes(temppath & "\" & t_fileentry, t_filedata, False)
                Else
                    My.Computer.FileSystem.WriteAllText(temppath & "\" & t_fileentry, "", False)
                End If
                FileOpen(1, temppath & "\" & t_fileentry & ".INF", OpenMode.Output)
                PrintLine(1, ((mLV.Items.Item(c - 1).Text & New String(" ", 10)).Substring(0, 10)) _
                  & " " & mLV.Items.Item(c - 1).SubItems(2).Text _
                  & " " & mLV.Items.Item(c - 1).SubItems(3).Text _
                  & " " & mLV.Items.Item(c - 1).SubItems(4).Text _
                  & " " & mLV.Items.Item(c - 1).SubItems(1).Text _
                  & " ")
                FileClose(1)
            End If
        Next
        ' drag.log lists every exported path. The array is trimmed with ReDim Preserve to the
        ' count used, so the file drop holds no empty entries. With nothing selected, no drag
        ' starts.
        If t_NumFiles > 0 Then
            FileOpen(1, temppath & "drag.log", OpenMode.Output)
            ReDim Preserve t_Flist(t_NumFiles - 1)
            For i As Integer = 0 To t_NumFiles - 1
                PrintLine(1, t_Flist(i))
            Next
            FileClose(1)
            'force a copy vs a move
            Dim data As DataObject = New DataObject
            data.SetData(DataFormats.FileDrop, t_Flist)
            'does the drag drop effect
            mLV.DoDragDrop(data, DragDropEffects.Link Or DragDropEffects.Copy)
        End If
        Me.Cursor = System.Windows.Forms.Cursors.Default

    End Sub

	''' <summary>
	''' Offers to save, stores the three option flags and the window position for the next start,
	''' then ends the process with exit code 0.
	''' </summary>
	Private Sub frmMain_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
		If gDirty Then
			QuerySaveChanges()
		End If

        SaveSetting(My.Application.Info.Title, "Settings", "DeleteLocked", CStr(mnuOptionsDelete.Checked))
        SaveSetting(My.Application.Info.Title, "Settings", "OverwriteLocked", CStr(mnuOptionsOverwrite.Checked))
        SaveSetting(My.Application.Info.Title, "Settings", "Interleaved", CStr(mnuOptionsInterleaved.Checked))
        ' A minimized window's position is not stored, so the next start opens where the window
        ' last was while visible.
        If Me.WindowState <> System.Windows.Forms.FormWindowState.Minimized Then
			SaveSetting(My.Application.Info.Title, "Settings", "MainLeft", CStr(Me.Left * 15))
			SaveSetting(My.Application.Info.Title, "Settings", "MainTop", CStr(Me.Top * 15))
		End If

		System.Environment.Exit(0)
	End Sub
	''' <summary>
	''' Each option item flips its own check mark. The value is read where it is used (for example
	''' mnuOptionsDelete.Checked in delete and rename) and saved at close.
	''' </summary>
	Public Sub mnuOptionsDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuOptionsDelete.Click
		mnuOptionsDelete.Checked = Not mnuOptionsDelete.Checked
	End Sub
	Public Sub mnuOptionsOverwrite_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuOptionsOverwrite.Click
		mnuOptionsOverwrite.Checked = Not mnuOptionsOverwrite.Checked
	End Sub
	Public Sub mnuOptionsInterleaved_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuOptionsInterleaved.Click
		mnuOptionsInterleaved.Checked = Not mnuOptionsInterleaved.Checked
	End Sub
    ''' <summary>
    ''' Splits every .dsd image in a source folder into single-sided images in a destination folder,
    ''' one SplitDSDImage call per file, with progress shown on an frmRX window.
    ''' </summary>
    Public Sub mnuDiscSplit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDiscSplit.Click
        Dim s As String
        Dim srcdir As String
        Dim dstdir As String
        Dim t_Flist(1000) As String
        Dim t_NumFiles As Integer
        Dim f As frmRX
        s = ""
        Dim i As Integer
        If gDirty Then
            QuerySaveChanges()
        End If
        fldBrowser.Description = "Select Source Directory For DSD Images"
        fldBrowser.ShowDialog()
        srcdir = fldBrowser.SelectedPath
        If srcdir = "" Then Exit Sub
        fldBrowser.Description = "Select Destination Directory For SSD Images"
        fldBrowser.ShowDialog()
        dstdir = fldBrowser.SelectedPath
        If dstdir = "" Then Exit Sub

        'Get Dir List
        s = Dir(srcdir & "\*.dsd", FileAttribute.Normal Or FileAttribute.ReadOnly Or FileAttribute.Archive)
        t_NumFiles = 0
        ' Dir is called with no argument to return the next match, until it returns an empty
        ' string. Names are stored from index 1, so up to 1000 files fit.
        Do While Len(s) > 0
            If s <> "." And s <> ".." Then
                t_NumFiles = t_NumFiles + 1
                t_Flist(t_NumFiles) = s
            End If
            System.Windows.Forms.Application.DoEvents()
            s = Dir() 'NEXT file in list
        Loop

        'Recognise it as a DSD + Split it to SSD
        f = frmRX.CreateInstance
        f.Show()
        f.Text = "Splitting DSD Disc Images"
        For i = 1 To t_NumFiles
            f.lblTtl.Text = "Splitting " & t_Flist(i)
            ' Str puts a leading space before positive numbers, which Substring(1) removes. Str(3)
            ' is " 3", so the text becomes "3".
            f.lblRX.Text = "Splitting File " & Str(i).Substring(1) & " of " & Str(t_NumFiles).Substring(1)
            SplitDSDImage(srcdir, dstdir, t_Flist(i))
            ' The value is a whole percentage. File 3 of 12 gives CInt(0.25 * 100) = 25.
            f.pb.Value = CInt((i / t_NumFiles) * 100)
            f.Refresh()
            Application.DoEvents()
            ' Pushing i past t_NumFiles ends the For loop after the current file once TXAbort is
            ' set.
            If TXAbort Then i = t_NumFiles + 1
        Next
        f.Close()
        ' A fresh blank two-sided image replaces whatever was loaded once splitting ends.
        mnuDiscNew80DSD_Click(mnuDiscNew80DSD, New System.EventArgs())

    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        mnuDiscNew80DSD_Click(mnuDiscNew80DSD, New System.EventArgs())
    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        mnuDiscOpen_Click(mnuDiscOpen, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' The toolbar save follows the menu item's Enabled state, so both are active or inactive
    ''' together.
    ''' </summary>
    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        If mnuDiscSave.Enabled = True Then
            mnuDiscSave_Click(mnuDiscSave, New System.EventArgs())
        End If
    End Sub

    ''' <summary>
    ''' Opens the hex editor on the selected file. a_change is cleared before Show_File and tested
    ''' right after it returns. If it is set, every visible side is rebuilt, since the edit may have
    ''' touched catalogue bytes.
    ''' </summary>
    Private Sub mnuFileHexEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileHexEdit.Click
        Dim fsector As Integer
        Dim fsize As Integer
        Dim nfile As Integer
        Dim hf As frmHex

        a_change = False
        If Not (mSelectedItem Is Nothing) Then
            hf = New frmHex
            fsize = CInt("&H" & mSelectedItem.SubItems(4).Text) 'File Size
            ' The start sector is the file's sector plus 800 for side 1, that is 80 tracks of 10
            ' sectors. Sector 2 on side 1 gives (512 + 204800) / 256 = 802.
            fsector = (CInt("&H" & mSelectedItem.SubItems(5).Text) * 256 + cur_drive * 256 * 10 * 80) / 256 'File Sector
            hf.Show_File(fsector, fsize, mSelectedItem.Text)
            If a_change Then
                'Dir entries changed - refresh detail
                If gsRoot.ToUpper.IndexOf(".DSD") >= 0 Then
                    nfile = 1
                    GetRootTitles(nfile)
                    nfile = 0
                    GetRootTitles(nfile)
                Else
                    nfile = 0
                    GetRootTitles(nfile)
                End If
            End If
        End If
    End Sub

	''' <summary>
	''' Opens the hex editor on a whole side: 204800 bytes, or 80 * 10 * 256, starting at sector 0
	''' for side 0 or 800 for side 1. Any reported change rebuilds the lists, side 1 first.
	''' </summary>
	Private Sub mnuDiscHexEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDiscHexEdit.Click
		Dim fsector As Integer
		Dim nfile As Integer
        Dim hf As frmHex
        hf = New frmHex()

        a_change = False
        fsector = cur_drive * 256 * 10 * 80 / 256
        hf.Show_File(fsector, 204800, "Whole Disc : " & CStr(cur_drive))
        If a_change Then
            'Dir entries changed - refresh detail
            If gsRoot.ToUpper.IndexOf(".DSD") >= 0 Then
                nfile = 1
                GetRootTitles(nfile)
                nfile = 0
                GetRootTitles(nfile)
            Else
                nfile = 0
                GetRootTitles(nfile)
            End If
        End If

    End Sub

    ''' <summary>
    ''' When focus enters a list, it becomes the current side, and its first selected row, or
    ''' Nothing, becomes mSelectedItem. An action then never uses a row from the other list.
    ''' </summary>
    Private Sub lvwDB0_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwDB0.Enter
        cur_drive = 0
        mSelectedItem = If(lvwDB0.SelectedItems.Count > 0, lvwDB0.SelectedItems(0), Nothing)
    End Sub

    Private Sub lvwDB1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwDB1.Enter
        cur_drive = 1
        mSelectedItem = If(lvwDB1.SelectedItems.Count > 0, lvwDB1.SelectedItems(0), Nothing)
    End Sub

    Private Sub mnuDiscSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDiscSave.Click
        Disc_Save(False)
    End Sub

    ''' <summary>
    ''' Orders rows by the text of one column for ListView sorting. Sizes and sectors are compared
    ''' as text, not as numbers.
    ''' </summary>
    Friend Class ListViewItemComparer
        Implements IComparer
        Private col As Integer
        Private _sort As System.Windows.Forms.SortOrder = SortOrder.Ascending
        Public Sub New(ByVal column As Integer, ByVal sort As SortOrder)
            col = column
            _sort = sort
        End Sub
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim compres As Integer = -1
            Dim sx As String
            Dim sy As String

            ' A row with too few subitems for the column always compares as less than the other
            ' row.
            If col >= CType(x, ListViewItem).SubItems.Count Then
                Compare = -1
                Exit Function
            End If
            If col >= CType(y, ListViewItem).SubItems.Count Then
                Compare = -1
                Exit Function
            End If
            'Compare the column as text

            sx = CType(x, ListViewItem).SubItems(col).Text
            sy = CType(y, ListViewItem).SubItems(col).Text
            ' String.Compare gives a negative value when sx sorts first. For "$.A" against "$.B"
            ' that is negative, and Descending flips it to positive.
            compres = String.Compare(sx, sy)
            If _sort = SortOrder.Descending Then compres *= -1
            Compare = compres
        End Function
    End Class

End Class
