<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmPalette
#Region "Windows Form Designer generated code "
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTipMain As System.Windows.Forms.ToolTip
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Private WithEvents _cmdColour_7 As System.Windows.Forms.Button
	Private WithEvents _cmdColour_6 As System.Windows.Forms.Button
	Private WithEvents _cmdColour_5 As System.Windows.Forms.Button
	Private WithEvents _cmdColour_4 As System.Windows.Forms.Button
	Private WithEvents _cmdColour_3 As System.Windows.Forms.Button
	Private WithEvents _cmdColour_2 As System.Windows.Forms.Button
	Private WithEvents _cmdColour_1 As System.Windows.Forms.Button
	Private WithEvents _cmdColour_0 As System.Windows.Forms.Button
	Public WithEvents lblRX As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPalette))
		Me.ToolTipMain = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmdCancel = New System.Windows.Forms.Button()
		Me._cmdColour_7 = New System.Windows.Forms.Button()
		Me._cmdColour_6 = New System.Windows.Forms.Button()
		Me._cmdColour_5 = New System.Windows.Forms.Button()
		Me._cmdColour_4 = New System.Windows.Forms.Button()
		Me._cmdColour_3 = New System.Windows.Forms.Button()
		Me._cmdColour_2 = New System.Windows.Forms.Button()
		Me._cmdColour_1 = New System.Windows.Forms.Button()
		Me._cmdColour_0 = New System.Windows.Forms.Button()
		Me.lblRX = New System.Windows.Forms.Label()
		Me.SuspendLayout()
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(140, 166)
		Me.cmdCancel.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(94, 38)
		Me.cmdCancel.TabIndex = 8
		Me.cmdCancel.Text = "Cancel"
		Me.cmdCancel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.cmdCancel.UseVisualStyleBackColor = False
		'
		'_cmdColour_7
		'
		Me._cmdColour_7.BackColor = System.Drawing.Color.White
		Me._cmdColour_7.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdColour_7.ForeColor = System.Drawing.SystemColors.ControlText
		Me._cmdColour_7.Location = New System.Drawing.Point(261, 111)
		Me._cmdColour_7.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me._cmdColour_7.Name = "_cmdColour_7"
		Me._cmdColour_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdColour_7.Size = New System.Drawing.Size(48, 38)
		Me._cmdColour_7.TabIndex = 7
		Me._cmdColour_7.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me._cmdColour_7.UseVisualStyleBackColor = False
		'
		'_cmdColour_6
		'
		Me._cmdColour_6.BackColor = System.Drawing.Color.Aqua
		Me._cmdColour_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdColour_6.ForeColor = System.Drawing.SystemColors.ControlText
		Me._cmdColour_6.Location = New System.Drawing.Point(196, 111)
		Me._cmdColour_6.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me._cmdColour_6.Name = "_cmdColour_6"
		Me._cmdColour_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdColour_6.Size = New System.Drawing.Size(48, 38)
		Me._cmdColour_6.TabIndex = 6
		Me._cmdColour_6.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me._cmdColour_6.UseVisualStyleBackColor = False
		'
		'_cmdColour_5
		'
		Me._cmdColour_5.BackColor = System.Drawing.Color.Fuchsia
		Me._cmdColour_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdColour_5.ForeColor = System.Drawing.SystemColors.ControlText
		Me._cmdColour_5.Location = New System.Drawing.Point(131, 111)
		Me._cmdColour_5.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me._cmdColour_5.Name = "_cmdColour_5"
		Me._cmdColour_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdColour_5.Size = New System.Drawing.Size(48, 38)
		Me._cmdColour_5.TabIndex = 5
		Me._cmdColour_5.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me._cmdColour_5.UseVisualStyleBackColor = False
		'
		'_cmdColour_4
		'
		Me._cmdColour_4.BackColor = System.Drawing.Color.Blue
		Me._cmdColour_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdColour_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me._cmdColour_4.Location = New System.Drawing.Point(65, 111)
		Me._cmdColour_4.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me._cmdColour_4.Name = "_cmdColour_4"
		Me._cmdColour_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdColour_4.Size = New System.Drawing.Size(48, 38)
		Me._cmdColour_4.TabIndex = 4
		Me._cmdColour_4.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me._cmdColour_4.UseVisualStyleBackColor = False
		'
		'_cmdColour_3
		'
		Me._cmdColour_3.BackColor = System.Drawing.Color.Yellow
		Me._cmdColour_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdColour_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me._cmdColour_3.Location = New System.Drawing.Point(261, 55)
		Me._cmdColour_3.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me._cmdColour_3.Name = "_cmdColour_3"
		Me._cmdColour_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdColour_3.Size = New System.Drawing.Size(48, 38)
		Me._cmdColour_3.TabIndex = 3
		Me._cmdColour_3.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me._cmdColour_3.UseVisualStyleBackColor = False
		'
		'_cmdColour_2
		'
		Me._cmdColour_2.BackColor = System.Drawing.Color.Lime
		Me._cmdColour_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdColour_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._cmdColour_2.Location = New System.Drawing.Point(196, 55)
		Me._cmdColour_2.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me._cmdColour_2.Name = "_cmdColour_2"
		Me._cmdColour_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdColour_2.Size = New System.Drawing.Size(48, 38)
		Me._cmdColour_2.TabIndex = 2
		Me._cmdColour_2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me._cmdColour_2.UseVisualStyleBackColor = False
		'
		'_cmdColour_1
		'
		Me._cmdColour_1.BackColor = System.Drawing.Color.Red
		Me._cmdColour_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdColour_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._cmdColour_1.Location = New System.Drawing.Point(131, 55)
		Me._cmdColour_1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me._cmdColour_1.Name = "_cmdColour_1"
		Me._cmdColour_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdColour_1.Size = New System.Drawing.Size(48, 38)
		Me._cmdColour_1.TabIndex = 1
		Me._cmdColour_1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me._cmdColour_1.UseVisualStyleBackColor = False
		'
		'_cmdColour_0
		'
		Me._cmdColour_0.BackColor = System.Drawing.Color.Black
		Me._cmdColour_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdColour_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._cmdColour_0.Location = New System.Drawing.Point(65, 55)
		Me._cmdColour_0.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me._cmdColour_0.Name = "_cmdColour_0"
		Me._cmdColour_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdColour_0.Size = New System.Drawing.Size(48, 38)
		Me._cmdColour_0.TabIndex = 0
		Me._cmdColour_0.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me._cmdColour_0.UseVisualStyleBackColor = False
		'
		'lblRX
		'
		Me.lblRX.BackColor = System.Drawing.SystemColors.Control
		Me.lblRX.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblRX.Font = New System.Drawing.Font("Arial", 12!)
		Me.lblRX.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblRX.Location = New System.Drawing.Point(28, 18)
		Me.lblRX.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.lblRX.Name = "lblRX"
		Me.lblRX.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblRX.Size = New System.Drawing.Size(328, 29)
		Me.lblRX.TabIndex = 9
		Me.lblRX.Text = "Select New Colour"
		Me.lblRX.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'frmPalette
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(7!, 15!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(385, 220)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me._cmdColour_7)
		Me.Controls.Add(Me._cmdColour_6)
		Me.Controls.Add(Me._cmdColour_5)
		Me.Controls.Add(Me._cmdColour_4)
		Me.Controls.Add(Me._cmdColour_3)
		Me.Controls.Add(Me._cmdColour_2)
		Me.Controls.Add(Me._cmdColour_1)
		Me.Controls.Add(Me._cmdColour_0)
		Me.Controls.Add(Me.lblRX)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(702, 380)
		Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.Name = "frmPalette"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Change Palette"
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
