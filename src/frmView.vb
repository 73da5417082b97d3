' Shows the contents of a file or drive held in DiscImg in one rich-text window. Show_File picks a
' renderer from the form's Tag: plain text, hex dump, detokenised BASIC, free-space map,
' catalogue, extended catalogue, disassembly or WordWise formatting. Each renderer computes a byte
' offset into DiscImg, mostly from the selected list item's hex fields, and streams lines through
' ShowData, which turns CR into CR LF, applies WordWise's DoubleStrike and Underline flags and
' lets pending events run. The done flag links closing to rendering: Form_Load clears it, the
' first close request only sets it and is cancelled, the renderer's loop sees it and calls Close,
' and each renderer sets it when it ends so later closes go through.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class frmView
    Inherits System.Windows.Forms.Form
    Private Shared m_vb6FormDefInstance As frmView
    Private Shared m_InitializingDefInstance As Boolean
    ''' <summary>
    ''' Returns the shared default form, building one through CreateInstance when none exists or the
    ''' last one was disposed; m_InitializingDefInstance is raised around that call so the
    ''' constructor adopts the new object as the default.
    ''' </summary>
    Public Shared Property DefInstance() As frmView
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = CreateInstance()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(Value As frmView)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds a form and runs Form_Load on it once more, after the run the constructor already made
    ''' through ReLoadForm, so the saved bounds are read twice.
    ''' </summary>
    Public Shared Function CreateInstance() As frmView
        Dim theInstance As New frmView()
        theInstance.Form_Load()
        Return theInstance
    End Function
    Private visualControls() As String = New String() {"components", "ToolTipMain", "mnuFileSave", "mnuFilePrint", "mnuFileClose", "mnuFile", "mnuEditFind", "mnuEditNext", "mnuEditSep", "mnuEditCopy", "mnuEditSelectAll", "mnuEdit", "MainMenu1", "dlgCommonDialogSave", "dlgCommonDialog", "rtbView"}

    Public Sub ReLoadForm(addEvents As Boolean)
        Form_Load()
        If addEvents Then
            AddHandler FormClosing, AddressOf frmView_FormClosing
            AddHandler Closed, AddressOf frmView_Closed
            AddHandler Resize, AddressOf frmView_Resize
        End If
    End Sub

    ''' <summary>
    ''' With no default instance yet, the new form becomes the default either because DefInstance is
    ''' building it or because this form type declares the program's entry point; reflection errors
    ''' are ignored and just leave no default.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        If m_vb6FormDefInstance Is Nothing Then
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                Try
                    'For the start-up form, the first instance created is the default instance.
                    If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint IsNot Nothing Then
                        If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                            m_vb6FormDefInstance = Me
                        End If
                    End If
                Catch
                End Try
            End If
        End If
        'This call is required by the Windows Form Designer.
        isInitializingComponent = True
        InitializeComponent()
        ' isInitializingComponent is true only across InitializeComponent, which makes
        ' frmView_Resize return early while rtbView and MainMenu1 are still being built.
        isInitializingComponent = False
        ReLoadForm(False)
    End Sub
    ''' <summary>
    ''' Stored bounds are divided by 15, the inverse of the multiply in frmView_Closed; with no
    ''' saved settings the defaults give Left and Top 105 / 15 = 7, Width 10770 / 15 = 718 and
    ''' Height 6750 / 15 = 450. A non-numeric stored value makes CDbl throw. Clearing done makes the
    ''' next close request stop a render rather than close at once.
    ''' </summary>
    Private Sub Form_Load()
        Left = CInt(CDbl(GetSetting(My.Application.Info.Title, "Settings", "ViewLeft", "105")) / 15)
        Top = CInt(CDbl(GetSetting(My.Application.Info.Title, "Settings", "ViewTop", "105")) / 15)
        Width = CInt(CDbl(GetSetting(My.Application.Info.Title, "Settings", "ViewWidth", "10770")) / 15)
        Height = CInt(CDbl(GetSetting(My.Application.Info.Title, "Settings", "ViewHeight", "6750")) / 15)
        frmView_Resize(Me, New System.EventArgs())
        done = False
    End Sub
    ''' <summary>
    ''' Name of the shown item, used as the default file name in mnuFileSave_Click.
    ''' </summary>
    Private gName As String = ""
    Dim line_number As Integer
    ''' <summary>
    ''' fp is the start position for Find Next, -1 when no search is active; done is the shared
    ''' stop-and-close flag checked by every renderer loop.
    ''' </summary>
    Dim fp As Integer, done As Boolean
    Private isInitializingComponent As Boolean
    ''' <summary>
    ''' Cancels only the first close while done is False and raises done, so a renderer still
    ''' looping (it yields through DoEvents in ShowData) stops and calls Close itself; once done is
    ''' True the close goes ahead unchanged.
    ''' </summary>
    Private Sub frmView_FormClosing(eventSender As System.Object, eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim Cancel As Integer = CInt(IIf(eventArgs.Cancel, 1, 0))
        Try
            'If we aren't closed yet
            If Not done Then
                'Set 'done' and set 'cancel' to -1
                done = True
                Cancel = -1
            End If
        Finally
            'Map cancel back to the eventArgs
            eventArgs.Cancel = Cancel <> 0
        End Try
    End Sub

    ''' <summary>
    ''' Settings are written only when not minimized, so a minimized window's bounds never replace
    ''' the last normal ones; values are multiplied by 15 to match Form_Load, e.g. Width 718 is
    ''' stored as 10770.
    ''' </summary>
    Private Sub frmView_Closed(eventSender As System.Object, eventArgs As System.EventArgs) Handles MyBase.Closed
        'Set 'done' to true
        done = True

        'If we aren't in the minimized state
        If WindowState <> System.Windows.Forms.FormWindowState.Minimized Then

            'Save the form's location and size
            SaveSetting(My.Application.Info.Title, "Settings", "ViewLeft", CStr(Me.Left * 15))
            SaveSetting(My.Application.Info.Title, "Settings", "ViewTop", CStr(Me.Top * 15))
            SaveSetting(My.Application.Info.Title, "Settings", "ViewWidth", CStr(Me.Width * 15))
            SaveSetting(My.Application.Info.Title, "Settings", "ViewHeight", CStr(Me.Height * 15))

        End If
    End Sub

    ''' <summary>
    ''' Fills the client area below the menu with rtbView; errors from SetBounds are swallowed. For
    ''' a 700 by 500 client area and a menu height of 20 the box is placed at 0,20 with size 700 by
    ''' 480.
    ''' </summary>
    Private Sub frmView_Resize(eventSender As System.Object, eventArgs As System.EventArgs) Handles MyBase.Resize
		If isInitializingComponent Then
			Exit Sub
		End If
        Try
            rtbView.SetBounds(0, MainMenu1.Height, (Me.ClientRectangle.Width - 0), (Me.ClientRectangle.Height - MainMenu1.Height))
        Catch
        End Try

        ' Keeps wrapped text 25 pixels inside the visible width, and never below 0, which a
        ' minimized or very narrow window would give.
        rtbView.RightMargin = Math.Max(rtbView.Width - 25, 0)

    End Sub

    ''' <summary>
    ''' Appends Data at the end of the text: the caret moves to the end, Data is rewritten in place
    ''' (being ByRef, a variable passed in changes too), the selection font is set from WordWise's
    ''' flags, and the text replaces the empty selection so it takes that font. Errors are shown in
    ''' a message box instead of being thrown.
    ''' </summary>
    Public Sub ShowData(ByRef Data As String)
        ' g is Static but reset to 1 on every call, so no position carries over between calls.
        Static g As Integer

        Try
            rtbView.SelectionStart = Len(rtbView.Text)

            ' Change chr(13) (carriage returns) to chr(13)+chr(10) (carriage return
            ' and line feed) so the data shows as multiline text.
            g = 1
            Do
                ' InStr is 1-based, so Substring(0, g) keeps the CR and the LF goes right after
                ' it; g + 1 then points at that LF, so the same CR is never matched again.
                ' Example: "AB" + CR gives g = 3, Data becomes "AB" CR LF, and searching from 4
                ' returns 0, ending the loop.
                g = InStr(g, Data, vbCr)
                If g Then
                    Data = Data.Substring(0, Math.Min(g, Data.Length)) + vbLf + Data.Substring(g)
                    g = g + 1
                End If
            Loop Until g = 0

            ' Running pending events here is what lets a close request, Find or resize be handled
            ' while a long render is still feeding lines; single-character calls skip it.
            If Len(Data) > 1 Then
                Application.DoEvents()
            End If

            If Not rtbView.SelectionFont Is Nothing Then


                Dim currentFont As System.Drawing.Font = rtbView.SelectionFont
                Dim newFontStyle As System.Drawing.FontStyle = rtbView.SelectionFont.Style

                ' Each style flag is added or removed only after checking its current state, so +
                ' and - act as setting and clearing one bit; adding a flag already set would
                ' change other bits of the style.
                If WordWise.DoubleStrike Then
                    If Not rtbView.SelectionFont.Bold Then
                        newFontStyle = currentFont.Style + FontStyle.Bold
                    End If
                Else
                    If rtbView.SelectionFont.Bold Then
                        newFontStyle = currentFont.Style - FontStyle.Bold
                    End If
                End If

                If WordWise.Underline Then
                    If Not rtbView.SelectionFont.Underline Then
                        newFontStyle = newFontStyle + FontStyle.Underline
                    End If
                Else
                    If rtbView.SelectionFont.Underline Then
                        newFontStyle = newFontStyle - FontStyle.Underline
                    End If
                End If

                ' Setting SelectionFont on the empty selection at the end of the text makes it the
                ' font of the text inserted next.
                rtbView.SelectionFont = New Drawing.Font(currentFont.FontFamily, currentFont.Size, newFontStyle)

            End If

            rtbView.SelectedText = Data
        Catch
            MessageBox.Show(ErrorToString(), Application.ProductName)

        End Try

    End Sub

    ''' <summary>
    ''' The layout is refreshed first so rtbView has its size before text arrives; Tag must hold "0"
    ''' to "7", and any other value shows nothing. The IsDisposed check matters because a renderer
    ''' calls Close when the user asked to close while it ran.
    ''' </summary>
    Public Sub Show_File()
        frmView_Resize(Me, New System.EventArgs())

        Select Case Convert.ToString(Tag)
            Case "0"
                ShowText()
            Case "1"
                ShowHex()
            Case "2"
                Show_Basic()
            Case "3"
                ShowMap()
            Case "4"
                ShowCat()
            Case "5"
                ShowEx()
            Case "6"
                ShowDis()
            Case "7"
                ShowWordwise()
        End Select

        If Not IsDisposed Then
            rtbView.SelectionStart = 0
            rtbView.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Lists a tokenised BASIC program. The data must start with byte 13; each line is then a high
    ''' line-number byte (255 ends the program), a low byte, one skipped byte, and body bytes up to
    ''' the next 13. Body bytes above 127 outside quotes become tok(a - 128), bytes below 32 show as
    ''' [0xNN], and bytes above 127 inside quotes show as spaces.
    ''' </summary>
    Public Sub Show_Basic()

        Dim a As Byte

        ' tok has slots 0 to 128 and only 0 to 127 are filled, which covers every byte 128 to 255
        ' through a - 128.
        Dim tok(128) As String

        Dim stex As New System.Text.StringBuilder

        tok(0) = "AND"
        tok(1) = "DIV"
        tok(2) = "EOR"
        tok(3) = "MOD"
        tok(4) = "OR"
        tok(5) = "ERROR"
        tok(6) = "LINE"
        tok(7) = "OFF"
        tok(8) = "STEP"
        tok(9) = "SPC"
        tok(10) = "TAB("
        tok(11) = "ELSE"
        tok(12) = "THEN"
        tok(13) = ""
        tok(14) = "OPENIN"
        tok(15) = "PTR"
        tok(16) = "PAGE"
        tok(17) = "TIME"
        tok(18) = "LOMEM"
        tok(19) = "HIMEM"
        tok(20) = "ABS"
        tok(21) = "ACS"
        tok(22) = "ADVAL"
        tok(23) = "ASC"
        tok(24) = "ASN"
        tok(25) = "ATN"
        tok(26) = "BGET"
        tok(27) = "COS"
        tok(28) = "COUNT"
        tok(29) = "DEG"
        tok(30) = "ERL"
        tok(31) = "ERR"
        tok(32) = "EVAL"
        tok(33) = "EXP"
        tok(34) = "EXT"
        tok(35) = "FALSE"
        tok(36) = "FN"
        tok(37) = "GET"
        tok(38) = "INKEY"
        tok(39) = "INSTR("
        tok(40) = "INT"
        tok(41) = "LEN"
        tok(42) = "LN"
        tok(43) = "LOG"
        tok(44) = "NOT"
        tok(45) = "OPENUP"
        tok(46) = "OPENOUT"
        tok(47) = "PI"
        tok(48) = "POINT("
        tok(49) = "POS"
        tok(50) = "RAD"
        tok(51) = "RND"
        tok(52) = "SGN"
        tok(53) = "SIN"
        tok(54) = "SQR"
        tok(55) = "TAN"
        tok(56) = "TO"
        tok(57) = "TRUE"
        tok(58) = "USR"
        tok(59) = "VAL"
        tok(60) = "VPOS"
        tok(61) = "CHR$"
        tok(62) = "GET$"
        tok(63) = "INKEY$"
        tok(64) = "LEFT$("
        tok(65) = "MID$("
        tok(66) = "RIGHT$("
        tok(67) = "STR$"
        tok(68) = "STRING$("
        tok(69) = "EOF"
        tok(70) = "AUTO"
        tok(71) = "DELETE"
        tok(72) = "LOAD"
        tok(73) = "LIST"
        tok(74) = "NEW"
        tok(75) = "OLD"
        tok(76) = "RENUMBER"
        tok(77) = "SAVE"
        tok(78) = ""
        tok(79) = "PTR"
        tok(80) = "PAGE"
        tok(81) = "TIME"
        tok(82) = "LOMEM"
        tok(83) = "HIMEM"
        tok(84) = "SOUND"
        tok(85) = "BPUT"
        tok(86) = "CALL"
        tok(87) = "CHAIN"
        tok(88) = "CLEAR"
        tok(89) = "CLOSE"
        tok(90) = "CLG"
        tok(91) = "CLS"
        tok(92) = "DATA"
        tok(93) = "DEF"
        tok(94) = "DIM"
        tok(95) = "DRAW"
        tok(96) = "END"
        tok(97) = "ENDPROC"
        tok(98) = "ENVELOPE"
        tok(99) = "FOR"
        tok(100) = "GOSUB"
        tok(101) = "GOTO"
        tok(102) = "GCOL"
        tok(103) = "IF"
        tok(104) = "INPUT"
        tok(105) = "LET"
        tok(106) = "LOCAL"
        tok(107) = "MODE"
        tok(108) = "MOVE"
        tok(109) = "NEXT"
        tok(110) = "ON"
        tok(111) = "VDU"
        tok(112) = "PLOT"
        tok(113) = "PRINT"
        tok(114) = "PROC"
        tok(115) = "READ"
        tok(116) = "REM"
        tok(117) = "REPEAT"
        tok(118) = "REPORT"
        tok(119) = "RESTORE"
        tok(120) = "RETURN"
        tok(121) = "RUN"
        tok(122) = "STOP"
        tok(123) = "COLOUR"
        tok(124) = "TRACE"
        tok(125) = "UNTIL"
        tok(126) = "WIDTH"
        tok(127) = "OSCLI"

        Me.Text = "View File - " + mSelectedItem.Text
        gName = mSelectedItem.Text

        ' Size and start sector come from sub-items 4 and 5 as hex text; each drive adds 256 * 10
        ' * 80 = 204800 bytes, so sector &H1A on drive 1 starts at 26 * 256 + 204800 = 211456.
        ' ShowHex, ShowText, ShowWordwise and ShowDis locate the file the same way.
        Dim file_size As Integer = CInt("&H" & mSelectedItem.SubItems(4).Text)

        Dim file_offset As Integer = CInt("&H" & mSelectedItem.SubItems(5).Text) * 256 + cur_drive * 256 * 10 * 80

        If DiscImg(file_offset) <> 13 Then
            Dim msg As String = "This does not appear to be a BASIC program"
            ShowData(msg)
            done = True
            Exit Sub
        End If

        ' pos starts at 1 to step past the leading 13 checked above.
        Dim pos As Integer = 1

        Do While Not done

            a = DiscImg(file_offset + pos)
            pos = pos + 1

            ' The program also ends once pos reaches file_size, so data without the 255 marker
            ' still stops at the end of the file.
            If (a = 255) Or (pos >= file_size) Then
                done = True
                Exit Sub
            End If

            Dim tmp_line As Integer = DiscImg(file_offset + pos)
            pos = pos + 1
            Dim line_num As Integer = a * 256 + tmp_line
            pos = pos + 1

            ' Quote tracking restarts on each line, since a line ends at byte 13 whatever the
            ' quote state.
            Dim in_string As Boolean = False

            stex = New System.Text.StringBuilder("")
            Do
                a = DiscImg(file_offset + pos)
                pos = pos + 1
                If a = CByte(Asc(""""c)) Then
                    in_string = Not in_string
                End If
                If a = 13 Then
                    ' The number is right-aligned in five characters: Str(10) is " 10", five
                    ' leading spaces make eight characters, and the last five are "   10".
                    Dim msg As String = ("     " + Str(line_num)).Substring(Math.Max(("     " + Str(line_num)).Length - 5, 0)) + " " + stex.ToString() + vbCr
                    ShowData(msg)
                Else
                    If a < 32 Then
                        ' Control bytes appear as two hex digits, e.g. 7 becomes " [0x07] ".
                        stex.Append(" [0x" + ("00" + a.ToString("X")).Substring(Math.Max(("00" + a.ToString("X")).Length - 2, 0)) + "] ")
                    Else
                        If a > 127 And Not in_string Then
                            stex.Append(tok(a - 128))
                            ' tok(13) is empty, so for byte 141 only the line number decoded from
                            ' the next three bytes appears.
                            If a = 141 Then
                                Dim b As Double = DiscImg(file_offset + pos)
                                pos = pos + 1
                                Dim c As Double = DiscImg(file_offset + pos)
                                pos = pos + 1
                                Dim t2 As Integer = DiscImg(file_offset + pos)
                                pos = pos + 1
                                ' b Xor &H54 holds the top two bits of the low byte in bits 4-5
                                ' and of the high byte in bits 2-3. Worked example: b = 68, c =
                                ' 70, t2 = 64 gives (70 - 64) + 64 + (0 * 256) = 70. Substring(1)
                                ' drops the sign space from Str.
                                Dim target_line As Integer = CInt(c - 64) + (((CInt(b) Xor &H54) * 4) And &HC0)
                                target_line = target_line + ((t2 - 64) + (((CInt(b) Xor &H54) * 16) And &HC0)) * 256
                                stex.Append(Str(target_line).Substring(1))
                            End If
                        Else
                            ' Inside quotes, bytes above 127 are not keywords and are shown as
                            ' spaces.
                            If a > 127 Then a = 32
                            stex.Append(Chr(a).ToString())
                        End If
                    End If
                End If
            Loop Until a = 13
        Loop

        ' The loop above ends only when done is set from outside, by a close request handled
        ' during ShowData's DoEvents, so the form then closes itself.
        If done Then
            Close()
        End If

        done = True
    End Sub
    ''' <summary>
    ''' Clipboard.SetText rejects an empty string, so with nothing selected the call fails and the
    ''' Catch leaves the clipboard cleared with no message.
    ''' </summary>
    Public Sub mnuEditCopy_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles mnuEditCopy.Click

        Try
            My.Computer.Clipboard.Clear()
            My.Computer.Clipboard.SetText(rtbView.SelectedText)
		Catch e As Exception
		End Try
	End Sub

	''' <summary>
	''' Each Find searches from the start of the text; gDoFind and gStr are read after frmFind
	''' closes, and fp = -1 on cancel switches Find Next off.
	''' </summary>
	Public Sub mnuEditFind_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles mnuEditFind.Click
        frmFind.CreateInstance().ShowDialog()
        If gDoFind Then
            fp = rtbView.Find(gStr, 0, RichTextBoxFinds.None)
            If fp = -1 Then
                MessageBox.Show("Text Not Found", Application.ProductName)
            Else
                ' Mono's Find returns the match without selecting it, so it is selected here.
                rtbView.Select(fp, Len(gStr))
            End If
        Else
            fp = -1
        End If
    End Sub

    Public Sub mnuEditNext_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles mnuEditNext.Click
        If fp <> -1 And gStr <> "" Then
            ' Moving the caret also changes fp through SelectionChanged, so Find Next searches
            ' from one past the caret, once a Find has set gStr.
            fp = rtbView.Find(gStr, fp + 1, RichTextBoxFinds.None)
            If fp <> -1 Then rtbView.Select(fp, Len(gStr))
        End If
    End Sub

    Public Sub mnuEditSelectAll_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles mnuEditSelectAll.Click

        rtbView.SelectionStart = 0
        rtbView.SelectionLength = Len(rtbView.Text)

    End Sub

    Public Sub mnuFileClose_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles mnuFileClose.Click
        Close()
    End Sub

    Dim strToPrint As String

    ''' <summary>
    ''' Each page draws as much of strToPrint as fits inside the margins and then drops exactly the
    ''' measured number of characters, so the next page resumes where this one stopped;
    ''' GenericTypographic on both calls keeps measuring and drawing in the same layout.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(sender As System.Object, e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage

        Dim linesFilled As Integer = 0
        Dim charsFit As Integer = 0
        e.Graphics.MeasureString(strToPrint, Me.Font, e.MarginBounds.Size, StringFormat.GenericTypographic, charsFit, linesFilled)

        e.Graphics.DrawString(strToPrint, Me.Font, System.Drawing.Brushes.Black, e.MarginBounds, StringFormat.GenericTypographic)

        strToPrint = strToPrint.Substring(charsFit)

        'There are more pages if strToPrint has characters left.
        e.HasMorePages = strToPrint.Length > 0

    End Sub

    ''' <summary>
    ''' The text is copied into strToPrint just before printing because PrintPage consumes it page
    ''' by page; cancelling the dialog prints nothing.
    ''' </summary>
    Public Sub mnuFilePrint_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles mnuFilePrint.Click

        PrintDialog1.Document = PrintDocument1
        PrintDialog1.PrinterSettings = PrintDocument1.PrinterSettings
        PrintDialog1.AllowSomePages = True

        If PrintDialog1.ShowDialog = DialogResult.OK Then
            PrintDocument1.PrinterSettings = PrintDialog1.PrinterSettings
            strToPrint = rtbView.Text
            PrintDocument1.Print()
        End If

    End Sub

    ''' <summary>
    ''' Saves the whole text with PrintLine, which also writes a line ending after it; the default
    ''' name is gName plus .txt, and exceptions are shown in a message box instead of leaving the
    ''' form.
    ''' </summary>
    Public Sub mnuFileSave_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles mnuFileSave.Click

        Try
            dlgCommonDialogSave.FileName = gName + ".txt"
            dlgCommonDialogSave.Title = "Save File As"
            dlgCommonDialogSave.Filter = "Save File (*.TXT)|*.txt|All Files (*.*)|*.*"
            If dlgCommonDialogSave.ShowDialog() <> DialogResult.OK Then Exit Sub

            If Err.Number = 2 Then Exit Sub
            If dlgCommonDialogSave.FileName = "" Then Exit Sub

            Dim fname As String = dlgCommonDialogSave.FileName
            Dim FileNum As Integer = FreeFile()
            Dim mypath As String = fname
            FileOpen(FileNum, mypath, OpenMode.Output)
            If Err.Number <> 0 Then
                MessageBox.Show(ErrorToString(), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                PrintLine(FileNum, rtbView.Text)
                FileClose(FileNum)
            End If

        Catch e As Exception
            MessageBox.Show(e.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Builds a catalogue: the header from ShowHeader, then each directory entry's name (seven
    ''' bytes with the top bit masked, cut at a CR) and attributes, sorted case-insensitively and
    ''' printed two to a row. An entry whose name starts with byte 0 stops the scan.
    ''' </summary>
    Public Sub ShowCat()

        Dim stex As New System.Text.StringBuilder

        Dim file_offset, i As Integer
        Dim dir_letter As String = ""

        ' Up to 63 entries, column 0 holding the display name and column 1 the attribute text.
        Dim dir_arr(62, 1) As String

        Dim tmp1, total_entries As Integer

        Dim tmp_att As String = ""
        Dim again As Boolean = False

        Me.Text = "*CAT"

        Dim start_sector As Integer = GetStartSectorOfDrive(cur_drive)

        ShowHeader(start_sector)

        again = False

        total_entries = GetNumberOfDirEntries(cur_drive)

        For i = 0 To total_entries - 1

            file_offset = GetDirOffset(cur_drive, i)

            stex = New System.Text.StringBuilder("")

            For tmp1 = 0 To 6
                stex.Append(Chr(DiscImg(file_offset + tmp1) And &H7F).ToString())
            Next

            Dim tmps As Integer = (stex.ToString().IndexOf(vbCr) + 1)

            If tmps > 0 Then
                stex = New System.Text.StringBuilder(stex.ToString().Substring(0, Math.Min(tmps - 1, stex.ToString().Length)))
            End If

            If Asc(stex.ToString()(0)) = 0 Then
                Exit For
            End If
            dir_letter = Chr(DiscImg(file_offset + 7) And &H7F).ToString

            ' Entries in directory $ get two leading spaces instead of "$.", which sorts them
            ' before all other entries because a space is below every other printable character.
            If dir_letter <> "$" Then
                stex = New System.Text.StringBuilder(dir_letter + "." + stex.ToString().Trim)
            Else
                stex = New System.Text.StringBuilder("  " + stex.ToString().Trim)
            End If

            dir_arr(i, 0) = stex.ToString()
            dir_arr(i, 1) = GetFileAttr(file_offset)

        Next

        Dim a1 As Integer
        ' Exchange sort: each later entry smaller than the one at a1 is swapped in, and its
        ' attribute moves with it so the two columns stay paired.
        For a1 = 0 To total_entries - 2
            For i = a1 + 1 To total_entries - 1
                If dir_arr(i, 0).ToUpper < dir_arr(a1, 0).ToUpper Then
                    tmp_att = dir_arr(a1, 0)
                    dir_arr(a1, 0) = dir_arr(i, 0)
                    dir_arr(i, 0) = tmp_att
                    tmp_att = dir_arr(a1, 1)
                    dir_arr(a1, 1) = dir_arr(i, 1)
                    dir_arr(i, 1) = tmp_att
                End If
            Next
        Next

        dir_letter = ""
        i = 0
        Dim idx As Integer
        For idx = 0 To total_entries - 1
            ' dir_letter holds the first character of the previous entry; when that was a space (a
            ' $ entry) and the current entry does not start with one, the $ group has ended and a
            ' blank line is added, with an extra CR first if the last row held only one entry.
            ' Resetting i restarts the two-per-row pairing.
            If Not dir_arr(idx, 0).StartsWith(dir_letter) And dir_letter = " " Then
                If Not again Then
                    ShowData(vbCr)
                End If
                ShowData(vbCr)
                i = 0
            End If
            dir_letter = dir_arr(idx, 0).Substring(0, Math.Min(1, dir_arr(idx, 0).Length))

            ' Names are padded or cut to nine characters so the two columns line up.
            Dim msg As String = "  " + (dir_arr(idx, 0) + New String(" ", 9)).Substring(0, Math.Min(9, (dir_arr(idx, 0) + New String(" ", 9)).Length)) + "  " + dir_arr(idx, 1) + "      "
            ShowData(msg)
            ' again records whether the row was just ended by a CR, which decides whether a
            ' closing CR is still needed.
            If ((i + 1) Mod 2) = 0 Then
                ShowData(vbCr)
                again = True
            Else
                again = False
            End If
            i = i + 1
        Next

        If Not again Then
            ShowData(vbCr)
        End If

        ShowData(vbCr)

        If done Then
            Close()
        End If

        done = True

    End Sub

    ''' <summary>
    ''' Lists every entry on its own line with directory letter, name, attributes and the load,
    ''' exec, size and sector fields, which the helpers read 256 bytes past the name. The whole
    ''' lines are then sorted case-insensitively, so the order follows directory letter, then name.
    ''' </summary>
    Public Sub ShowEx()

        Dim stex As New System.Text.StringBuilder

        Dim file_offset, i As Integer
        Dim dir_arr(62) As String
        Dim dir_letter As String = ""

        Dim tmp1, total_entries As Integer

        Me.Text = "*EX"

        total_entries = GetNumberOfDirEntries(cur_drive)

        For i = 0 To total_entries - 1
            file_offset = GetDirOffset(cur_drive, i)

            stex = New System.Text.StringBuilder("")

            For tmp1 = 0 To 6
                stex.Append(Chr(DiscImg(file_offset + tmp1) And &H7F).ToString())
            Next

            Dim tmps As Integer = (stex.ToString().IndexOf(vbCr) + 1)

            If tmps > 0 Then
                stex = New System.Text.StringBuilder(stex.ToString().Substring(0, Math.Min(tmps - 1, stex.ToString().Length)))
            End If

            If Asc(stex.ToString()(0)) = 0 Then
                Exit For
            End If
            dir_letter = Chr(DiscImg(file_offset + 7) And &H7F).ToString

            stex = New System.Text.StringBuilder(dir_letter + "." + stex.ToString().Trim)

            dir_arr(i) = (stex.ToString() + New String(" ", 9)).Substring(0, Math.Min(9, (stex.ToString() + New String(" ", 9)).Length)) + "  " + GetFileAttr(file_offset) + "  " + GetLoad(file_offset + 256) + "  " + GetExec(file_offset + 256) + "  " + GetSize(file_offset + 256) + "  " + GetSector(file_offset + 256)

        Next

        Dim EX_tmp As String = ""

        For i = 0 To total_entries - 2
            For tmp1 = i + 1 To total_entries - 1
                If dir_arr(tmp1).ToUpper < dir_arr(i).ToUpper Then
                    EX_tmp = dir_arr(i)
                    dir_arr(i) = dir_arr(tmp1)
                    dir_arr(tmp1) = EX_tmp
                End If
            Next
        Next

        For i = 0 To total_entries - 1
            ShowData(dir_arr(i) + vbCr)
        Next

        If done Then
            Close()
        End If

        done = True

    End Sub

    ''' <summary>
    ''' Prints each free area of the current drive as a six-digit hex address and length, e.g.
    ''' address 2560 shows as 000A00.
    ''' </summary>
    Public Sub ShowMap()
        Me.Text = "Free Disc Space Map"
        gName = "FreeSpace"
        ShowData("Address : Length" + vbCr)
        For i As Integer = 0 To FreeSpaceNum(cur_drive) - 1
            ShowData(("000000" + FreeSpaceMap(cur_drive, i).ToString("X")).Substring(Math.Max(("000000" + FreeSpaceMap(cur_drive, i).ToString("X")).Length - 6, 0)) + "  : " + ("000000" + FreeSpaceLen(cur_drive, i).ToString("X")).Substring(Math.Max(("000000" + FreeSpaceLen(cur_drive, i).ToString("X")).Length - 6, 0)) + vbCr)
        Next

        If done Then
            Close()
        End If

        done = True
    End Sub

    ''' <summary>
    ''' Dumps the file in rows of 16 bytes: a six-digit hex offset from the file start, the bytes in
    ''' hex, then a character column. A shorter last row is padded with three spaces per missing
    ''' byte to keep the character column aligned; a 20-byte file gives a second row of 4 bytes and
    ''' 36 spaces. The loop stops when no bytes are left or done is set.
    ''' </summary>
    Public Sub ShowHex()

        Dim col As Integer
        Dim max_rec As Integer

        Dim stex As New System.Text.StringBuilder

        Me.Text = "View File - " + mSelectedItem.Text
        gName = mSelectedItem.Text

        Dim file_size As Integer = CInt("&H" & mSelectedItem.SubItems(4).Text)
        Dim file_offset As Integer = CInt("&H" & mSelectedItem.SubItems(5).Text) * 256 + cur_drive * 256 * 10 * 80

        Dim row_len As Integer = 16
        Dim bytes_left As Integer = file_size
        Dim i As Integer = 0

        If row_len <= bytes_left Then
            max_rec = row_len
        Else
            max_rec = bytes_left
        End If
        Do While (max_rec > 0) And Not done

            stex = New System.Text.StringBuilder("")
            stex.Append(("000000" + i.ToString("X")).Substring(Math.Max(("000000" + i.ToString("X")).Length - 6, 0)) + " : ")
            For col = 1 To max_rec
                stex.Append(("00" + DiscImg(file_offset + i + col - 1).ToString("X")).Substring(Math.Max(("00" + DiscImg(file_offset + i + col - 1).ToString("X")).Length - 2, 0)) + " ")
            Next
            For X As Integer = max_rec + 1 To row_len
                stex.Append("   ")
            Next

            stex.Append(" ")
            For col = 1 To max_rec
                ' The top bit is masked off, and control codes or 127 become '.', so only
                ' printable characters appear.
                Dim tmp_rec As Byte = CByte(DiscImg(file_offset + i + col - 1) And &H7F)
                If tmp_rec < 32 Or tmp_rec = 127 Then tmp_rec = Asc(".")
                stex.Append(Chr(tmp_rec).ToString())
            Next
            ShowData(stex.ToString() + vbCr)
            i = i + max_rec

            bytes_left = bytes_left - max_rec

            If row_len <= bytes_left Then
                max_rec = row_len
            Else
                max_rec = bytes_left
            End If
        Loop

        If done Then
            Close()
        End If

        done = True

    End Sub


    ''' <summary>
    ''' Sends the file line by line: each byte has its top bit masked, line feeds are dropped and a
    ''' CR ends the line, so ShowData's CR to CR LF rewrite gives one line break per CR. Text after
    ''' the last CR is sent at the end.
    ''' </summary>
    Public Sub ShowText()

        Me.Text = "View File - " + mSelectedItem.Text
        gName = mSelectedItem.Text

        Dim file_size As Integer = CInt("&H" & mSelectedItem.SubItems(4).Text)
        Dim file_offset As Integer = CInt("&H" & mSelectedItem.SubItems(5).Text) * 256 + cur_drive * 256 * 10 * 80

        Dim a As Byte
        Dim temp_string As String = ""

        For cnt As Integer = 0 To file_size - 1
            a = DiscImg(file_offset + cnt) And &H7F
            If a <> 10 Then
                temp_string = temp_string + Chr(a).ToString()
                If a = 13 Then
                    ShowData(temp_string)
                    temp_string = ""
                End If
            End If
        Next

        If temp_string <> "" Then
            ShowData(temp_string)
        End If

        If done Then
            Close()
        End If

        done = True

    End Sub

    ''' <summary>
    ''' Prints the disc title, sequence number, boot option and directory lines; o is used as a byte
    ''' offset into DiscImg, and both numeric fields come from the block 256 bytes after it.
    ''' </summary>
    Public Sub ShowHeader(ByRef o As Integer)
        Dim seq_number As Integer
        Dim boot_option As Integer

        Dim boot_string(4) As String
        boot_string(0) = "Off "
        boot_string(1) = "Load"
        boot_string(2) = "Run "
        boot_string(3) = "Exec"
        ' Str puts a sign space before the digits, which Substring(1) drops.
        Dim ds As String = Str(cur_drive).Substring(1)
        ' The sequence number is read as two decimal digits, one per nibble, e.g. &H23 shows as 23.
        seq_number = (((DiscImg(o + 256 + 4) \ 16) * 10 + (DiscImg(o + 256 + 4) And &HF)) Mod 100)
        ' \ binds tighter than And, so this is (byte \ 16) And 3, which is always 0 to 3 and so
        ' always picks one of the four filled boot_string entries: byte &H30 gives 3, shown as
        ' "Exec".
        boot_option = DiscImg(o + 256 + 6) \ 16 And 3


        ShowData(GetTitle(cur_drive) + " (" + CStr(seq_number) + ") FM" + vbCr)
        ShowData("Drive " + ds + "             Option" + Str(boot_option) + " (" + boot_string(boot_option) + ")" + vbCr)

        ' The directory part is padded or cut to 19 characters so "Lib." starts in a fixed column.
        Dim tx As String = ("Dir. :" + ds + ".$" + New String(" ", 19)).Substring(0, Math.Min(19, ("Dir. :" + ds + ".$" + New String(" ", 19)).Length)) + " Lib. :" + ds + ".$"

        ShowData(tx + vbCr + vbCr)

    End Sub

    ''' <summary>
    ''' Disassembles from the load address in sub-item 2, keeping only its last four hex digits, so
    ''' "FF1900" starts at &amp;H1900. A file that starts with 13 and ends with 255 is refused as
    ''' BASIC.
    ''' </summary>
    Public Sub ShowDis()

        Dim num_of_bytes As Integer

        Dim stex As String = ""

        Me.Text = "Disassemble File - " + mSelectedItem.Text
        gName = mSelectedItem.Text

        Dim l_addr As Integer = CInt("&H" & mSelectedItem.SubItems(2).Text.Substring(Math.Max(mSelectedItem.SubItems(2).Text.Length - 4, 0)))
        Dim filesize As Integer = CInt("&H" & mSelectedItem.SubItems(4).Text)
        Dim file_sec As Integer = CInt("&H" & mSelectedItem.SubItems(5).Text)
        Dim file_offset As Integer = file_sec * 256 + cur_drive * 256 * 10 * 80
        If DiscImg(file_offset) = 13 And DiscImg(file_offset + filesize - 1) = 255 Then
            Dim tmp As String = "This appears to be a BASIC program"
            ShowData(tmp)
            done = True
            Exit Sub
        End If

        ' Disassemble returns how many bytes the instruction used; both the image offset and the
        ' shown address advance by that count, and the end is recomputed from file_sec because
        ' file_offset itself moves.
        Do While file_offset < (file_sec * 256 + cur_drive * 256 * 10 * 80 + filesize) And Not done

            stex = ""
            num_of_bytes = Disassemble(file_offset, l_addr, stex)
            ShowData(stex + vbCr)

            file_offset = file_offset + num_of_bytes
            l_addr = l_addr + num_of_bytes

        Loop

        If done Then
            Close()
        End If
        done = True

    End Sub

    Private Sub rtbView_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles rtbView.Click
        fp = rtbView.SelectionStart
    End Sub

    ''' <summary>
    ''' Each caret move or click resets fp to the caret, so Find Next searches from there; this also
    ''' replaces the -1 left by a cancelled Find.
    ''' </summary>
    Private Sub rtbView_SelectionChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles rtbView.SelectionChanged
        fp = rtbView.SelectionStart
    End Sub

    ''' <summary>
    ''' Formats a WordWise document through the WordWise routines, which read the file through gSize
    ''' and gOffset; load and exec must both be "FFFFFF". The labels form the page and line loops:
    ''' Lp1 starts a page, Lp2 prepares and shows one line, Ln3 emits the line's CRs, Ln1 closes a
    ''' page with a footer, and Ln2 shows the last buffer and finishes.
    ''' </summary>
    Public Sub ShowWordwise()

        Me.Text = "View File - " + mSelectedItem.Text
        gName = mSelectedItem.Text

        Dim file_size As Integer = CInt("&H" & mSelectedItem.SubItems(4).Text)
        Dim file_offset As Integer = CInt("&H" & mSelectedItem.SubItems(5).Text) * 256 + cur_drive * 256 * 10 * 80
        gSize = file_size
        gOffset = file_offset

        a_load = mSelectedItem.SubItems(2).Text
        a_exec = mSelectedItem.SubItems(3).Text

        If (a_load <> "FFFFFF") Or (a_exec <> "FFFFFF") Then
            Dim msg As String = "This does not appear to be a WordWise Document"
            ShowData(msg)
            done = True
            Exit Sub
        End If

        ' Changing Width raises Resize, which lays rtbView out again before output starts.
        Me.Width = Me.Width + 3

        WordWise.DoInit()
        Dim lastipointer As Integer

Lp1:

        ' PrepareLine runs once as a look-ahead and InputPointer is restored, so the line loop
        ' reads the same input again.
        lastipointer = WordWise.InputPointer
        WordWise.PrepareLine()
        WordWise.InputPointer = lastipointer
        WordWise.LineNumber = 1

Lp2:

        If WordWise.EnablePaging = True And WordWise.LineNumber = 1 Then

            WordWise.DisplayHeader()

        End If

        WordWise.PrepareLine()

        ' CarryFlag set with RegA = &HFE makes the buffer show at once with RegY taken from RegX;
        ' a non-zero RegY jumps to Ln3 to emit that many CRs, otherwise formatting continues with
        ' CarryFlag set.
        If WordWise.CarryFlag = True Then

            If WordWise.RegA = &HFE Then

                WordWise.RegY = WordWise.RegX
                WordWise.DisplayOutputBuffer()
                If WordWise.RegY Then GoTo Ln3
            End If

            WordWise.CarryFlag = True
        End If

        WordWise.FormatOutputBuffer()

        If WordWise.CarryFlag = True Then
            ' FormatOutputBuffer setting CarryFlag with RegA = &H81 is the only exit from these
            ' loops, through Ln2.
            If WordWise.RegA = &H81 Then
                GoTo Ln2
            End If
        End If

        WordWise.DisplayOutputBuffer()

        ' Centre mode lasts for CentreValue lines and turns off when the count reaches 0.
        If WordWise.CentreMode = True Then
            WordWise.CentreValue -= 1
            If WordWise.CentreValue = 0 Then WordWise.CentreMode = False
        End If

        ' RegY counts the CRs emitted after this line, taken from LineSpacing.
        WordWise.RegY = WordWise.LineSpacing

Ln3:

        WordWise.DisplayCR()

        ' DisplayCR clearing CarryFlag ends the page: Ln1 prints the footer, advances PageNumber
        ' and starts the next page at Lp1.
        If Not WordWise.CarryFlag Then GoTo Ln1

        WordWise.RegY -= 1

        If WordWise.RegY Then GoTo Ln3

        GoTo Lp2

Ln1:

        WordWise.DisplayFooter()
        WordWise.PageNumber += 1

        If Not WordWise.EnableMessage Then GoTo Lp1

        GoTo Lp1

Ln2:

        WordWise.DisplayOutputBuffer()

        If done Then
            Close()
        End If

        done = True

    End Sub


End Class
