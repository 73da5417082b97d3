Option Strict Off
Option Explicit On

Friend Class frmAbout
	Inherits System.Windows.Forms.Form

	Private Shared m_vb6FormDefInstance As frmAbout
	Private Shared m_InitializingDefInstance As Boolean
	Private visualControls() As String = New String() {"components", "ToolTipMain", "cmdOK", "lblName", "lblVersion", "lblDescription", "lblCopyright"}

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

	Public Shared Property DefInstance() As frmAbout
		Get
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = CreateInstance()
				m_InitializingDefInstance = False
			End If
			Return m_vb6FormDefInstance
		End Get
		Set(ByVal Value As frmAbout)
			m_vb6FormDefInstance = Value
		End Set
	End Property

	Public Shared Function CreateInstance() As frmAbout
		Dim theInstance As New frmAbout()
		theInstance.Form_Load()
		Return theInstance
	End Function

	Public Sub ReLoadForm(ByVal addEvents As Boolean)
		Form_Load()
		If addEvents Then
			AddHandler Closed, AddressOf frmAbout_Closed
		End If
	End Sub

	Private Sub cmdOK_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdOK.Click
		Me.Close()
	End Sub
	
	Private Sub Form_Load()
		' All four come from the assembly attributes, which the project file sets (Product,
		' Version, Description, Copyright). ToString(3) gives major.minor.build, e.g. "1.0.0".
		Me.Text = "About " & My.Application.Info.ProductName
		lblName.Text = My.Application.Info.ProductName
		lblVersion.Text = "Version " & My.Application.Info.Version.ToString(3)
		lblDescription.Text = My.Application.Info.Description
		lblCopyright.Text = My.Application.Info.Copyright
	End Sub
	
	Private Sub frmAbout_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Closed
	End Sub
End Class
