<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmMain
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()>
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Friend WithEvents sbStatusBar As System.Windows.Forms.StatusStrip
	Friend WithEvents imgSplitter As System.Windows.Forms.SplitContainer
	Friend WithEvents lvwDB0 As System.Windows.Forms.ListView
	Friend WithEvents lvwDB1 As System.Windows.Forms.ListView
	Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
	Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
	Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
	Friend WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
	Friend WithEvents mnuDisc As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuDiscOpen As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuDiscNew80DSD As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuDiscNew80SSD As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuDiscNew40SSD As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuDiscNew80DSDWatford As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuDiscNew80SSDWatford As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuDiscNew40SSDWatford As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuDiscNew As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuDiscSaveAs As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuDiscTitle As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuDiscBoot As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuDiscViewCat As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuDiscViewEx As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuDiscMap As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuDiscCompact As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuDiscSplit As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuDiscBar1 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents mnuDiscClose As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents dlgCommonDialogOpen As System.Windows.Forms.OpenFileDialog
	Friend WithEvents dlgCommonDialogSave As System.Windows.Forms.SaveFileDialog
	Friend WithEvents mnuFileViewText As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuFileViewBasic As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuFileViewDis As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuFileViewHex As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuFileViewWordWise As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuFileViewTeletext As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuFileViewMode0 As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuFileViewMode1 As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuFileViewMode2 As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuFileViewMode4 As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuFileViewMode5 As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuFileViewMode As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuFileSelectAll As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuFileLock As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuFileUnlock As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuFileAddresses As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuFileDelete As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuFileRename As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuFileExport As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuOptionsDelete As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuOptionsOverwrite As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuOptionsInterleaved As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuOptions As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuHelpRegister As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents mnuHelpAbout As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
	Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
	Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
	Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Ctx_mnuFile As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents fldBrowser As System.Windows.Forms.FolderBrowserDialog
    Public WithEvents imlToolbarIcons As System.Windows.Forms.ImageList
    Friend WithEvents mnuFileHexEdit As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuDiscHexEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDiscSave As System.Windows.Forms.ToolStripMenuItem
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
		Me.sbStatusBar = New System.Windows.Forms.StatusStrip()
		Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
		Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
		Me.imgSplitter = New System.Windows.Forms.SplitContainer()
		Me.lvwDB0 = New System.Windows.Forms.ListView()
		Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
		Me.lvwDB1 = New System.Windows.Forms.ListView()
		Me.MainMenu1 = New System.Windows.Forms.MenuStrip()
		Me.mnuDisc = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuDiscOpen = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuDiscNew = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuDiscNew80DSD = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuDiscNew80SSD = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuDiscNew40SSD = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuDiscNew80DSDWatford = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuDiscNew80SSDWatford = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuDiscNew40SSDWatford = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuDiscSave = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuDiscSaveAs = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuDiscTitle = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuDiscBoot = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuDiscViewCat = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuDiscViewEx = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuDiscMap = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuDiscCompact = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuDiscSplit = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuDiscHexEdit = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuDiscBar1 = New System.Windows.Forms.ToolStripSeparator()
		Me.mnuDiscClose = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuFileViewText = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuFileViewBasic = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuFileViewDis = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuFileViewHex = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuFileViewWordWise = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuFileViewTeletext = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuFileViewMode = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuFileViewMode0 = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuFileViewMode1 = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuFileViewMode2 = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuFileViewMode4 = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuFileViewMode5 = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuFileHexEdit = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuFileSelectAll = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuFileLock = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuFileUnlock = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuFileAddresses = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuFileDelete = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuFileRename = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuFileExport = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuOptions = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuOptionsDelete = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuOptionsOverwrite = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuOptionsInterleaved = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuHelpRegister = New System.Windows.Forms.ToolStripMenuItem()
		Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
		Me.mnuHelpAbout = New System.Windows.Forms.ToolStripMenuItem()
		Me.dlgCommonDialogOpen = New System.Windows.Forms.OpenFileDialog()
		Me.dlgCommonDialogSave = New System.Windows.Forms.SaveFileDialog()
		Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
		Me.imlToolbarIcons = New System.Windows.Forms.ImageList(Me.components)
		Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
		Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
		Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
		Me.Ctx_mnuFile = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.fldBrowser = New System.Windows.Forms.FolderBrowserDialog()
        Me.sbStatusBar.SuspendLayout()
        CType(Me.imgSplitter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.imgSplitter.Panel1.SuspendLayout()
        Me.imgSplitter.Panel2.SuspendLayout()
        Me.imgSplitter.SuspendLayout()
        Me.MainMenu1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'sbStatusBar
        '
        Me.sbStatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2})
        Me.sbStatusBar.Location = New System.Drawing.Point(0, 480)
        Me.sbStatusBar.Name = "sbStatusBar"
        Me.sbStatusBar.Size = New System.Drawing.Size(724, 25)
        Me.sbStatusBar.SizingGrip = False
        Me.sbStatusBar.TabIndex = 0
        Me.sbStatusBar.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.AutoSize = False
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(362, 20)
        Me.ToolStripStatusLabel1.Text = "Drive 0 : 0 file(s),  204288 Bytes Free,  512 Bytes Used"
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.AutoSize = False
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(358, 20)
        Me.ToolStripStatusLabel2.Text = "Drive 1 : 0 file(s),  204288 Bytes Free,  512 Bytes Used"
        Me.ToolStripStatusLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'imgSplitter
        '
        Me.imgSplitter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.imgSplitter.IsSplitterFixed = True
        Me.imgSplitter.Location = New System.Drawing.Point(0, 24)
        Me.imgSplitter.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.imgSplitter.Name = "imgSplitter"
        '
        'imgSplitter.Panel1
        '
        Me.imgSplitter.Panel1.Controls.Add(Me.lvwDB0)
        Me.imgSplitter.Panel1MinSize = 0
        '
        'imgSplitter.Panel2
        '
        Me.imgSplitter.Panel2.Controls.Add(Me.lvwDB1)
        Me.imgSplitter.Panel2MinSize = 0
        Me.imgSplitter.Size = New System.Drawing.Size(724, 456)
        Me.imgSplitter.SplitterDistance = 357
        Me.imgSplitter.TabIndex = 1
        '
        'lvwDB0
        '
        Me.lvwDB0.AllowDrop = True
        Me.lvwDB0.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lvwDB0.HideSelection = False
        Me.lvwDB0.LabelEdit = True
        Me.lvwDB0.Location = New System.Drawing.Point(0, 32)
        Me.lvwDB0.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.lvwDB0.Name = "lvwDB0"
        Me.lvwDB0.Size = New System.Drawing.Size(358, 425)
        Me.lvwDB0.TabIndex = 0
        Me.lvwDB0.UseCompatibleStateImageBehavior = False
        Me.lvwDB0.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "FileName"
        '
        'lvwDB1
        '
        Me.lvwDB1.AllowDrop = True
        Me.lvwDB1.HideSelection = False
        Me.lvwDB1.LabelEdit = True
        Me.lvwDB1.Location = New System.Drawing.Point(0, 32)
        Me.lvwDB1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.lvwDB1.Name = "lvwDB1"
        Me.lvwDB1.Size = New System.Drawing.Size(358, 425)
        Me.lvwDB1.TabIndex = 0
        Me.lvwDB1.UseCompatibleStateImageBehavior = False
        Me.lvwDB1.View = System.Windows.Forms.View.Details
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDisc, Me.mnuFile, Me.mnuOptions, Me.mnuHelp})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(724, 24)
        Me.MainMenu1.TabIndex = 2
        Me.MainMenu1.Text = "MenuStrip1"
        '
        'mnuDisc
        '
        Me.mnuDisc.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDiscOpen, Me.mnuDiscNew, Me.mnuDiscSave, Me.mnuDiscSaveAs, Me.mnuDiscTitle, Me.mnuDiscBoot, Me.mnuDiscViewCat, Me.mnuDiscViewEx, Me.mnuDiscMap, Me.mnuDiscCompact, Me.mnuDiscSplit, Me.mnuDiscHexEdit, Me.mnuDiscBar1, Me.mnuDiscClose})
        Me.mnuDisc.Name = "mnuDisc"
        Me.mnuDisc.Size = New System.Drawing.Size(41, 20)
        Me.mnuDisc.Text = "&Disc"
        '
        'mnuDiscOpen
        '
        Me.mnuDiscOpen.Name = "mnuDiscOpen"
        Me.mnuDiscOpen.Size = New System.Drawing.Size(185, 22)
        Me.mnuDiscOpen.Text = "&Open Disc Image..."
        '
        'mnuDiscNew
        '
        Me.mnuDiscNew.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDiscNew80DSD, Me.mnuDiscNew80SSD, Me.mnuDiscNew40SSD, Me.mnuDiscNew80DSDWatford, Me.mnuDiscNew80SSDWatford, Me.mnuDiscNew40SSDWatford})
        Me.mnuDiscNew.Name = "mnuDiscNew"
        Me.mnuDiscNew.Size = New System.Drawing.Size(185, 22)
        Me.mnuDiscNew.Text = "&New Disc Iamge"
        '
        'mnuDiscNew80DSD
        '
        Me.mnuDiscNew80DSD.Name = "mnuDiscNew80DSD"
        Me.mnuDiscNew80DSD.Size = New System.Drawing.Size(356, 22)
        Me.mnuDiscNew80DSD.Text = "80 Track DSD (400K .dsd)"
        '
        'mnuDiscNew80SSD
        '
        Me.mnuDiscNew80SSD.Name = "mnuDiscNew80SSD"
        Me.mnuDiscNew80SSD.Size = New System.Drawing.Size(356, 22)
        Me.mnuDiscNew80SSD.Text = "80 Track SSD (200K .ssd)"
        '
        'mnuDiscNew40SSD
        '
        Me.mnuDiscNew40SSD.Name = "mnuDiscNew40SSD"
        Me.mnuDiscNew40SSD.Size = New System.Drawing.Size(356, 22)
        Me.mnuDiscNew40SSD.Text = "40 Track SSD (100K .ssd)"
        '
        'mnuDiscNew80DSDWatford
        '
        Me.mnuDiscNew80DSDWatford.Name = "mnuDiscNew80DSDWatford"
        Me.mnuDiscNew80DSDWatford.Size = New System.Drawing.Size(356, 22)
        Me.mnuDiscNew80DSDWatford.Text = "80 Track DSD (400K .dsd) - Watford DFS 62 File Format"
        '
        'mnuDiscNew80SSDWatford
        '
        Me.mnuDiscNew80SSDWatford.Name = "mnuDiscNew80SSDWatford"
        Me.mnuDiscNew80SSDWatford.Size = New System.Drawing.Size(356, 22)
        Me.mnuDiscNew80SSDWatford.Text = "80 Track SSD (200K .ssd) - Watford DFS 62 File Format"
        '
        'mnuDiscNew40SSDWatford
        '
        Me.mnuDiscNew40SSDWatford.Name = "mnuDiscNew40SSDWatford"
        Me.mnuDiscNew40SSDWatford.Size = New System.Drawing.Size(356, 22)
        Me.mnuDiscNew40SSDWatford.Text = "40 Track SSD (100K .ssd) - Watford DFS 62 File Format"
        '
        'mnuDiscSave
        '
        Me.mnuDiscSave.Name = "mnuDiscSave"
        Me.mnuDiscSave.Size = New System.Drawing.Size(185, 22)
        Me.mnuDiscSave.Text = "Save Disc Image"
        '
        'mnuDiscSaveAs
        '
        Me.mnuDiscSaveAs.Name = "mnuDiscSaveAs"
        Me.mnuDiscSaveAs.Size = New System.Drawing.Size(185, 22)
        Me.mnuDiscSaveAs.Text = "Save &Disc Image As..."
        '
        'mnuDiscTitle
        '
        Me.mnuDiscTitle.Name = "mnuDiscTitle"
        Me.mnuDiscTitle.Size = New System.Drawing.Size(185, 22)
        Me.mnuDiscTitle.Text = "Set Title..."
        '
        'mnuDiscBoot
        '
        Me.mnuDiscBoot.Name = "mnuDiscBoot"
        Me.mnuDiscBoot.Size = New System.Drawing.Size(185, 22)
        Me.mnuDiscBoot.Text = "Set &Boot Options..."
        '
        'mnuDiscViewCat
        '
        Me.mnuDiscViewCat.Name = "mnuDiscViewCat"
        Me.mnuDiscViewCat.Size = New System.Drawing.Size(185, 22)
        Me.mnuDiscViewCat.Text = "View As *CAT"
        '
        'mnuDiscViewEx
        '
        Me.mnuDiscViewEx.Name = "mnuDiscViewEx"
        Me.mnuDiscViewEx.Size = New System.Drawing.Size(185, 22)
        Me.mnuDiscViewEx.Text = "View As *EX"
        '
        'mnuDiscMap
        '
        Me.mnuDiscMap.Name = "mnuDiscMap"
        Me.mnuDiscMap.Size = New System.Drawing.Size(185, 22)
        Me.mnuDiscMap.Text = "&View Free Space Map"
        '
        'mnuDiscCompact
        '
        Me.mnuDiscCompact.Name = "mnuDiscCompact"
        Me.mnuDiscCompact.Size = New System.Drawing.Size(185, 22)
        Me.mnuDiscCompact.Text = "&Compact Disc"
        '
        'mnuDiscSplit
        '
        Me.mnuDiscSplit.Name = "mnuDiscSplit"
        Me.mnuDiscSplit.Size = New System.Drawing.Size(185, 22)
        Me.mnuDiscSplit.Text = "&Split DSD Discs..."
        '
        'mnuDiscHexEdit
        '
        Me.mnuDiscHexEdit.Name = "mnuDiscHexEdit"
        Me.mnuDiscHexEdit.Size = New System.Drawing.Size(185, 22)
        Me.mnuDiscHexEdit.Text = "Hex Edit Disc..."
        '
        'mnuDiscBar1
        '
        Me.mnuDiscBar1.Name = "mnuDiscBar1"
        Me.mnuDiscBar1.Size = New System.Drawing.Size(182, 6)
        '
        'mnuDiscClose
        '
        Me.mnuDiscClose.Name = "mnuDiscClose"
        Me.mnuDiscClose.Size = New System.Drawing.Size(185, 22)
        Me.mnuDiscClose.Text = "E&xit"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileViewText, Me.mnuFileViewBasic, Me.mnuFileViewDis, Me.mnuFileViewHex, Me.mnuFileViewWordWise, Me.mnuFileViewTeletext, Me.mnuFileViewMode, Me.mnuFileHexEdit, Me.mnuFileSelectAll, Me.mnuFileLock, Me.mnuFileUnlock, Me.mnuFileAddresses, Me.mnuFileDelete, Me.mnuFileRename, Me.mnuFileExport})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(37, 20)
        Me.mnuFile.Text = "&File"
        '
        'mnuFileViewText
        '
        Me.mnuFileViewText.Name = "mnuFileViewText"
        Me.mnuFileViewText.Size = New System.Drawing.Size(176, 22)
        Me.mnuFileViewText.Text = "View As &Text"
        '
        'mnuFileViewBasic
        '
        Me.mnuFileViewBasic.Name = "mnuFileViewBasic"
        Me.mnuFileViewBasic.Size = New System.Drawing.Size(176, 22)
        Me.mnuFileViewBasic.Text = "View As &Basic"
        '
        'mnuFileViewDis
        '
        Me.mnuFileViewDis.Name = "mnuFileViewDis"
        Me.mnuFileViewDis.Size = New System.Drawing.Size(176, 22)
        Me.mnuFileViewDis.Text = "Disassemble File"
        '
        'mnuFileViewHex
        '
        Me.mnuFileViewHex.Name = "mnuFileViewHex"
        Me.mnuFileViewHex.Size = New System.Drawing.Size(176, 22)
        Me.mnuFileViewHex.Text = "View As &Hex"
        '
        'mnuFileViewWordWise
        '
        Me.mnuFileViewWordWise.Name = "mnuFileViewWordWise"
        Me.mnuFileViewWordWise.Size = New System.Drawing.Size(176, 22)
        Me.mnuFileViewWordWise.Text = "View As &Wordwise"
        '
        'mnuFileViewTeletext
        '
        Me.mnuFileViewTeletext.Name = "mnuFileViewTeletext"
        Me.mnuFileViewTeletext.Size = New System.Drawing.Size(176, 22)
        Me.mnuFileViewTeletext.Text = "View As Teletext"
        '
        'mnuFileViewMode
        '
        Me.mnuFileViewMode.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileViewMode0, Me.mnuFileViewMode1, Me.mnuFileViewMode2, Me.mnuFileViewMode4, Me.mnuFileViewMode5})
        Me.mnuFileViewMode.Name = "mnuFileViewMode"
        Me.mnuFileViewMode.Size = New System.Drawing.Size(176, 22)
        Me.mnuFileViewMode.Text = "View As Mode"
        '
        'mnuFileViewMode0
        '
        Me.mnuFileViewMode0.Name = "mnuFileViewMode0"
        Me.mnuFileViewMode0.Size = New System.Drawing.Size(114, 22)
        Me.mnuFileViewMode0.Text = "Mode 0"
        '
        'mnuFileViewMode1
        '
        Me.mnuFileViewMode1.Name = "mnuFileViewMode1"
        Me.mnuFileViewMode1.Size = New System.Drawing.Size(114, 22)
        Me.mnuFileViewMode1.Text = "Mode 1"
        '
        'mnuFileViewMode2
        '
        Me.mnuFileViewMode2.Name = "mnuFileViewMode2"
        Me.mnuFileViewMode2.Size = New System.Drawing.Size(114, 22)
        Me.mnuFileViewMode2.Text = "Mode 2"
        '
        'mnuFileViewMode4
        '
        Me.mnuFileViewMode4.Name = "mnuFileViewMode4"
        Me.mnuFileViewMode4.Size = New System.Drawing.Size(114, 22)
        Me.mnuFileViewMode4.Text = "Mode 4"
        '
        'mnuFileViewMode5
        '
        Me.mnuFileViewMode5.Name = "mnuFileViewMode5"
        Me.mnuFileViewMode5.Size = New System.Drawing.Size(114, 22)
        Me.mnuFileViewMode5.Text = "Mode 5"
        '
        'mnuFileHexEdit
        '
        Me.mnuFileHexEdit.Name = "mnuFileHexEdit"
        Me.mnuFileHexEdit.Size = New System.Drawing.Size(176, 22)
        Me.mnuFileHexEdit.Text = "Hex Edit File..."
        '
        'mnuFileSelectAll
        '
        Me.mnuFileSelectAll.Name = "mnuFileSelectAll"
        Me.mnuFileSelectAll.Size = New System.Drawing.Size(176, 22)
        Me.mnuFileSelectAll.Text = "Select All"
        '
        'mnuFileLock
        '
        Me.mnuFileLock.Name = "mnuFileLock"
        Me.mnuFileLock.Size = New System.Drawing.Size(176, 22)
        Me.mnuFileLock.Text = "&Lock File"
        '
        'mnuFileUnlock
        '
        Me.mnuFileUnlock.Name = "mnuFileUnlock"
        Me.mnuFileUnlock.Size = New System.Drawing.Size(176, 22)
        Me.mnuFileUnlock.Text = "&Unlock File"
        '
        'mnuFileAddresses
        '
        Me.mnuFileAddresses.Name = "mnuFileAddresses"
        Me.mnuFileAddresses.Size = New System.Drawing.Size(176, 22)
        Me.mnuFileAddresses.Text = "Set File Addresses..."
        '
        'mnuFileDelete
        '
        Me.mnuFileDelete.Name = "mnuFileDelete"
        Me.mnuFileDelete.Size = New System.Drawing.Size(176, 22)
        Me.mnuFileDelete.Text = "&Delete File"
        '
        'mnuFileRename
        '
        Me.mnuFileRename.Name = "mnuFileRename"
        Me.mnuFileRename.Size = New System.Drawing.Size(176, 22)
        Me.mnuFileRename.Text = "&Rename File..."
        '
        'mnuFileExport
        '
        Me.mnuFileExport.Name = "mnuFileExport"
        Me.mnuFileExport.Size = New System.Drawing.Size(176, 22)
        Me.mnuFileExport.Text = "&Export File..."
        '
        'mnuOptions
        '
        Me.mnuOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOptionsDelete, Me.mnuOptionsOverwrite, Me.mnuOptionsInterleaved})
        Me.mnuOptions.Name = "mnuOptions"
        Me.mnuOptions.Size = New System.Drawing.Size(61, 20)
        Me.mnuOptions.Text = "&Options"
        '
        'mnuOptionsDelete
        '
        Me.mnuOptionsDelete.Name = "mnuOptionsDelete"
        Me.mnuOptionsDelete.Size = New System.Drawing.Size(192, 22)
        Me.mnuOptionsDelete.Text = "&Delete Locked Files"
        '
        'mnuOptionsOverwrite
        '
        Me.mnuOptionsOverwrite.Name = "mnuOptionsOverwrite"
        Me.mnuOptionsOverwrite.Size = New System.Drawing.Size(192, 22)
        Me.mnuOptionsOverwrite.Text = "&Overwrite Locked Files"
        '
        'mnuOptionsInterleaved
        '
        Me.mnuOptionsInterleaved.Name = "mnuOptionsInterleaved"
        Me.mnuOptionsInterleaved.Size = New System.Drawing.Size(192, 22)
        Me.mnuOptionsInterleaved.Text = "&Interleaved Discs"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpRegister, Me.ToolStripSeparator1, Me.mnuHelpAbout})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(44, 20)
        Me.mnuHelp.Text = "Help"
        '
        'mnuHelpRegister
        '
        Me.mnuHelpRegister.Name = "mnuHelpRegister"
        Me.mnuHelpRegister.Size = New System.Drawing.Size(209, 22)
        Me.mnuHelpRegister.Text = "Register..."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(206, 6)
        '
        'mnuHelpAbout
        '
        Me.mnuHelpAbout.Name = "mnuHelpAbout"
        Me.mnuHelpAbout.Size = New System.Drawing.Size(209, 22)
        Me.mnuHelpAbout.Text = "About DFS.NET Explorer..."
        '
        'dlgCommonDialogOpen
        '
        Me.dlgCommonDialogOpen.FileName = "OpenFileDialog1"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageList = Me.imlToolbarIcons
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1, Me.ToolStripButton2, Me.ToolStripButton3})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(724, 25)
        Me.ToolStrip1.TabIndex = 3
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'imlToolbarIcons
        '
        Me.imlToolbarIcons.Images.AddStrip(CType(resources.GetObject("imlToolbarIcons.Strip"), System.Drawing.Image))
        Me.imlToolbarIcons.TransparentColor = System.Drawing.Color.Silver
        Me.imlToolbarIcons.Images.SetKeyName(0, "New")
        Me.imlToolbarIcons.Images.SetKeyName(1, "Open")
        Me.imlToolbarIcons.Images.SetKeyName(2, "Save")
        Me.imlToolbarIcons.Images.SetKeyName(3, "Print")
        Me.imlToolbarIcons.Images.SetKeyName(4, "Cut")
        Me.imlToolbarIcons.Images.SetKeyName(5, "Copy")
        Me.imlToolbarIcons.Images.SetKeyName(6, "Paste")
        Me.imlToolbarIcons.Images.SetKeyName(7, "Delete")
        Me.imlToolbarIcons.Images.SetKeyName(8, "Up One Level")
        Me.imlToolbarIcons.Images.SetKeyName(9, "View Details")
        Me.imlToolbarIcons.Images.SetKeyName(10, "View Large Icons")
        Me.imlToolbarIcons.Images.SetKeyName(11, "View List")
        Me.imlToolbarIcons.Images.SetKeyName(12, "View Small Icons")
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.ImageKey = "New"
        Me.ToolStripButton1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton1.Text = "ToolStripButton1"
        Me.ToolStripButton1.ToolTipText = "New"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton2.ImageKey = "Open"
        Me.ToolStripButton2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton2.Text = "ToolStripButton2"
        Me.ToolStripButton2.ToolTipText = "Open"
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton3.ImageKey = "Save"
        Me.ToolStripButton3.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton3.Text = "ToolStripButton3"
        Me.ToolStripButton3.ToolTipText = "Save"
        '
        'Ctx_mnuFile
        '
        Me.Ctx_mnuFile.Name = "ContextMenuStrip1"
        Me.Ctx_mnuFile.Size = New System.Drawing.Size(61, 4)
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(724, 505)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.imgSplitter)
        Me.Controls.Add(Me.sbStatusBar)
        Me.Controls.Add(Me.MainMenu1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MainMenu1
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DFS.NET Explorer"
        Me.sbStatusBar.ResumeLayout(False)
        Me.sbStatusBar.PerformLayout()
        Me.imgSplitter.Panel1.ResumeLayout(False)
        Me.imgSplitter.Panel2.ResumeLayout(False)
        CType(Me.imgSplitter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.imgSplitter.ResumeLayout(False)
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
