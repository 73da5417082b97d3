' A small window with a progress bar and an Abort button that restores its last screen position
' and saves it again on close. Position is stored through GetSetting/SaveSetting in units 15 times
' the pixel value. Abort sets the TXAbort flag, which Form_Load clears each time the form loads,
' and then closes the form.
Option Strict Off
Option Explicit On
Friend Class frmRX
	Inherits System.Windows.Forms.Form

	Private Shared m_vb6FormDefInstance As frmRX
	Private Shared m_InitializingDefInstance As Boolean
	Private visualControls() As String = New String() {"components", "ToolTipMain", "pb", "cmdAbort", "lblRX", "lblTtl"}

	Public Shared Property DefInstance() As frmRX
		Get
			' A disposed default instance is replaced; the flag makes the constructor register the
			' new form itself.
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = CreateInstance()
				m_InitializingDefInstance = False
			End If
			Return m_vb6FormDefInstance
		End Get
		Set(ByVal Value As frmRX)
			m_vb6FormDefInstance = Value
		End Set
	End Property

	Public Shared Function CreateInstance() As frmRX
		Dim theInstance As frmRX = New frmRX()
		theInstance.Form_Load()
		Return theInstance
	End Function

	Public Sub ReLoadForm(ByVal addEvents As Boolean)
		Form_Load()
		If addEvents Then
			AddHandler Closed, AddressOf frmRX_Closed
		End If
	End Sub

	Public Sub New()
		MyBase.New()
		' Only the first form built through DefInstance, or a start-up form, becomes the default
		' instance.
		If m_vb6FormDefInstance Is Nothing Then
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

    Private Sub cmdAbort_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAbort.Click
        ' TXAbort stays True until Form_Load next resets it.
        TXAbort = True
        Me.Close()

    End Sub
	
	Private Sub Form_Load()
		TXAbort = False
        ' With no saved value, 8235 / 15 gives Left 549 and 4005 / 15 gives Top 267.
        Me.Left = CInt(GetSetting(My.Application.Info.Title, "Settings", "RXLeft", 8235) / 15)
        Me.Top = CInt(GetSetting(My.Application.Info.Title, "Settings", "RXTop", 4005) / 15)

    End Sub
	
	Private Sub frmRX_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed

		' Skipped when minimized, so a minimized window's coordinates are never saved.
		If Me.WindowState <> System.Windows.Forms.FormWindowState.Minimized Then

            SaveSetting(My.Application.Info.Title, "Settings", "RXLeft", Me.Left * 15)
            SaveSetting(My.Application.Info.Title, "Settings", "RXTop", Me.Top * 15)
        End If
	End Sub
	
	Private Sub frmRX_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

	End Sub
	
End Class
