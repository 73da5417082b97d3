' Splash form that shows the program version and the stored registration details, using a shared
' default instance in the VB6 style. DefInstance creates that instance lazily through
' CreateInstance, raising a flag so the constructor adopts the new object as the default. The
' constructor runs InitializeComponent and then ReLoadForm, which fills the labels through
' Form_Load. CreateInstance then calls Form_Load again, so the labels are filled twice.
Option Strict Off
Option Explicit On

Imports System.Reflection
Friend Class frmSplash
    Inherits System.Windows.Forms.Form

    Private Shared m_vb6FormDefInstance As frmSplash
    Private Shared m_InitializingDefInstance As Boolean
    Private visualControls() As String = New String() {"components", "ToolTipMain", "Image1", "lblRegNum", "lblRegName", "Label2", "lblLicenseTo", "lblCompanyProduct", "lblPlatform", "lblVersion", "lblWarning", "lblCompany", "lblCopyright", "fraMainFrame"}

    Public Sub New()
        MyBase.New()
        If m_vb6FormDefInstance Is Nothing Then
            ' This flag is set only while DefInstance is building an instance, so that object
            ' becomes the default.
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                Try
                    ' Otherwise a new form becomes the default only when it is the type holding
                    ' the assembly's entry point; any reflection error is ignored.
                    If Not System.Reflection.Assembly.GetExecutingAssembly.EntryPoint Is Nothing AndAlso System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                        m_vb6FormDefInstance = Me
                    End If
                Catch
                End Try
            End If
        End If
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' False skips adding a Closed handler, since the Handles clause already wires
        ' frmSplash_Closed.
        ReLoadForm(False)
    End Sub

    Public Shared Property DefInstance() As frmSplash
        Get
            ' A disposed default instance is replaced, so a closed splash can be shown again.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = CreateInstance()
                m_InitializingDefInstance = False
            End If
            Return m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmSplash)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Public Shared Function CreateInstance() As frmSplash
        Dim theInstance As New frmSplash()
        theInstance.Form_Load()
        Return theInstance
    End Function

    Public Sub ReLoadForm(ByVal [addEvents] As Boolean)
        Form_Load()
        If [addEvents] Then
            AddHandler Me.Closed, AddressOf frmSplash_Closed
        End If
    End Sub

    Private Sub Form_Load()
        Dim strRegNum As String = ""

        lblVersion.Text = "Version " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build

        Dim blnReg As Boolean = False
        ' When CheckReg reports False, both labels read Unregistered and the stored number is
        ' never read.
        If Not (CheckReg(blnReg)) Then
            lblRegNum.Text = "Unregistered"

            lblRegName.Text = "Unregistered"
            Exit Sub
        End If

        strRegNum = GetSetting(My.Application.Info.Title, "Registration", "RegNum", "")

        lblRegName.Text = GetSetting(My.Application.Info.Title, "Registration", "RegName", "Unregistered")

        ' The stored number must have at least 12 characters; it is split into four dash-separated
        ' groups of up to four, so ABCDEFGHIJKLMNOP shows as ABCD-EFGH-IJKL-MNOP.
        lblRegNum.Text = strRegNum.Substring(0, Math.Min(4, strRegNum.Length)) & "-" & strRegNum.Substring(4, Math.Min(4, strRegNum.Length - 4)) & "-" & strRegNum.Substring(8, Math.Min(4, strRegNum.Length - 8)) & "-" & strRegNum.Substring(12, Math.Min(4, strRegNum.Length - 12))

    End Sub
	
    Private Sub frmSplash_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Closed
    End Sub
End Class
