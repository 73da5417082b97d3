' Stand-in for the outside library Be.Windows.Forms, which no package registry serves: a small
' replacement holding only what frmHex, frmHexEdit.Designer.vb and frmHexFind use.

''' <summary>Shows a DynamicByteProvider's bytes as lines of BytesPerLine hex pairs, with the line
''' offsets, a column header and the characters beside them. Typing a hex digit overwrites the half
''' of the byte under the caret.</summary>
Public Class HexBox
    Inherits Control

    Private mProvider As DynamicByteProvider
    Private mBytesPerLine As Integer = 16
    Private mPos As Long                ' the byte under the caret
    Private mLowNibble As Boolean       ' the caret is on that byte's second hex digit
    Private mSelStart As Long
    Private mSelLength As Long
    Private mTopLine As Long            ' the first line shown
    Private mDrawFont As Font
    Private mCharWidth As Single
    Private WithEvents mScroll As New VScrollBar()

    Public Property HexCasing As HexCasing
    Public Property BorderStyle As BorderStyle = BorderStyle.Fixed3D
    Public Property LineInfoVisible As Boolean
    Public Property ColumnInfoVisible As Boolean
    Public Property StringViewVisible As Boolean
    ''' <summary>The selection's colour while the box does not have the focus.</summary>
    Public Property ShadowSelectionColor As Color = Color.FromArgb(100, 60, 188, 255)
    ''' <summary>Accepted; lines always hold BytesPerLine bytes.</summary>
    Public Property UseFixedBytesPerLine As Boolean

    Public Sub New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
        BackColor = SystemColors.Window
        mScroll.Dock = DockStyle.Right
        mScroll.Visible = False
        Controls.Add(mScroll)
        SetDrawFont()
    End Sub

    Public Property ByteProvider() As DynamicByteProvider
        Get
            Return mProvider
        End Get
        Set(ByVal value As DynamicByteProvider)
            mProvider = value
            mPos = 0 : mLowNibble = False : mSelLength = 0 : mTopLine = 0
            UpdateScrollBar()
            Invalidate()
        End Set
    End Property

    Public Property BytesPerLine() As Integer
        Get
            Return mBytesPerLine
        End Get
        Set(ByVal value As Integer)
            mBytesPerLine = value
            UpdateScrollBar()
            Invalidate()
        End Set
    End Property

    Public Property VScrollBarVisible() As Boolean
        Get
            Return mScroll.Visible
        End Get
        Set(ByVal value As Boolean)
            mScroll.Visible = value
        End Set
    End Property

    ''' <summary>The caret's line, counted from 1.</summary>
    Public ReadOnly Property CurrentLine() As Long
        Get
            Return mPos \ mBytesPerLine + 1
        End Get
    End Property

    ''' <summary>The caret's byte within its line, counted from 1.</summary>
    Public ReadOnly Property CurrentPositionInLine() As Long
        Get
            Return mPos Mod mBytesPerLine + 1
        End Get
    End Property

    ''' <summary>Searches forward from the caret; a match is selected, scrolled into view and its
    ''' index returned, otherwise -1.</summary>
    Public Function Find(ByVal options As FindOptions) As Long
        Dim pattern() As Byte = options.Hex
        If options.Type = FindType.Text Then
            pattern = New Byte(options.Text.Length - 1) {}
            For i As Integer = 0 To pattern.Length - 1
                pattern(i) = CByte(AscW(options.Text(i)) And &HFF)
            Next
        End If
        If mProvider Is Nothing OrElse pattern Is Nothing OrElse pattern.Length = 0 Then Return -1
        Dim ignoreCase As Boolean = options.Type = FindType.Text AndAlso Not options.MatchCase

        ' A match already selected at the caret is stepped over, so the next search moves on.
        Dim start As Long = mPos
        If mSelLength > 0 Then start += 1
        For i As Long = start To mProvider.Length - pattern.Length
            Dim j As Integer = 0
            Do While j < pattern.Length AndAlso SameByte(mProvider.ReadByte(i + j), pattern(j), ignoreCase)
                j += 1
            Loop
            If j = pattern.Length Then
                MoveCaret(i, False)
                mSelStart = i
                mSelLength = pattern.Length
                Return i
            End If
        Next
        Return -1
    End Function

    Private Shared Function SameByte(ByVal a As Byte, ByVal b As Byte, ByVal ignoreCase As Boolean) As Boolean
        If ignoreCase Then
            If a >= 97 AndAlso a <= 122 Then a -= 32
            If b >= 97 AndAlso b <= 122 Then b -= 32
        End If
        Return a = b
    End Function

    ' ---- layout ----

    ''' <summary>The columns only line up in a font whose characters are all as wide; the designer
    ''' asks for Consolas, which a machine may not have, so a monospace font stands in.</summary>
    Private Sub SetDrawFont()
        mDrawFont = Font
        If TextRenderer.MeasureText("iiii", Font).Width <> TextRenderer.MeasureText("WWWW", Font).Width Then
            mDrawFont = New Font(FontFamily.GenericMonospace, Font.Size, Font.Style, Font.Unit)
        End If
        Using bmp As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(bmp)
            mCharWidth = g.MeasureString("0000000000", mDrawFont, PointF.Empty, StringFormat.GenericTypographic).Width / 10
        End Using
    End Sub

    Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
        MyBase.OnFontChanged(e)
        SetDrawFont()
        UpdateScrollBar()
        Invalidate()
    End Sub

    Private ReadOnly Property LineHeight() As Integer
        Get
            Return mDrawFont.Height
        End Get
    End Property

    ''' <summary>The top of the first line of bytes, below the column header.</summary>
    Private ReadOnly Property BytesTop() As Integer
        Get
            Return 4 + If(ColumnInfoVisible, LineHeight + 4, 0)
        End Get
    End Property

    ''' <summary>The left of the hex pairs, right of the eight-digit line offsets.</summary>
    Private ReadOnly Property HexLeft() As Single
        Get
            Return 6 + If(LineInfoVisible, 10 * mCharWidth, 0)
        End Get
    End Property

    Private ReadOnly Property StringLeft() As Single
        Get
            Return HexLeft + (mBytesPerLine * 3 + 1) * mCharWidth
        End Get
    End Property

    Private Function VisibleLines() As Integer
        Return Math.Max(1, (ClientSize.Height - BytesTop) \ LineHeight)
    End Function

    Private Function LineCount() As Long
        If mProvider Is Nothing Then Return 0
        Return (mProvider.Length + mBytesPerLine - 1) \ mBytesPerLine
    End Function

    Private Sub UpdateScrollBar()
        mTopLine = Math.Max(0, Math.Min(mTopLine, LineCount() - VisibleLines()))
        mScroll.LargeChange = VisibleLines()
        mScroll.Maximum = CInt(Math.Max(0, LineCount() - 1))
        mScroll.Value = CInt(mTopLine)
    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        UpdateScrollBar()
    End Sub

    Private Sub mScroll_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles mScroll.ValueChanged
        mTopLine = mScroll.Value
        Invalidate()
    End Sub

    ' ---- caret and editing ----

    Private Sub MoveCaret(ByVal pos As Long, ByVal lowNibble As Boolean)
        If mProvider Is Nothing OrElse mProvider.Length = 0 Then Return
        mPos = Math.Max(0, Math.Min(pos, mProvider.Length - 1))
        mLowNibble = lowNibble
        mSelLength = 0
        Dim line As Long = mPos \ mBytesPerLine
        If line < mTopLine Then mTopLine = line
        If line >= mTopLine + VisibleLines() Then mTopLine = line - VisibleLines() + 1
        mScroll.Value = CInt(mTopLine)
        Invalidate()
    End Sub

    Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
        Select Case keyData
            Case Keys.Left, Keys.Right, Keys.Up, Keys.Down, Keys.PageUp, Keys.PageDown
                Return True
        End Select
        Return MyBase.IsInputKey(keyData)
    End Function

    ''' <summary>Typed characters are the box's own, so "f" edits a byte rather than opening the
    ''' menu whose mnemonic it is.</summary>
    Protected Overrides Function IsInputChar(ByVal charCode As Char) As Boolean
        Return True
    End Function

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        Dim page As Long = VisibleLines() * mBytesPerLine
        ' Only the arrow and page keys move the caret in this stub. Home, End, Delete and
        ' Backspace do nothing, and Shift with an arrow does not select. The library's HexBox
        ' handles all of these.
        Select Case e.KeyCode
            Case Keys.Left : MoveCaret(mPos - 1, False)
            Case Keys.Right : MoveCaret(mPos + 1, False)
            Case Keys.Up : MoveCaret(mPos - mBytesPerLine, False)
            Case Keys.Down : MoveCaret(mPos + mBytesPerLine, False)
            Case Keys.PageUp : MoveCaret(mPos - page, False)
            Case Keys.PageDown : MoveCaret(mPos + page, False)
        End Select
    End Sub

    Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
        MyBase.OnKeyPress(e)
        ' Only hex digits are taken, and they always edit the hex half of the byte, even after a
        ' click in the character column. The library's HexBox writes the typed character itself
        ' when its caret is in the string view.
        Dim digit As Integer = "0123456789abcdef".IndexOf(Char.ToLower(e.KeyChar))
        If digit < 0 OrElse mProvider Is Nothing OrElse mPos >= mProvider.Length Then Return
        e.Handled = True
        Dim b As Integer = mProvider.ReadByte(mPos)
        If mLowNibble Then
            mProvider.WriteByte(mPos, CByte((b And &HF0) Or digit))
            MoveCaret(mPos + 1, False)
        Else
            mProvider.WriteByte(mPos, CByte((b And &HF) Or (digit << 4)))
            MoveCaret(mPos, True)
        End If
    End Sub

    ''' <summary>Puts the caret on the byte clicked, in the hex pairs or in the characters, before
    ''' Click is raised.</summary>
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        Focus()
        Dim line As Long = mTopLine + CLng(Math.Floor((e.Y - BytesTop) / LineHeight))
        Dim col As Integer
        Dim low As Boolean
        If StringViewVisible AndAlso e.X >= StringLeft Then
            col = CInt(Math.Floor((e.X - StringLeft) / mCharWidth))
        Else
            Dim c As Integer = CInt(Math.Floor(Math.Max(0, e.X - HexLeft) / mCharWidth))
            col = c \ 3
            low = c Mod 3 = 1
        End If
        ' A click here only places the caret and clears any selection, and dragging selects
        ' nothing. The library's HexBox selects bytes by dragging the mouse.
        If e.Y >= BytesTop AndAlso col < mBytesPerLine Then MoveCaret(line * mBytesPerLine + col, low)
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
        MyBase.OnGotFocus(e)
        Invalidate()
    End Sub

    Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
        MyBase.OnLostFocus(e)
        Invalidate()
    End Sub

    ' ---- drawing ----

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        g.Clear(BackColor)
        If BorderStyle = BorderStyle.FixedSingle Then ControlPaint.DrawBorder(g, ClientRectangle, Color.Black, ButtonBorderStyle.Solid)
        If BorderStyle = BorderStyle.Fixed3D Then ControlPaint.DrawBorder3D(g, ClientRectangle, Border3DStyle.Sunken)

        Dim fmt As String = If(HexCasing = HexCasing.Lower, "x", "X")
        Dim sf As StringFormat = StringFormat.GenericTypographic
        Dim cw As Single = mCharWidth
        Dim lh As Integer = LineHeight
        Using fore As New SolidBrush(ForeColor), grey As New SolidBrush(SystemColors.GrayText),
              sel As New SolidBrush(If(Focused, Color.FromArgb(100, SystemColors.Highlight), ShadowSelectionColor)),
              caret As New Pen(ForeColor)
            If ColumnInfoVisible Then
                For i As Integer = 0 To mBytesPerLine - 1
                    g.DrawString(i.ToString(fmt & "2"), mDrawFont, grey, HexLeft + i * 3 * cw, 4, sf)
                Next
            End If
            If mProvider Is Nothing Then Return

            For line As Long = mTopLine To mTopLine + VisibleLines()
                Dim first As Long = line * mBytesPerLine
                If first >= mProvider.Length Then Exit For
                Dim y As Integer = BytesTop + CInt(line - mTopLine) * lh
                If LineInfoVisible Then g.DrawString(first.ToString(fmt & "8"), mDrawFont, grey, 6, y, sf)
                For i As Integer = 0 To mBytesPerLine - 1
                    Dim p As Long = first + i
                    If p >= mProvider.Length Then Exit For
                    Dim b As Byte = mProvider.ReadByte(p)
                    Dim hx As Single = HexLeft + i * 3 * cw
                    Dim sx As Single = StringLeft + i * cw
                    If p >= mSelStart AndAlso p < mSelStart + mSelLength Then
                        g.FillRectangle(sel, hx, y, 2 * cw, lh)
                        If StringViewVisible Then g.FillRectangle(sel, sx, y, cw, lh)
                    End If
                    If p = mPos Then
                        g.DrawRectangle(caret, hx + If(mLowNibble, cw, 0), y, cw, lh - 1)
                        If StringViewVisible Then g.DrawRectangle(caret, sx, y, cw, lh - 1)
                    End If
                    g.DrawString(b.ToString(fmt & "2"), mDrawFont, fore, hx, y, sf)
                    If StringViewVisible Then g.DrawString(If(b >= 32 AndAlso b < 127, ChrW(b), "."), mDrawFont, fore, sx, y, sf)
                Next
            Next
        End Using
    End Sub
End Class
