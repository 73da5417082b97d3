''' <summary>
''' Works on a disc image held in the shared DiscImg byte array, where each drive begins at its own
''' offset and is split into 256-byte sectors. NewDisc clears a drive, writes its sector count and
''' then calls GetFreeSpaceMap. GetFreeSpaceMap marks the sectors claimed by directory entries and
''' stores each run of unused sectors in the shared FreeSpaceMap, FreeSpaceLen and FreeSpaceNum
''' tables, which ShowFree adds up for its status message. The Get field helpers unpack an entry's
''' start sector, length, load and execution addresses as hex strings, and the map code reads them
''' back with CInt.
''' </summary>
Module Module3

    Public Sub ShowFree(ByRef drive As Integer)

        Dim Free As Integer, Totsize As Integer

        Dim i As Integer
        ' Free is counted in sectors, so both totals are multiplied by 256 to give bytes; runs of
        ' 10, 5 and 2 sectors give 17 * 256 = 4352 bytes free.
        Totsize = GetNumberOfSectors(drive)

        Free = 0

        For i = 0 To FreeSpaceNum(drive) - 1
            Free = Free + FreeSpaceLen(drive, i)
        Next

        MsgBar(drive, "Drive" & Str(drive) & " : " & GetNumberOfDirEntries(drive) & " file(s), " & Str(Free * 256) & " Bytes Free, " & Str((Totsize - Free) * 256) & " Bytes Used", 0)

    End Sub

    Public Sub NewDisc(ByRef drive As Integer, ByRef tracks As Integer, ByRef Watford As Boolean)
        Dim TrackOffset As Integer, Tot As Integer, Offset As Integer

        gDirty = False
        ' There are ten sectors per track, so 80 tracks give Tot = 800, the largest count
        ' GetFreeSpaceMap accepts.
        Tot = tracks * 10
        Offset = GetStartSectorOfDrive(drive)

        For track = 0 To tracks - 1
            ' Each track is 10 * 256 = 2560 bytes, so the loops zero every byte of the drive's
            ' tracks from its start offset.
            TrackOffset = track * 256 * 10
            For index = 0 To 2560 - 1
                DiscImg(Offset + TrackOffset + index) = 0
            Next
        Next

        ' The sector count is stored high byte first at bytes 6 and 7 of the drive's second
        ' sector; 800 is stored as 3 and 32.
        DiscImg(Offset + 0 + 256 + 6) = CByte(Tot \ 256)
        DiscImg(Offset + 0 + 256 + 7) = CByte(Tot And 255)

        ' When Watford is set, the first 8 bytes of the third sector are filled with 170 and the
        ' count is repeated in the fourth sector.
        If Watford = True Then
            For index = 0 To 8 - 1
                DiscImg(Offset + 512 + index) = 170
            Next

            DiscImg(Offset + 0 + 768 + 6) = CByte(Tot \ 256)
            DiscImg(Offset + 0 + 768 + 7) = CByte(Tot And 255)
        End If

        GetFreeSpaceMap(drive)

    End Sub

    Public Sub GetFreeSpaceMap(ByRef drive As Integer)

        Dim DirOffset As Integer, SectorLen As Integer, Size As Integer, Sector As Integer, FreeStart As Integer, FileStart As Integer, Used(800) As Boolean
        FileStart = GetRootSector(drive)
        Dim EndSector As Integer = GetNumberOfSectors(drive)
        ' A sector count outside 0 to 800 cannot be flagged in Used, so the drive is reformatted
        ' as an empty 80-track disc, and NewDisc rebuilds the map itself.
        If EndSector < 0 Or EndSector > 800 Then
            MessageBox.Show("Invalid Disc Format For Drive " & drive, Application.ProductName)
            NewDisc(drive, 80, False)
            Exit Sub
        End If

        For index = 0 To EndSector - 1
            Used(index) = False
        Next

        ' mark each sector as used by walking thru the directory entries
        For dirind = 0 To GetNumberOfDirEntries(drive) - 1
            DirOffset = GetDirOffset(drive, dirind)
            ' The entry's fields sit 256 bytes past its name. Prefixing "&H" turns the hex strings
            ' from GetSector and GetSize back into integers.
            Sector = CInt("&H" & GetSector(DirOffset + 256))
            Size = CInt("&H" & GetSize(DirOffset + 256))

            ' Sizes round up to whole sectors, and an empty file still takes one; 257 bytes gives
            ' 256 \ 256 + 1 = 2 sectors.
            If Size = 0 Then
                SectorLen = 1
            Else
                SectorLen = (Size - 1) \ 256 + 1
            End If

            ' A file that would end past sector 800 cannot be marked in the flag array either.
            If SectorLen < 0 Or SectorLen > 800 Or Sector + SectorLen - 1 > 800 Then
                MessageBox.Show("Invalid Disc Format For Drive " & drive, Application.ProductName)
                NewDisc(drive, 80, False)
                Exit Sub
            End If

            For index = Sector To Sector + SectorLen - 1
                Used(index) = True
            Next
        Next

        ' The scan starts at the sector GetRootSector returns, so lower sectors never join a run;
        ' FreeStart is where the current run begins and SectorLen is its length.
        FreeSpaceNum(drive) = 0
        SectorLen = 0
        FreeStart = FileStart

        While FileStart < EndSector
            If Used(FileStart) = False Then
                SectorLen = SectorLen + 1
            Else
                ' A used sector closes any open run, which is stored at index FreeSpaceNum before
                ' the count grows.
                If SectorLen > 0 Then
                    FreeSpaceMap(drive, FreeSpaceNum(drive)) = FreeStart
                    FreeSpaceLen(drive, FreeSpaceNum(drive)) = SectorLen
                    FreeSpaceNum(drive) += 1
                End If
                FreeStart = FileStart + 1
                SectorLen = 0

            End If
            FileStart = FileStart + 1
        End While

        ' A run that reaches EndSector is stored here. With EndSector 10, root 2 and sectors 4 to
        ' 5 used, the runs are 2 (length 2) and 6 (length 4).
        If SectorLen > 0 Then
            FreeSpaceMap(drive, FreeSpaceNum(drive)) = FreeStart
            FreeSpaceLen(drive, FreeSpaceNum(drive)) = SectorLen
            FreeSpaceNum(drive) += 1
        End If

    End Sub

    ''' <summary>
    ''' Returns the index of the highest sector in use, with sectors below the root counted as used,
    ''' or 0 if none is marked.
    ''' </summary>
    Public Function GetSectorsUsed(ByRef drive As Integer) As Double

        GetSectorsUsed = 0.0
        Dim EndSector As Integer, DirOffset As Integer, Size As Integer, Sector As Integer, SectorLen As Integer, Used(800) As Boolean
        EndSector = GetNumberOfSectors(drive)
        For index = 0 To EndSector - 1
            Used(index) = False
        Next

        For index = 0 To GetRootSector(drive) - 1
            Used(index) = True
        Next

        ' mark each sector as used by walking thru the directory entries
        For dirind = 0 To GetNumberOfDirEntries(drive) - 1
            DirOffset = GetDirOffset(drive, dirind)
            Sector = CInt("&H" & GetSector(DirOffset + 256))
            Size = CInt("&H" & GetSize(DirOffset + 256))

            If Size = 0 Then
                SectorLen = 1
            Else
                SectorLen = (Size - 1) \ 256 + 1
            End If

            ' An entry that would run past sector 800 is skipped here rather than causing a
            ' reformat.
            If Sector <= 800 And Sector + SectorLen - 1 <= 800 Then
                For index = Sector To Sector + SectorLen - 1
                    Used(index) = True
                Next
            End If

        Next

        For index = EndSector - 1 To 0 Step -1
            If Used(index) = True Then
                Return index
            End If
        Next


    End Function

    Public Function GetLoad(ByRef o As Integer) As String
        GetLoad = ""
        ' Bits 2 and 3 of byte 6 hold the load address's top part, and 3 widens to FF; byte 6 =
        ' &H0C with bytes 1 and 0 of &H19 and &H00 gives "FF1900".
        Dim load As Integer = ((DiscImg(o + 6) \ 4) And 3)
        If load = 3 Then load = 255
        ' Each part is padded to two hex digits by prefixing "00" and keeping the last two
        ' characters.
        GetLoad = GetLoad & ("00" & load.ToString("X")).Substring(Math.Max(("00" & load.ToString("X")).Length - 2, 0)) & ("00" & DiscImg(o + 1).ToString("X")).Substring(Math.Max(("00" & DiscImg(o + 1).ToString("X")).Length - 2, 0)) & ("00" & DiscImg(o + 0).ToString("X")).Substring(Math.Max(("00" & DiscImg(o + 0).ToString("X")).Length - 2, 0))
    End Function

    Public Function GetExec(ByRef o As Integer) As String
        GetExec = ""
        ' The execution address takes bits 6 and 7 of byte 6, with the same widening of 3 to FF.
        Dim exec As Integer = ((DiscImg(o + 6) \ 64) And 3)
        If exec = 3 Then exec = 255
        GetExec = GetExec & ("00" & exec.ToString("X")).Substring(Math.Max(("00" & exec.ToString("X")).Length - 2, 0)) & ("00" & DiscImg(o + 3).ToString("X")).Substring(Math.Max(("00" & DiscImg(o + 3).ToString("X")).Length - 2, 0)) & ("00" & DiscImg(o + 2).ToString("X")).Substring(Math.Max(("00" & DiscImg(o + 2).ToString("X")).Length - 2, 0))
    End Function

    Public Function GetSize(ByRef o As Integer) As String
        GetSize = ""
        ' Bits 4 and 5 give the top part with no widening; byte 6 = &H10 with bytes 5 and 4 of
        ' &H12 and &H34 gives "011234".
        Dim size As Integer = ((DiscImg(o + 6) \ 16) And 3)
        GetSize = GetSize & ("00" & size.ToString("X")).Substring(Math.Max(("00" & size.ToString("X")).Length - 2, 0)) & ("00" & DiscImg(o + 5).ToString("X")).Substring(Math.Max(("00" & DiscImg(o + 5).ToString("X")).Length - 2, 0)) & ("00" & DiscImg(o + 4).ToString("X")).Substring(Math.Max(("00" & DiscImg(o + 4).ToString("X")).Length - 2, 0))
    End Function

    Public Function GetSector(ByRef o As Integer) As String
        GetSector = ""
        ' The start sector is the low two bits of byte 6 as one hex digit, followed by byte 7; 3
        ' and &H20 give "320", which CInt reads as 800.
        GetSector = GetSector & ("0" & (DiscImg(o + 6) And 3).ToString("X")).Substring(Math.Max(("0" & (DiscImg(o + 6) And 3).ToString("X")).Length - 1, 0)) & ("00" & DiscImg(o + 7).ToString("X")).Substring(Math.Max(("00" & DiscImg(o + 7).ToString("X")).Length - 2, 0))
    End Function

    Public Function GetFileAttr(ByRef o As Integer) As String
        GetFileAttr = " "
        If DiscImg(o + 7) > 127 Then GetFileAttr = "L"
    End Function

    Public Sub CreateFile(ByRef FileN As String)
        ' Any existing file is deleted, so file number 1 opens empty, and the caller must close
        ' it.
        If Dir(FileN) <> "" Then
            System.IO.File.Delete(FileN)
        End If
        FileOpen(1, FileN, OpenMode.Binary)
    End Sub

End Module
