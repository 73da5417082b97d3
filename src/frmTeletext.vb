Option Strict Off
Option Explicit On

Friend Class frmTeletext
    Inherits System.Windows.Forms.Form
#Region "Upgrade Support "
    Private Shared m_vb6FormDefInstance As frmTeletext
    Private Shared m_InitializingDefInstance As Boolean
    Public Shared Property DefInstance() As frmTeletext
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = CreateInstance()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Public Shared Function CreateInstance() As frmTeletext
        Dim theInstance As New frmTeletext()
        theInstance.Form_Load()
        Return theInstance
    End Function

#End Region
#Region "Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()
        If m_vb6FormDefInstance Is Nothing Then
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            End If
        End If
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#End Region

    ' One MODE 7 character cell is drawn 16 pixels wide and 20 high, so 40 x 25 cells fill 640x500.
    Private Const CellW As Integer = 16
    Private Const CellH As Integer = 20

    Private Sub Form_Load()
        ' Positions are stored as pixels times 15, as frmMode does.
        Me.Left = CInt(CDbl(GetSetting(My.Application.Info.Title, "Settings", "TeletextLeft", "84")) / 15)
        Me.Top = CInt(CDbl(GetSetting(My.Application.Info.Title, "Settings", "TeletextTop", "84")) / 15)
    End Sub

    Private Sub frmTeletext_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Show_File()
    End Sub

    Private Sub frmTeletext_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Closed
        If Me.WindowState <> FormWindowState.Minimized Then
            SaveSetting(My.Application.Info.Title, "Settings", "TeletextLeft", CStr(Me.Left * 15))
            SaveSetting(My.Application.Info.Title, "Settings", "TeletextTop", CStr(Me.Top * 15))
        End If
    End Sub

    Public Sub mnuFileClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Draws the selected file as a MODE 7 screen: 40 bytes a row, at most 25 rows. Every row starts
    ''' in white alphanumerics on black. Control codes (the byte without bit 7 below 32) show as a
    ''' space: colours take effect from the next cell, the two background codes from this cell.
    ''' </summary>
    Public Sub Show_File()
        Dim nobytes, startpos, c, xpos, ypos, fore, back As Integer
        Dim graphicsMode As Boolean
        Dim img As Bitmap
        Dim g As Graphics
        Dim br(7) As SolidBrush
        Dim fnt As Font
        Dim sf As StringFormat

        If mSelectedItem Is Nothing Then
            Exit Sub
        End If
        Me.Text = "View Teletext File - " & mSelectedItem.Text

        nobytes = CInt("&H" & mSelectedItem.SubItems(4).Text)
        startpos = (CInt("&H" & mSelectedItem.SubItems(5).Text) * 256) + (cur_drive * 256 * 10 * 80)

        ' A MODE 7 screen is 1000 bytes.
        If nobytes > 40 * 25 Then nobytes = 40 * 25

        ' Teletext colours 0 to 7: black, red, green, yellow, blue, magenta, cyan, white.
        For i As Integer = 0 To 7
            br(i) = New SolidBrush(Color.FromArgb(IIf(i And 1, 255, 0), IIf(i And 2, 255, 0), IIf(i And 4, 255, 0)))
        Next i

        img = New Bitmap(40 * CellW, 25 * CellH)
        g = Graphics.FromImage(img)
        g.Clear(Color.Black)
        g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.SingleBitPerPixelGridFit
        fnt = New Font("Courier New", 16, FontStyle.Bold, GraphicsUnit.Pixel)
        sf = New StringFormat()
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center

        For i As Integer = 0 To nobytes - 1
            If i Mod 40 = 0 Then
                fore = 7
                back = 0
                graphicsMode = False
            End If
            xpos = (i Mod 40) * CellW
            ypos = (i \ 40) * CellH

            ' The display chip sees only the low 7 bits.
            c = DiscImg(startpos + i) And 127

            If c < 32 Then
                Select Case c
                    Case 28 ' black background
                        back = 0
                    Case 29 ' new background: the current foreground colour
                        back = fore
                End Select
                g.FillRectangle(br(back), xpos, ypos, CellW, CellH)
                Select Case c
                    Case 1 To 7 ' alphanumeric colour
                        fore = c
                        graphicsMode = False
                    Case 17 To 23 ' graphics colour
                        fore = c - 16
                        graphicsMode = True
                End Select
            Else
                g.FillRectangle(br(back), xpos, ypos, CellW, CellH)
                If graphicsMode And (c And 32) <> 0 Then
                    ' Mosaic: bits 0 to 4 and 6 are the six blocks, left to right, top to bottom.
                    ' The rows are 6, 8 and 6 pixels high.
                    If c And 1 Then g.FillRectangle(br(fore), xpos, ypos, CellW \ 2, 6)
                    If c And 2 Then g.FillRectangle(br(fore), xpos + CellW \ 2, ypos, CellW \ 2, 6)
                    If c And 4 Then g.FillRectangle(br(fore), xpos, ypos + 6, CellW \ 2, 8)
                    If c And 8 Then g.FillRectangle(br(fore), xpos + CellW \ 2, ypos + 6, CellW \ 2, 8)
                    If c And 16 Then g.FillRectangle(br(fore), xpos, ypos + 14, CellW \ 2, 6)
                    If c And 64 Then g.FillRectangle(br(fore), xpos + CellW \ 2, ypos + 14, CellW \ 2, 6)
                ElseIf c <> 32 Then
                    g.DrawString(ChrW(c), fnt, br(fore), New RectangleF(xpos, ypos, CellW, CellH), sf)
                End If
            End If
        Next i

        g.Dispose()
        Picture1.Image = img
    End Sub
End Class
