<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRX
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRX))
		Me.ToolTipMain = New System.Windows.Forms.ToolTip(Me.components)
		Me.pb = New System.Windows.Forms.ProgressBar()
		Me.cmdAbort = New System.Windows.Forms.Button()
		Me.lblRX = New System.Windows.Forms.Label()
		Me.lblTtl = New System.Windows.Forms.Label()
		Me.SuspendLayout()
		'
		'pb
		'
		Me.pb.Location = New System.Drawing.Point(19, 120)
		Me.pb.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.pb.Name = "pb"
		Me.pb.Size = New System.Drawing.Size(388, 29)
		Me.pb.TabIndex = 3
		'
		'cmdAbort
		'
		Me.cmdAbort.BackColor = System.Drawing.SystemColors.Control
		Me.cmdAbort.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdAbort.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdAbort.Location = New System.Drawing.Point(159, 166)
		Me.cmdAbort.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.cmdAbort.Name = "cmdAbort"
		Me.cmdAbort.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdAbort.Size = New System.Drawing.Size(94, 38)
		Me.cmdAbort.TabIndex = 2
		Me.cmdAbort.Text = "Abort"
		Me.cmdAbort.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.cmdAbort.UseVisualStyleBackColor = False
		'
		'lblRX
		'
		Me.lblRX.BackColor = System.Drawing.SystemColors.Control
		Me.lblRX.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblRX.Font = New System.Drawing.Font("Arial", 12!)
		Me.lblRX.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblRX.Location = New System.Drawing.Point(75, 74)
		Me.lblRX.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.lblRX.Name = "lblRX"
		Me.lblRX.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblRX.Size = New System.Drawing.Size(262, 29)
		Me.lblRX.TabIndex = 1
		Me.lblRX.Text = "Receiving Track 0 of 159"
		Me.lblRX.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'lblTtl
		'
		Me.lblTtl.BackColor = System.Drawing.SystemColors.Control
		Me.lblTtl.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTtl.Font = New System.Drawing.Font("Arial", 12!)
		Me.lblTtl.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTtl.Location = New System.Drawing.Point(0, 18)
		Me.lblTtl.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.lblTtl.Name = "lblTtl"
		Me.lblTtl.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTtl.Size = New System.Drawing.Size(416, 29)
		Me.lblTtl.TabIndex = 0
		Me.lblTtl.Text = "Receive In Progress"
		Me.lblTtl.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'frmRX
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(424, 222)
		Me.Controls.Add(Me.pb)
		Me.Controls.Add(Me.cmdAbort)
		Me.Controls.Add(Me.lblRX)
		Me.Controls.Add(Me.lblTtl)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(557, 296)
		Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmRX"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Receive Disc Image"
		Me.ResumeLayout(False)

	End Sub
	'Required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	Private components As System.ComponentModel.IContainer
	Public ToolTipMain As System.Windows.Forms.ToolTip
    Public WithEvents pb As System.Windows.Forms.ProgressBar
    Public WithEvents cmdAbort As System.Windows.Forms.Button
    Public WithEvents lblRX As System.Windows.Forms.Label
    Public WithEvents lblTtl As System.Windows.Forms.Label
#End Region
End Class
