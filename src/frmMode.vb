' Renders a file held in the shared disc image as a picture in screen mode 0, 1, 2, 4 or 5, with
' an editable colour palette per mode, and lets the user save the picture as a BMP or print it.
' The current mode is kept in the form's Tag as text. The mode buttons and Show_File dispatch on
' it to a ShowMode routine, and the palette and reset handlers read it to pick the row of colpal
' to change. Each dispatched routine reads the selected item's length and start, copies that
' mode's colours from colpal into cols, refreshes the buttons through UpdatePalet, decodes bytes
' from DiscImg into runs of colour, and draws them into a 640 by 512 bitmap given to Picture1.
' Timer1 is switched on by choosing mode 2 and off by choosing any other mode; while it runs,
' Mode2Flash toggles and colours 8 to 15 swap order on each redraw.
Option Strict Off
Option Explicit On
Imports System.Drawing.Printing
Imports System.ComponentModel

Friend Class frmMode
    Inherits System.Windows.Forms.Form
#Region "Upgrade Support "
	''' <summary>
	''' Default instance shared by every caller of DefInstance; it is recreated whenever it is
	''' Nothing or has been disposed.
	''' </summary>
	Private Shared m_vb6FormDefInstance As frmMode
	''' <summary>
	''' True only while DefInstance is building a new form, so that the constructor records that
	''' form as the default instance.
	''' </summary>
	Private Shared m_InitializingDefInstance As Boolean
	''' <summary>
	''' Reading never yields a disposed form, because a missing or disposed one is rebuilt first;
	''' setting it to Nothing makes the next read build a fresh form.
	''' </summary>
	Public Shared Property DefInstance() As frmMode
		Get
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
				' The flag must be raised around CreateInstance, because the constructor it calls
				' checks the flag to adopt itself as the default.
				m_vb6FormDefInstance = CreateInstance()
                m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set
			m_vb6FormDefInstance = Value
		End Set
	End Property
	
    ''' <summary>
    ''' Fully creates the form instance and loads the default property values.
    ''' </summary>
	Public Shared Function CreateInstance() As frmMode
		Dim theInstance As New frmMode()
		theInstance.Form_Load()
		Return theInstance
	End Function
	
    ''' <summary>
    ''' Re-loads the form's components and any shared data. This is needed when the default form instance is disposed and it is expected that all data would be restored to its original state.
    ''' </summary>
	Public Sub ReLoadForm(ByVal addEvents As Boolean)
		' cmdPalet must be rebuilt before anything indexes it, since UpdatePalet and
		' cmdPalet_Click address the buttons through its slots 0 to 7.
		InitializecmdPalet()
		Form_Load()
		' frmMode_Closed is already wired by its Handles clause, so passing True attaches it a
		' second time and the position is saved twice on each close; the constructor passes False.
		If addEvents Then
			AddHandler Me.Closed, AddressOf frmMode_Closed
		End If
	End Sub
	
    ''' <summary>
    ''' Creates all Windows Forms control arrays. This is used to maintain compatibility with VB6 control arrays.
    ''' </summary>
	Sub InitializecmdPalet()
		' Eight slots, 0 to 7, each holding the button of the same number, so Array.IndexOf in
		' cmdPalet_Click returns the palette slot directly.
		ReDim cmdPalet(7)
		cmdPalet(7) = _cmdPalet_7
		cmdPalet(6) = _cmdPalet_6
		cmdPalet(5) = _cmdPalet_5
		cmdPalet(4) = _cmdPalet_4
		cmdPalet(3) = _cmdPalet_3
		cmdPalet(2) = _cmdPalet_2
		cmdPalet(1) = _cmdPalet_1
		cmdPalet(0) = _cmdPalet_0
	End Sub
	
#End Region 
#Region "Windows Form Designer generated code "
    ''' <summary>
    ''' Registers this form as the default instance when it is built through DefInstance, or when it
    ''' is the first instance of the start-up form, then creates the controls and loads the position
    ''' and palettes.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        If m_vb6FormDefInstance Is Nothing Then
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                ' Any failure reading the entry point is swallowed, leaving no default instance
                ' set.
                Try
                    'For the start-up form, the first instance created is the default instance.
                    If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint IsNot Nothing AndAlso System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                        m_vb6FormDefInstance = Me
                    End If
                Catch
                End Try
            End If
        End If
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Runs after InitializeComponent because the _cmdPalet_ buttons placed in the array exist
        ' only from then on.
        ReLoadForm(False)
    End Sub

#End Region 
    ''' <summary>
    ''' Names of the form's designer controls and components, ending with the cmdPalet array.
    ''' </summary>
    Private visualControls() As String = New String() {"components", "ToolTipMain", "mnuFileSave", "mnuFilePrint", "mnuFileClose", "mnuFile", "mnuColourBlack", "mnuColourRed", "mnuColourGreen", "mnuColourYellow", "mnuColourBlue", "mnuColourMagenta", "mnuColourCyan", "mnuColourWhite", "mnuColour", "MainMenu1", "cmdReset", "_cmdPalet_7", "_cmdPalet_6", "_cmdPalet_5", "_cmdPalet_4", "_cmdPalet_3", "_cmdPalet_2", "_cmdPalet_1", "_cmdPalet_0", "Frame1", "cmdMode5", "cmdMode4", "cmdMode2", "cmdMode1", "cmdMode0", "Timer1", "Picture1", "dlgCommonDialogSave", "dlgCommonDialog", "cmdPalet"}

    ''' <summary>
    ''' Colours in OLE form for the mode being drawn, indexed by decoded pixel value: modes 0 and 4
    ''' use entries 0 to 1, modes 1 and 5 use 0 to 3, and mode 2 uses all 16.
    ''' </summary>
    Dim cols(15) As Integer
    ''' <summary>
    ''' Editable palettes in OLE form, with the row as the mode number and the column as the palette
    ''' slot; Form_Load fills rows 0, 1, 2, 4 and 5, and only columns 0 to 7 can be reached from the
    ''' buttons.
    ''' </summary>
    Dim colpal(5, 15) As Integer
    ''' <summary>
    ''' Toggled by Timer1; when True, ShowMode2 gives colours 8 to 15 in reverse palette order.
    ''' </summary>
    Dim Mode2Flash As Boolean
    ''' <summary>
    ''' Title of the file last drawn, used as the default name in the save dialog.
    ''' </summary>
    Dim gName As String = ""

    ''' <summary>
    ''' Redraws the current mode from Tag and sets Timer1 the same way the matching mode button
    ''' does; palette edits and resets call it to show the new colours.
    ''' </summary>
    Public Sub Show_File()
        ' Under Option Strict Off the Tag text is compared numerically with each case, so "2"
        ' matches Case 2; a value with no case, such as "3", leaves the picture and timer
        ' untouched.
        Select Case Convert.ToString(Me.Tag)
            Case 0
                Timer1.Enabled = False
                ShowMode0()

            Case 1
                Timer1.Enabled = False
                ShowMode1()

            Case 2
                ' Each entry to mode 2 starts with the unflashed colours, and the timer then
                ' alternates them.
                Mode2Flash = False
                Timer1.Enabled = True
                ShowMode2()

            Case 4
                Timer1.Enabled = False
                ShowMode4()

            Case 5
                Timer1.Enabled = False
                ShowMode5()

        End Select
    End Sub

    ''' <summary>
    ''' Tag is set before drawing because cmdPalet_Click and cmdReset_Click read it to find which
    ''' palette row to change.
    ''' </summary>
    Private Sub cmdMode0_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMode0.Click
        Timer1.Enabled = False
        Me.Tag = "0"
        ShowMode0()
    End Sub

    Private Sub cmdMode1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMode1.Click
        Timer1.Enabled = False
        Me.Tag = "1"
        ShowMode1()
    End Sub

    ''' <summary>
    ''' Unlike the other mode buttons, this one turns Timer1 on, so Timer1_Tick keeps redrawing with
    ''' flashing colours.
    ''' </summary>
    Private Sub cmdMode2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMode2.Click
        Mode2Flash = False
        Me.Tag = "2"
        Timer1.Enabled = True
        ShowMode2()
    End Sub

    Private Sub cmdMode4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMode4.Click
        Timer1.Enabled = False
        Me.Tag = "4"
        ShowMode4()
    End Sub

    Private Sub cmdMode5_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMode5.Click
        Timer1.Enabled = False
        Me.Tag = "5"
        ShowMode5()
    End Sub

    ''' <summary>
    ''' Lets the user pick a new colour for one palette slot of the current mode, then redraws with
    ''' it.
    ''' </summary>
    Private Sub cmdPalet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cmdPalet_7.Click, _cmdPalet_6.Click, _cmdPalet_5.Click, _cmdPalet_4.Click, _cmdPalet_3.Click, _cmdPalet_2.Click, _cmdPalet_1.Click, _cmdPalet_0.Click
        Dim Index As Integer = Array.IndexOf(cmdPalet, eventSender)
        ' A fresh palette dialog is made the default instance, so each click starts from a new
        ' form rather than one left over from the last pick.
        frmPalette.DefInstance = frmPalette.CreateInstance
        frmPalette.DefInstance.ShowDialog()
        ' A form shown with ShowDialog is hidden, not disposed, when it closes.
        frmPalette.DefInstance.Dispose()
        ' A gColPick of -1 is taken as no choice, leaving the palette unchanged.
        If gColPick <> -1 Then
            ' Tag becomes the row through implicit conversion; for example, in mode 1 clicking
            ' button 2 stores the colour in colpal(1, 2).
            colpal(Convert.ToString(Me.Tag), Index) = gColPick
            cmdPalet(Index).BackColor = System.Drawing.ColorTranslator.FromOle(gColPick)
            ' The redraw copies colpal into cols again, so the new colour reaches every run drawn
            ' with that pixel value.
            Show_File()
        End If
    End Sub

    ''' <summary>
    ''' Restores the default colours of the current mode only, the same values Form_Load sets, then
    ''' redraws.
    ''' </summary>
    Private Sub cmdReset_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReset.Click
        Select Case Convert.ToString(Me.Tag)
            Case 0
                colpal(0, 0) = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(0, 0, 0))
                colpal(0, 1) = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(255, 255, 255))

            Case 1
                colpal(1, 0) = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(0, 0, 0))
                colpal(1, 1) = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(255, 0, 0))
                colpal(1, 2) = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(255, 255, 0))
                colpal(1, 3) = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(255, 255, 255))

            Case 2
                colpal(2, 0) = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(0, 0, 0))
                colpal(2, 1) = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(255, 0, 0))
                colpal(2, 2) = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(0, 255, 0))
                colpal(2, 3) = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(255, 255, 0))
                colpal(2, 4) = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(0, 0, 255))
                colpal(2, 5) = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(255, 0, 255))
                colpal(2, 6) = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(0, 255, 255))
                colpal(2, 7) = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(255, 255, 255))

            Case 4
                colpal(4, 0) = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(0, 0, 0))
                colpal(4, 1) = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(255, 255, 255))

            Case 5
                colpal(5, 0) = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(0, 0, 0))
                colpal(5, 1) = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(255, 0, 0))
                colpal(5, 2) = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(255, 255, 0))
                colpal(5, 3) = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(255, 255, 255))

        End Select

        Show_File()
    End Sub


    ''' <summary>
    ''' Stores the window position for the next Form_Load unless the form is minimized; the position
    ''' is multiplied by 15 to match the division there.
    ''' </summary>
    Private Sub frmMode_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Closed
        If Me.WindowState = FormWindowState.Minimized Then

        Else
            ' For example, a Left of 6 is saved as "90", which Form_Load turns back into 90 / 15 =
            ' 6.
            SaveSetting(My.Application.Info.Title, "Settings", "ModeLeft", CStr(Me.Left * 15))
            SaveSetting(My.Application.Info.Title, "Settings", "ModeTop", CStr(Me.Top * 15))
        End If
    End Sub

    Public Sub mnuFileClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileClose.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Prints the current picture at its own size at the top-left corner of the page margins;
    ''' HasMorePages is left False, so one page is printed.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        e.Graphics.DrawImage(Picture1.Image, e.MarginBounds.Location)
    End Sub

    Public Sub mnuFilePrint_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFilePrint.Click
        PrintDialog1.Document = PrintDocument1
        PrintDialog1.PrinterSettings = PrintDocument1.PrinterSettings
        PrintDialog1.AllowSomePages = True
        ' Settings chosen in the dialog are copied back to PrintDocument1 before Print raises
        ' PrintPage.
        If PrintDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            PrintDocument1.PrinterSettings = PrintDialog1.PrinterSettings
            PrintDocument1.Print()
        End If
    End Sub

    Public Sub mnuFileSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileSave.Click
        Dim filename As String

        ' Any exception from the dialog or the save is caught and its message shown.
        Try

            ' The default file name is the title of the file shown, with .bmp added.
            dlgCommonDialogSave.FileName = gName & ".bmp"
            dlgCommonDialogSave.Title = "Save File As"
            dlgCommonDialogSave.Filter = "Save File (*.BMP)|*.bmp|All Files (*.*)|*.*"

            If dlgCommonDialogSave.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            Else
                ' An OK with an empty name is treated like a cancel.
                If dlgCommonDialogSave.FileName = "" Then Exit Sub
                filename = dlgCommonDialogSave.FileName

                ' The picture is always written in BMP format, whatever extension the user types
                ' or filter is chosen.
                Picture1.Image.Save(filename, System.Drawing.Imaging.ImageFormat.Bmp)

            End If

        Catch Exep As Exception
            MessageBox.Show(Exep.Message, Application.ProductName)
        End Try
    End Sub

    ''' <summary>
    ''' Decodes a mode 0 file the same way as ShowMode0, but draws straight onto Picture1's window
    ''' surface instead of into a bitmap, so the result is not kept in Picture1.Image and cannot be
    ''' saved or printed.
    ''' </summary>
    Private Sub ShowMode0_Org()
        Dim b As Byte
        Dim pixval, xpos, ypos, nobytes, oldpixval, pixcount, startpos As Integer
        Dim bit As Byte
        Dim pixels(640, 8) As Byte
        Dim g As Graphics
        Dim p(2) As Pen

        g = Picture1.CreateGraphics

        If mSelectedItem Is Nothing Then
            Me.Close()
            Exit Sub
        Else
            Me.Text = "View Mode 0 File - " & mSelectedItem.Text
            gName = mSelectedItem.Text
        End If

        nobytes = CInt("&H" & mSelectedItem.SubItems(4).Text)
        pixcount = CInt("&H" & mSelectedItem.SubItems(5).Text)

        'Max 640 * 256
        If nobytes >= 640 * 256 \ 8 Then nobytes = 640 * 256 \ 8

        cols(0) = colpal(0, 0)
        cols(1) = colpal(0, 1)
        UpdatePalet(2)
        p(0) = New Pen(System.Drawing.ColorTranslator.FromOle(cols(0)))
        p(1) = New Pen(System.Drawing.ColorTranslator.FromOle(cols(1)))

        startpos = (pixcount * 256) + (cur_drive * 256 * 10 * 80)

        xpos = 0
        ypos = 0

        For i As Integer = 0 To (nobytes - 1)

            b = DiscImg(startpos + i)
            bit = 128
            For j As Integer = 0 To 7
                If (b And bit) Then
                    pixval = 1
                Else
                    pixval = 0
                End If
                bit = bit \ 2
                pixels(xpos + j, i And 7) = CByte(pixval)
            Next j

            If i Mod (640) = (640 - 1) Then
                For j As Integer = 0 To 7

                    oldpixval = -1
                    pixcount = 0

                    For xpos = 0 To 639
                        If pixels(xpos, j) <> oldpixval Then
                            If oldpixval <> -1 Then
                                g.DrawLine(p(oldpixval), pixcount, ypos + (j * 2), xpos, ypos + (j * 2))
                                g.DrawLine(p(oldpixval), pixcount, ypos + (j * 2) + 1, xpos, ypos + (j * 2) + 1)
                            End If
                            oldpixval = pixels(xpos, j)
                            pixcount = xpos
                        End If
                    Next xpos

                    g.DrawLine(p(oldpixval), pixcount, ypos + (j * 2), 640, ypos + (j * 2))
                    g.DrawLine(p(oldpixval), pixcount, ypos + (j * 2) + 1, 640, ypos + (j * 2) + 1)

                Next j

                xpos = 0
                ypos = ypos + 16

            Else
                If (i And 7) = 7 Then xpos = xpos + 8

            End If

        Next i

    End Sub

    ''' <summary>
    ''' Decodes a 1-bit mode 0 file 640 pixels wide into a 640 by 512 bitmap, doubling every row,
    ''' and makes the bitmap Picture1's image.
    ''' </summary>
    Private Sub ShowMode0()
        Dim b As Byte
        Dim pixval, oldpixval, pixcount, startpos As Integer
        Dim pixels(640, 8) As Byte
        Dim nobytes, xpos, ypos, loopi As Integer
        Dim bit As Byte
        Dim g As Graphics
        Dim g2 As Graphics
        Dim img As Bitmap
        Dim p(2) As Pen

        ' g is only created and later disposed; all drawing goes through g2 onto the bitmap, so
        ' the picture persists in Picture1.Image.
        g = Picture1.CreateGraphics
        img = New Bitmap(640, 512)
        g2 = Graphics.FromImage(img)

        If mSelectedItem Is Nothing Then
            Me.Close()
            Exit Sub
        Else
            Me.Text = "View Mode 0 File - " & mSelectedItem.Text
            gName = mSelectedItem.Text
        End If

        ' Both numbers are hex text from the selected item's columns. SubItems(4) gives the bytes
        ' to read, capped below at 20480 (640 * 256 / 8); for example "5000" is exactly that cap.
        ' SubItems(5) gives the start in 256-byte units.
        nobytes = CInt("&H" & mSelectedItem.SubItems(4).Text)
        ' pixcount first holds the start value; below it is reused as the x where each colour run
        ' begins.
        pixcount = CInt("&H" & mSelectedItem.SubItems(5).Text)

        'Max 640 * 256
        If nobytes >= 640 * 256 \ 8 Then nobytes = 640 * 256 \ 8

        cols(0) = colpal(0, 0)
        cols(1) = colpal(0, 1)
        UpdatePalet(2)
        p(0) = New Pen(System.Drawing.ColorTranslator.FromOle(cols(0)))
        p(1) = New Pen(System.Drawing.ColorTranslator.FromOle(cols(1)))

        ' Byte offset into DiscImg is 256 per start unit plus 204800 (256 * 10 * 80) per drive;
        ' for example, a start of "1A" on drive 1 gives 26 * 256 + 204800 = 211456.
        startpos = (pixcount * 256) + (cur_drive * 256 * 10 * 80)

        xpos = 0
        ypos = 0

        ' Bytes come in groups of eight, each group one 8-pixel-wide cell: byte loopi fills row
        ' loopi And 7 of the band, and 80 cells (640 bytes) make one band of eight rows.
        For loopi = 0 To (nobytes - 1)

            b = DiscImg(startpos + loopi)
            bit = 128
            For j As Integer = 0 To 7
                ' Bits are read from the top one down, so bit 7 is the leftmost pixel; byte &HA0
                ' gives pixels 1, 0, 1, 0, 0, 0, 0, 0.
                If (b And bit) Then
                    pixval = 1
                Else
                    pixval = 0
                End If
                bit = bit \ 2
                ' For example, byte 9 fills row 1 at x 8 to 15, because xpos reached 8 after byte
                ' 7.
                pixels(xpos + j, loopi And 7) = CByte(pixval)
            Next j

            ' All eight rows are drawn once the 640th byte of a band is placed; a byte count that
            ' is not a multiple of 640 leaves its final partial band undrawn.
            If loopi Mod (640) = (640 - 1) Then
                For j As Integer = 0 To 7

                    oldpixval = -1
                    pixcount = 0

                    ' Scans the row once and draws only when the pixel value changes, so each run
                    ' of equal pixels is one line; oldpixval starts at -1 so the first pixel opens
                    ' a run without drawing.
                    For xpos = 0 To 639
                        If pixels(xpos, j) <> oldpixval Then
                            If oldpixval <> -1 Then
                                ' Each run is drawn on two adjacent lines, which doubles the 256
                                ' source rows to 512.
                                g2.DrawLine(p(oldpixval), pixcount, ypos + (j * 2), xpos, ypos + (j * 2))
                                g2.DrawLine(p(oldpixval), pixcount, ypos + (j * 2) + 1, xpos, ypos + (j * 2) + 1)
                            End If
                            oldpixval = pixels(xpos, j)
                            pixcount = xpos
                        End If
                    Next xpos

                    ' The run still open at the end of the row is drawn through to x 640.
                    g2.DrawLine(p(oldpixval), pixcount, ypos + (j * 2), 640, ypos + (j * 2))
                    g2.DrawLine(p(oldpixval), pixcount, ypos + (j * 2) + 1, 640, ypos + (j * 2) + 1)

                Next j

                xpos = 0
                ' The next band starts 16 lines lower: eight rows, each doubled.
                ypos = ypos + 16

            Else
                ' After the eighth byte of a cell, xpos moves on to the next cell.
                If (loopi And 7) = 7 Then xpos = xpos + 8

            End If

        Next loopi

        g.Dispose()
        ' The new bitmap becomes the image that Save and Print use.
        Picture1.Image = img
    End Sub

    ''' <summary>
    ''' Decodes a 1-bit mode 4 file 320 pixels wide, stretching each pixel to two columns and two
    ''' lines of the 640 by 512 bitmap.
    ''' </summary>
    Private Sub ShowMode4()
        Dim b As Byte
        Dim pixval, xpos, ypos, nobytes, oldpixval, pixcount, startpos As Integer
        Dim bit As Byte
        Dim pixels(320, 8) As Byte
        Dim g2 As Graphics
        Dim img As Bitmap

        img = New Bitmap(640, 512)
        g2 = Graphics.FromImage(img)

        If mSelectedItem Is Nothing Then
            Me.Close()
            Exit Sub
        Else
            Me.Text = "View Mode 4 File - " & mSelectedItem.Text
            gName = mSelectedItem.Text
        End If

        ' The byte count is capped below at 10240 (320 * 256 / 8); for example "2800" is exactly
        ' that cap.
        nobytes = CInt("&H" & mSelectedItem.SubItems(4).Text)
        pixcount = CInt("&H" & mSelectedItem.SubItems(5).Text)

        'Max 320 * 256
        If nobytes >= 320 * 256 \ 8 Then nobytes = 320 * 256 \ 8

        cols(0) = colpal(4, 0)
        cols(1) = colpal(4, 1)
        UpdatePalet(2)

        startpos = (pixcount * 256) + (cur_drive * 256 * 10 * 80)

        xpos = 0
        ypos = 0

        For i As Integer = 0 To (nobytes - 1)

            b = DiscImg(startpos + i)
            bit = 128
            For j As Integer = 0 To 7
                If (b And bit) Then
                    pixval = 1
                Else
                    pixval = 0
                End If
                bit = bit \ 2
                pixels(xpos + j, i And 7) = CByte(pixval)
            Next j

            ' Forty cells of eight bytes, 320 bytes in all, make one band here, half the size of a
            ' mode 0 band.
            If i Mod (320) = (320 - 1) Then
                For j As Integer = 0 To 7

                    oldpixval = -1
                    pixcount = 0

                    For xpos = 0 To 319
                        If pixels(xpos, j) <> oldpixval Then
                            If oldpixval <> -1 Then
                                ' Run ends are doubled in x, so a run from pixel 10 to 15 covers
                                ' columns 20 to 30.
                                g2.DrawLine(New Pen(System.Drawing.ColorTranslator.FromOle(cols(oldpixval))), (pixcount * 2), ypos + (j * 2), (xpos * 2), ypos + (j * 2))
                                g2.DrawLine(New Pen(System.Drawing.ColorTranslator.FromOle(cols(oldpixval))), (pixcount * 2), ypos + (j * 2) + 1, (xpos * 2), ypos + (j * 2) + 1)
                            End If
                            oldpixval = pixels(xpos, j)
                            pixcount = xpos
                        End If
                    Next xpos

                    g2.DrawLine(New Pen(System.Drawing.ColorTranslator.FromOle(cols(oldpixval))), (pixcount * 2), ypos + (j * 2), 640, ypos + (j * 2))
                    g2.DrawLine(New Pen(System.Drawing.ColorTranslator.FromOle(cols(oldpixval))), (pixcount * 2), ypos + (j * 2) + 1, 640, ypos + (j * 2) + 1)

                Next j

                xpos = 0
                ypos = ypos + 16

            Else
                ' With eight pixels per byte, each completed cell moves xpos on by 8.
                If (i And 7) = 7 Then xpos = xpos + 8

            End If

        Next i

        Picture1.Image = img

    End Sub

    ''' <summary>
    ''' Restores the saved window position and fills colpal with the default colours of modes 0, 1,
    ''' 2, 4 and 5; cmdReset_Click repeats the same values for one mode at a time.
    ''' </summary>
    Private Sub Form_Load()

        ' Saved values are divided by 15; the default "84" gives 84 / 15 = 5.6, which CInt rounds
        ' to 6.
        Me.Left = CInt(CDbl(GetSetting(My.Application.Info.Title, "Settings", "ModeLeft", "84")) / 15)
        Me.Top = CInt(CDbl(GetSetting(My.Application.Info.Title, "Settings", "ModeTop", "84")) / 15)

        colpal(0, 0) = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(0, 0, 0))
        colpal(0, 1) = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(255, 255, 255))
        colpal(1, 0) = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(0, 0, 0))
        colpal(1, 1) = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(255, 0, 0))
        colpal(1, 2) = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(255, 255, 0))
        colpal(1, 3) = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(255, 255, 255))
        colpal(2, 0) = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(0, 0, 0))
        colpal(2, 1) = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(255, 0, 0))
        colpal(2, 2) = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(0, 255, 0))
        colpal(2, 3) = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(255, 255, 0))
        colpal(2, 4) = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(0, 0, 255))
        colpal(2, 5) = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(255, 0, 255))
        colpal(2, 6) = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(0, 255, 255))
        colpal(2, 7) = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(255, 255, 255))
        colpal(4, 0) = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(0, 0, 0))
        colpal(4, 1) = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(255, 255, 255))
        colpal(5, 0) = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(0, 0, 0))
        colpal(5, 1) = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(255, 0, 0))
        colpal(5, 2) = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(255, 255, 0))
        colpal(5, 3) = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(255, 255, 255))

    End Sub

    ''' <summary>
    ''' Decodes a 4-bit mode 2 file 160 pixels wide, each pixel four columns wide and two lines
    ''' tall; it runs again on every Timer1 tick to show the flashing colours.
    ''' </summary>
    Private Sub ShowMode2()
        Dim b As Integer
        Dim pixval, xpos, ypos, nobytes, oldpixval, pixcount, startpos As Integer
        Dim bit As Byte
        Dim pixels(160, 8) As Byte
        Dim g2 As Graphics
        Dim img As Bitmap

        img = New Bitmap(640, 512)
        g2 = Graphics.FromImage(img)

        If mSelectedItem Is Nothing Then
            Me.Close()
            Exit Sub
        Else
            Me.Text = "View Mode 2 File - " & mSelectedItem.Text
            gName = mSelectedItem.Text
        End If

        ' The byte count is capped below at 20480 (160 * 256 / 2), since each byte holds two
        ' pixels.
        nobytes = CInt("&H" & mSelectedItem.SubItems(4).Text)
        pixcount = CInt("&H" & mSelectedItem.SubItems(5).Text)

        'Max 160 * 256
        If nobytes >= 160 * 256 \ 2 Then nobytes = 160 * 256 \ 2

        ' Colours 0 to 7 come straight from the palette, and only these eight get buttons.
        cols(0) = colpal(2, 0)
        cols(1) = colpal(2, 1)
        cols(2) = colpal(2, 2)
        cols(3) = colpal(2, 3)
        cols(4) = colpal(2, 4)
        cols(5) = colpal(2, 5)
        cols(6) = colpal(2, 6)
        cols(7) = colpal(2, 7)

        UpdatePalet(8)

        ' Colours 8 to 15 repeat 0 to 7; while flashing, colour 8 + k takes palette slot 7 - k
        ' instead of k, so colour 8 alternates between slots 0 and 7 on each tick.
        If Mode2Flash = True Then
            cols(15) = colpal(2, 0)
            cols(14) = colpal(2, 1)
            cols(13) = colpal(2, 2)
            cols(12) = colpal(2, 3)
            cols(11) = colpal(2, 4)
            cols(10) = colpal(2, 5)
            cols(9) = colpal(2, 6)
            cols(8) = colpal(2, 7)
        Else
            cols(8) = colpal(2, 0)
            cols(9) = colpal(2, 1)
            cols(10) = colpal(2, 2)
            cols(11) = colpal(2, 3)
            cols(12) = colpal(2, 4)
            cols(13) = colpal(2, 5)
            cols(14) = colpal(2, 6)
            cols(15) = colpal(2, 7)
        End If

        startpos = (pixcount * 256) + (cur_drive * 256 * 10 * 80)

        xpos = 0
        ypos = 0

        For i As Integer = 0 To (nobytes - 1)

            b = DiscImg(startpos + i)
            ' Mask &HAA picks bits 7, 5, 3 and 1, worth 8, 4, 2 and 1 in the first pixel; after
            ' the shift below, the same mask reads bits 6, 4, 2 and 0 for the second pixel.
            bit = 170
            For j As Integer = 0 To 1
                ' Every combination of the four masked bits has a case, so pixval is always set;
                ' for example, byte &H2D masks to 40 (pixel 6), and once shifted to &H5A it masks
                ' to 10 (pixel 3).
                Select Case (b And bit)
                    Case 0
                        pixval = 0
                    Case 2
                        pixval = 1
                    Case 8
                        pixval = 2
                    Case 10
                        pixval = 3
                    Case 32
                        pixval = 4
                    Case 34
                        pixval = 5
                    Case 40
                        pixval = 6
                    Case 42
                        pixval = 7
                    Case 128
                        pixval = 8
                    Case 130
                        pixval = 9
                    Case 136
                        pixval = 10
                    Case 138
                        pixval = 11
                    Case 160
                        pixval = 12
                    Case 162
                        pixval = 13
                    Case 168
                        pixval = 14
                    Case 170
                        pixval = 15
                End Select
                ' Shifts left one place and drops the carried-out bit, keeping b within a byte.
                b = (b * 2) And 255
                pixels(xpos + j, i And 7) = CByte(pixval)
            Next j

            ' Eighty cells of eight bytes, 640 bytes in all, make a band of 160 pixels.
            If i Mod (640) = (640 - 1) Then
                For j As Integer = 0 To 7

                    oldpixval = -1
                    pixcount = 0

                    For xpos = 0 To 159
                        If pixels(xpos, j) <> oldpixval Then
                            If oldpixval <> -1 Then
                                ' Run ends are multiplied by 4, so pixel 159 starts at column 636.
                                g2.DrawLine(New Pen(System.Drawing.ColorTranslator.FromOle(cols(oldpixval))), (pixcount * 4), ypos + (j * 2), (xpos * 4), ypos + (j * 2))
                                g2.DrawLine(New Pen(System.Drawing.ColorTranslator.FromOle(cols(oldpixval))), (pixcount * 4), ypos + (j * 2) + 1, (xpos * 4), ypos + (j * 2) + 1)
                            End If
                            oldpixval = pixels(xpos, j)
                            pixcount = xpos
                        End If
                    Next xpos

                    g2.DrawLine(New Pen(System.Drawing.ColorTranslator.FromOle(cols(oldpixval))), (pixcount * 4), ypos + (j * 2), 640, ypos + (j * 2))
                    g2.DrawLine(New Pen(System.Drawing.ColorTranslator.FromOle(cols(oldpixval))), (pixcount * 4), ypos + (j * 2) + 1, 640, ypos + (j * 2) + 1)

                Next j

                xpos = 0
                ypos = ypos + 16

            Else
                ' With two pixels per byte, each completed cell moves xpos on by 2.
                If (i And 7) = 7 Then xpos = xpos + 2

            End If

        Next i

        ' The timer redraws every 500 ms, so the drawing surface and the picture replaced are
        ' released each time.
        g2.Dispose()
        Dim oldImage As Image = Picture1.Image
        Picture1.Image = img
        If oldImage IsNot Nothing Then oldImage.Dispose()

    End Sub

    ''' <summary>
    ''' Decodes a 2-bit mode 1 file 320 pixels wide, each pixel two columns wide and two lines tall.
    ''' </summary>
    Private Sub ShowMode1()
        Dim b As Integer
        Dim pixval, xpos, ypos, nobytes, oldpixval, pixcount, startpos As Integer
        Dim bit As Byte
        Dim pixels(320, 8) As Byte
        Dim g2 As Graphics
        Dim img As Bitmap

        img = New Bitmap(640, 512)
        g2 = Graphics.FromImage(img)

        If mSelectedItem Is Nothing Then
            Me.Close()
            Exit Sub
        Else
            Me.Text = "View Mode 1 File - " & mSelectedItem.Text
            gName = mSelectedItem.Text
        End If

        ' The byte count is capped below at 20480 (320 * 256 / 4), since each byte holds four
        ' pixels.
        nobytes = CInt("&H" & mSelectedItem.SubItems(4).Text)
        pixcount = CInt("&H" & mSelectedItem.SubItems(5).Text)

        'Max 320 * 256
        If nobytes >= 320 * 256 \ 4 Then nobytes = 320 * 256 \ 4

        cols(0) = colpal(1, 0)
        cols(1) = colpal(1, 1)
        cols(2) = colpal(1, 2)
        cols(3) = colpal(1, 3)
        UpdatePalet(4)

        startpos = (pixcount * 256) + (cur_drive * 256 * 10 * 80)

        xpos = 0
        ypos = 0

        For i As Integer = 0 To (nobytes - 1)

            b = DiscImg(startpos + i)
            ' Mask &H88 picks bits 7 and 3, the high and low bits of the first pixel; each shift
            ' below brings the next pair under the mask: bits 6 and 2, then 5 and 1, then 4 and 0.
            bit = 136
            For j As Integer = 0 To 3
                ' The four cases cover every masked value; for example, byte &H8C gives pixels 3,
                ' 1, 0, 0.
                Select Case (b And bit)
                    Case 136
                        pixval = 3
                    Case 128
                        pixval = 2
                    Case 8
                        pixval = 1
                    Case 0
                        pixval = 0
                End Select
                b = (b * 2) And 255
                pixels(xpos + j, i And 7) = CByte(pixval)
            Next j

            ' Eighty cells of eight bytes, 640 bytes in all, make a band of 320 pixels.
            If i Mod (640) = (640 - 1) Then
                For j As Integer = 0 To 7

                    oldpixval = -1
                    pixcount = 0

                    For xpos = 0 To 319
                        If pixels(xpos, j) <> oldpixval Then
                            If oldpixval <> -1 Then
                                g2.DrawLine(New Pen(System.Drawing.ColorTranslator.FromOle(cols(oldpixval))), (pixcount * 2), ypos + (j * 2), (xpos * 2), ypos + (j * 2))
                                g2.DrawLine(New Pen(System.Drawing.ColorTranslator.FromOle(cols(oldpixval))), (pixcount * 2), ypos + (j * 2) + 1, (xpos * 2), ypos + (j * 2) + 1)
                            End If
                            oldpixval = pixels(xpos, j)
                            pixcount = xpos
                        End If
                    Next xpos

                    g2.DrawLine(New Pen(System.Drawing.ColorTranslator.FromOle(cols(oldpixval))), (pixcount * 2), ypos + (j * 2), 640, ypos + (j * 2))
                    g2.DrawLine(New Pen(System.Drawing.ColorTranslator.FromOle(cols(oldpixval))), (pixcount * 2), ypos + (j * 2) + 1, 640, ypos + (j * 2) + 1)

                Next j

                xpos = 0
                ypos = ypos + 16

            Else
                ' With four pixels per byte, each completed cell moves xpos on by 4.
                If (i And 7) = 7 Then xpos = xpos + 4

            End If

        Next i

        Picture1.Image = img

    End Sub

    ''' <summary>
    ''' Decodes a mode 5 file with the same 2-bit pixel layout as mode 1 but 160 pixels wide, each
    ''' pixel four columns wide and two lines tall.
    ''' </summary>
    Private Sub ShowMode5()
        Dim b As Integer
        Dim pixval, xpos, ypos, nobytes, oldpixval, pixcount, startpos As Integer
        Dim bit As Byte
        Dim pixels(160, 8) As Byte
        Dim g2 As Graphics
        Dim img As Bitmap

        img = New Bitmap(640, 512)
        g2 = Graphics.FromImage(img)

        If mSelectedItem Is Nothing Then
            Me.Close()
            Exit Sub
        Else
            Me.Text = "View Mode 5 File - " & mSelectedItem.Text
            gName = mSelectedItem.Text
        End If

        ' The byte count is capped below at 10240 (160 * 256 / 4).
        nobytes = CInt("&H" & mSelectedItem.SubItems(4).Text)
        pixcount = CInt("&H" & mSelectedItem.SubItems(5).Text)

        'Max 160 * 256
        If nobytes >= 160 * 256 \ 4 Then nobytes = 160 * 256 \ 4

        cols(0) = colpal(5, 0)
        cols(1) = colpal(5, 1)
        cols(2) = colpal(5, 2)
        cols(3) = colpal(5, 3)
        UpdatePalet(4)

        startpos = (pixcount * 256) + (cur_drive * 256 * 10 * 80)

        xpos = 0
        ypos = 0

        For i As Integer = 0 To (nobytes - 1)

            b = DiscImg(startpos + i)
            bit = 136
            For j As Integer = 0 To 3
                Select Case (b And bit)
                    Case 136
                        pixval = 3
                    Case 128
                        pixval = 2
                    Case 8
                        pixval = 1
                    Case 0
                        pixval = 0
                End Select
                b = (b * 2) And 255
                pixels(xpos + j, i And 7) = CByte(pixval)
            Next j

            ' Forty cells of eight bytes, 320 bytes in all, make a band of 160 pixels.
            If i Mod (320) = (320 - 1) Then
                For j As Integer = 0 To 7

                    oldpixval = -1
                    pixcount = 0

                    For xpos = 0 To 159
                        If pixels(xpos, j) <> oldpixval Then
                            If oldpixval <> -1 Then
                                ' Run ends are multiplied by 4, the same stretch as in mode 2.
                                g2.DrawLine(New Pen(System.Drawing.ColorTranslator.FromOle(cols(oldpixval))), (pixcount * 4), ypos + (j * 2), (xpos * 4), ypos + (j * 2))
                                g2.DrawLine(New Pen(System.Drawing.ColorTranslator.FromOle(cols(oldpixval))), (pixcount * 4), ypos + (j * 2) + 1, (xpos * 4), ypos + (j * 2) + 1)
                            End If
                            oldpixval = pixels(xpos, j)
                            pixcount = xpos
                        End If
                    Next xpos

                    g2.DrawLine(New Pen(System.Drawing.ColorTranslator.FromOle(cols(oldpixval))), (pixcount * 4), ypos + (j * 2), 640, ypos + (j * 2))
                    g2.DrawLine(New Pen(System.Drawing.ColorTranslator.FromOle(cols(oldpixval))), (pixcount * 4), ypos + (j * 2) + 1, 640, ypos + (j * 2) + 1)

                Next j

                xpos = 0
                ypos = ypos + 16

            Else
                If (i And 7) = 7 Then xpos = xpos + 4

            End If

        Next i

        Picture1.Image = img


    End Sub


    ''' <summary>
    ''' Shows the first num entries of cols on the palette buttons and enables those buttons; the
    ''' rest are greyed and disabled, so with num = 2 only buttons 0 and 1 can be clicked.
    ''' </summary>
    Private Sub UpdatePalet(ByRef num As Integer)
        Dim i As Integer

        For i = 0 To 7
            cmdPalet(i).BackColor = System.Drawing.SystemColors.Control
            cmdPalet(i).Enabled = False
        Next i

        ' num must not exceed 8, the number of buttons; mode 2 passes 8, which leaves its flashing
        ' colours 8 to 15 without buttons.
        For i = 0 To num - 1
            cmdPalet(i).BackColor = System.Drawing.ColorTranslator.FromOle(cols(i))
            cmdPalet(i).Enabled = True
        Next i
    End Sub

    ''' <summary>
    ''' Each tick flips the flash state and redraws the whole mode 2 picture; only the mode 2 paths
    ''' enable Timer1.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
        Mode2Flash = Not Mode2Flash
        ShowMode2()
    End Sub

    Private Sub frmMode_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
