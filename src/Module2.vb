' Adds, removes, renames, locks and re-addresses files in DFS catalogues held in the shared
' DiscImg byte array, and loads or saves whole disc images. A catalogue starts at the byte offset
' from GetStartSectorOfDrive: the sector at that offset holds title bytes 0-7 and 8-byte name
' entries from offset 8, and the next sector holds title bytes 8-11, the entry count times 8 at
' byte 5, and per-entry addresses, length and start sector from offset 8. GetPos and GetName find
' entries by name, and the editing routines then shift or rewrite those entry slots. Each edit
' calls UpdateSequenceNumber, and those that change space use also call GetFreeSpaceMap so the
' next import sees fresh free areas.
Imports System.IO
Imports System.Text

Module Module2

    ''' <summary>
    ''' Returns True only after showing an error message for no space or a full catalogue, and False
    ''' otherwise, including success, a skipped .INF or directory path, and a locked file that may
    ''' not be overwritten.
    ''' </summary>
    Function ImportFile(ByRef drive As Integer, ByRef FileN As String) As Boolean
        Dim Buffer() As Byte
        Dim temp, a_exec, a_load, mode, fileName, sector, x As String, a, b, c, d, e, last_entry As Integer, fileLength As Integer
        Dim dpos As String = ""
        Dim start_sector As Integer
        ' Each pass deletes an existing entry of the same DFS name and starts again, so free space
        ' and the catalogue are re-read once that entry is gone; the loop ends when GetPos finds
        ' no match.
        Do
            start_sector = GetStartSectorOfDrive(drive)
            ' Sidecar .INF files hold metadata for another file and are never imported themselves.
            If FileN.ToUpper.Substring(Math.Max(FileN.ToUpper.Length - 4, 0)) = ".INF" Then Return False

            If (GetAttr(FileN) And vbDirectory) = vbDirectory Then Return False

            fileLength = CInt(New FileInfo(FileN).Length)

            a = -1
            ' FreeSpaceLen counts sectors, so a 600-byte file needs an area of at least 3 sectors
            ' (768 bytes); the first area large enough is taken.
            For c = 0 To FreeSpaceNum(drive) - 1                                                        ' Find area to store file in
                If fileLength <= (FreeSpaceLen(drive, c) * 256) Then
                    a = c
                    Exit For
                End If
            Next c

            If a = -1 Then
                MessageBox.Show("Not Enough Free Contiguous Space on Disc", Application.ProductName)
                Return True
            End If

            e = start_sector

            If IsWatfordDFS(drive) = False Then
                ' &HF8 is 31 entries times 8, the most one catalogue holds.
                If DiscImg(e + &H100 + 5) = &HF8 Then
                    MessageBox.Show("Directory Full", Application.ProductName)
                    Return True
                End If
            Else
                ' With a second catalogue present, the disc is full only when both catalogues hold
                ' 31 entries.
                If (DiscImg(e + &H100 + 5) = &HF8) And (DiscImg(e + &H300 + 5) = &HF8) Then
                    MessageBox.Show("Directory Full", Application.ProductName)
                    Return True
                End If
            End If

            ' Addresses and length are kept as 6-digit hex strings; a 1000-byte file gives
            ' "000003E8", trimmed to "0003E8".
            a_exec = "00000000" & Hex(0)
            a_exec = a_exec.Substring(a_exec.Length - 6)
            a_load = "00000000" & Hex(0)
            a_load = a_load.Substring(a_load.Length - 6)
            x = "00000000" & Hex(fileLength)
            x = x.Substring(x.Length - 6)
            mode = " "
            ' Metadata comes from the first line of a matching .INF file when one exists.
            If Dir(FileN & ".INF", vbNormal) <> "" Then
                FileOpen(1, FileN & ".INF", OpenMode.Input)
                ' Only the first line is read, and channel 1 is closed even when there is none.
                Try
                    temp = LineInput(1)
                Finally
                    FileClose(1)
                End Try
                ' Fixed-column form with 6-digit fields: name in columns 0-8, load at 11, exec at
                ' 18, length at 25, and an optional mode character.
                If Len(temp) >= 30 AndAlso (temp.Substring(1, 1) = "." And
                        temp.Substring(10, 1) = " " And
                        temp.Substring(17, 1) = " " And
                        temp.Substring(24, 1) = " ") Then
                    dpos = temp.Substring(0, 9).Trim
                    a_load = temp.Substring(11, 6)
                    a_exec = temp.Substring(18, 6)
                    x = temp.Substring(25, Math.Min(6, temp.Length - 25))
                    ' Mid is 1-based, so this reads the character at 0-based index 32.
                    mode = Mid(temp, 33, 1)

                    If CInt("&h" & x) <> fileLength Then
                    End If
                ElseIf Len(temp) >= 37 AndAlso (temp.Substring(10, 1) = " " And
                        temp.Substring(19, 1) = " " And
                        temp.Substring(28, 1) = " " And
                        temp.Substring(37, Math.Min(1, temp.Length - 37)) = " ") Then
                    ' Second fixed-column form with 8-digit fields; only the last 6 digits of load
                    ' (13), exec (22) and length (31) are kept, and the mode is the rest of the
                    ' line from index 38.
                    dpos = temp.Substring(0, 9).Trim
                    a_load = temp.Substring(13, 6)
                    a_exec = temp.Substring(22, 6)
                    x = temp.Substring(31, 6)
                    mode = temp.Substring(38)

                    If CInt("&h" & x) <> fileLength Then
                    End If
                Else

                    ' Free-form line split on single spaces into name, load, exec, length and an
                    ' optional mode; b and c are 1-based positions from IndexOf + 1 and InStr.
                    b = temp.IndexOf(" "c) + 1
                    If b > 0 Then
                        dpos = temp.Substring(0, b - 1)
                        c = InStr(b + 1, temp, " ")
                        If c > 0 Then
                            ' Left-padding with zeros and keeping the last 6 characters makes
                            ' "1900" into "001900" and cuts longer values to their low 6 digits.
                            a_load = ("000000" & temp.Substring(b, c - b - 1)).Substring(("000000" & temp.Substring(b, c - b - 1)).Length - 6)
                            b = c + 1
                            c = InStr(b, temp, " ")
                        End If
                        If c > 0 Then
                            a_exec = ("000000" & temp.Substring(b - 1, c - b)).Substring(("000000" & temp.Substring(b - 1, c - b)).Length - 6)
                            b = c + 1
                            c = InStr(b, temp, " ")
                        End If
                        If c > 0 Then
                            x = ("000000" & temp.Substring(b - 1, c - b)).Substring(("000000" & temp.Substring(b - 1, c - b)).Length - 6)
                            b = c + 1
                        Else
                            ' With no space after the length field, the rest of the line is the
                            ' length and b = 0 leaves mode as " ".
                            x = ("000000" & temp.Substring(b - 1)).Substring(("000000" & temp.Substring(b - 1)).Length - 6)
                            b = 0
                        End If
                        If b > 0 Then mode = temp.Substring(b - 1, Math.Min(1, temp.Length - (b - 1)))
                    End If
                End If
            Else
                ' Without an .INF the DFS name comes from the first 9 characters of the host name,
                ' with host characters mapped back by DOS_TO_DFS.
                fileName = Dir(FileN, vbNormal).Trim.Substring(0, Math.Min(9, Dir(FileN, vbNormal).Trim.Length))
                dpos = DOS_TO_DFS(fileName)
            End If
            ' Names are cut to 9 characters and spaces become "_" before the directory prefix is
            ' checked.
            dpos = dpos.Substring(0, Math.Min(9, dpos.Length))
            e = dpos.IndexOf(" "c) + 1

            While e > 0
                Mid(dpos, e, 1) = "_"
                e = dpos.IndexOf(" "c) + 1
            End While
            ' A space in the second position marks the directory separator, so "$ FOO" becomes
            ' "$_FOO" and then "$.FOO"; a name with no dot, such as "GAME", becomes "$.GAME".
            If dpos.Substring(1, Math.Min(1, dpos.Length - 1)) = "_" Then
                Mid(dpos, 2) = "."
            Else
                If dpos.IndexOf("."c) + 1 = 0 Then
                    dpos = "$." & dpos.Substring(0, Math.Min(7, dpos.Length))
                End If
            End If
            b = GetPos(drive, dpos)
            If b = -1 Then Exit Do
            e = GetDirOffset(drive, b)

            ' Bit 7 of name byte 7 is the lock flag; a locked match is replaced only when the
            ' Overwrite menu option is checked.
            If (DiscImg(e + 7) > 127) AndAlso (Not fMainForm.mnuOptionsOverwrite.Checked) Then
                MessageBox.Show("Cannot Overwrite Locked File : " & dpos, Application.ProductName)
                Return False
            End If
            DeleteFile(dpos, True)
        Loop

        ' The count byte holds entries times 8, so c is the first catalogue's entry count. The new
        ' entry goes before the first entry whose start sector is below the new file's, or last
        ' when there is none.
        c = CInt(DiscImg(start_sector + &H100 + 5) / 8)
        b = c
        For d = 0 To c - 1
            e = GetDirOffset(drive, d)
            sector = GetSector(e + &H100)
            ' Entries are kept in descending start-sector order; GetSector's text is parsed as hex
            ' and compared with the start sector of the chosen free area.
            If FreeSpaceMap(drive, a) > CInt("&H" & sector) Then
                b = d
                Exit For
            End If
        Next

        ' The second catalogue is searched with overall indices c + d, so b can point into it.
        If IsWatfordDFS(drive) Then
            last_entry = CInt(DiscImg(start_sector + &H300 + 5) / 8) - 1
            For d = 0 To last_entry
                e = GetDirOffset(drive, d + c)
                sector = GetSector(e + &H100)

                If FreeSpaceMap(drive, a) > CInt("&H" & sector) Then
                    b = d + c
                    Exit For
                End If
            Next
            ' When the first catalogue is full at 31 entries, the file goes into the second: before
            ' the entry the loop above stopped at, or last when it ran through (d is then
            ' last_entry + 1).
            If c = 31 Then
                b = c + d
            End If
        End If

        start_sector = GetStartSectorOfDrive(drive)
        c = CInt(DiscImg(start_sector + &H100 + 5) / 8)
        ' An index past the first catalogue, or past a full one, is rebased into the second
        ' catalogue.
        If (b > c Or b = 31) Then
            b -= c
            start_sector += &H200
            ' The same &HF8 count test as before, now against the second catalogue's count byte.
            If DiscImg(start_sector + &H100 + 5) = &HF8 Then
                MessageBox.Show("Second Directory Full - Please Compact Disc", Application.ProductName)
                Return True
            End If
        End If

        ' Slots are moved down one place from the end backwards, so each slot is copied before it
        ' is overwritten; slot d sits at d * 8 + 8, and slot 30 at 248 is the last that fits in
        ' the sector.
        For d = 30 To b + 1 Step -1
            e = (d * 8) + 8 + start_sector

            For tt = 0 To 8 - 1
                DiscImg(e + tt) = DiscImg((e - 8) + tt)
                DiscImg(e + &H100 + tt) = DiscImg((e + &H100 - 8) + tt)
            Next tt
        Next d

        ' The count byte rises by 8 for the new entry, matching the times-8 encoding.
        DiscImg(start_sector + &H100 + 5) += 8

        ' Name bytes 0-6 take characters 2-8 of the space-padded name, leaving out the directory
        ' character and dot.
        e = (b * 8) + 8 + start_sector
        dpos = (dpos & New String(" "c, 9)).Substring(0, 9)
        For tt = 0 To 6
            DiscImg(e + tt) = Asc(dpos.Substring(2 + tt, 1))
        Next tt
        ' The directory character goes in byte 7, and an "L" anywhere in the mode sets the lock
        ' bit.
        DiscImg(e + 7) = Asc(dpos.Substring(0, 1))
        If (mode.IndexOf("L"c) >= 0) Then
            DiscImg(e + 7) += &H80
        End If

        ' The start sector is written as 4 hex digits; sector &H152 gives "0152", low byte &H52
        ' and high bits 1.
        sector = "0000" & Hex(FreeSpaceMap(drive, a))
        sector = sector.Substring(sector.Length - 4)

        ' Byte 6 packs the two high bits of each value: start sector in bits 0-1, load in bits
        ' 2-3, length in bits 4-5 and exec in bits 6-7; a load of "FF1900" writes &H00 and &H19
        ' and adds 4 * (&HFF And 3) = 12.
        c = 0
        DiscImg(e + &H100 + 0) = CInt("&H" & a_load.Substring(4, 2))
        DiscImg(e + &H100 + 1) = CInt("&H" & a_load.Substring(2, 2))
        c = c Or (4 * (CInt("&H" & a_load.Substring(0, 2)) And 3))
        DiscImg(e + &H100 + 2) = CInt("&H" & a_exec.Substring(4, 2))
        DiscImg(e + &H100 + 3) = CInt("&H" & a_exec.Substring(2, 2))
        c = c Or (64 * (CInt("&H" & a_exec.Substring(0, 2)) And 3))
        DiscImg(e + &H100 + 4) = CInt("&H" & x.Substring(4, Math.Min(2, x.Length - 4)))
        DiscImg(e + &H100 + 5) = CInt("&H" & x.Substring(2, Math.Min(2, x.Length - 2)))
        c = c Or (16 * (CInt("&H" & x.Substring(0, Math.Min(2, x.Length))) And 3))

        DiscImg(e + &H100 + 7) = CInt("&H" & sector.Substring(2, 2))
        c = c Or (CInt("&H" & sector.Substring(0, 2)) And 3)
        DiscImg(e + &H100 + 6) = c

        ' a_load is reused here as the number of sectors to clear, rounded up with at least one: 0
        ' bytes give 1 sector and 513 bytes give 3.
        If fileLength = 0 Then
            a_load = 1
        Else
            a_load = ((fileLength - 1) \ 256) + 1
        End If

        start_sector = GetStartSectorOfDrive(drive)

        '-- clear block to be used

        e = (FreeSpaceMap(drive, a) * 256) + start_sector
        ' The whole last sector is zeroed, so bytes past the file's end read as 0.
        For d = 0 To (256 * a_load) - 1
            DiscImg(e + d) = 0
        Next

        '-- add the file in

        If fileLength > 0 Then                                              ' Only read file if it has length
            ' The host file is read whole into Buffer and copied to the start of the chosen free
            ' area.
            FileOpen(1, FileN, OpenMode.Binary)
            ReDim Buffer(fileLength - 1)
            FileGet(1, Buffer)
            For d = 0 To fileLength - 1
                DiscImg(e + d) = Buffer(d)
            Next d
            FileClose(1)                                                                ' Close the file
        End If

        UpdateSequenceNumber(drive)                                                     ' Increase the sequence number
        GetFreeSpaceMap(drive)                                                          ' Get a new free space map

        Return False
    End Function

    ''' <summary>
    ''' Writes the first GetSectorsUsed(cur_drive) + 1 sectors of DiscImg from offset 0, replacing
    ''' any existing file.
    ''' </summary>
    Sub SaveDisc_SSD(ByRef FileN As String)
        Dim num_sectors, a, b As Integer

        ' The dirty flag is cleared before the file is written.
        gDirty = False                                                                                  ' Disc is saved
        num_sectors = GetSectorsUsed(cur_drive) + 1

        Dim DiscBuffer(num_sectors * 256 - 1) As Byte

        ' --- Open file and save the dfs image to the file

        For b = 0 To num_sectors - 1                                                                    ' Save disc image
            a = b * 256
            For c = 0 To 255
                DiscBuffer(a + c) = DiscImg(a + c)
            Next c
        Next b

        My.Computer.FileSystem.WriteAllBytes(FileN, DiscBuffer, False)

    End Sub

    ''' <summary>
    ''' Writes a double-sided image of 160 tracks of 10 256-byte sectors, 2560 bytes per track.
    ''' </summary>
    Sub SaveDisc_DSD(ByRef FileN As String)
        Dim a, num_sectors As Integer
        Dim b, c, d, e As Double

        gDirty = False                                                                                  ' Disc is saved
        num_sectors = 1600

        ' 1600 sectors over 10 per track gives 160 tracks, so the test against 80 below is always
        ' met.
        num_sectors = num_sectors / 10

        Dim DiscBuffer(num_sectors * 2560 - 1) As Byte

        ' --- Open file and save the dfs image to the file

        For d = 0 To num_sectors - 1                                                                    ' Save disc image
            e = d
            If num_sectors > 80 Then
                If (fMainForm.mnuOptionsInterleaved.Checked = True) Then
                    ' Interleaved output alternates sides: output track 5 comes from image track 5
                    ' \ 2 + 80 = 82, since side 1 starts at image track 80.
                    e = (CLng(e) \ 2) + ((e Mod 2) * 80)
                End If
            End If
            a = e * 2560
            c = d * 2560
            For b = 0 To 2559
                DiscBuffer(c + b) = DiscImg(a + b)
            Next b
        Next d

        My.Computer.FileSystem.WriteAllBytes(FileN, DiscBuffer, False)

    End Sub

    ''' <summary>
    ''' Returns True only when a locked file is refused; a missing name and a successful delete both
    ''' return False. force skips the lock check, as ImportFile does when overwriting.
    ''' </summary>
    Function DeleteFile(ByRef FileN As String, ByRef force As Boolean) As Boolean
        Dim Offset, start_sector, a, b, c, max_files As Integer

        a = GetPos(cur_drive, FileN)
        If a = -1 Then Return False
        Offset = GetDirOffset(cur_drive, a)

        If (Not force) AndAlso (DiscImg(Offset + 7) > 127) Then
            MessageBox.Show("Cannot Delete Locked File : " & FileN, Application.ProductName)
            Return True
        End If

        start_sector = GetStartSectorOfDrive(cur_drive)
        max_files = CInt(DiscImg(start_sector + &H100 + 5) / 8)
        ' Overall indices past the first catalogue's count are rebased into the second catalogue,
        ' two sectors further on.
        If a >= max_files Then
            a -= max_files
            start_sector += &H200
        End If

        ' Later slots move up one place over the deleted one, in both the name sector and the info
        ' sector.
        For b = a To 30 - 1
            Offset = (b * 8) + 8 + start_sector

            For c = 0 To 8 - 1
                DiscImg(Offset + c) = DiscImg((Offset + 8) + c)
                DiscImg(Offset + &H100 + c) = DiscImg((Offset + &H100 + 8) + c)
            Next
        Next

        ' Slot 30, now a copy of the entry before it, is zeroed so the end of the list is empty.
        Offset = 248 + start_sector
        For c = 0 To 7
            DiscImg(Offset + c) = 0
            DiscImg((Offset + &H100) + c) = 0
        Next

        DiscImg(start_sector + &H100 + 5) -= 8          ' Reduce the dir length

        UpdateSequenceNumber(cur_drive)                 ' Increase the sequence number of the dir
        GetFreeSpaceMap(cur_drive)                      ' Get a new free space map

        Return False

    End Function

    ''' <summary>
    ''' a_load and a_exec are hex strings of up to 6 digits; the low two bytes are written whole and
    ''' only the two high bits go into byte 6 of the info entry.
    ''' </summary>
    Sub SetFileAddr(ByRef FileN As String, ByRef a_load As String, ByRef a_exec As String)
        Dim a, b, c As Integer

        a = GetPos(cur_drive, FileN)
        If a = -1 Then Exit Sub
        b = GetDirOffset(cur_drive, a) + &H100

        DiscImg(b + 2) = CInt("&H" & a_exec.Substring(4, Math.Min(2, a_exec.Length - 4)))
        DiscImg(b + 3) = CInt("&H" & a_exec.Substring(2, Math.Min(2, a_exec.Length - 2)))
        c = CInt("&H" & a_exec.Substring(0, Math.Min(2, a_exec.Length))) And 3
        ' &H3F keeps every bit of byte 6 except the exec high bits 6-7 before they are replaced.
        DiscImg(b + 6) = (DiscImg(b + 6) And &H3F) + (c * 64)

        DiscImg(b + 0) = CInt("&H" & a_load.Substring(4, Math.Min(2, a_load.Length - 4)))
        DiscImg(b + 1) = CInt("&H" & a_load.Substring(2, Math.Min(2, a_load.Length - 2)))
        c = CInt("&H" & a_load.Substring(0, Math.Min(2, a_load.Length))) And 3
        ' &HF3 clears only bits 2-3, the load high bits.
        DiscImg(b + 6) = (DiscImg(b + 6) And &HF3) + (c * 4)
        UpdateSequenceNumber(cur_drive)

    End Sub

    Sub UnlockFile(ByRef FileN As String)
        Dim a, b As Integer

        a = GetPos(cur_drive, FileN)
        If a = -1 Then Exit Sub
        b = GetDirOffset(cur_drive, a)
        ' Clearing bit 7 of the directory byte removes the lock and keeps the directory character.
        DiscImg(b + 7) = DiscImg(b + 7) And &H7F
        UpdateSequenceNumber(cur_drive)
    End Sub

    Sub LockFile(ByRef FileN As String)
        Dim a, b As Integer

        a = GetPos(cur_drive, FileN)
        If a = -1 Then Exit Sub
        b = GetDirOffset(cur_drive, a)
        ' Setting bit 7 of the directory byte locks the file; GetName masks this bit out.
        DiscImg(b + 7) = DiscImg(b + 7) Or &H80
        UpdateSequenceNumber(cur_drive)
    End Sub

    ''' <summary>
    ''' Both drives are formatted first, so bytes past the end of the image stay as a fresh empty
    ''' disc; only drive 0's free space map is rebuilt.
    ''' </summary>
    Sub LoadDisc_SSD(ByRef FileN As String)
        Dim Data() As Byte
        Dim a, b As Integer

        NewDisc(0, 80, False)
        NewDisc(1, 80, False)

        ' --- Get size of dfs image

        a = CInt(New FileInfo(FileN).Length)

        ' --- Open file and load the dfs image from the file

        FileOpen(1, FileN, OpenMode.Binary)
        ReDim Data(a - 1)
        ' In Binary mode the record number is a 1-based byte position, so 1 reads from the start
        ' of the file.
        FileGet(1, Data, 1)
        ' Bytes past DiscImg's length are dropped.
        For b = 0 To Math.Min(a, DiscImg.Length) - 1
            DiscImg(b) = Data(b)
        Next b
        FileClose(1)

        GetFreeSpaceMap(0)                                              ' Calculate free space map

    End Sub

    ''' <summary>
    ''' Reads a double-sided image sector by sector into the track layout SaveDisc_DSD writes, with
    ''' side 1 starting at image track 80.
    ''' </summary>
    Sub LoadDisc_DSD(ByRef FileN As String)
        Dim Data(255) As Byte
        Dim e, dTrack, track, a, b, offset As Integer

        NewDisc(0, 80, False)                                                               ' Formats and initializes a side of a disc
        NewDisc(1, 80, False)

        ' Integer division means a trailing part-sector shorter than 256 bytes is not read.
        a = CInt(New FileInfo(FileN).Length) \ 256
        FileOpen(1, FileN, OpenMode.Binary)
        For b = 0 To a - 1
            offset = b * 256
            FileGet(1, Data, offset + 1)

            track = b \ 10

            If fMainForm.mnuOptionsInterleaved.Checked Then
                ' Interleaved input maps file track 3 to image track 1 + 80 = 81 and file track 2
                ' to image track 1.
                dTrack = (track \ 2) + ((track Mod 2) * 80)
            Else
                dTrack = track
            End If

            offset = (dTrack * 256 * 10) + (b Mod 10) * 256

            ' Sectors that would land beyond DiscImg are skipped.
            If offset + &HFF < DiscImg.Length Then
                For e = 0 To &HFF
                    DiscImg(offset + e) = Data(e)
                Next e
            End If
        Next b

        GetFreeSpaceMap(0)                                                                  ' Calculate free space maps
        GetFreeSpaceMap(1)
        FileClose(1)                                                                        ' Close the file
    End Sub

    ''' <summary>
    ''' Builds "D.NAME" from an entry: the 7 name bytes and the directory byte with bit 7 masked off
    ''' and trailing spaces trimmed, so a locked "$" entry "HELLO  " gives "$.HELLO".
    ''' </summary>
    Function GetName(ByRef drive As Integer, ByRef pos As Integer) As String
        Dim Offset As Integer

        Offset = GetDirOffset(drive, pos)

        Dim x As New System.Text.StringBuilder
        For tt = 0 To 6
            x.Append(Chr(DiscImg(Offset + tt) And &H7F).ToString)
        Next tt
        x = New StringBuilder((Chr(DiscImg(Offset + &H7) And &H7F).ToString & "." & x.ToString.Trim))

        Return x.ToString
    End Function

    ''' <summary>
    ''' Linear search, case-insensitive, returning the entry index or -1.
    ''' </summary>
    Function GetPos(ByRef drive As Integer, ByRef FileN As String) As Integer
        Dim tfilen As String
        Dim ret, a As Integer

        tfilen = ""
        ret = -1
        For a = 0 To GetNumberOfDirEntries(drive) - 1
            tfilen = GetName(drive, a)
            ' A NUL directory character marks an empty slot, so the search ends at the first one.
            If Asc(tfilen(0)) = 0 Then Exit For
            If tfilen.ToUpper = FileN.ToUpper Then ret = a : Exit For
        Next a

        Return ret

    End Function

    ''' <summary>
    ''' Returns True on any refusal (not found, locked, name taken, illegal character, no directory
    ''' prefix) and False once the name is written.
    ''' </summary>
    Function RenameFile(ByRef NewName As String, ByRef OldName As String, ByRef force As Boolean) As Boolean
        Dim Offset, start_sector, b, c, a As Integer

        start_sector = GetStartSectorOfDrive(cur_drive)

        a = GetPos(cur_drive, OldName)
        If a = -1 Then Return True

        Offset = GetDirOffset(cur_drive, a)

        If (Not force) AndAlso (DiscImg(Offset + 7) > 127) Then
            MessageBox.Show("Cannot Rename Locked File : " & OldName, Application.ProductName)
            Return True
        End If

        ' As in ImportFile, the name is cut to 9 characters and given "$." when it has no dot.
        NewName = NewName.Trim.Substring(0, Math.Min(9, NewName.Trim.Length))
        If NewName.IndexOf("."c) + 1 = 0 Then
            NewName = "$." & NewName.Substring(0, Math.Min(7, NewName.Length))
        End If

        ' --- Check whether filename already exists

        If GetPos(cur_drive, NewName) <> -1 Then
            MessageBox.Show(NewName & " Already Exists", Application.ProductName)
            Return True
        End If

        ' --- Check whether it has any dodgy characters

        For c = 1 To Len(NewName)
            b = Asc(NewName.Substring(c - 1, 1))
            ' Control characters, codes above &H7F, "*" and "#" are rejected.
            If (b < &H20) Or (b > &H7F) Or ("*#".IndexOf(Chr(b).ToString) >= 0) Then
                MessageBox.Show("File " & NewName & " Contains Illegal Characters", Application.ProductName)
                Return True
            End If
        Next c

        ' --- Check whether it has a dot and a directory name

        If NewName.Substring(1, Math.Min(1, NewName.Length - 1)) <> "." Then
            ' Reached when the second character is not a dot, which happens when a dot is present
            ' but not in position 2, as in "AB.C".
            MessageBox.Show("File " & NewName & " Does Not Contain A Valid Directory Name", Application.ProductName)
            Return True
        End If

        ' --- Modify the new file name in the catalogue data

        NewName = (NewName & New String(" "c, 9)).Substring(0, 9)
        ' The new directory character keeps the old lock bit.
        DiscImg(Offset + 7) = Asc(NewName(0)) Or (DiscImg(Offset + 7) And &H80)
        For b = 0 To 6
            DiscImg(Offset + b) = Asc(NewName.Substring(b + 2, 1))
        Next b
        UpdateSequenceNumber(cur_drive)                                     ' Increase the sequence number of the dir

        Return False                                                        ' Success

    End Function

    ''' <summary>
    ''' The title is stored as 8 bytes in the first catalogue sector and 4 in the second, with bit 7
    ''' masked off.
    ''' </summary>
    Function GetTitle(ByRef cur_drive As Integer) As String
        Dim Offset, a As Integer

        Offset = GetStartSectorOfDrive(cur_drive)
        ' The text starts with a space, which the final Trim removes.
        Dim pTitle = " "
        For a = 0 To 7
            pTitle &= Chr(DiscImg(Offset + a) And &H7F).ToString
        Next a
        For a = 0 To 3
            pTitle &= Chr(DiscImg(Offset + &H100 + a) And &H7F).ToString
        Next a
        ' The title ends at its first NUL, so "GAMES" padded with NULs reads back as "GAMES".
        a = pTitle.IndexOf(ControlChars.NullChar) + 1
        If a > 0 Then pTitle = pTitle.Substring(0, a - 1)
        If Len(pTitle) > 0 Then
            If Asc(pTitle(0)) = 0 Then pTitle = ""
        End If
        Return pTitle.Trim
    End Function

    ''' <summary>
    ''' Rejects control characters, codes above &amp;H7F and any of "-.:*#$&amp;@^", then stores the
    ''' title padded with NULs to 12 characters, splitting it 8 and 4 across the two catalogue
    ''' sectors.
    ''' </summary>
    Sub SetTitle(ByRef cur_drive As Integer, ByRef DirName As String)
        Dim Offset, c As Integer
        Dim b As Byte

        Offset = GetStartSectorOfDrive(cur_drive)

        DirName = DirName.Trim

        For c = 1 To Len(DirName)
            b = Asc(DirName.Substring(c - 1, 1))
            If (b < &H20) Or (b > &H7F) Or "-.:*#$&@^".IndexOf(Chr(b).ToString) >= 0 Then
                MessageBox.Show("Title " & DirName & " Contains Illegal Characters", Application.ProductName)
                Exit Sub
            End If
        Next c

        ' Titles longer than 12 characters are cut to 12.
        DirName = (DirName.Trim & New String(CChar(vbNullChar), 12)).Substring(0, 12)
        For c = 0 To 7
            DiscImg(Offset + c) = Asc(DirName.Substring(c, 1))
        Next c
        For c = 0 To 3
            DiscImg(Offset + &H100 + c) = Asc(DirName.Substring(&H8 + c, 1))
        Next c
        UpdateSequenceNumber(cur_drive)
    End Sub

    ''' <summary>
    ''' Maps DFS names to host names one character at a time: "/" to ".", "?" to "#", "&lt;" to "$",
    ''' "&gt;" to "^" and "&amp;" to "_"; DOS_TO_DFS reverses this.
    ''' </summary>
    Function DFS_TO_DOS(ByRef dfs As String) As String
        Dim tmp As String
        Dim tvar As New System.Text.StringBuilder
        Dim a As Integer

        tmp = ""
        For a = 1 To Len(dfs)
            tmp = dfs.Substring(a - 1, 1)
            If tmp = "/" Then
                tmp = "."
            End If
            If tmp = "?" Then
                tmp = "#"
            End If
            If tmp = "<" Then
                tmp = "$"
            End If
            If tmp = ">" Then
                tmp = "^"
            End If
            If tmp = "&" Then
                tmp = "_"
            End If
            tvar.Append(tmp)
        Next
        ' Names equal to the reserved host device names CON, PRN, LPT and COM get "_" added;
        ' longer names containing them are left alone.
        If tvar.ToString.ToUpper = "CON" Then tvar.Append("_")
        If tvar.ToString.ToUpper = "PRN" Then tvar.Append("_")
        If tvar.ToString.ToUpper = "LPT" Then tvar.Append("_")
        If tvar.ToString.ToUpper = "COM" Then tvar.Append("_")
        Return tvar.ToString
    End Function

    ''' <summary>
    ''' The reverse of DFS_TO_DOS, except that a dot in position 1 or 2 is kept, so the "$."
    ''' separator stays and "$.A.B" becomes "$.A/B".
    ''' </summary>
    Function DOS_TO_DFS(ByRef dos As String) As String
        Dim tmp As String
        Dim tvar As New System.Text.StringBuilder
        Dim a As Integer

        tmp = ""
        For a = 1 To Len(dos)
            tmp = dos.Substring(a - 1, 1)
            If (tmp = ".") And (a > 2) Then
                tmp = "/"
            End If
            If tmp = "#" Then
                tmp = "?"
            End If
            If tmp = "$" Then
                tmp = "<"
            End If
            If tmp = "^" Then
                tmp = ">"
            End If
            If tmp = "_" Then
                tmp = "&"
            End If
            tvar.Append(tmp)
        Next
        Return tvar.ToString
    End Function

    ''' <summary>
    ''' Deletes a host directory and its contents recursively, collecting each level's entries into
    ''' files(1..1000) before deleting anything.
    ''' </summary>
    Sub DelTree(ByRef FileN As String)
        Dim files(1000) As String
        Dim b, d As Integer
        Dim a As String

        ' first get a list of all subdirectories

        a = Dir(FileN & "\*.*", vbArchive Or vbReadOnly Or vbDirectory)
        ' The listing is finished before any recursion because each recursive call starts a new
        ' Dir search, which ends the one in progress.
        b = 0

        While Len(a) > 0
            If a <> "." And a <> ".." Then
                b += 1
                files(b) = FileN & "\" & a
            End If
            Application.DoEvents()
            a = Dir()
        End While

        ' delete subdirectories recursively

        For d = 1 To b
            ' Subdirectories are removed by recursion and files have their attributes reset first,
            ' so read-only files can be deleted.
            If (GetAttr(files(d)) And vbDirectory) = vbDirectory Then
                DelTree(files(d))
            Else
                File.SetAttributes(files(d), FileAttributes.Normal)
                File.Delete(files(d))
            End If
        Next

        ' delete directory itself

        Try
            ' Entries with hidden or system attributes are not listed by the Dir mask above; if
            ' any remain, the directory delete fails and the exception is swallowed.
            If Directory.Exists(FileN) Then
                Directory.Delete(FileN)
            End If
        Catch
        End Try
    End Sub

End Module
