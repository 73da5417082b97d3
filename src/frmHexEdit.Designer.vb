<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmHex
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Public ToolTipMain As System.Windows.Forms.ToolTip
    Public WithEvents mnuFileClose As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
    Public dlgCommonDialogSave As System.Windows.Forms.SaveFileDialog
    Private WithEvents hexbox As Be.Windows.Forms.HexBox
    Public WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEditFind As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEditNext As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileSaveChanges As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sbStatusBar As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents mnuFileIdentify As System.Windows.Forms.ToolStripMenuItem
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHex))
        Me.ToolTipMain = New System.Windows.Forms.ToolTip(Me.components)
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSaveChanges = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditFind = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditNext = New System.Windows.Forms.ToolStripMenuItem()
        Me.dlgCommonDialogSave = New System.Windows.Forms.SaveFileDialog()
        Me.hexbox = New Be.Windows.Forms.HexBox()
        Me.sbStatusBar = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.mnuFileIdentify = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainMenu1.SuspendLayout()
        Me.sbStatusBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuEdit})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Padding = New System.Windows.Forms.Padding(7, 2, 0, 2)
        Me.MainMenu1.Size = New System.Drawing.Size(744, 24)
        Me.MainMenu1.TabIndex = 1
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileIdentify, Me.mnuFileSaveChanges, Me.mnuFileClose})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(37, 20)
        Me.mnuFile.Text = "&File"
        '
        'mnuFileSaveChanges
        '
        Me.mnuFileSaveChanges.Name = "mnuFileSaveChanges"
        Me.mnuFileSaveChanges.Size = New System.Drawing.Size(188, 22)
        Me.mnuFileSaveChanges.Text = "Save Changes"
        '
        'mnuFileClose
        '
        Me.mnuFileClose.Name = "mnuFileClose"
        Me.mnuFileClose.Size = New System.Drawing.Size(188, 22)
        Me.mnuFileClose.Text = "&Close"
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEditFind, Me.mnuEditNext})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(39, 20)
        Me.mnuEdit.Text = "&Edit"
        '
        'mnuEditFind
        '
        Me.mnuEditFind.Name = "mnuEditFind"
        Me.mnuEditFind.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.mnuEditFind.Size = New System.Drawing.Size(146, 22)
        Me.mnuEditFind.Text = "&Find..."
        '
        'mnuEditNext
        '
        Me.mnuEditNext.Name = "mnuEditNext"
        Me.mnuEditNext.ShortcutKeys = System.Windows.Forms.Keys.F3
        Me.mnuEditNext.Size = New System.Drawing.Size(146, 22)
        Me.mnuEditNext.Text = "Find &Next"
        '
        'hexbox
        '
        Me.hexbox.AllowDrop = True
        Me.hexbox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.hexbox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.hexbox.ColumnInfoVisible = True
        Me.hexbox.Font = New System.Drawing.Font("Consolas", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.hexbox.HexCasing = Be.Windows.Forms.HexCasing.Lower
        Me.hexbox.LineInfoVisible = True
        Me.hexbox.Location = New System.Drawing.Point(0, 31)
        Me.hexbox.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.hexbox.Name = "hexbox"
        Me.hexbox.ShadowSelectionColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.hexbox.Size = New System.Drawing.Size(744, 451)
        Me.hexbox.StringViewVisible = True
        Me.hexbox.TabIndex = 2
        Me.hexbox.UseFixedBytesPerLine = True
        Me.hexbox.VScrollBarVisible = True
        '
        'sbStatusBar
        '
        Me.sbStatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.sbStatusBar.Location = New System.Drawing.Point(0, 459)
        Me.sbStatusBar.Name = "sbStatusBar"
        Me.sbStatusBar.Size = New System.Drawing.Size(744, 22)
        Me.sbStatusBar.TabIndex = 3
        Me.sbStatusBar.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(39, 17)
        Me.ToolStripStatusLabel1.Text = "Ready"
        '
        'mnuFileIdentify
        '
        Me.mnuFileIdentify.Name = "mnuFileIdentify"
        Me.mnuFileIdentify.Size = New System.Drawing.Size(188, 22)
        Me.mnuFileIdentify.Text = "Identify File/Directory"
        '
        'frmHex
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(744, 481)
        Me.Controls.Add(Me.sbStatusBar)
        Me.Controls.Add(Me.hexbox)
        Me.Controls.Add(Me.MainMenu1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(15, 76)
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Name = "frmHex"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Hex Edit"
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.sbStatusBar.ResumeLayout(False)
        Me.sbStatusBar.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    'Variables pertaining to VB6 Compatibility Layer
    Private Shared m_vb6FormDefInstance As frmHex
    Private Shared m_InitializingDefInstance As Boolean
    Public Shared Property DefInstance() As frmHex
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = CreateInstance()
                m_InitializingDefInstance = False
            End If
            Return m_vb6FormDefInstance
        End Get
        Set(ByVal value As frmHex)
            m_vb6FormDefInstance = value
        End Set
    End Property

    Public Shared Function CreateInstance() As frmHex
        Return New frmHex()
    End Function
End Class
