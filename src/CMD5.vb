Imports System.Security.Cryptography
Imports System.Text

Friend Class CMD5

    ''' <summary>
    ''' Returns the MD5 digest of the text as 32 hex digits.
    ''' </summary>
    Public Function MD5(ByVal sText As String) As String
        Dim objHash As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create()
        Dim objStrBuilder As New StringBuilder

        For Each bValue As Byte In objHash.ComputeHash(Encoding.Default.GetBytes(sText))
            objStrBuilder.Append(bValue.ToString("x2"))
        Next

        Return objStrBuilder.ToString
    End Function

End Class
