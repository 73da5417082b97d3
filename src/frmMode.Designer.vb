<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmMode
#Region "Windows Form Designer generated code "
	Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTipMain = New System.Windows.Forms.ToolTip(components)
		Me.MainMenu1 = New System.Windows.Forms.MenuStrip()
		Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuFileSave = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuFilePrint = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuFileClose = New System.Windows.Forms.ToolStripMenuItem()
		Me.Frame1 = New System.Windows.Forms.GroupBox()
		Me.cmdReset = New System.Windows.Forms.Button()
		Me._cmdPalet_7 = New System.Windows.Forms.Button()
		Me._cmdPalet_6 = New System.Windows.Forms.Button()
		Me._cmdPalet_5 = New System.Windows.Forms.Button()
		Me._cmdPalet_4 = New System.Windows.Forms.Button()
		Me._cmdPalet_3 = New System.Windows.Forms.Button()
		Me._cmdPalet_2 = New System.Windows.Forms.Button()
		Me._cmdPalet_1 = New System.Windows.Forms.Button()
		Me._cmdPalet_0 = New System.Windows.Forms.Button()
		Me.cmdMode5 = New System.Windows.Forms.Button()
		Me.cmdMode4 = New System.Windows.Forms.Button()
		Me.cmdMode2 = New System.Windows.Forms.Button()
		Me.cmdMode1 = New System.Windows.Forms.Button()
		Me.cmdMode0 = New System.Windows.Forms.Button()
		Me.Timer1 = New System.Windows.Forms.Timer(components)
		Me.Picture1 = New System.Windows.Forms.PictureBox()
		Me.dlgCommonDialogSave = New System.Windows.Forms.SaveFileDialog
		Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
		Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
		Me.MainMenu1.SuspendLayout()
		Me.Frame1.SuspendLayout()
		CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'MainMenu1
		'
		Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile})
		Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
		Me.MainMenu1.Name = "MainMenu1"
		Me.MainMenu1.Padding = New System.Windows.Forms.Padding(7, 2, 0, 2)
		Me.MainMenu1.Size = New System.Drawing.Size(666, 24)
		Me.MainMenu1.TabIndex = 7
		'
		'mnuFile
		'
		Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileSave, Me.mnuFilePrint, Me.mnuFileClose})
		Me.mnuFile.Name = "mnuFile"
		Me.mnuFile.Size = New System.Drawing.Size(37, 20)
		Me.mnuFile.Text = "&File"
		'
		'mnuFileSave
		'
		Me.mnuFileSave.Name = "mnuFileSave"
		Me.mnuFileSave.Size = New System.Drawing.Size(128, 22)
		Me.mnuFileSave.Text = "&Save File..."
		'
		'mnuFilePrint
		'
		Me.mnuFilePrint.Name = "mnuFilePrint"
		Me.mnuFilePrint.Size = New System.Drawing.Size(128, 22)
		Me.mnuFilePrint.Text = "&Print File"
		'
		'mnuFileClose
		'
		Me.mnuFileClose.Name = "mnuFileClose"
		Me.mnuFileClose.Size = New System.Drawing.Size(128, 22)
		Me.mnuFileClose.Text = "&Close"
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.cmdReset)
		Me.Frame1.Controls.Add(Me._cmdPalet_7)
		Me.Frame1.Controls.Add(Me._cmdPalet_6)
		Me.Frame1.Controls.Add(Me._cmdPalet_5)
		Me.Frame1.Controls.Add(Me._cmdPalet_4)
		Me.Frame1.Controls.Add(Me._cmdPalet_3)
		Me.Frame1.Controls.Add(Me._cmdPalet_2)
		Me.Frame1.Controls.Add(Me._cmdPalet_1)
		Me.Frame1.Controls.Add(Me._cmdPalet_0)
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(126, 620)
		Me.Frame1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Padding = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(384, 57)
		Me.Frame1.TabIndex = 6
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "Colour Palette"
		'
		'cmdReset
		'
		Me.cmdReset.BackColor = System.Drawing.SystemColors.Control
		Me.cmdReset.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdReset.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdReset.Location = New System.Drawing.Point(308, 18)
		Me.cmdReset.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.cmdReset.Name = "cmdReset"
		Me.cmdReset.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdReset.Size = New System.Drawing.Size(66, 29)
		Me.cmdReset.TabIndex = 15
		Me.cmdReset.Text = "Reset"
		Me.cmdReset.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.cmdReset.UseVisualStyleBackColor = False
		'
		'_cmdPalet_7
		'
		Me._cmdPalet_7.BackColor = System.Drawing.Color.Black
		Me._cmdPalet_7.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdPalet_7.ForeColor = System.Drawing.SystemColors.ControlText
		Me._cmdPalet_7.Location = New System.Drawing.Point(271, 18)
		Me._cmdPalet_7.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me._cmdPalet_7.Name = "_cmdPalet_7"
		Me._cmdPalet_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdPalet_7.Size = New System.Drawing.Size(29, 29)
		Me._cmdPalet_7.TabIndex = 14
		Me._cmdPalet_7.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me._cmdPalet_7.UseVisualStyleBackColor = False
		'
		'_cmdPalet_6
		'
		Me._cmdPalet_6.BackColor = System.Drawing.Color.Black
		Me._cmdPalet_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdPalet_6.ForeColor = System.Drawing.SystemColors.ControlText
		Me._cmdPalet_6.Location = New System.Drawing.Point(233, 18)
		Me._cmdPalet_6.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me._cmdPalet_6.Name = "_cmdPalet_6"
		Me._cmdPalet_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdPalet_6.Size = New System.Drawing.Size(29, 29)
		Me._cmdPalet_6.TabIndex = 13
		Me._cmdPalet_6.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me._cmdPalet_6.UseVisualStyleBackColor = False
		'
		'_cmdPalet_5
		'
		Me._cmdPalet_5.BackColor = System.Drawing.Color.Black
		Me._cmdPalet_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdPalet_5.ForeColor = System.Drawing.SystemColors.ControlText
		Me._cmdPalet_5.Location = New System.Drawing.Point(196, 18)
		Me._cmdPalet_5.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me._cmdPalet_5.Name = "_cmdPalet_5"
		Me._cmdPalet_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdPalet_5.Size = New System.Drawing.Size(29, 29)
		Me._cmdPalet_5.TabIndex = 12
		Me._cmdPalet_5.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me._cmdPalet_5.UseVisualStyleBackColor = False
		'
		'_cmdPalet_4
		'
		Me._cmdPalet_4.BackColor = System.Drawing.Color.Black
		Me._cmdPalet_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdPalet_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me._cmdPalet_4.Location = New System.Drawing.Point(159, 18)
		Me._cmdPalet_4.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me._cmdPalet_4.Name = "_cmdPalet_4"
		Me._cmdPalet_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdPalet_4.Size = New System.Drawing.Size(29, 29)
		Me._cmdPalet_4.TabIndex = 11
		Me._cmdPalet_4.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me._cmdPalet_4.UseVisualStyleBackColor = False
		'
		'_cmdPalet_3
		'
		Me._cmdPalet_3.BackColor = System.Drawing.Color.Black
		Me._cmdPalet_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdPalet_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me._cmdPalet_3.Location = New System.Drawing.Point(121, 18)
		Me._cmdPalet_3.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me._cmdPalet_3.Name = "_cmdPalet_3"
		Me._cmdPalet_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdPalet_3.Size = New System.Drawing.Size(29, 29)
		Me._cmdPalet_3.TabIndex = 10
		Me._cmdPalet_3.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me._cmdPalet_3.UseVisualStyleBackColor = False
		'
		'_cmdPalet_2
		'
		Me._cmdPalet_2.BackColor = System.Drawing.Color.Black
		Me._cmdPalet_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdPalet_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._cmdPalet_2.Location = New System.Drawing.Point(84, 18)
		Me._cmdPalet_2.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me._cmdPalet_2.Name = "_cmdPalet_2"
		Me._cmdPalet_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdPalet_2.Size = New System.Drawing.Size(29, 29)
		Me._cmdPalet_2.TabIndex = 9
		Me._cmdPalet_2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me._cmdPalet_2.UseVisualStyleBackColor = False
		'
		'_cmdPalet_1
		'
		Me._cmdPalet_1.BackColor = System.Drawing.Color.Black
		Me._cmdPalet_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdPalet_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._cmdPalet_1.Location = New System.Drawing.Point(47, 18)
		Me._cmdPalet_1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me._cmdPalet_1.Name = "_cmdPalet_1"
		Me._cmdPalet_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdPalet_1.Size = New System.Drawing.Size(29, 29)
		Me._cmdPalet_1.TabIndex = 8
		Me._cmdPalet_1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me._cmdPalet_1.UseVisualStyleBackColor = False
		'
		'_cmdPalet_0
		'
		Me._cmdPalet_0.BackColor = System.Drawing.Color.Black
		Me._cmdPalet_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdPalet_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._cmdPalet_0.Location = New System.Drawing.Point(9, 18)
		Me._cmdPalet_0.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me._cmdPalet_0.Name = "_cmdPalet_0"
		Me._cmdPalet_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdPalet_0.Size = New System.Drawing.Size(29, 29)
		Me._cmdPalet_0.TabIndex = 7
		Me._cmdPalet_0.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me._cmdPalet_0.UseVisualStyleBackColor = False
		'
		'cmdMode5
		'
		Me.cmdMode5.BackColor = System.Drawing.SystemColors.Control
		Me.cmdMode5.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdMode5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdMode5.Location = New System.Drawing.Point(438, 572)
		Me.cmdMode5.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.cmdMode5.Name = "cmdMode5"
		Me.cmdMode5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdMode5.Size = New System.Drawing.Size(66, 38)
		Me.cmdMode5.TabIndex = 5
		Me.cmdMode5.Text = "Mode 5"
		Me.cmdMode5.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.cmdMode5.UseVisualStyleBackColor = False
		'
		'cmdMode4
		'
		Me.cmdMode4.BackColor = System.Drawing.SystemColors.Control
		Me.cmdMode4.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdMode4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdMode4.Location = New System.Drawing.Point(360, 572)
		Me.cmdMode4.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.cmdMode4.Name = "cmdMode4"
		Me.cmdMode4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdMode4.Size = New System.Drawing.Size(66, 38)
		Me.cmdMode4.TabIndex = 4
		Me.cmdMode4.Text = "Mode 4"
		Me.cmdMode4.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.cmdMode4.UseVisualStyleBackColor = False
		'
		'cmdMode2
		'
		Me.cmdMode2.BackColor = System.Drawing.SystemColors.Control
		Me.cmdMode2.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdMode2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdMode2.Location = New System.Drawing.Point(282, 572)
		Me.cmdMode2.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.cmdMode2.Name = "cmdMode2"
		Me.cmdMode2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdMode2.Size = New System.Drawing.Size(66, 38)
		Me.cmdMode2.TabIndex = 3
		Me.cmdMode2.Text = "Mode 2"
		Me.cmdMode2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.cmdMode2.UseVisualStyleBackColor = False
		'
		'cmdMode1
		'
		Me.cmdMode1.BackColor = System.Drawing.SystemColors.Control
		Me.cmdMode1.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdMode1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdMode1.Location = New System.Drawing.Point(204, 572)
		Me.cmdMode1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.cmdMode1.Name = "cmdMode1"
		Me.cmdMode1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdMode1.Size = New System.Drawing.Size(66, 38)
		Me.cmdMode1.TabIndex = 2
		Me.cmdMode1.Text = "Mode 1"
		Me.cmdMode1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.cmdMode1.UseVisualStyleBackColor = False
		'
		'cmdMode0
		'
		Me.cmdMode0.BackColor = System.Drawing.SystemColors.Control
		Me.cmdMode0.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdMode0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdMode0.Location = New System.Drawing.Point(126, 572)
		Me.cmdMode0.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.cmdMode0.Name = "cmdMode0"
		Me.cmdMode0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdMode0.Size = New System.Drawing.Size(66, 38)
		Me.cmdMode0.TabIndex = 1
		Me.cmdMode0.Text = "Mode 0"
		Me.cmdMode0.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.cmdMode0.UseVisualStyleBackColor = False
		'
		'Timer1
		'
		Me.Timer1.Interval = 500
		'
		'Picture1
		'
		Me.Picture1.BackColor = System.Drawing.SystemColors.Control
		Me.Picture1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Picture1.Location = New System.Drawing.Point(10, 40)
		Me.Picture1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.Picture1.Name = "Picture1"
		Me.Picture1.Size = New System.Drawing.Size(640, 512)
		Me.Picture1.TabIndex = 0
		Me.Picture1.TabStop = False
		'
		'PrintDialog1
		'
		Me.PrintDialog1.AllowCurrentPage = true
		Me.PrintDialog1.AllowSelection = true
		Me.PrintDialog1.AllowSomePages = true
		Me.PrintDialog1.PrintToFile = true
		Me.PrintDialog1.ShowHelp = true
		Me.PrintDialog1.UseEXDialog = true
		'
		'frmMode
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(7!, 15!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(666, 691)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.cmdMode5)
		Me.Controls.Add(Me.cmdMode4)
		Me.Controls.Add(Me.cmdMode2)
		Me.Controls.Add(Me.cmdMode1)
		Me.Controls.Add(Me.cmdMode0)
		Me.Controls.Add(Me.Picture1)
		Me.Controls.Add(Me.MainMenu1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
		Me.Location = New System.Drawing.Point(590, 241)
		Me.MainMenuStrip = Me.MainMenu1
		Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.Name = "frmMode"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "View File"
		Me.MainMenu1.ResumeLayout(false)
		Me.MainMenu1.PerformLayout
		Me.Frame1.ResumeLayout(false)
		CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit
		Me.ResumeLayout(false)
		Me.PerformLayout

End Sub
	Public ToolTipMain As System.Windows.Forms.ToolTip
	Public WithEvents mnuFileSave As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuFilePrint As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuFileClose As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
	Public WithEvents cmdReset As System.Windows.Forms.Button
	Private WithEvents _cmdPalet_7 As System.Windows.Forms.Button
	Private WithEvents _cmdPalet_6 As System.Windows.Forms.Button
	Private WithEvents _cmdPalet_5 As System.Windows.Forms.Button
	Private WithEvents _cmdPalet_4 As System.Windows.Forms.Button
	Private WithEvents _cmdPalet_3 As System.Windows.Forms.Button
	Private WithEvents _cmdPalet_2 As System.Windows.Forms.Button
	Private WithEvents _cmdPalet_1 As System.Windows.Forms.Button
	Private WithEvents _cmdPalet_0 As System.Windows.Forms.Button
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents cmdMode5 As System.Windows.Forms.Button
	Public WithEvents cmdMode4 As System.Windows.Forms.Button
	Public WithEvents cmdMode2 As System.Windows.Forms.Button
	Public WithEvents cmdMode1 As System.Windows.Forms.Button
	Public WithEvents cmdMode0 As System.Windows.Forms.Button
	Public WithEvents Timer1 As System.Windows.Forms.Timer
	Public WithEvents Picture1 As System.Windows.Forms.PictureBox
	Public dlgCommonDialogSave As System.Windows.Forms.SaveFileDialog
	Public cmdPalet(7) As System.Windows.Forms.Button
	Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
	Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
#End Region 
End Class
