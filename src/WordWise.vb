''' <summary>
''' Formats text from the byte array DiscImg, starting at gOffset and gSize bytes long, into lines
''' and pages, and acts on commands that begin with byte 2, a two-character code and optional
''' comma-separated numbers. DoInit must run first to set the defaults and fill the command table.
''' PrepareLine then builds one line in OutputBuffer, FormatOutputBuffer centres, right-aligns or
''' justifies it, and DisplayOutputBuffer sends it through DisplayCharacter to gViewForm, while
''' DisplayHeader, DisplayFooter and DisplayCR handle page spacing. Commands pass from ProcessChar
''' to ProcessCommand, FindCommand, SubCommand and CommandType1. Deferred commands are queued in
''' Stack and replayed by EmbeddedCommandSequence while the line is displayed. All state is
''' module-level; RegA, RegX, RegY and CarryFlag carry results between routines, and CarryFlag
''' mostly signals an end, a failure or a break.
''' </summary>
Module WordWise

    ''' <summary>
    ''' One command-table entry. cmd is the code FindCommand matches, and opt chooses the handling
    ''' in SubCommand: a low nibble of 3 defers the command to display time, 2 runs it only at the
    ''' start of a line, and any other value runs it at once.
    ''' </summary>
    Public Structure cmdTable

        Dim cmd As String
        Dim opt As Short

        Public Shared Function CreateInstance() As cmdTable

            Dim result As New cmdTable()
            result.cmd = String.Empty
            Return result

        End Function

    End Structure

    ''' <summary>
    ''' One deferred-command slot. InputPointer holds the source offset of the command's byte 2, and
    ''' a value of 0 ends a group.
    ''' </summary>
    Public Structure clsStack

        Dim InputPointer As Integer
        Dim OutputPointer As Integer

    End Structure

    ''' <summary>
    ''' Tab stops are held in entries 1 to 11 and must rise in order, because PrepareLine takes the
    ''' first stop beyond the current column.
    ''' </summary>
    Public TabStops(11) As Integer
    Public LineLength As Integer
    ''' <summary>
    ''' Characters occupy positions 1 to OutputPointer; position 0 is never displayed. Bit 7 of a
    ''' byte means deferred commands run right after that character is shown.
    ''' </summary>
    Public OutputBuffer(512) As Byte
    Public Header As String = ""
    Public Footer As String = ""
    Public PageNumber As Integer
    Public PageLength As Integer
    Public Justify As Boolean
    Public LineSpacing As Integer
    Public Indent As Integer
    Public TopSpace As Integer
    Public BottomSpace As Integer
    Public HeadingPosition As Integer
    Public FootingPosition As Integer
    Public EnablePaging As Boolean
    Public NumTabStops As Integer
    Public LineNumber As Integer
    Public EnableMessage As Boolean
    Public CentreMode As Boolean
    Public JustifyDirection As Integer
    Public CentreValue As Integer
    Public FLValue As Integer
    ''' <summary>
    ''' Byte written into tab gaps; DisplayCharacter shows it as a space.
    ''' </summary>
    Public PadCharacter As Integer
    Public PoundSign As Integer
    ''' <summary>
    ''' InputPointer is the offset from gOffset of the last byte read, and OutputPointer is the last
    ''' filled position of OutputBuffer.
    ''' </summary>
    Public InputPointer As Integer
    Public OutputPointer As Integer
    ''' <summary>
    ''' Position where the current line's text starts; OutputPointer equal to it means nothing has
    ''' been placed on the line yet.
    ''' </summary>
    Public CurIndent As Integer
    ''' <summary>
    ''' Last byte read, or a status: 13 for a line end, &amp;H81 for end of input, 254 for a break
    ''' from BP, CP or SP, and 255 for a command that must wait for a new line.
    ''' </summary>
    Public RegA As Integer
    ''' <summary>
    ''' 254 after BP or CP, or the blank-line count after SP.
    ''' </summary>
    Public RegX As Integer
    ''' <summary>
    ''' Offset from InputPointer read by GetDigit; GetNumber leaves it where parsing stopped.
    ''' </summary>
    Public RegY As Integer
    Public CarryFlag As Boolean
    ''' <summary>
    ''' Input and output positions of the last word break on the line, recorded by ProcessSpace;
    ''' PrepareLine wraps back to them, and a TempOutputPointer of 0 means none was recorded.
    ''' </summary>
    Public TempInputPointer As Integer
    Public TempOutputPointer As Integer
    Public Underline As Boolean
    Public DoubleStrike As Boolean
    Public table(40) As cmdTable
    ''' <summary>
    ''' -1 means no header or footer is defined; otherwise the text starts at the byte after this
    ''' offset.
    ''' </summary>
    Public HeaderPointer As Integer
    Public FooterPointer As Integer
    ''' <summary>
    ''' Next free Stack slot while a line is built, and the next group to replay while it is
    ''' displayed.
    ''' </summary>
    Public StackPointer As Integer
    Public FullyIndentMode As Boolean
    Public Stack(41) As clsStack

    ''' <summary>
    ''' Restores every layout setting to its default and fills the command table; FindCommand and
    ''' PrepareLine depend on these values.
    ''' </summary>
    Public Sub DoInit()

        EnableMessage = False
        Justify = False
        CentreMode = False
        FullyIndentMode = False
        EnablePaging = False

        Indent = 0
        JustifyDirection = 0
        CentreValue = 1
        FLValue = 0
        LineLength = 70
        PageLength = 66
        LineSpacing = 1
        CurIndent = 0
        TopSpace = 6
        BottomSpace = 6
        PadCharacter = 124
        PoundSign = 96
        HeadingPosition = 2
        FootingPosition = 2
        PageNumber = 1
        Underline = False
        DoubleStrike = False

        NumTabStops = 11
        TabStops(1) = 10
        TabStops(2) = 20
        TabStops(3) = 30
        TabStops(4) = 40
        TabStops(5) = 50
        TabStops(6) = 60
        TabStops(7) = 70
        TabStops(8) = 80
        TabStops(9) = 90
        TabStops(10) = 100
        TabStops(11) = 110

        ' -1 tells DisplayHeader and DisplayFooter there is nothing to print.
        HeaderPointer = -1
        FooterPointer = -1

        LineNumber = 0

        ' Starts at -1 so the first increment in ProcessChar reads offset 0.
        InputPointer = -1
        OutputPointer = 0
        StackPointer = 0

        ' FindCommand searches entries 1 to 39 in order; entries 0 and 40 get no code.
        table(1).cmd = "IN"
        table(2).cmd = "TI"
        table(3).cmd = "CI"
        table(4).cmd = "FL"
        table(5).cmd = "LL"
        table(6).cmd = "PL"
        table(7).cmd = "TS"
        table(8).cmd = "BS"
        table(9).cmd = "LS"
        table(10).cmd = "CE"
        table(11).cmd = "SP"
        table(12).cmd = "BP"
        table(13).cmd = "PN"
        table(14).cmd = "CP"
        table(15).cmd = "PC"
        table(16).cmd = "DH"
        table(17).cmd = "DF"
        table(18).cmd = "JO"
        table(19).cmd = "NJ"
        table(20).cmd = "SS"
        table(21).cmd = "CO"
        table(22).cmd = "EP"
        table(23).cmd = "DT"
        table(24).cmd = "GF"
        table(25).cmd = "OC"
        table(26).cmd = "HP"
        table(27).cmd = "FP"
        table(28).cmd = "DP"
        table(29).cmd = "EM"
        table(30).cmd = "DM"
        table(31).cmd = "PP"
        table(32).cmd = "LM"
        table(33).cmd = "US"
        table(34).cmd = "UE"
        table(35).cmd = "DS"
        table(36).cmd = "DE"
        table(37).cmd = "ES"
        ' Being one character long, "*" is compared with only the first character of a code, so
        ' any code starting with "*" is skipped as a remark.
        table(38).cmd = "*"
        table(39).cmd = "FI"

        ' opt 3 marks US, UE, DS, DE and ES for deferral and opt 2 marks FI; every other entry
        ' keeps 0.
        table(32).opt = 1
        table(33).opt = 3
        table(34).opt = 3
        table(35).opt = 3
        table(36).opt = 3
        table(37).opt = 3
        table(38).opt = 1
        table(39).opt = 2

    End Sub

    ''' <summary>
    ''' Fills OutputBuffer with one line. On return, CarryFlag True means the line ended at a CR, at
    ''' end of input or at a command that breaks it, and RegA says which. CarryFlag False means the
    ''' line filled up at LineLength, and the input has been rewound so the next call resumes at the
    ''' right byte.
    ''' </summary>
    Public Sub PrepareLine()

        Dim pad As Integer
        Dim idx As Integer

        OutputPointer = 0
        TempOutputPointer = 0
        pad = 0
        StackPointer = 0
        ' Centred lines start at column 0, so the indent applies only outside centre mode.
        If (Not CentreMode) Then
            pad = Indent
        End If

        idx = OutputPointer
        ' Writes spaces to positions 0 to pad. With Indent 5, idx stops at 5, five spaces are
        ' displayed, and text begins at position 6.
        Do

            OutputBuffer(idx) = CByte(Asc(" "))
            If (idx = pad) Then
                Exit Do
            End If
            idx = ((idx + 1) And 255)

        Loop

        CurIndent = idx

        Do

            OutputPointer = idx
Loop1:

            ' Reads until a byte is to be stored; a carry from ProcessChar ends the line without
            ' storing anything.
            Do

                ProcessChar()
                If (CarryFlag) Then
                    GoTo exitpoint
                End If
                ' Byte 221 in the input is handled as a tab.
                If (RegA <> 221) Then
                    Exit Do
                End If

                ' Looks for the first stop greater than the next column; if the column sits
                ' exactly on a stop or lies past all 11 stops, no padding is added. Example:
                ' OutputPointer 13 with stops 10 and 20 gives pad 14, so positions 14 to 19 get
                ' PadCharacter, OutputPointer becomes 19 and the next character lands at 20.
                idx = OutputPointer
                idx = ((idx + 1) And 255)
                pad = idx
                idx = 1

                Do

                    If (pad < TabStops(idx)) Then
                        Exit Do
                    End If
                    If (pad = TabStops(idx)) Then
                        GoTo Loop1
                    End If
                    idx = ((idx + 1) And 255)
                    If (idx >= 12) Then
                        GoTo Loop1
                    End If

                Loop
                pad = TabStops(idx)
                idx = (OutputPointer + 1)

                Do

                    OutputBuffer(idx) = CByte(PadCharacter)
                    idx = ((idx + 1) And 255)
                    If (idx >= pad) Then
                        Exit Do
                    End If

                Loop
                idx = (idx - 1)
                OutputPointer = idx
                ' The tab gap counts as a word break for wrapping.
                ProcessSpace()
            Loop

            ' Clears bit 7 so a stored character never looks like a deferred-command mark.
            RegA = (RegA And 127)
            pad = OutputPointer
            ' OutputPointer reaches LineLength at most. The byte read here is not stored, and the
            ' code after the loop decides where the next line resumes.
            If (pad >= LineLength) Then
                Exit Do
            End If

            idx = OutputPointer
            idx = ((idx + 1) And 255)
            OutputBuffer(idx) = CByte(RegA)

        Loop

        ' A space that did not fit is dropped, since InputPointer is already past it.
        If (RegA = 32) Then
            CarryFlag = False
            Exit Sub
        End If

        ' Rewinds both pointers to the last word break, so the partial word leaves this line and
        ' is read again at the start of the next.
        If (TempOutputPointer <> 0) Then
            InputPointer = TempInputPointer
            OutputPointer = TempOutputPointer
            CarryFlag = False
            Exit Sub
        End If

        ' There is no break on the line, so this steps back one byte and the overflowing character
        ' starts the next line.
        InputPointer = (InputPointer - 1)

exitpoint:
        Exit Sub

    End Sub

    ''' <summary>
    ''' Shows FLValue spaces, then positions 1 to OutputPointer with bit 7 stripped, replaying
    ''' deferred commands right after each marked character. StackPointer is reset so groups are
    ''' taken from the start of Stack in line order.
    ''' </summary>
    Public Sub DisplayOutputBuffer()

        Dim num As Integer
        Dim idx As Integer
        Dim tot As Integer
        Dim pad As Integer

        If (FLValue) Then
            idx = FLValue
            For num = 1 To idx
                pad = Asc(" ")
                DisplayCharacter(pad)
            Next
        End If
        StackPointer = 0
        idx = 0
        ' Position 0 is not shown but can carry commands deferred before any text on a line
        ' starting at column 0.
        num = OutputBuffer(idx)
        If (num >= 128) Then
            EmbeddedCommandSequence()
        End If
        tot = OutputPointer
        For idx = 1 To tot
            num = OutputBuffer(idx)
            num = (num And 127)
            DisplayCharacter(num)
            If (OutputBuffer(idx) >= 128) Then
                EmbeddedCommandSequence()
            End If
        Next

    End Sub

    ''' <summary>
    ''' Picks one layout for the line just built. Full indenting and centring apply only to lines
    ''' ended by a CR (CarryFlag True, RegA 13); justifying applies only to lines that wrapped, so a
    ''' paragraph's last line stays ragged. Full indent is tested first and covers a single line
    ''' because its mode is cleared here.
    ''' </summary>
    Public Sub FormatOutputBuffer()

        If (((FullyIndentMode) AndAlso (CarryFlag)) AndAlso (RegA = 13)) Then
            FullyIndentLine()
            FullyIndentMode = False
            Exit Sub
        End If
        If (((CentreMode) AndAlso (CarryFlag)) AndAlso (RegA = 13)) Then
            CentreLine()
            Exit Sub
        End If
        If (((Justify) AndAlso (Not CarryFlag))) Then
            JustifyLine()
        End If

    End Sub

    Public Sub DisplayCR()

        Dim num As Integer

        num = Asc(vbCr)
        DisplayCharacter(num)
        LineNumber = (LineNumber + 1)
        If (LinesLeft() >= LineNumber) Then
            CarryFlag = True
            Exit Sub
        End If
        CarryFlag = False

    End Sub

    ''' <summary>
    ''' Writes BottomSpace lines and puts the footer on the line whose zero-based index equals
    ''' FootingPosition. If FootingPosition is not below BottomSpace, the footer never appears.
    ''' </summary>
    Public Sub DisplayFooter()

        Dim idx As Integer
        Dim index As Integer

        idx = 0
        Do While (idx < BottomSpace)
            If (idx = FootingPosition) Then
                ' Saves the body position and lets PrepareLine read the footer from the byte after
                ' FooterPointer up to its CR, then restores the position.
                index = (InputPointer)
                InputPointer = FooterPointer
                If (InputPointer <> -1) Then
                    PrepareLine()
                    FormatOutputBuffer()
                    DisplayOutputBuffer()
                End If
                InputPointer = index
                ' Clears any CE or FI mode set inside the footer so it does not carry into the
                ' body.
                CentreMode = False
                FullyIndentMode = False
            End If
            DisplayCR()
            idx = (idx + 1)
        Loop

    End Sub

    ''' <summary>
    ''' Writes TopSpace lines the same way as DisplayFooter, putting the HeaderPointer text on line
    ''' HeadingPosition and clearing centre and full-indent modes afterwards.
    ''' </summary>
    Public Sub DisplayHeader()

        Dim idx As Integer
        Dim index As Integer

        idx = 0
        Do While (idx < TopSpace)
            If (idx = HeadingPosition) Then
                index = InputPointer
                InputPointer = HeaderPointer
                If (InputPointer <> -1) Then
                    PrepareLine()
                    FormatOutputBuffer()
                    DisplayOutputBuffer()
                End If
                InputPointer = index
                CentreMode = False
                FullyIndentMode = False
            End If
            DisplayCR()
            idx = (idx + 1)
        Loop

    End Sub

    ''' <summary>
    ''' Body lines per page; the defaults give 66 - 6 = 60.
    ''' </summary>
    Public Function LinesLeft() As Integer
        Return (PageLength - BottomSpace)
    End Function

    ''' <summary>
    ''' Drops control bytes other than CR and bytes of 127 or more, then maps byte 96 to PoundSign
    ''' and PadCharacter to a space, and passes one character to gViewForm.ShowData. The filter runs
    ''' before the mapping, and the ByRef change is seen by the caller.
    ''' </summary>
    Public Sub DisplayCharacter(ByRef a As Integer)

        If (((a < 32) Or (a >= 127)) And (a <> &HD)) Then
            Exit Sub
        End If
        If (a = 96) Then
            a = PoundSign
        ElseIf (a = PadCharacter) Then
            a = 32
        End If
        gViewForm.ShowData(Chr(a).ToString)
    End Sub

    ''' <summary>
    ''' Marks the byte just read as the last word break.
    ''' </summary>
    Public Sub ProcessSpace()

        TempInputPointer = InputPointer
        TempOutputPointer = OutputPointer
        CarryFlag = False

    End Sub

    ''' <summary>
    ''' Advances InputPointer and leaves the byte in RegA, with &amp;H81 once past gSize. &amp;H8D
    ''' and &amp;H7F are skipped, a space or &amp;HAC records a word break, and byte 2 runs a
    ''' command, after which reading continues unless the command broke the line. CarryFlag False
    ''' means store RegA; True means a CR, &amp;H81 or a break.
    ''' </summary>
    Public Sub ProcessChar()

        Do

            InputPointer = (InputPointer + 1)
            If (InputPointer >= gSize) Then
                RegA = &H81
            Else

                RegA = DiscImg(gOffset + InputPointer)
                If (RegA = &H8D) Then
                    Continue Do
                End If
                If (RegA = &H7F) Then
                    Continue Do
                End If
                If ((RegA = &H20) OrElse (RegA = &HAC)) Then
                    GoTo L34F1
                End If
                If (RegA = &H2) Then
                    GoTo L353C
                End If
                If ((RegA <> &HD) AndAlso (RegA <> &H81)) Then
                    CarryFlag = False
                    Exit Sub
                End If
            End If
            CarryFlag = True
            Exit Sub

L34F1:
            ProcessSpace()
            Exit Sub

L353C:
            ProcessCommand()
            If (CarryFlag) Then
                Exit Do
            End If

        Loop

    End Sub

    ''' <summary>
    ''' For an unknown code, skipping starts one byte past the byte 2, so GetNextChar does not stop
    ''' on it, and runs to the terminator; the command text never reaches the output.
    ''' </summary>
    Public Sub ProcessCommand()

        Dim opt As Integer
        Dim func As String = ""

        FindCommand(opt, func)
        If (CarryFlag) Then
            InputPointer = (InputPointer + 1)
            SkipCommand()
            Exit Sub
        End If
        SubCommand(opt, func)

    End Sub

    ''' <summary>
    ''' Reads the two bytes after the byte 2 at InputPointer, upper-cases them, and returns the
    ''' first matching entry's code and opt. CarryFlag True means the first byte is a control byte
    ''' or nothing matched. InputPointer is not moved.
    ''' </summary>
    Public Sub FindCommand(ByRef opt As Integer, ByRef func As String)

        Dim cmd As String
        Dim index As Integer
        Dim mrec As Char
        Dim srec As String

        If (DiscImg(gOffset + InputPointer + 1) < 32) Then
            CarryFlag = True
            Exit Sub
        End If
        mrec = Chr(DiscImg(gOffset + InputPointer + 1))
        srec = mrec.ToString
        mrec = Chr(DiscImg(gOffset + InputPointer + 2))
        cmd = srec & mrec.ToString
        cmd = cmd.ToUpper()
        CarryFlag = False

        For index = 1 To 39
            If (table(index).cmd = cmd.Substring(0, Math.Min(Len(table(index).cmd), cmd.Length))) Then
                func = table(index).cmd
                opt = table(index).opt
                Exit Sub
            End If
        Next
        CarryFlag = True

    End Sub

    ''' <summary>
    ''' Executes one command with InputPointer on its first parameter byte. A missing or
    ''' out-of-range number restores the default shown in each branch. BP, CP and SP break the line
    ''' by returning RegA 254 with CarryFlag True.
    ''' </summary>
    Public Sub CommandType1(ByRef func As String)

        Dim idx As Integer
        Dim val As Integer
        Dim cnt As Integer
        Dim cmd As String

        cmd = ""
        If (func = "PP") Then
            ' Str puts a leading space before a positive number, so page 12 writes the three bytes
            ' " 12" straight after OutputPointer.
            cmd = Str(PageNumber)
            cnt = Len(cmd)
            For idx = 1 To cnt
                OutputPointer = (OutputPointer + 1)
                OutputBuffer(OutputPointer) = CByte(Asc(cmd.Substring(idx - 1, Math.Min(1, cmd.Length - (idx - 1)))))
            Next
            CarryFlag = False
            Exit Sub
        End If
        If (func = "DH") Then
            ' After the skip, InputPointer sits on the parameters' terminator. The header is later
            ' read from the next byte up to the CR, and the scan below moves InputPointer to that
            ' CR so the text is not also formatted as body.
            SkipCommand()
            HeaderPointer = InputPointer
            Do

                idx = DiscImg(gOffset + InputPointer)
                If (idx = &HD) Then
                    CarryFlag = False
                    Exit Sub
                End If
                InputPointer = (InputPointer + 1)

            Loop
        End If
        If (func = "DF") Then
            SkipCommand()
            FooterPointer = InputPointer
            Do

                idx = DiscImg(gOffset + InputPointer)
                If (idx = &HD) Then
                    CarryFlag = False
                    Exit Sub
                End If
                InputPointer = (InputPointer + 1)

            Loop
        End If
        If (func = "FL") Then
            idx = GetNumber()
            FLValue = idx
            Exit Sub
        End If
        If (func = "LL") Then
            idx = GetNumber
            val = idx
            ' LL60 with Indent 0 gives 60 - 1 - 0 = 59, which is accepted. LL5 gives 4, below 10,
            ' so LineLength returns to 70; zero or no number also gives 70.
            If ((CarryFlag) Or (val = 0)) Then
                LineLength = 70
                Exit Sub
            End If
            val = (val - 1)
            val = (val - Indent)
            If (val < 10) Then
                LineLength = 70
                Exit Sub
            End If
            LineLength = idx
            Exit Sub
        End If
        If (func = "PC") Then
            ' Takes the first parameter byte as is, not as a number; bytes outside 32 to 126 fall
            ' back to 124.
            idx = DiscImg(gOffset + InputPointer)
            If ((idx < 32) Or (idx >= 127)) Then
                idx = 124
            End If
            PadCharacter = idx
            Exit Sub
        End If
        If (func = "LS") Then
            idx = GetNumber
            If (CarryFlag) Then
                LineSpacing = 1
                Exit Sub
            End If
            LineSpacing = idx
            Exit Sub
        End If
        If (func = "SS") Then
            LineSpacing = 1
            Exit Sub
        End If
        ' An indent leaving fewer than 10 columns becomes 0: with LineLength 70, IN60 gives 70 and
        ' is rejected, while IN59 is kept. If the line is still empty, PadSpaces moves its start
        ' at once.
        If (func = "IN") Then
            idx = GetNumber
            val = idx
            If (CarryFlag) Then
                idx = 0
            Else
                val = (val + 10)
                If (val >= LineLength) Then
                    idx = 0
                End If
            End If
            If (CurIndent = OutputPointer) Then
                PadSpaces(idx)
            End If
            Indent = idx
            Exit Sub
        End If
        ' Same checks as IN, but Indent is left alone, so only the current line moves.
        If (func = "TI") Then
            idx = GetNumber
            val = idx
            If (CarryFlag) Then
                idx = 0
            Else
                val = (val + 10)
                If (val >= LineLength) Then
                    idx = 0
                End If
            End If
            If (CurIndent = OutputPointer) Then
                PadSpaces(idx)
            End If
            SkipCommand()
            Exit Sub
        End If
        If (func = "CI") Then
            idx = 0
            If (CurIndent = OutputPointer) Then
                PadSpaces(idx)
            End If
            Indent = idx
            Exit Sub
        End If
        ' Restarts the line at column 0 in centre mode; CentreValue is 1 when no number follows.
        If (func = "CE") Then
            idx = GetNumber
            If (CarryFlag) Then
                idx = 1
            End If
            CentreValue = idx
            OutputPointer = 0
            CurIndent = 0
            CentreMode = True
            SkipCommand()
            Exit Sub
        End If
        ' Restarts the line at column 0; FullyIndentLine right-aligns it when it ends at a CR.
        If (func = "FI") Then
            OutputPointer = 0
            CurIndent = 0
            FullyIndentMode = True
            SkipCommand()
            Exit Sub
        End If
        If (func = "JO") Then
            Justify = True
            SkipCommand()
            Exit Sub
        End If
        If (func = "EP") Then
            EnablePaging = True
            SkipCommand()
            Exit Sub
        End If
        If (func = "EM") Then
            EnableMessage = True
            SkipCommand()
            Exit Sub
        End If
        If (func = "NJ") Then
            Justify = False
            SkipCommand()
            Exit Sub
        End If
        If (func = "CO") Then
            EnablePaging = False
            SkipCommand()
            Exit Sub
        End If
        If (func = "DM") Then
            EnableMessage = False
            SkipCommand()
            Exit Sub
        End If
        ' Values below 10, or no number, restore 66.
        If (func = "PL") Then
            idx = GetNumber
            If ((CarryFlag) Or (idx < 10)) Then
                PageLength = 66
                Exit Sub
            End If
            PageLength = idx
            SkipCommand()
        End If
        ' TS, BS, HP and FP accept 0 to 79; 80 or more, or no number, restores the default.
        If (func = "TS") Then
            idx = GetNumber
            If ((CarryFlag) Or (idx >= 80)) Then
                TopSpace = 6
                Exit Sub
            End If
            TopSpace = idx
            SkipCommand()
            Exit Sub
        End If
        If (func = "BS") Then
            idx = GetNumber
            If ((CarryFlag) Or (idx >= 80)) Then
                BottomSpace = 6
                Exit Sub
            End If
            BottomSpace = idx
            SkipCommand()
            Exit Sub
        End If
        If (func = "HP") Then
            idx = GetNumber
            If ((CarryFlag) Or (idx >= 80)) Then
                HeadingPosition = 2
                Exit Sub
            End If
            HeadingPosition = idx
            SkipCommand()
        End If
        If (func = "FP") Then
            idx = GetNumber
            If ((CarryFlag) Or (idx >= 80)) Then
                FootingPosition = 2
                Exit Sub
            End If
            FootingPosition = idx
            SkipCommand()
        End If
        If (func = "DP") Then
            idx = GetNumber
            If (CarryFlag) Then
                PoundSign = 96
                Exit Sub
            End If
            PoundSign = idx
            Exit Sub
        End If
        ' Steps over each comma-separated number: RegY marks where GetNumber stopped, and
        ' GetNextChar then moves past the next comma.
        If (func = "OC") Then
            Do

                idx = GetNumber()
                If (CarryFlag) Then
                    Exit Sub
                End If
                InputPointer = (InputPointer + RegY)
                GetNextChar()
            Loop While (CarryFlag)
            Exit Sub
        End If
        If (func = "GF") Then
            InputPointer = (InputPointer + 1)
            RegY = 0
            Do

                If (DiscImg(gOffset + InputPointer + RegY) = Asc("""")) Then
                    Exit Do
                End If
                RegY = (RegY + 1)

            Loop
            DiscImg(gOffset + InputPointer + RegY) = &HD
            DiscImg(gOffset + InputPointer + RegY) = CByte(Asc(""""))
            Exit Sub
        End If
        ' Ignored unless paging is on.
        If (func = "BP") Then
            If (EnablePaging = False) Then
                SkipCommand()
                Exit Sub
            End If
            RegX = 254
            SkipCommand()
            RegA = 254
            CarryFlag = True
            Exit Sub
        End If
        ' Breaks only if the next n lines will not fit. With LinesLeft 60 and LineNumber 55, CP8
        ' gives 62 and breaks, while CP6 gives 60 and is ignored.
        If (func = "CP") Then
            idx = GetNumber()
            If (CarryFlag) Then
                SkipCommand()
                Exit Sub
            End If
            idx = (LineNumber + idx - 1)
            If (LinesLeft() >= idx) Then
                SkipCommand()
                Exit Sub
            End If
            RegX = 254
            SkipCommand()
            RegA = 254
            CarryFlag = True
            Exit Sub
        End If
        ' A count of 0, or no number, is ignored.
        If (func = "SP") Then
            idx = GetNumber()
            If (CarryFlag) Then
                SkipCommand()
                Exit Sub
            End If
            RegX = idx
            If (RegX = 0) Then
                SkipCommand()
                Exit Sub
            End If
            SkipCommand()
            RegA = 254
            CarryFlag = True
            Exit Sub
        End If
        ' Reads up to 11 comma-separated stops into entries 1 onward; DT5,15 replaces only the
        ' first two. A missing number at any point restores all defaults, including values already
        ' read.
        If (func = "DT") Then
            cnt = 1
            Do

                idx = GetNumber()
                If (CarryFlag) Then
                    TabStops(1) = 10
                    TabStops(2) = 20
                    TabStops(3) = 30
                    TabStops(4) = 40
                    TabStops(5) = 50
                    TabStops(6) = 60
                    TabStops(7) = 70
                    TabStops(8) = 80
                    TabStops(9) = 90
                    TabStops(10) = 100
                    TabStops(11) = 110
                    Exit Sub
                End If
                TabStops(cnt) = idx
                cnt = (cnt + 1)
                If (cnt >= 12) Then
                    Exit Do
                End If
                GetNextChar()

            Loop While (CarryFlag)
            Exit Sub
        End If
        If (func = "PN") Then
            idx = GetNumber()
            If (CarryFlag = False) Then
                PageNumber = idx
            End If
            SkipCommand()
            Exit Sub
        End If
        ' Like FL, but the margin is left unchanged when no number follows.
        If (func = "LM") Then
            idx = GetNumber()
            If (CarryFlag = False) Then
                FLValue = idx
            End If
            Exit Sub
        End If
        ' US, UE, DS and DE only set flags; ES and "*" only skip their text.
        If (func = "US") Then
            Underline = True
            SkipCommand()
            Exit Sub
        End If
        If (func = "UE") Then
            Underline = False
            SkipCommand()
            Exit Sub
        End If
        If (func = "DS") Then
            DoubleStrike = True
            SkipCommand()
            Exit Sub
        End If
        If (func = "DE") Then
            DoubleStrike = False
            SkipCommand()
            Exit Sub
        End If
        If (func = "ES") Then
            SkipCommand()
            Exit Sub
        End If
        If (func = "*") Then
            SkipCommand()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Each GetNextChar call that stops after a comma returns CarryFlag True. The loop therefore
    ''' ends at a byte 7, a CR, end of input or the byte before another command.
    ''' </summary>
    Public Sub SkipCommand()

        Do
            GetNextChar()
        Loop While (CarryFlag)

    End Sub

    ''' <summary>
    ''' Scans forward from InputPointer. On a byte 7, a CR or end of input, InputPointer lands on
    ''' that byte. On a comma it lands after the comma, with CarryFlag True so another parameter can
    ''' be read.
    ''' </summary>
    Public Sub GetNextChar()

        Dim idx As Integer

        idx = 0
        Do
            If ((InputPointer + idx) >= gSize) Then
                GoTo L365F
            End If

            RegA = DiscImg(gOffset + InputPointer + idx)
            If (RegA = 7) Then
                GoTo L365F
            End If
            If (RegA = 13) Then
                GoTo L365F
            End If
            If (RegA = 2) Then
                Exit Do
            End If
            If (RegA = 44) Then
                GoTo L3670
            End If

            idx = (idx + 1) And 255

        Loop

        ' On byte 2, InputPointer is left one byte before it so the next ProcessChar increment
        ' reads the command; with idx 0 this moves InputPointer back one.
        idx = idx - 1

L365F:
        InputPointer = InputPointer + idx
        CarryFlag = False
        Exit Sub

L3670:
        idx = (idx + 1) And 255
        InputPointer = InputPointer + idx
        CarryFlag = True

    End Sub

    ''' <summary>
    ''' Reads up to three digits at InputPointer + RegY: "120" gives 120 and "1234" gives 123. No
    ''' first digit returns 0 with CarryFlag True. RegY ends on the first non-digit, or on the third
    ''' digit when three were read.
    ''' </summary>
    Public Function GetNumber() As Integer

        Dim idx As Integer
        Dim num As Integer
        RegY = 0

        idx = GetDigit()
        If (CarryFlag) Then
            Return 0
        End If

        num = idx

        RegY = (RegY + 1)
        idx = GetDigit()
        If (CarryFlag) Then
            CarryFlag = False
            Return num
        End If

        num = ((num * 10) + idx)
        RegY = (RegY + 1)
        idx = GetDigit()
        If (CarryFlag) Then
            CarryFlag = False
            Return num
        End If

        num = ((num * 10) + idx)
        CarryFlag = False
        Return num

    End Function

    ''' <summary>
    ''' Bytes &amp;H30 to &amp;H39 masked with 15 give 0 to 9.
    ''' </summary>
    Public Function GetDigit() As Integer

        Dim idx As Integer

        idx = DiscImg(gOffset + InputPointer + RegY)
        If ((idx < &H30) Or (idx >= &H3A)) Then
            CarryFlag = True
            Return 0
        End If

        idx = (idx And 15)
        CarryFlag = False
        Return idx

    End Function

    ''' <summary>
    ''' Sets the line start to column num. It writes spaces after OutputPointer, then sets
    ''' OutputPointer and CurIndent to num itself, not to OutputPointer plus num. With num 0, idx
    ''' runs through all 255 nonzero values before wrapping to 0.
    ''' </summary>
    Public Sub PadSpaces(ByRef num As Integer)

        Dim idx As Integer

        idx = 1

        Do
            OutputBuffer(OutputPointer + idx) = CByte(Asc(" "))
            If (idx = num) Then
                Exit Do
            End If
            idx = ((idx + 1) And 255)
        Loop

        OutputPointer = idx
        CurIndent = idx
        Exit Sub

    End Sub

    ''' <summary>
    ''' Inserts (LineLength - OutputPointer) \ 2 spaces before the text; 20 characters on a
    ''' 70-column line get 25. The zero test matters because the countdown only checks for 0 after
    ''' decrementing.
    ''' </summary>
    Public Sub CentreLine()

        Dim old_size As Integer
        Dim pos As Integer
        Dim num As Integer
        Dim idx As Integer

        old_size = OutputPointer
        pos = old_size
        num = (LineLength - old_size) \ 2
        If (num = 0) Then
            Exit Sub
        End If

        idx = num
        pos = 0
        Do

            MoveOutputBuffer(pos)
            pos = (pos + 1)
            idx = (idx - 1)
            If (idx = 0) Then
                Exit Do
            End If

        Loop

    End Sub

    ''' <summary>
    ''' Pads a wrapped line to LineLength by widening gaps between words one space at a time. With
    ''' LineLength 10, "ab cd ef" (OutputPointer 8) scanned left to right becomes "ab  cd  ef".
    ''' </summary>
    Public Sub JustifyLine()

        Dim cur_count As Integer
        Dim pos As Integer
        Dim c As Integer
        Dim prev_char As Integer

        pos = OutputPointer
        ' Trims trailing spaces; a line with only indent is left as is.
        Do

            If (pos = CurIndent) Then
                Exit Sub
            End If
            If (OutputBuffer(pos) <> 32) Then
                Exit Do
            End If
            pos = (pos - 1)
            OutputPointer = pos

        Loop

        If (pos >= LineLength) Then
            Exit Sub
        End If

        cur_count = 0
        ' Alternates the scan direction on each line so extra spaces are not always pushed to the
        ' same side.
        JustifyDirection = (JustifyDirection Xor 1)

L38AC:
        cur_count = 0
        If (JustifyDirection = 0) Then
            pos = OutputPointer
        Else
            pos = CurIndent
        End If
        ' Starting with a space keeps the indent space from counting as a gap. Setting prev_char
        ' after an insertion keeps one gap from being widened twice in a pass.
        prev_char = Asc(" ")

        Do

            c = OutputBuffer(pos)
            If ((c = 32) And (prev_char <> 32)) Then
                prev_char = c
                cur_count = 1
                MoveOutputBuffer(pos)
                If (OutputPointer >= LineLength) Then
                    Exit Sub
                End If
            Else
                prev_char = c
            End If
            If (JustifyDirection) Then
                pos = (pos + 1)
                If (pos >= OutputPointer) Then
                    Exit Do
                End If
            Else
                pos = (pos - 1)
                If ((pos = CurIndent) OrElse (pos < CurIndent)) Then
                    Exit Do
                End If
            End If

        Loop
        ' Repeats passes while any gap was widened; a line with no gaps stays short.
        If (cur_count) Then
            GoTo L38AC
        Else
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Inserts a space just after position num, moving bytes num+1 to OutputPointer up by one from
    ''' the end downward. " ab" with OutputPointer 2 and num 0 becomes "  ab" with OutputPointer 3.
    ''' </summary>
    Public Sub MoveOutputBuffer(ByRef num As Integer)

        Dim c As Integer
        Dim pos As Integer

        pos = OutputPointer
        Do

            If (pos = num) Then
                pos = ((pos + 1) And 255)
                OutputBuffer(pos) = CByte(Asc(" "))
                OutputPointer = (OutputPointer + 1)
                Exit Do
            End If
            c = OutputBuffer(pos)
            pos = ((pos + 1) And 255)
            OutputBuffer(pos) = CByte(c)
            pos = (pos - 2)

        Loop

    End Sub

    ''' <summary>
    ''' Replays the group starting at Stack(StackPointer): each entry's code is looked up, run
    ''' through CommandType1 and skipped, until the next entry is 0. InputPointer is saved and
    ''' restored so reading resumes where it was.
    ''' </summary>
    Public Sub EmbeddedCommandSequence()

        Dim opt As Integer
        Dim func As String
        Dim ip As Integer

        func = ""
        ip = InputPointer
        Do

            InputPointer = Stack(StackPointer).InputPointer
            FindCommand(opt, func)
            InputPointer = InputPointer + 3
            CommandType1(func)
            SkipCommand()
            StackPointer = (StackPointer + 1)
            If (Stack(StackPointer).InputPointer = 0) Then
                Exit Do
            End If

        Loop
        InputPointer = ip
        Exit Sub

    End Sub

    Public Sub SubCommand(ByRef opt As Integer, ByRef func As String)

        Dim c As Integer
        Dim opv As Integer

        ' Only the low four bits of opt choose the handling.
        opt = (opt And 15)

        If (opt <> 3) Then
            If (opt <> 2) Then
                InputPointer = (InputPointer + 3)
                CommandType1(func)
                ' BP, CP and SP skip themselves and return RegA = 254 with the carry for the caller.
                If Not (CarryFlag AndAlso RegA = 254) Then SkipCommand()
                Exit Sub
            End If
        Else

            ' Entries for one output position form a group. When the current character is not
            ' marked yet and earlier groups exist, the pointer moves one further so a 0 entry is
            ' left between groups. The slot after the new entry is zeroed to end the list.
            c = OutputPointer
            opv = OutputBuffer(c)
            If ((opv < 128) AndAlso (StackPointer <> 0)) Then
                StackPointer = (StackPointer + 1)
            End If

            opv = StackPointer
            Stack(opv).InputPointer = InputPointer
            Stack(opv + 1).InputPointer = 0
            StackPointer = (StackPointer + 1)
            InputPointer = (InputPointer + 1)
            SkipCommand()
            c = OutputPointer
            opv = OutputBuffer(c)
            ' Marks the last placed character so its group runs right after that character is
            ' shown.
            opv = (opv Or 128)
            OutputBuffer(c) = CByte(opv)
            CarryFlag = False
            Exit Sub
        End If

        If (opt >= 128) Then
            InputPointer = (InputPointer + 3)
            CommandType1(func)
            Exit Sub
        End If
        ' Commands with opt 2 run only while the line is empty.
        If (OutputPointer = CurIndent) Then
            InputPointer = (InputPointer + 3)
            CommandType1(func)
            Exit Sub
        End If
        ' Otherwise the line ends here. SkipCommand, starting on the byte 2, leaves InputPointer
        ' one byte before it, and RegA 255 with CarryFlag True ends PrepareLine, so the command is
        ' read again at the start of the next line.
        SkipCommand()
        RegA = 255
        CarryFlag = True

    End Sub

    ''' <summary>
    ''' Right-aligns the line by inserting LineLength - OutputPointer spaces before the text; 20
    ''' characters on a 70-column line get 50, ending at column 70.
    ''' </summary>
    Public Sub FullyIndentLine()

        Dim old_size As Integer
        Dim pos As Integer
        Dim num As Integer
        Dim idx As Integer

        old_size = OutputPointer
        pos = old_size
        num = (LineLength - old_size)
        If (num = 0) Then
            Exit Sub
        End If

        idx = num
        pos = 0
        Do

            MoveOutputBuffer(pos)
            pos = (pos + 1)
            idx = (idx - 1)
            If (idx = 0) Then
                Exit Do
            End If

        Loop

    End Sub

End Module
