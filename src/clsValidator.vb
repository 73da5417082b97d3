Imports System.Text

Friend Class clsValidator
    ''' <summary>
    ''' Exactly 32 characters, so any value reduced Mod 32 is a valid index into this string.
    ''' </summary>
    Private Const VALID_CHARS As String = "0123456789ABCDEFGHJKLMNPQRTUVWXY"

    Public Function SerialValidation(ByRef sName As String, ByRef sKey As String) As Boolean
        Dim regOk As New COwnerRegistration()
        Dim sKeyData As String
        Dim sName2 As String

        ' The key material is rebuilt from HardSerial on every call, hashed, and passed to IsKeyOK
        ' with the user's name and key.
        sKeyData = SpecificChars()
        sName2 = Encrypt(sKeyData)

        Return regOk.IsKeyOK(sKey, sName, sName2)
    End Function

    Public Function SpecificChars() As String
        Dim oCrypt As New CMD5
        Dim sData As String
        Dim sKeyData As String
        Dim sEnc As String
        Dim ret As New StringBuilder
        Dim ek As Integer

        sData = HardSerial()
        sKeyData = "LICENSE_SALT_PLACEHOLDER"
        sEnc = oCrypt.MD5(sData & sKeyData)
        oCrypt = Nothing

        For ik As Integer = 1 To 16
            ' Reads hex pair ik and folds it into 0..31, so "FF" gives 255 Mod 32 = 31 and selects
            ' 'Y'.
            ek = CInt("&H" & sEnc.Substring((ik * 2) - 2, Math.Min(2, sEnc.Length - ((ik * 2) - 2)))) Mod 32
            ret.Append(VALID_CHARS.Substring(ek, Math.Min(1, VALID_CHARS.Length - ek)))
        Next

        Return ret.ToString
    End Function

    Private Function Encrypt(ByRef sChars As String) As String
        Dim oCrypt As New CMD5
        Dim ret As New StringBuilder

        For i As Integer = 1 To Len(sChars)
            ' Each character is hashed together with the hash of the whole string, giving one
            ' digest per character, concatenated in order.
            ret.Append(oCrypt.MD5(sChars.Substring(i - 1, Math.Min(1, sChars.Length - (i - 1))) & oCrypt.MD5(sChars)))
        Next

        Return ret.ToString
    End Function
End Class
