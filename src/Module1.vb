' Holds program-wide state shared by the forms: a disc image buffer, free space tables, attribute
' flags and references to the main, view and teletext forms. Main shows the splash, creates
' frmMain into fMainForm and then shows it modally. MsgBar writes to that form's status bar and
' title, so it needs fMainForm to be set first. GetTemporaryPath hands each caller a newly created
' folder.
Imports System.IO
Imports System.Windows.Forms

Module Module1

	Private Const MSG5 As String = "Ready"
	Private Const MSG6 As String = ", please wait..."
	Private Const MAX_PATH As Integer = 260

	''' <summary>
	''' Array upper bounds are inclusive, so this holds 409601 bytes.
	''' </summary>
	Public DiscImg(409600) As Byte
	Public gsRoot As String = ""
	Public FreeSpaceMap(1, 82) As Integer
	Public FreeSpaceLen(1, 82) As Integer
	Public FreeSpaceNum(1) As Integer
	Public fn As String = ""
	Public ts(36) As String
	Public a_load As String = ""
	Public a_exec As String = ""
	Public gStr As String = ""
	Public mItem As ListViewItem, mSelectedItem As ListViewItem
	Public EventFlag As Integer
	Public mCurrentRootIndex As Integer
	Public mStatusBarStyle As Integer
	Public mMethod As Integer
	Public TXAbort As Boolean
	Public LRGap As Double, TBGap As Double
	Public ViewType As Integer
	Public gDirty As Boolean
	Public a_read As Boolean, a_write As Boolean, a_locked As Boolean, a_change As Boolean
	Public cur_drive As Integer
	Public gDoFind As Boolean
	Public fMainForm As frmMain
	Public gViewForm As frmView
	Public gTeletextForm As frmTeletext
	Public gOffset As Integer
	Public gSize As Integer
	Public gColPick As Integer
	''' <summary>
	''' An empty message always resets panel 0 to "Ready", whatever drive is. The title is rebuilt
	''' from gsRoot on every call, with "*" added while gDirty is set.
	''' </summary>
	Public Sub MsgBar(ByRef drive As Integer, ByRef rsMsg As String, ByRef rPauseFlag As Integer)

		If Len(rsMsg) = 0 Then
			Cursor.Current = Cursors.Default
			fMainForm.sbStatusBar.Items(0).Text = MSG5
		ElseIf rPauseFlag Then
			fMainForm.sbStatusBar.Items(drive).Text = rsMsg & MSG6
		Else
			fMainForm.sbStatusBar.Items(drive).Text = rsMsg
		End If
		fMainForm.sbStatusBar.Refresh()
		fMainForm.Text = "DFS.NET Explorer - " & gsRoot

		If gDirty Then
			fMainForm.Text = fMainForm.Text & "*"
		End If

	End Sub

	Function GetTemporaryPath() As String

		Dim idx As Integer = 0
		Dim res As Boolean = True
		Dim sTempPath As String = ""

		While res
			' Str puts a leading space before non-negative numbers, so Str(3) is " 3" and
			' Substring(1) gives "temp_3".
			sTempPath = Path.GetTempPath() + "DFSExplorer\temp_" + Str(idx).Substring(1)
			idx = idx + 1
			res = Directory.Exists(sTempPath)
		End While

		Directory.CreateDirectory(sTempPath)

		Return sTempPath
	End Function

	<STAThread()>
	Sub Main()

		frmSplash.Show()
		frmSplash.Refresh()
		Application.DoEvents()
		Threading.Thread.Sleep(2000)

		fMainForm = New frmMain()

		frmSplash.Close()

		fMainForm.ShowDialog()

	End Sub
End Module
