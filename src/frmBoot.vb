' Shows and sets a two-bit boot option stored in one byte of the disc image for the current drive.
' Form_Load reads bits 4 and 5 of that byte to check the matching option button. OK writes the
' chosen option back into the same bits, leaves the other bits as they were, then calls
' UpdateSequenceNumber and ShowFree for the drive. Cancel closes without writing.
Option Strict Off
Option Explicit On

Friend Class frmBoot
	Inherits System.Windows.Forms.Form

	Private Shared m_vb6FormDefInstance As frmBoot
	Private Shared m_InitializingDefInstance As Boolean
	Private visualControls() As String = New String() {"components", "ToolTipMain", "optExec", "optRun", "optLoad", "optOff", "cmdCancel", "cmdOK"}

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

	Public Shared Property DefInstance() As frmBoot
		Get
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = CreateInstance()
				m_InitializingDefInstance = False
			End If
			Return m_vb6FormDefInstance
		End Get
		Set(ByVal Value As frmBoot)
			m_vb6FormDefInstance = Value
		End Set
	End Property

	Public Shared Function CreateInstance() As frmBoot
		Dim theInstance As New frmBoot()
		theInstance.Form_Load()
		Return theInstance
	End Function

	Public Sub ReLoadForm(ByVal addEvents As Boolean)
		Form_Load()
		If addEvents Then
			AddHandler Closed, AddressOf frmBoot_Closed
		End If
	End Sub

	''' <summary>
	''' Leaves the disc image byte as it was.
	''' </summary>
	Private Sub cmdCancel_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdOK.Click
		' si is used directly as an index into DiscImg, and the option byte sits 262 bytes past
		' it; Form_Load reads at the same offset, so the two must stay in step.
		Dim si As Integer = GetStartSectorOfDrive(cur_drive)
		' Masking with &HCF clears bits 4 and 5 and keeps the rest: a byte of &H25 becomes &H05,
		' and choosing optExec then stores &H35.
		Dim opts As Integer = DiscImg(si + 256 + 6) And &HCF
		If optOff.Checked Then opts = opts Or &H0
		If optLoad.Checked Then opts = opts Or &H10
		If optRun.Checked Then opts = opts Or &H20
		If optExec.Checked Then opts = opts Or &H30
		DiscImg(si + 256 + 6) = opts
		UpdateSequenceNumber(cur_drive)
		ShowFree(cur_drive)
		Me.Close()
	End Sub
	
	Private Sub Form_Load()
		Dim si As Integer = GetStartSectorOfDrive(cur_drive)
		' Dividing by &H10 and keeping two bits always yields 0 to 3, so exactly one button is
		' checked: &H25 gives 2, which selects optRun.
		Dim flag As Integer = (DiscImg(si + 256 + 6) \ &H10) And &H3
		If flag = 0 Then optOff.Checked = True
		If flag = 1 Then optLoad.Checked = True
		If flag = 2 Then optRun.Checked = True
		If flag = 3 Then optExec.Checked = True
	End Sub
	
	Private Sub frmBoot_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Closed
	End Sub
End Class
