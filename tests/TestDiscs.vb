' Helpers for the tests: small DFS disc images built in memory and the one main window that the
' tests share (closing frmMain ends the process, so it is made once and never closed).
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class DiscFile
    Public Name As String, Load As Integer, Exec As Integer, Data As Byte(), Locked As Boolean
    Public Sub New(name As String, data As Byte(), Optional load As Integer = 0, Optional exec As Integer = 0, Optional locked As Boolean = False)
        Me.Name = name : Me.Data = data : Me.Load = load : Me.Exec = exec : Me.Locked = locked
    End Sub
End Class

Public Module TestDiscs

    ''' <summary>One 800-sector side: the files are stored from sector 2 up, the catalogue lists
    ''' them highest sector first as DFS does.</summary>
    Public Function MakeSide(title As String, ParamArray files() As DiscFile) As Byte()
        Dim side(204799) As Byte
        Dim t As String = (title & New String(Chr(0), 12)).Substring(0, 12)
        For i As Integer = 0 To 7 : side(i) = AscW(t(i)) : Next
        For i As Integer = 0 To 3 : side(256 + i) = AscW(t(8 + i)) : Next
        side(256 + 5) = CByte(files.Length * 8)
        side(256 + 6) = 3 : side(256 + 7) = &H20
        Dim sector As Integer = 2
        For n As Integer = 0 To files.Length - 1
            Dim f As DiscFile = files(n)
            Dim e As Integer = 8 + (files.Length - 1 - n) * 8
            Dim name As String = (f.Name.Substring(2) & "       ").Substring(0, 7)
            For i As Integer = 0 To 6 : side(e + i) = AscW(name(i)) : Next
            side(e + 7) = CByte(AscW(f.Name(0)) Or If(f.Locked, &H80, 0))
            side(256 + e) = f.Load And 255 : side(256 + e + 1) = (f.Load >> 8) And 255
            side(256 + e + 2) = f.Exec And 255 : side(256 + e + 3) = (f.Exec >> 8) And 255
            side(256 + e + 4) = f.Data.Length And 255 : side(256 + e + 5) = (f.Data.Length >> 8) And 255
            side(256 + e + 6) = CByte(((f.Exec >> 16) And 3) << 6 Or ((f.Data.Length >> 16) And 3) << 4 Or ((f.Load >> 16) And 3) << 2 Or ((sector >> 8) And 3))
            side(256 + e + 7) = sector And 255
            Array.Copy(f.Data, 0, side, sector * 256, f.Data.Length)
            sector += Math.Max(1, (f.Data.Length + 255) \ 256)
        Next
        Return side
    End Function

    ''' <summary>Two sides as a .dsd file's bytes, track by track interleaved or side after side.</summary>
    Public Function MakeDsd(side0 As Byte(), side1 As Byte(), interleaved As Boolean) As Byte()
        Dim img(409599) As Byte
        For track As Integer = 0 To 159
            Dim src As Byte() = If(interleaved, If(track Mod 2 = 0, side0, side1), If(track < 80, side0, side1))
            Dim srcTrack As Integer = If(interleaved, track \ 2, track Mod 80)
            Array.Copy(src, srcTrack * 2560, img, track * 2560, 2560)
        Next
        Return img
    End Function

    Public Function WriteTemp(bytes As Byte(), ext As String) As String
        Dim p As String = Path.Combine(Path.GetTempPath(), "dfstest_" & Guid.NewGuid().ToString("N") & ext)
        File.WriteAllBytes(p, bytes)
        Return p
    End Function

    Public Function Text(s As String) As Byte()
        Return System.Text.Encoding.ASCII.GetBytes(s)
    End Function

    Private mMain As frmMain

    ''' <summary>The main window, shown once; each call leaves the disc unchanged and undirtied.</summary>
    Public Function MainForm() As frmMain
        If mMain Is Nothing Then
            mMain = New frmMain()
            mMain.Show()
        End If
        gDirty = False
        Return mMain
    End Function

    ''' <summary>Opens an image through the main window as the start or Disc > Open does.</summary>
    Public Function Open(bytes As Byte(), ext As String, Optional interleaved As Boolean = True) As frmMain
        Dim f As frmMain = MainForm()
        f.mnuOptionsInterleaved.Checked = interleaved
        f.OpenImage(WriteTemp(bytes, ext))
        Return f
    End Function

    Public Function Rows(lv As ListView) As List(Of String)
        Dim r As New List(Of String)
        For Each it As ListViewItem In lv.Items
            Dim cells As New List(Of String)
            For Each s As ListViewItem.ListViewSubItem In it.SubItems : cells.Add(s.Text) : Next
            r.Add(String.Join("|", cells))
        Next
        Return r
    End Function
End Module

Public Module Dialogs
    ''' <summary>Acts on the first shown form of type T from a timer that ticks inside the modal loop
    ''' of ShowDialog or MessageBox, so no test waits on a dialog.</summary>
    Public Sub WhenOpen(Of T As Form)(act As Action(Of T), Optional typeName As String = Nothing)
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                For Each f As Form In Application.OpenForms
                                    If TypeOf f Is T AndAlso f.Visible AndAlso (typeName Is Nothing OrElse f.GetType().Name = typeName) Then
                                        tm.Stop() : tm.Dispose() : act(DirectCast(f, T)) : Return
                                    End If
                                Next
                            End Sub
        tm.Start()
    End Sub

    ''' <summary>Closes the next message box and hands back its text.</summary>
    Public Function NextMessage() As Func(Of String)
        Dim text As String = Nothing
        WhenOpen(Of Form)(Sub(f)
                              text = CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
                              f.Close()
                          End Sub, "MessageBoxForm")
        Return Function() text
    End Function

    ''' <summary>Runs the action, closing any message box it shows, and gives the box's text, or
    ''' Nothing when none showed.</summary>
    Public Function MessageFrom(act As Action) As String
        Dim text As String = Nothing
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                For Each m As Form In Application.OpenForms
                                    If m.GetType().Name = "MessageBoxForm" Then
                                        text = CStr(m.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(m))
                                        m.Close()
                                        Return
                                    End If
                                Next
                            End Sub
        tm.Start()
        Try
            act()
        Finally
            tm.Dispose()
        End Try
        Return text
    End Function

End Module
