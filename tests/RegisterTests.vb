''' <summary>
''' Checks the registration dialog opened from the Help menu. It must show sixteen key-alphabet
''' characters that match what clsValidator computes for this machine. A made-up key must be refused
''' with an "Invalid key" message box, and afterwards the dialog stays open and CheckReg still
''' reports no registration.
''' </summary>
Public Class RegisterTests

    <Fact>
    Public Sub RegisterShowsTheMachineCharactersAndRefusesAMadeUpKey()
        Dim f = MainForm()
        f.mnuHelpRegister.PerformClick()
        Dim r = frmRegister.DefInstance
        Try
            Assert.True(r.Visible)
            ' sixteen characters of the key alphabet, the same each time for this machine
            Assert.Matches("^[0-9A-HJ-NP-RT-Y]{16}$", r.txtsChars.Text)
            Assert.Equal(New clsValidator().SpecificChars(), r.txtsChars.Text)

            r.txtUserName.Text = "Test User"
            For i As Integer = 0 To 3 : r.txtOwnerKey(i).Text = "ABCD" : Next
            Assert.True(r.cmdOK.Enabled)
            Dim caption As String = Nothing, text As String = Nothing
            ' The message box is modal, so this timer is armed before the click; it reads the
            ' box's private text and closes it.
            WhenOpen(Of Form)(Sub(m)
                                  caption = m.Text
                                  text = CStr(m.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(m))
                                  m.Close()
                              End Sub, "MessageBoxForm")
            r.cmdOK.PerformClick()

            Assert.Equal("Invalid key", caption)
            Assert.StartsWith("Invalid Registration Key, please try again!", text)
            Assert.True(r.Visible)
            Assert.False(CheckReg(False))
        Finally
            r.Close()
        End Try
    End Sub

End Class
