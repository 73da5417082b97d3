<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHexFind
#Region "Windows Form Designer generated code "
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public WithEvents lblFind As System.Windows.Forms.Label
    Public WithEvents txtFind As System.Windows.Forms.TextBox
    Public WithEvents optText As System.Windows.Forms.RadioButton
    Public WithEvents optHex As System.Windows.Forms.RadioButton
    Public WithEvents chkMatchCase As System.Windows.Forms.CheckBox
    Public WithEvents cmdFindNext As System.Windows.Forms.Button
    Public WithEvents cmdClose As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblFind = New System.Windows.Forms.Label()
        Me.txtFind = New System.Windows.Forms.TextBox()
        Me.optText = New System.Windows.Forms.RadioButton()
        Me.optHex = New System.Windows.Forms.RadioButton()
        Me.chkMatchCase = New System.Windows.Forms.CheckBox()
        Me.cmdFindNext = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblFind
        '
        Me.lblFind.BackColor = System.Drawing.SystemColors.Control
        Me.lblFind.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFind.Location = New System.Drawing.Point(9, 15)
        Me.lblFind.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblFind.Name = "lblFind"
        Me.lblFind.Size = New System.Drawing.Size(70, 20)
        Me.lblFind.TabIndex = 6
        Me.lblFind.Text = "Find what"
        '
        'txtFind
        '
        Me.txtFind.BackColor = System.Drawing.SystemColors.Window
        Me.txtFind.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFind.Location = New System.Drawing.Point(84, 12)
        Me.txtFind.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.txtFind.Name = "txtFind"
        Me.txtFind.Size = New System.Drawing.Size(200, 21)
        Me.txtFind.TabIndex = 0
        '
        'optText
        '
        Me.optText.BackColor = System.Drawing.SystemColors.Control
        Me.optText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optText.Location = New System.Drawing.Point(84, 42)
        Me.optText.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.optText.Name = "optText"
        Me.optText.Size = New System.Drawing.Size(70, 20)
        Me.optText.TabIndex = 1
        Me.optText.TabStop = True
        Me.optText.Text = "Text"
        Me.optText.UseVisualStyleBackColor = False
        '
        'optHex
        '
        Me.optHex.BackColor = System.Drawing.SystemColors.Control
        Me.optHex.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optHex.Location = New System.Drawing.Point(160, 42)
        Me.optHex.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.optHex.Name = "optHex"
        Me.optHex.Size = New System.Drawing.Size(70, 20)
        Me.optHex.TabIndex = 2
        Me.optHex.TabStop = True
        Me.optHex.Text = "Hex"
        Me.optHex.UseVisualStyleBackColor = False
        '
        'chkMatchCase
        '
        Me.chkMatchCase.BackColor = System.Drawing.SystemColors.Control
        Me.chkMatchCase.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMatchCase.Location = New System.Drawing.Point(84, 68)
        Me.chkMatchCase.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.chkMatchCase.Name = "chkMatchCase"
        Me.chkMatchCase.Size = New System.Drawing.Size(120, 20)
        Me.chkMatchCase.TabIndex = 3
        Me.chkMatchCase.Text = "Match case"
        Me.chkMatchCase.UseVisualStyleBackColor = False
        '
        'cmdFindNext
        '
        Me.cmdFindNext.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFindNext.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFindNext.Location = New System.Drawing.Point(84, 100)
        Me.cmdFindNext.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cmdFindNext.Name = "cmdFindNext"
        Me.cmdFindNext.Size = New System.Drawing.Size(94, 29)
        Me.cmdFindNext.TabIndex = 4
        Me.cmdFindNext.Text = "Find Next"
        Me.cmdFindNext.UseVisualStyleBackColor = False
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(190, 100)
        Me.cmdClose.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(94, 29)
        Me.cmdClose.TabIndex = 5
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'frmHexFind
        '
        Me.AcceptButton = Me.cmdFindNext
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(298, 140)
        Me.Controls.Add(Me.txtFind)
        Me.Controls.Add(Me.optText)
        Me.Controls.Add(Me.optHex)
        Me.Controls.Add(Me.chkMatchCase)
        Me.Controls.Add(Me.cmdFindNext)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.lblFind)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmHexFind"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Find"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
