Option Explicit On
Option Strict On
Imports System.Text

Friend Class COwnerRegistration

    Const VALID_CHARS As String = "0123456789ABCDEFGHJKLMNPQRTUVWXY"
    Const RANDOM_LOWER As Integer = 0
    Const RANDOM_UPPER As Integer = 31

    Public Function GenerateKey(ByRef sRegisteredName As String, ByRef sAppChars As String) As String

        ' Generates a human readable key ONLY based on the registered 
        ' name and application specific characters.

        Dim objMD5 As New CMD5
        Dim sMD5String As String
        Dim sTemp As String
        Dim lIndex As Integer
        Dim lOffset As Integer
        Dim objStrBuilder As New StringBuilder

        sTemp = sRegisteredName.ToUpper & sAppChars
        ' Generate a 32 character MD5 hash string from the name
        sMD5String = objMD5.MD5(sTemp)

        ' Loop through the string 2 characters at a time
        For lIndex = 1 To 16
            ' Get the 2 characters starting at the current location
            ' and convert them to a number in the range (0 To 31)
            ' NOTE that VB uses base-10 numbers (0-9) normally but the "&H"
            ' prefix is used to denote base-16 hexadecimal numbers (0-F)
            lOffset = CInt("&H" & sMD5String.Substring(lIndex * 2 - 2, System.Math.Min(2, sMD5String.Length - (lIndex * 2 - 2)))) Mod 32
            ' Take the character from the set of valid characters at the offset
            objStrBuilder.Append(VALID_CHARS.Substring(CInt(lOffset), System.Math.Min(1, VALID_CHARS.Length - CInt(lOffset))))
        Next

        GenerateKey = objStrBuilder.ToString

    End Function

    Public Function IsKeyOK(ByRef sKey As String, ByRef sRegisteredName As String, ByRef sAppChars As String) As Boolean

        Dim objMD5 As New CMD5
        Dim sMD5String As String
        Dim sTemp As String
        Dim lIndex As Integer
        Dim lOffset As Integer
        Dim objStrBuilder As New StringBuilder

        sTemp = sRegisteredName.ToUpper & sAppChars
        ' Generate a 32 character MD5 hash string from the name
        sMD5String = objMD5.MD5(sTemp)

        ' Loop through the string 2 characters at a time
        For lIndex = 1 To 16
            ' Get the 2 characters starting at the current location
            ' and convert them to a number in the range (0 To 31)
            ' NOTE that VB uses base-10 numbers (0-9) normally but the "&H"
            ' prefix is used to denote base-16 hexadecimal numbers (0-F)
            lOffset = CInt("&H" & sMD5String.Substring(lIndex * 2 - 2, System.Math.Min(2, sMD5String.Length - (lIndex * 2 - 2)))) Mod 32
            ' Take the character from the set of valid characters at the offset
            objStrBuilder.Append(VALID_CHARS.Substring(CInt(lOffset), System.Math.Min(1, VALID_CHARS.Length - CInt(lOffset))))
        Next

        IsKeyOK = (objStrBuilder.ToString = sKey)

    End Function

End Class
