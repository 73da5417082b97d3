<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddr
#Region "Windows Form Designer generated code "
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTipMain As System.Windows.Forms.ToolTip
    Public WithEvents txtExec As System.Windows.Forms.TextBox
    Public WithEvents txtLoad As System.Windows.Forms.TextBox
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents lblExec As System.Windows.Forms.Label
    Public WithEvents lblLoad As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAddr))
        Me.ToolTipMain = New System.Windows.Forms.ToolTip(components)
        Me.txtExec = New System.Windows.Forms.TextBox()
        Me.txtLoad = New System.Windows.Forms.TextBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.lblExec = New System.Windows.Forms.Label()
        Me.lblLoad = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'txtExec
        '
        Me.txtExec.AcceptsReturn = True
        Me.txtExec.BackColor = System.Drawing.SystemColors.Window
        Me.txtExec.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtExec.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtExec.Location = New System.Drawing.Point(112, 55)
        Me.txtExec.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.txtExec.MaxLength = 0
        Me.txtExec.Name = "txtExec"
        Me.txtExec.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtExec.Size = New System.Drawing.Size(94, 21)
        Me.txtExec.TabIndex = 1
        Me.txtExec.Text = "Text1"
        '
        'txtLoad
        '
        Me.txtLoad.AcceptsReturn = True
        Me.txtLoad.BackColor = System.Drawing.SystemColors.Window
        Me.txtLoad.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLoad.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLoad.Location = New System.Drawing.Point(112, 18)
        Me.txtLoad.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.txtLoad.MaxLength = 0
        Me.txtLoad.Name = "txtLoad"
        Me.txtLoad.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLoad.Size = New System.Drawing.Size(94, 21)
        Me.txtLoad.TabIndex = 0
        Me.txtLoad.Text = "Text1"
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(131, 102)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(94, 29)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(19, 102)
        Me.cmdOK.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(94, 29)
        Me.cmdOK.TabIndex = 4
        Me.cmdOK.Text = "OK"
        Me.cmdOK.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'lblExec
        '
        Me.lblExec.BackColor = System.Drawing.SystemColors.Control
        Me.lblExec.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblExec.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblExec.Location = New System.Drawing.Point(9, 59)
        Me.lblExec.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblExec.Name = "lblExec"
        Me.lblExec.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblExec.Size = New System.Drawing.Size(85, 20)
        Me.lblExec.TabIndex = 3
        Me.lblExec.Text = "Exec Address"
        Me.lblExec.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblLoad
        '
        Me.lblLoad.BackColor = System.Drawing.SystemColors.Control
        Me.lblLoad.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLoad.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLoad.Location = New System.Drawing.Point(9, 22)
        Me.lblLoad.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblLoad.Name = "lblLoad"
        Me.lblLoad.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLoad.Size = New System.Drawing.Size(85, 20)
        Me.lblLoad.TabIndex = 2
        Me.lblLoad.Text = "Load Address"
        Me.lblLoad.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmAddr
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(238, 138)
        Me.Controls.Add(Me.txtExec)
        Me.Controls.Add(Me.txtLoad)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lblExec)
        Me.Controls.Add(Me.lblLoad)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(384, 326)
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAddr"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Set File Addresses"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
