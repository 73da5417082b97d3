''' <summary>
''' A registration dialog takes a user name and a 16-character key typed into four 4-character
''' boxes, and checks them with clsValidator.SerialValidation. On success it saves the name, the key
''' and the txtsChars text under the application title's "Registration" settings section. Form_Load
''' fills the fields from those saved settings, but only when ModHard.CheckReg(False) returns True.
''' The TextChanged handlers move focus from box to box and call EnableOK, which turns the OK button
''' on or off. DefInstance keeps one shared form and builds it through CreateInstance when it is
''' missing or disposed.
''' </summary>
Friend Class frmRegister
    Inherits System.Windows.Forms.Form
#Region "Upgrade Support "
    Private Shared m_vb6FormDefInstance As frmRegister
    Private Shared m_InitializingDefInstance As Boolean
    Private visualControls() As String = New String() {"components", "ToolTipMain", "txtsChars", "txtUserName", "_txtOwnerKey_3", "_txtOwnerKey_2", "_txtOwnerKey_1", "_txtOwnerKey_0", "cmdCancel", "cmdOK", "Label3", "_lblLabels_1", "_lblLabels_0", "_lblSep_0", "_lblSep_1", "_lblSep_2", "lblLabels", "lblSep", "txtOwnerKey"}
    Private isInitializingComponent As Boolean
    Public Shared Property DefInstance() As frmRegister
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                ' m_InitializingDefInstance stays True only while CreateInstance runs.
                m_vb6FormDefInstance = CreateInstance()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmRegister)
            m_vb6FormDefInstance = Value
        End Set
    End Property
    Public Shared Function CreateInstance() As frmRegister
        Dim theInstance As frmRegister = New frmRegister()
        ' Form_Load has no Handles clause, so only instances built here get the saved values
        ' filled in; a form made with New alone skips that step.
        theInstance.Form_Load()
        Return theInstance
    End Function
#End Region

    Private _Reg As clsValidator = Nothing
    Public Property Reg() As clsValidator
        Get
            ' Creates the validator on first use, and again after cmdOK_Click sets Reg to Nothing.
            If _Reg Is Nothing Then
                _Reg = New clsValidator
                Return _Reg

            Else
                Return _Reg
            End If
        End Get
        Set(ByVal value As clsValidator)
            _Reg = value
        End Set
    End Property
    Dim Success As Boolean
    Dim sKEY As String = ""
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Try

            ' Joins the boxes in order and uppercases the result, so "ab12", "CD34", "ef56" and
            ' "GH78" become "AB12CD34EF56GH78".
            sKEY = (Me.txtOwnerKey(0).Text & Me.txtOwnerKey(1).Text & Me.txtOwnerKey(2).Text & Me.txtOwnerKey(3).Text).ToUpper()
            If Reg.SerialValidation(txtUserName.Text, sKEY) Then

                SaveSetting(My.Application.Info.Title, "Registration", "RegName", Me.txtUserName.Text)
                SaveSetting(My.Application.Info.Title, "Registration", "RegNum", Me.sKEY)
                ' Stores the validator's SpecificChars text, which Form_Load put into txtsChars,
                ' as the ID.
                SaveSetting(My.Application.Info.Title, "Registration", "ID", Me.txtsChars.Text)

                MessageBox.Show("Thanks for registering the software", "Registration Successful !")
                Me.Close()
            Else
                MessageBox.Show("Invalid Registration Key, please try again!" & Environment.NewLine & "If you are having trouble with registering, please contact me at author@mail.example", "Invalid key")
                ' Returns focus to the first box, and the Home then Shift+End keystrokes select
                ' its text so the user can retype it.
                Me.txtOwnerKey(0).Focus()
                SendKeys.Send("{Home}+{End}")
            End If
            ' Releases the validator after each attempt, so the Reg getter builds a new one next
            ' time.
            Me.Reg = Nothing
        Catch ex As Exception
            Return
        End Try
    End Sub
    Private Sub Form_Load()
        ' Without a valid registration the saved values are ignored, and the key boxes end up
        ' empty.
        If Not ModHard.CheckReg(False) Then
            txtUserName.Text = "Unregistered"
            sKEY = ""
        Else
            txtUserName.Text = GetSetting(My.Application.Info.Title, "Registration", "RegName", "Unregistered")
            sKEY = GetSetting(My.Application.Info.Title, "Registration", "RegNum", "")
        End If
        txtsChars.Text = Reg.SpecificChars()

        ' A stored key is split into the four boxes only if it is exactly 16 characters long; for
        ' example, "ABCD1234EFGH5678" gives ABCD, 1234, EFGH and 5678.
        If Len(sKEY) = 16 Then
            txtOwnerKey(0).Text = sKEY.Substring(0, Math.Min(4, sKEY.Length))
            txtOwnerKey(1).Text = sKEY.Substring(4, Math.Min(4, sKEY.Length - 4))
            txtOwnerKey(2).Text = sKEY.Substring(8, Math.Min(4, sKEY.Length - 8))
            txtOwnerKey(3).Text = sKEY.Substring(12, Math.Min(4, sKEY.Length - 12))
        Else
            txtOwnerKey(0).Text = ""
            txtOwnerKey(1).Text = ""
            txtOwnerKey(2).Text = ""
            txtOwnerKey(3).Text = ""
        End If

    End Sub
    Private Sub txtOwnerKey_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _txtOwnerKey_3.TextChanged, _txtOwnerKey_2.TextChanged, _txtOwnerKey_1.TextChanged, _txtOwnerKey_0.TextChanged
        If Not Me.isInitializingComponent Then
            ' Finds which key box raised the event from its position in the txtOwnerKey array.
            Dim Index As Integer = Array.IndexOf(Me.txtOwnerKey, eventSender)


            Try
                ' Re-checks all the fields first, so the button reflects every box and not only
                ' the one that changed.
                EnableOK()
                ' A box that reaches 4 characters passes focus to the next box and selects its
                ' text. The last box only re-runs EnableOK.
                If Len(Me.txtOwnerKey(Index).Text) = 4 Then
                    If Index = 3 Then
                        EnableOK()

                    Else
                        Me.txtOwnerKey(Index + 1).Focus()
                        SendKeys.Send("{Home}+{End}")
                    End If
                ElseIf Len(Me.txtOwnerKey(Index).Text) < 4 Then
                    ' Any box shorter than 4 characters keeps OK disabled.
                    cmdOK.Enabled = False

                End If
            Catch ex As Exception
                Return
            End Try

        End If
    End Sub
    Public Sub EnableOK()
        Try
            ' The button is enabled only when the user name is not empty and each of the four
            ' boxes holds exactly 4 characters.
            If Len(Me.txtUserName.Text) <> 0 And Len(Me.txtOwnerKey(0).Text) = 4 And Len(Me.txtOwnerKey(1).Text) = 4 And Len(Me.txtOwnerKey(2).Text) = 4 And Len(Me.txtOwnerKey(3).Text) = 4 Then
                cmdOK.Enabled = True
            Else
                cmdOK.Enabled = False
            End If
        Catch ex As Exception
            Return
        End Try
    End Sub
    Private Sub txtUserName_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUserName.TextChanged
        ' Ignores text changes made while the form's components are being set up.
        If Not Me.isInitializingComponent Then
            EnableOK()
        End If
    End Sub
    Private Sub frmRegister_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed

    End Sub
End Class
