<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBoot
#Region "Windows Form Designer generated code "
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTipMain As System.Windows.Forms.ToolTip
    Public WithEvents optExec As System.Windows.Forms.RadioButton
    Public WithEvents optRun As System.Windows.Forms.RadioButton
    Public WithEvents optLoad As System.Windows.Forms.RadioButton
    Public WithEvents optOff As System.Windows.Forms.RadioButton
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBoot))
        Me.ToolTipMain = New System.Windows.Forms.ToolTip(components)
        Me.optExec = New System.Windows.Forms.RadioButton()
        Me.optRun = New System.Windows.Forms.RadioButton()
        Me.optLoad = New System.Windows.Forms.RadioButton()
        Me.optOff = New System.Windows.Forms.RadioButton()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'optExec
        '
        Me.optExec.BackColor = System.Drawing.SystemColors.Control
        Me.optExec.Cursor = System.Windows.Forms.Cursors.Default
        Me.optExec.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optExec.Location = New System.Drawing.Point(93, 92)
        Me.optExec.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.optExec.Name = "optExec"
        Me.optExec.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optExec.Size = New System.Drawing.Size(76, 20)
        Me.optExec.TabIndex = 5
        Me.optExec.TabStop = True
        Me.optExec.Text = "Exec"
        Me.optExec.UseVisualStyleBackColor = False
        '
        'optRun
        '
        Me.optRun.BackColor = System.Drawing.SystemColors.Control
        Me.optRun.Cursor = System.Windows.Forms.Cursors.Default
        Me.optRun.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRun.Location = New System.Drawing.Point(93, 65)
        Me.optRun.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.optRun.Name = "optRun"
        Me.optRun.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optRun.Size = New System.Drawing.Size(76, 20)
        Me.optRun.TabIndex = 4
        Me.optRun.TabStop = True
        Me.optRun.Text = "Run"
        Me.optRun.UseVisualStyleBackColor = False
        '
        'optLoad
        '
        Me.optLoad.BackColor = System.Drawing.SystemColors.Control
        Me.optLoad.Cursor = System.Windows.Forms.Cursors.Default
        Me.optLoad.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optLoad.Location = New System.Drawing.Point(93, 37)
        Me.optLoad.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.optLoad.Name = "optLoad"
        Me.optLoad.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optLoad.Size = New System.Drawing.Size(85, 20)
        Me.optLoad.TabIndex = 3
        Me.optLoad.TabStop = True
        Me.optLoad.Text = "Load"
        Me.optLoad.UseVisualStyleBackColor = False
        '
        'optOff
        '
        Me.optOff.BackColor = System.Drawing.SystemColors.Control
        Me.optOff.Cursor = System.Windows.Forms.Cursors.Default
        Me.optOff.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOff.Location = New System.Drawing.Point(93, 9)
        Me.optOff.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.optOff.Name = "optOff"
        Me.optOff.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optOff.Size = New System.Drawing.Size(85, 20)
        Me.optOff.TabIndex = 2
        Me.optOff.TabStop = True
        Me.optOff.Text = "Off"
        Me.optOff.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(131, 129)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(94, 29)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(19, 129)
        Me.cmdOK.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(94, 29)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "OK"
        Me.cmdOK.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'frmBoot
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(238, 166)
        Me.Controls.Add(Me.optExec)
        Me.Controls.Add(Me.optRun)
        Me.Controls.Add(Me.optLoad)
        Me.Controls.Add(Me.optOff)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(384, 326)
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBoot"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Set Boot Attributes"
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
