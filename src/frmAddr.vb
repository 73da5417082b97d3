' Lets the user edit a load address and an exec address held in the shared variables a_load and
' a_exec. Form_Load copies both into the text boxes and keeps the opening values. OK checks the
' typed text, turns it into six uppercase hex digits, sets a_change and closes. Any close without
' a passed OK puts the opening values back through the Closed handler.
Option Strict Off
Option Explicit On

Friend Class frmAddr
	Inherits System.Windows.Forms.Form

	Private Shared m_vb6FormDefInstance As frmAddr
	Private Shared m_InitializingDefInstance As Boolean
	Private visualControls() As String = New String() {"components", "ToolTipMain", "txtExec", "txtLoad", "cmdCancel", "cmdOK", "lblExec", "lblLoad"}
	' The addresses the dialog opened with, given back when it closes without a change.
	Private mLoad, mExec As String

	''' <summary>
	''' Becomes the shared default instance when it is built through DefInstance, or when this
	''' form's type declares the program's entry point; any failure of that reflection check is
	''' ignored.
	''' </summary>
	Public Sub New()
		MyBase.New()
		If m_vb6FormDefInstance Is Nothing Then
			If m_InitializingDefInstance Then
				m_vb6FormDefInstance = Me
			Else
				Try
					If System.Reflection.Assembly.GetExecutingAssembly().EntryPoint IsNot Nothing AndAlso System.Reflection.Assembly.GetExecutingAssembly().EntryPoint.DeclaringType Is Me.GetType() Then
						m_vb6FormDefInstance = Me
					End If
				Catch
				End Try
			End If
		End If
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		ReLoadForm(False)
	End Sub

	''' <summary>
	''' Builds a new form when none exists or the previous one was disposed, so each use after a
	''' close starts again from the current shared addresses.
	''' </summary>
	Public Shared Property DefInstance() As frmAddr
		Get
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = CreateInstance()
				m_InitializingDefInstance = False
			End If
			Return m_vb6FormDefInstance
		End Get
		Set(ByVal Value As frmAddr)
			m_vb6FormDefInstance = Value
		End Set
	End Property

	''' <summary>
	''' Form_Load already ran in the constructor through ReLoadForm; running it again here reloads
	''' the same shared values.
	''' </summary>
	Public Shared Function CreateInstance() As frmAddr
		Dim theInstance As New frmAddr()
		theInstance.Form_Load()
		Return theInstance
	End Function

	Public Sub ReLoadForm(ByVal addEvents As Boolean)
		Form_Load()
		If addEvents Then
			AddHandler Closed, AddressOf frmAddr_Closed
		End If
	End Sub

	Private Sub cmdCancel_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdCancel.Click
		' Cancel marks no change, and closing gives a_load and a_exec back as they were.
		a_change = False
		Me.Close()
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdOK.Click
		a_load = txtLoad.Text
		a_exec = txtExec.Text
		' Length is checked before padding, so an empty box or more than six characters is
		' rejected and the dialog stays open.
		If Len(a_load) < 1 Or Len(a_load) > 6 Then
			MessageBox.Show("Load Address Is Wrong Length", "Error", MessageBoxButtons.OK)
			Exit Sub
		End If
		If Len(a_exec) < 1 Or Len(a_exec) > 6 Then
			MessageBox.Show("Exec Address Is Wrong Length", "Error", MessageBoxButtons.OK)
			Exit Sub
		End If
		' Keeps the last six characters of six zeros plus the text, which pads on the left with
		' zeros: "1F00" gives "0000001F00", and its last six characters are "001F00".
		a_load = ("000000" & a_load).Substring(Math.Max(("000000" & a_load).Length - 6, 0))
		a_exec = ("000000" & a_exec).Substring(Math.Max(("000000" & a_exec).Length - 6, 0))
		a_load = a_load.ToUpper()
		Dim KeyAscii As Byte
		Dim t As Integer
		For t = 1 To Len(a_load)
			KeyAscii = Asc(a_load.Substring(t - 1, Math.Min(1, a_load.Length - (t - 1))).Chars(0))
			' Accepts only codes 48–57 (0–9) and 65–70 (A–F). Uppercasing first lets lowercase hex
			' pass, "12G4" fails on G (71), and the padding zeros always pass.
			If (KeyAscii < 48 Or KeyAscii > 57) And (KeyAscii < 65 Or KeyAscii > 70) Then
				Call MessageBox.Show("Load Address Contains Illegal Characters", "Error", MessageBoxButtons.OK)
				Exit Sub
			End If
		Next t
		a_exec = a_exec.ToUpper()
		For t = 1 To Len(a_exec)
			KeyAscii = Asc(a_exec.Substring(t - 1, Math.Min(1, a_exec.Length - (t - 1))).Chars(0))
			If (KeyAscii < 48 Or KeyAscii > 57) And (KeyAscii < 65 Or KeyAscii > 70) Then
				Call MessageBox.Show("Exec Address Contains Illegal Characters", "Error", MessageBoxButtons.OK)
				Exit Sub
			End If
		Next t
		' Set only after every check passes, so the Closed handler keeps the new values.
		a_change = True
		Me.Close()
	End Sub
	
	Private Sub Form_Load()
		' Only OK after its checks marks a change, so closing the window writes nothing.
		a_change = False
		mLoad = a_load
		mExec = a_exec
		txtLoad.Text = a_load
		txtExec.Text = a_exec
	End Sub
	
	Private Sub frmAddr_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Closed
		' OK sets a_load and a_exec before its checks, so a rejected value is undone here.
		If Not a_change Then
			a_load = mLoad
			a_exec = mExec
		End If
	End Sub
End Class
