<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmSplash
#Region "Windows Form Designer generated code "
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTipMain As System.Windows.Forms.ToolTip
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()>  _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
      Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSplash))
        Me.ToolTipMain = New System.Windows.Forms.ToolTip(components)
        Me.fraMainFrame = New System.Windows.Forms.GroupBox()
        Me.Image1 = New System.Windows.Forms.PictureBox()
        Me.lblRegNum = New System.Windows.Forms.Label()
        Me.lblRegName = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblLicenseTo = New System.Windows.Forms.Label()
        Me.lblCompanyProduct = New System.Windows.Forms.Label()
        Me.lblPlatform = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.lblCompany = New System.Windows.Forms.Label()
        Me.lblCopyright = New System.Windows.Forms.Label()
        Me.fraMainFrame.SuspendLayout()
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraMainFrame
        '
        Me.fraMainFrame.BackColor = System.Drawing.SystemColors.Control
        Me.fraMainFrame.Controls.Add(Me.Image1)
        Me.fraMainFrame.Controls.Add(Me.lblRegNum)
        Me.fraMainFrame.Controls.Add(Me.lblRegName)
        Me.fraMainFrame.Controls.Add(Me.Label2)
        Me.fraMainFrame.Controls.Add(Me.lblLicenseTo)
        Me.fraMainFrame.Controls.Add(Me.lblCompanyProduct)
        Me.fraMainFrame.Controls.Add(Me.lblPlatform)
        Me.fraMainFrame.Controls.Add(Me.lblVersion)
        Me.fraMainFrame.Controls.Add(Me.lblWarning)
        Me.fraMainFrame.Controls.Add(Me.lblCompany)
        Me.fraMainFrame.Controls.Add(Me.lblCopyright)
        Me.fraMainFrame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraMainFrame.Location = New System.Drawing.Point(4, -1)
        Me.fraMainFrame.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.fraMainFrame.Name = "fraMainFrame"
        Me.fraMainFrame.Padding = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.fraMainFrame.RightToLeft = System.Windows.Forms.RightToLeft.[No]
        Me.fraMainFrame.Size = New System.Drawing.Size(574, 353)
        Me.fraMainFrame.TabIndex = 0
        Me.fraMainFrame.TabStop = False
        '
        'Image1
        '
        Me.Image1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Image1.Image = CType(resources.GetObject("Image1.Image"), System.Drawing.Image)
        Me.Image1.Location = New System.Drawing.Point(28, 65)
        Me.Image1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Image1.Name = "Image1"
        Me.Image1.Size = New System.Drawing.Size(140, 183)
        Me.Image1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Image1.TabIndex = 0
        Me.Image1.TabStop = False
        '
        'lblRegNum
        '
        Me.lblRegNum.BackColor = System.Drawing.SystemColors.Control
        Me.lblRegNum.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.lblRegNum.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRegNum.Location = New System.Drawing.Point(336, 37)
        Me.lblRegNum.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblRegNum.Name = "lblRegNum"
        Me.lblRegNum.RightToLeft = System.Windows.Forms.RightToLeft.[No]
        Me.lblRegNum.Size = New System.Drawing.Size(225, 20)
        Me.lblRegNum.TabIndex = 10
        Me.lblRegNum.Tag = "LicenseTo"
        Me.lblRegNum.Text = "Unregistered"
        '
        'lblRegName
        '
        Me.lblRegName.BackColor = System.Drawing.SystemColors.Control
        Me.lblRegName.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.lblRegName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRegName.Location = New System.Drawing.Point(336, 18)
        Me.lblRegName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblRegName.Name = "lblRegName"
        Me.lblRegName.RightToLeft = System.Windows.Forms.RightToLeft.[No]
        Me.lblRegName.Size = New System.Drawing.Size(225, 20)
        Me.lblRegName.TabIndex = 9
        Me.lblRegName.Tag = "LicenseTo"
        Me.lblRegName.Text = "Unregistered"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(19, 37)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.[No]
        Me.Label2.Size = New System.Drawing.Size(314, 20)
        Me.Label2.TabIndex = 8
        Me.Label2.Tag = "LicenseTo"
        Me.Label2.Text = "Registration Number :"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblLicenseTo
        '
        Me.lblLicenseTo.BackColor = System.Drawing.SystemColors.Control
        Me.lblLicenseTo.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.lblLicenseTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLicenseTo.Location = New System.Drawing.Point(19, 18)
        Me.lblLicenseTo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblLicenseTo.Name = "lblLicenseTo"
        Me.lblLicenseTo.RightToLeft = System.Windows.Forms.RightToLeft.[No]
        Me.lblLicenseTo.Size = New System.Drawing.Size(314, 20)
        Me.lblLicenseTo.TabIndex = 1
        Me.lblLicenseTo.Tag = "LicenseTo"
        Me.lblLicenseTo.Text = "Licensed To :"
        Me.lblLicenseTo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCompanyProduct
        '
        Me.lblCompanyProduct.BackColor = System.Drawing.SystemColors.Control
        Me.lblCompanyProduct.Font = New System.Drawing.Font("Arial", 27.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompanyProduct.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCompanyProduct.Location = New System.Drawing.Point(205, 81)
        Me.lblCompanyProduct.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCompanyProduct.Name = "lblCompanyProduct"
        Me.lblCompanyProduct.RightToLeft = System.Windows.Forms.RightToLeft.[No]
        Me.lblCompanyProduct.Size = New System.Drawing.Size(344, 70)
        Me.lblCompanyProduct.TabIndex = 7
        Me.lblCompanyProduct.Tag = "CompanyProduct"
        Me.lblCompanyProduct.Text = "DFS.NET Explorer"
        Me.lblCompanyProduct.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPlatform
        '
        Me.lblPlatform.AutoSize = True
        Me.lblPlatform.BackColor = System.Drawing.SystemColors.Control
        Me.lblPlatform.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold)
        Me.lblPlatform.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPlatform.Location = New System.Drawing.Point(332, 175)
        Me.lblPlatform.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPlatform.Name = "lblPlatform"
        Me.lblPlatform.RightToLeft = System.Windows.Forms.RightToLeft.[No]
        Me.lblPlatform.Size = New System.Drawing.Size(216, 24)
        Me.lblPlatform.TabIndex = 6
        Me.lblPlatform.Tag = "Platform"
        Me.lblPlatform.Text = "Win 7/Win 10/Win 11"
        Me.lblPlatform.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.BackColor = System.Drawing.SystemColors.Control
        Me.lblVersion.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblVersion.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVersion.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblVersion.Location = New System.Drawing.Point(443, 208)
        Me.lblVersion.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.RightToLeft = System.Windows.Forms.RightToLeft.[No]
        Me.lblVersion.Size = New System.Drawing.Size(106, 19)
        Me.lblVersion.TabIndex = 5
        Me.lblVersion.Tag = "Version"
        Me.lblVersion.Text = "Version 1.0.0"
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblWarning
        '
        Me.lblWarning.BackColor = System.Drawing.SystemColors.Control
        Me.lblWarning.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.lblWarning.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWarning.Location = New System.Drawing.Point(19, 314)
        Me.lblWarning.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.RightToLeft = System.Windows.Forms.RightToLeft.[No]
        Me.lblWarning.Size = New System.Drawing.Size(533, 27)
        Me.lblWarning.TabIndex = 2
        Me.lblWarning.Tag = "Warning"
        Me.lblWarning.Text = "Warning : This computer program is protected by copyright law and international t" &
    "reaties"
        Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblCompany
        '
        Me.lblCompany.BackColor = System.Drawing.SystemColors.Control
        Me.lblCompany.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.lblCompany.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCompany.Location = New System.Drawing.Point(320, 268)
        Me.lblCompany.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.RightToLeft = System.Windows.Forms.RightToLeft.[No]
        Me.lblCompany.Size = New System.Drawing.Size(234, 20)
        Me.lblCompany.TabIndex = 4
        Me.lblCompany.Tag = "Company"
        Me.lblCompany.Text = "Northwind Tools Ltd"
        '
        'lblCopyright
        '
        Me.lblCopyright.BackColor = System.Drawing.SystemColors.Control
        Me.lblCopyright.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.lblCopyright.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCopyright.Location = New System.Drawing.Point(320, 249)
        Me.lblCopyright.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCopyright.Name = "lblCopyright"
        Me.lblCopyright.RightToLeft = System.Windows.Forms.RightToLeft.[No]
        Me.lblCopyright.Size = New System.Drawing.Size(234, 20)
        Me.lblCopyright.TabIndex = 3
        Me.lblCopyright.Tag = "Copyright"
        Me.lblCopyright.Text = "(C) Sam Sample, February 2023"
        Me.lblCopyright.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmSplash
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(580, 362)
        Me.ControlBox = False
        Me.Controls.Add(Me.fraMainFrame)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(3, 3)
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSplash"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.[No]
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.fraMainFrame.ResumeLayout(False)
        Me.fraMainFrame.PerformLayout()
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

	End Sub
    Public WithEvents Image1 As System.Windows.Forms.PictureBox
    Public WithEvents lblRegNum As System.Windows.Forms.Label
    Public WithEvents lblRegName As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents lblLicenseTo As System.Windows.Forms.Label
	Public WithEvents lblCompanyProduct As System.Windows.Forms.Label
    Public WithEvents lblPlatform As System.Windows.Forms.Label
	Public WithEvents lblVersion As System.Windows.Forms.Label
    Public WithEvents lblWarning As System.Windows.Forms.Label
	Public WithEvents lblCompany As System.Windows.Forms.Label
	Public WithEvents lblCopyright As System.Windows.Forms.Label
	Public WithEvents fraMainFrame As System.Windows.Forms.GroupBox
#End Region 
End Class
