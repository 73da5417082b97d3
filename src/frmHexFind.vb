Option Strict Off
Option Explicit On

Imports Be.Windows.Forms

Friend Class frmHexFind
	Inherits System.Windows.Forms.Form

	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

	Private mHexBox As HexBox

	' The hex box searched, set by frmHex before Show. The find window closes with the editor
	' that holds the box.
	Public Property HexBox() As HexBox
		Get
			Return mHexBox
		End Get
		Set(ByVal value As HexBox)
			mHexBox = value
			AddHandler value.FindForm().FormClosed, AddressOf Editor_FormClosed
		End Set
	End Property

	Private Sub Editor_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
		' A find window closed earlier is already disposed.
		If Not Me.IsDisposed Then Me.Close()
	End Sub

	' frmHex gives every find window the same FindOptions, so what was last searched for is
	' filled in again when a closed find window is opened anew.
	Public Property FindOptions() As FindOptions

	Private Sub frmHexFind_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
		txtFind.Text = FindOptions.Text
		optHex.Checked = (FindOptions.Type = FindType.Hex)
		optText.Checked = Not optHex.Checked
		chkMatchCase.Checked = FindOptions.MatchCase
	End Sub

	Public Sub FindNext()
		' Nothing typed yet (F3 before any search): the window is open to type into.
		If txtFind.Text = "" Then Exit Sub
		FindOptions.Text = txtFind.Text
		FindOptions.MatchCase = chkMatchCase.Checked
		If optHex.Checked Then
			FindOptions.Type = FindType.Hex
			' Spaces are ignored, so "41 42" and "4142" both give the bytes &H41 &H42.
			Dim digits As String = txtFind.Text.Replace(" ", "")
			Dim bytes(digits.Length \ 2 - 1) As Byte
			Dim ok As Boolean = (digits.Length Mod 2 = 0)
			For i As Integer = 0 To bytes.Length - 1
				If Not Byte.TryParse(digits.Substring(i * 2, 2), Globalization.NumberStyles.AllowHexSpecifier, Nothing, bytes(i)) Then ok = False
			Next i
			If Not ok Then
				MessageBox.Show("Type the bytes as pairs of hex digits, e.g. 2A 0D", "Find", MessageBoxButtons.OK)
				Exit Sub
			End If
			FindOptions.Hex = bytes
		Else
			FindOptions.Type = FindType.Text
		End If
		If HexBox.Find(FindOptions) < 0 Then
			MessageBox.Show("""" & txtFind.Text & """ was not found.", "Find", MessageBoxButtons.OK)
		End If
	End Sub

	Private Sub frmHexFind_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
		' The editor's Find Next (F3) leaves the focus here, so F3 goes on searching from here too.
		If e.KeyCode = Keys.F3 Then FindNext()
	End Sub

	Private Sub cmdFindNext_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdFindNext.Click
		FindNext()
	End Sub

	Private Sub cmdClose_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdClose.Click
		Me.Close()
	End Sub
End Class
