<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmRegister
#Region "Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()
        If m_vb6FormDefInstance Is Nothing Then
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                Try
                    If System.Reflection.Assembly.GetExecutingAssembly().EntryPoint IsNot Nothing AndAlso System.Reflection.Assembly.GetExecutingAssembly().EntryPoint.DeclaringType Is Me.GetType() Then
                        m_vb6FormDefInstance = Me
                    End If
                Catch
                End Try
            End If
        End If
        isInitializingComponent = True
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        isInitializingComponent = False
        ReLoadForm(False)
    End Sub
    Public Sub ReLoadForm(ByVal addEvents As Boolean)
        InitializetxtOwnerKey()
        InitializelblSep()
        InitializelblLabels()
        Form_Load()
        If addEvents Then
            AddHandler Closed, AddressOf frmRegister_Closed
        End If
    End Sub
    Public Sub InitializetxtOwnerKey()
        ReDim txtOwnerKey(3)
        txtOwnerKey(3) = _txtOwnerKey_3
        txtOwnerKey(2) = _txtOwnerKey_2
        txtOwnerKey(1) = _txtOwnerKey_1
        txtOwnerKey(0) = _txtOwnerKey_0
    End Sub
    Public Sub InitializelblSep()
        ReDim lblSep(2)
        lblSep(0) = _lblSep_0
        lblSep(1) = _lblSep_1
        lblSep(2) = _lblSep_2
    End Sub
    Public Sub InitializelblLabels()
        ReDim lblLabels(1)
        lblLabels(1) = _lblLabels_1
        lblLabels(0) = _lblLabels_0
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRegister))
        Me.ToolTipMain = New System.Windows.Forms.ToolTip(components)
        Me.txtsChars = New System.Windows.Forms.TextBox()
        Me.txtUserName = New System.Windows.Forms.TextBox()
        Me._txtOwnerKey_3 = New System.Windows.Forms.TextBox()
        Me._txtOwnerKey_2 = New System.Windows.Forms.TextBox()
        Me._txtOwnerKey_1 = New System.Windows.Forms.TextBox()
        Me._txtOwnerKey_0 = New System.Windows.Forms.TextBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me._lblLabels_1 = New System.Windows.Forms.Label()
        Me._lblLabels_0 = New System.Windows.Forms.Label()
        Me._lblSep_0 = New System.Windows.Forms.Label()
        Me._lblSep_1 = New System.Windows.Forms.Label()
        Me._lblSep_2 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'txtsChars
        '
        Me.txtsChars.AcceptsReturn = True
        Me.txtsChars.BackColor = System.Drawing.SystemColors.Control
        Me.txtsChars.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtsChars.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtsChars.Location = New System.Drawing.Point(159, 28)
        Me.txtsChars.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.txtsChars.MaxLength = 0
        Me.txtsChars.Name = "txtsChars"
        Me.txtsChars.ReadOnly = True
        Me.txtsChars.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtsChars.Size = New System.Drawing.Size(243, 21)
        Me.txtsChars.TabIndex = 0
        Me.txtsChars.TabStop = False
        Me.ToolTipMain.SetToolTip(Me.txtsChars, "You have to copy this code and include it in Registration Form")
        '
        'txtUserName
        '
        Me.txtUserName.AcceptsReturn = True
        Me.txtUserName.BackColor = System.Drawing.SystemColors.Window
        Me.txtUserName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUserName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUserName.Location = New System.Drawing.Point(159, 65)
        Me.txtUserName.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.txtUserName.MaxLength = 0
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUserName.Size = New System.Drawing.Size(245, 21)
        Me.txtUserName.TabIndex = 1
        '
        '_txtOwnerKey_3
        '
        Me._txtOwnerKey_3.AcceptsReturn = True
        Me._txtOwnerKey_3.BackColor = System.Drawing.SystemColors.Window
        Me._txtOwnerKey_3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtOwnerKey_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtOwnerKey_3.Location = New System.Drawing.Point(355, 102)
        Me._txtOwnerKey_3.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me._txtOwnerKey_3.MaxLength = 4
        Me._txtOwnerKey_3.Name = "_txtOwnerKey_3"
        Me._txtOwnerKey_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtOwnerKey_3.Size = New System.Drawing.Size(52, 21)
        Me._txtOwnerKey_3.TabIndex = 5
        '
        '_txtOwnerKey_2
        '
        Me._txtOwnerKey_2.AcceptsReturn = True
        Me._txtOwnerKey_2.BackColor = System.Drawing.SystemColors.Window
        Me._txtOwnerKey_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtOwnerKey_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtOwnerKey_2.Location = New System.Drawing.Point(289, 102)
        Me._txtOwnerKey_2.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me._txtOwnerKey_2.MaxLength = 4
        Me._txtOwnerKey_2.Name = "_txtOwnerKey_2"
        Me._txtOwnerKey_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtOwnerKey_2.Size = New System.Drawing.Size(52, 21)
        Me._txtOwnerKey_2.TabIndex = 4
        '
        '_txtOwnerKey_1
        '
        Me._txtOwnerKey_1.AcceptsReturn = True
        Me._txtOwnerKey_1.BackColor = System.Drawing.SystemColors.Window
        Me._txtOwnerKey_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtOwnerKey_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtOwnerKey_1.Location = New System.Drawing.Point(224, 102)
        Me._txtOwnerKey_1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me._txtOwnerKey_1.MaxLength = 4
        Me._txtOwnerKey_1.Name = "_txtOwnerKey_1"
        Me._txtOwnerKey_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtOwnerKey_1.Size = New System.Drawing.Size(52, 21)
        Me._txtOwnerKey_1.TabIndex = 3
        '
        '_txtOwnerKey_0
        '
        Me._txtOwnerKey_0.AcceptsReturn = True
        Me._txtOwnerKey_0.BackColor = System.Drawing.SystemColors.Window
        Me._txtOwnerKey_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtOwnerKey_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtOwnerKey_0.Location = New System.Drawing.Point(159, 102)
        Me._txtOwnerKey_0.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me._txtOwnerKey_0.MaxLength = 4
        Me._txtOwnerKey_0.Name = "_txtOwnerKey_0"
        Me._txtOwnerKey_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtOwnerKey_0.Size = New System.Drawing.Size(52, 21)
        Me._txtOwnerKey_0.TabIndex = 2
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(252, 157)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(94, 29)
        Me.cmdCancel.TabIndex = 7
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(112, 157)
        Me.cmdOK.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(94, 29)
        Me.cmdOK.TabIndex = 6
        Me.cmdOK.Text = "Register"
        Me.cmdOK.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(65, 28)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(76, 20)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Computer ID"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblLabels_1
        '
        Me._lblLabels_1.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabels_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabels_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblLabels_1.Location = New System.Drawing.Point(37, 102)
        Me._lblLabels_1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me._lblLabels_1.Name = "_lblLabels_1"
        Me._lblLabels_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabels_1.Size = New System.Drawing.Size(103, 21)
        Me._lblLabels_1.TabIndex = 12
        Me._lblLabels_1.Text = "&Registration Key:"
        Me._lblLabels_1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblLabels_0
        '
        Me._lblLabels_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabels_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabels_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblLabels_0.Location = New System.Drawing.Point(19, 65)
        Me._lblLabels_0.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me._lblLabels_0.Name = "_lblLabels_0"
        Me._lblLabels_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabels_0.Size = New System.Drawing.Size(121, 21)
        Me._lblLabels_0.TabIndex = 11
        Me._lblLabels_0.Text = "Registration &Name"
        Me._lblLabels_0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblSep_0
        '
        Me._lblSep_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblSep_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblSep_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblSep_0.Location = New System.Drawing.Point(215, 102)
        Me._lblSep_0.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me._lblSep_0.Name = "_lblSep_0"
        Me._lblSep_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblSep_0.Size = New System.Drawing.Size(20, 20)
        Me._lblSep_0.TabIndex = 10
        Me._lblSep_0.Text = "_"
        '
        '_lblSep_1
        '
        Me._lblSep_1.BackColor = System.Drawing.SystemColors.Control
        Me._lblSep_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblSep_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblSep_1.Location = New System.Drawing.Point(280, 102)
        Me._lblSep_1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me._lblSep_1.Name = "_lblSep_1"
        Me._lblSep_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblSep_1.Size = New System.Drawing.Size(20, 20)
        Me._lblSep_1.TabIndex = 9
        Me._lblSep_1.Text = "_"
        '
        '_lblSep_2
        '
        Me._lblSep_2.BackColor = System.Drawing.SystemColors.Control
        Me._lblSep_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblSep_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblSep_2.Location = New System.Drawing.Point(345, 102)
        Me._lblSep_2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me._lblSep_2.Name = "_lblSep_2"
        Me._lblSep_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblSep_2.Size = New System.Drawing.Size(20, 20)
        Me._lblSep_2.TabIndex = 8
        Me._lblSep_2.Text = "_"
        '
        'frmRegister
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(446, 194)
        Me.Controls.Add(Me.txtsChars)
        Me.Controls.Add(Me.txtUserName)
        Me.Controls.Add(Me._txtOwnerKey_3)
        Me.Controls.Add(Me._txtOwnerKey_2)
        Me.Controls.Add(Me._txtOwnerKey_1)
        Me.Controls.Add(Me._txtOwnerKey_0)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me._lblLabels_1)
        Me.Controls.Add(Me._lblLabels_0)
        Me.Controls.Add(Me._lblSep_0)
        Me.Controls.Add(Me._lblSep_1)
        Me.Controls.Add(Me._lblSep_2)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRegister"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "Register mddb"
        Me.Text = "Register DFS.NET Explorer"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public ToolTipMain As System.Windows.Forms.ToolTip
    Public WithEvents txtsChars As System.Windows.Forms.TextBox
    Public WithEvents txtUserName As System.Windows.Forms.TextBox
    Private WithEvents _txtOwnerKey_3 As System.Windows.Forms.TextBox
    Private WithEvents _txtOwnerKey_2 As System.Windows.Forms.TextBox
    Private WithEvents _txtOwnerKey_1 As System.Windows.Forms.TextBox
    Private WithEvents _txtOwnerKey_0 As System.Windows.Forms.TextBox
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents Label3 As System.Windows.Forms.Label
    Private WithEvents _lblLabels_1 As System.Windows.Forms.Label
    Private WithEvents _lblLabels_0 As System.Windows.Forms.Label
    Private WithEvents _lblSep_0 As System.Windows.Forms.Label
    Private WithEvents _lblSep_1 As System.Windows.Forms.Label
    Private WithEvents _lblSep_2 As System.Windows.Forms.Label
    Public lblLabels(1) As System.Windows.Forms.Label
    Public lblSep(2) As System.Windows.Forms.Label
    Public txtOwnerKey(3) As System.Windows.Forms.TextBox
#End Region
End Class
