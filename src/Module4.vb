''' <summary>
''' Walks a drive's directory entries, building each name from its first seven bytes with bit 7
''' cleared, cut at a carriage return, and prefixed by the eighth byte's character and a dot.
''' </summary>
Module Module4

    Public Function Cat(ByRef drive As Integer) As Boolean
        Dim offset As Integer, Nofn As Integer, fn As New System.Text.StringBuilder()


        For Entry = 0 To GetNumberOfDirEntries(drive) - 1
            offset = GetDirOffset(drive, Entry)
            fn = New System.Text.StringBuilder("")
            For index = 0 To 6
                fn.Append(Chr(DiscImg(offset + index) And 127).ToString)
            Next

            Nofn = fn.ToString().IndexOf(vbCr) + 1

            If Nofn > 0 Then fn = New System.Text.StringBuilder(fn.ToString().Substring(0, Math.Min(Nofn - 1, fn.ToString().Length)))

            ' A name that begins with a zero byte ends the walk early.
            If Asc(fn.ToString()(0)) = 0 Then Exit For

            fn = New System.Text.StringBuilder(Chr(DiscImg(offset + 7) And 127).ToString & "." & fn.ToString().Trim)

        Next

        Cat = True
    End Function

End Module
