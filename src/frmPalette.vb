' A palette form that offers eight colour buttons and hands the chosen colour back through the
' shared gColPick value. Loading resets gColPick to -1, so closing through Cancel or the window
' leaves it at -1 unless something else changes it. Clicking a colour button stores that button's
' background as an OLE colour integer and closes the form. A shared default instance is created on
' demand by DefInstance through CreateInstance. The constructor fills the button array through
' ReLoadForm before any click can be handled.
Friend Partial Class frmPalette
	Inherits System.Windows.Forms.Form

	Public Sub New()
		MyBase.New()
		If m_vb6FormDefInstance Is Nothing Then
			' While DefInstance is building an instance, that new object becomes the default one
			' straight away.
			If m_InitializingDefInstance Then
				m_vb6FormDefInstance = Me
			Else
				Try 
					'For the start-up form, the first instance created is the default instance.
					If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint IsNot Nothing AndAlso System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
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

	Private Shared m_vb6FormDefInstance As frmPalette
	Private Shared m_InitializingDefInstance As Boolean
	Public Shared Property DefInstance() As frmPalette
		Get
			' A closed and disposed default instance is replaced by a fresh one on the next
			' access.
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = CreateInstance()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set
			m_vb6FormDefInstance = Value
		End Set
	End Property

	Public Shared Function CreateInstance() As frmPalette
		Dim theInstance As New frmPalette()
		' Form_Load runs a second time here, after the constructor's call, and again sets gColPick
		' to -1.
		theInstance.Form_Load()
		Return theInstance
	End Function
	'VB6 FORM DESIGNER BASED CODE
	Dim visualControls() As String = New String() {"components", "ToolTipMain", "cmdCancel", "_cmdColour_7", "_cmdColour_6", "_cmdColour_5", "_cmdColour_4", "_cmdColour_3", "_cmdColour_2", "_cmdColour_1", "_cmdColour_0", "lblRX", "cmdColour"}

	Public Sub ReLoadForm(addEvents As Boolean)
		InitializecmdColour()
		Form_Load()
		If addEvents Then
			AddHandler Me.Closed, New EventHandler(AddressOf Me.frmPalette_Closed)
		End If
	End Sub
	Public cmdColour(7) As System.Windows.Forms.Button
	Public Sub InitializecmdColour()
		'VB6 FORM DESIGNER BASED CODE
		ReDim cmdColour(7)
		Me.cmdColour(7) = _cmdColour_7
		Me.cmdColour(6) = _cmdColour_6
		Me.cmdColour(5) = _cmdColour_5
		Me.cmdColour(4) = _cmdColour_4
		Me.cmdColour(3) = _cmdColour_3
		Me.cmdColour(2) = _cmdColour_2
		Me.cmdColour(1) = _cmdColour_1
		Me.cmdColour(0) = _cmdColour_0
	End Sub
	
	Private Sub cmdCancel_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub
	
	Private Sub cmdColour_Click(eventSender As Object, eventArgs As EventArgs) Handles _cmdColour_7.Click, _cmdColour_6.Click, _cmdColour_5.Click, _cmdColour_4.Click, _cmdColour_3.Click, _cmdColour_2.Click, _cmdColour_1.Click, _cmdColour_0.Click
		' IndexOf compares references, so clicking _cmdColour_3 gives 3.
		Dim Index As Integer = Array.IndexOf(Me.cmdColour, eventSender)
		
		' For a plain red background this stores 255, because the OLE form packs red into the low
		' byte.
		gColPick = System.Drawing.ColorTranslator.ToOle(cmdColour(Index).BackColor)
		Me.Close()
	End Sub
	
	Private Sub Form_Load()
		gColPick = -1
	End Sub

    Private Sub frmPalette_Closed(eventSender As Object, eventArgs As EventArgs) Handles MyBase.Closed
    End Sub

    Private Sub frmPalette_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

End Class
