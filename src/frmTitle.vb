Option Strict Off
Option Explicit On

Friend Class frmTitle
	Inherits System.Windows.Forms.Form

	Private Shared m_vb6FormDefInstance As frmTitle
	Private Shared m_InitializingDefInstance As Boolean
	Private visualControls() As String = New String() {"components", "ToolTipMain", "txtTitle", "cmdCancel", "cmdOK", "lblTitle"}

	Public Sub New()
		MyBase.New()
		' Same default-instance rule as the other dialogs: first form only, while DefInstance
		' builds it or as entry point.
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

	Public Shared Property DefInstance() As frmTitle
		Get
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = CreateInstance()
				m_InitializingDefInstance = False
			End If
			Return m_vb6FormDefInstance
		End Get
		Set(ByVal Value As frmTitle)
			m_vb6FormDefInstance = Value
		End Set
	End Property

	Public Shared Function CreateInstance() As frmTitle
		Dim theInstance As New frmTitle()
		theInstance.Form_Load()
		Return theInstance
	End Function

	Public Sub ReLoadForm(ByVal addEvents As Boolean)
		Form_Load()
		If addEvents Then
			AddHandler Closed, AddressOf frmTitle_Closed
		End If
	End Sub

	Private Sub cmdCancel_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdOK.Click
		' SetTitle writes the title into DiscImg, or shows its own message and leaves the title as
		' it was when the text holds an illegal character. It pads its ByRef argument with NULs,
		' so it gets a copy rather than the text box.
		Dim t As String = txtTitle.Text
		SetTitle(cur_drive, t)
		' The main window's title then shows the disc as changed.
		ShowFree(cur_drive)
		Me.Close()
	End Sub
	
	Private Sub Form_Load()
		txtTitle.Text = GetTitle(cur_drive)
	End Sub
	
	Private Sub frmTitle_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Closed
	End Sub
End Class
