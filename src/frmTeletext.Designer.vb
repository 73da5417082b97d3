<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmTeletext
#Region "Windows Form Designer generated code "
	Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.MainMenu1 = New System.Windows.Forms.MenuStrip()
		Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuFileClose = New System.Windows.Forms.ToolStripMenuItem()
		Me.Picture1 = New System.Windows.Forms.PictureBox()
		Me.MainMenu1.SuspendLayout()
		CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'MainMenu1
		'
		Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile})
		Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
		Me.MainMenu1.Name = "MainMenu1"
		Me.MainMenu1.Size = New System.Drawing.Size(660, 24)
		Me.MainMenu1.TabIndex = 1
		'
		'mnuFile
		'
		Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileClose})
		Me.mnuFile.Name = "mnuFile"
		Me.mnuFile.Size = New System.Drawing.Size(37, 20)
		Me.mnuFile.Text = "&File"
		'
		'mnuFileClose
		'
		Me.mnuFileClose.Name = "mnuFileClose"
		Me.mnuFileClose.Size = New System.Drawing.Size(128, 22)
		Me.mnuFileClose.Text = "&Close"
		'
		'Picture1
		'
		Me.Picture1.BackColor = System.Drawing.Color.Black
		Me.Picture1.Location = New System.Drawing.Point(10, 34)
		Me.Picture1.Name = "Picture1"
		Me.Picture1.Size = New System.Drawing.Size(640, 500)
		Me.Picture1.TabIndex = 0
		Me.Picture1.TabStop = False
		'
		'frmTeletext
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(7!, 15!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(660, 544)
		Me.Controls.Add(Me.Picture1)
		Me.Controls.Add(Me.MainMenu1)
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
		Me.MainMenuStrip = Me.MainMenu1
		Me.MaximizeBox = False
		Me.Name = "frmTeletext"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "View File"
		Me.MainMenu1.ResumeLayout(false)
		Me.MainMenu1.PerformLayout
		CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit
		Me.ResumeLayout(false)
		Me.PerformLayout

	End Sub
	Public WithEvents mnuFileClose As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
	Public WithEvents Picture1 As System.Windows.Forms.PictureBox
#End Region 
End Class
