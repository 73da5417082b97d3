Option Strict Off
Option Explicit On

Friend Class frmFind
	Inherits System.Windows.Forms.Form

	Private Shared m_vb6FormDefInstance As frmFind
	Private Shared m_InitializingDefInstance As Boolean
	Private visualControls() As String = New String() {"components", "ToolTipMain", "txtFind", "cmdCancel", "cmdOK", "lblFind"}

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

	Public Shared Property DefInstance() As frmFind
		Get
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = CreateInstance()
				m_InitializingDefInstance = False
			End If
			Return m_vb6FormDefInstance
		End Get
		Set(ByVal Value As frmFind)
			m_vb6FormDefInstance = Value
		End Set
	End Property

	Public Shared Function CreateInstance() As frmFind
		Dim theInstance As New frmFind()
		theInstance.Form_Load()
		Return theInstance
	End Function

	Public Sub ReLoadForm(ByVal addEvents As Boolean)
		Form_Load()
		If addEvents Then
			AddHandler Closed, AddressOf frmFind_Closed
		End If
	End Sub

	Private Sub cmdCancel_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdCancel.Click
		gDoFind = False
		Me.Close()
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdOK.Click
		' frmView reads gStr and gDoFind once ShowDialog returns.
		gStr = txtFind.Text
		gDoFind = True
		Me.Close()
	End Sub
	
	Private Sub txtFind_TextChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles txtFind.TextChanged
		' OK stays disabled while the box is empty: there is nothing to search for.
		cmdOK.Enabled = Len(txtFind.Text) > 0
	End Sub
	
	Private Sub Form_Load()
		' Closing the dialog any other way than OK counts as Cancel.
		gDoFind = False
	End Sub
	
	Private Sub frmFind_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Closed
	End Sub
End Class
