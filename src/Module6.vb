Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Module Module6
	''' <summary>
	''' Slides every file down so the files sit back to back from the first sector after the
	''' catalogue, then rewrites each start sector. In the extended layout it also moves entries
	''' from the second catalogue into free slots in the first.
	''' </summary>
	Public Sub Compact(ByRef drive As Integer)
        Dim FileNum, EndFile, fileSectors, Offset, Offset2, size As Integer
        Dim startsec, numEntries, numEntries2, i, r As Integer
        Dim EndSector As Double
		
		startsec = GetStartSectorOfDrive(drive)
		EndSector = GetRootSector(drive)
		
		' Byte 5 of the second catalogue sector holds the entry count times eight, so 0x18 means 3
		' files.
		numEntries = DiscImg(startsec + 256 + 5) / 8
		' File data is read from the image as it was, so a file moved down over another file that
		' has yet to move, in either catalogue, does not destroy it.
		Dim Src() As Byte = DiscImg.Clone()
		
		' Entries are walked from the last index to the first, so the last entry is placed lowest
		' and entry 0 highest.
		For FileNum = numEntries - 1 To 0 Step -1
			Offset = GetDirOffset(drive, FileNum)
			' The hex text from GetSector becomes an integer through implicit conversion of the
			' "&H" prefixed string.
			EndFile = "&H" & GetSector(Offset + 256)
			size = "&H" & GetSize(Offset + 256)
			' A zero-length file still reserves one sector, so the next file cannot take its start
			' sector.
			If size = 0 Then
				fileSectors = 1
			Else
				fileSectors = ((size - 1) \ 256) + 1
			End If
			' A file already at the target sector is left where it is, but the target still
			' advances past it.
			If EndFile <> EndSector Then
				Offset2 = EndSector * 256 + startsec
				r = EndFile * 256 + startsec
				' Only the file's length is copied, not whole sectors.
				For i = 0 To size - 1
					DiscImg(Offset2 + i) = Src(r + i)
				Next i
				
				' The start sector is 10 bits: bits 0-1 of byte 6 take the high part, and the
				' other bits of byte 6 are kept. For 0x123, byte 6 gets 1 in its low bits and byte
				' 7 gets 0x23.
				DiscImg(Offset + 256 + 6) = (DiscImg(Offset + 256 + 6) And &HFC) Or (EndSector \ 256)
				DiscImg(Offset + 256 + 7) = EndSector And &HFF
			End If
			
			EndSector = EndSector + fileSectors
		Next FileNum
		
		' Second-catalogue files continue from where the first catalogue's files ended, so they
		' all sit above them.
		If IsWatfordDFS(drive) Then
			numEntries2 = DiscImg(startsec + 768 + 5) / 8
			For FileNum = numEntries2 - 1 To 0 Step -1
				Offset = GetDirOffset(drive, FileNum + numEntries)
				EndFile = "&H" & GetSector(Offset + 256)
				size = "&H" & GetSize(Offset + 256)
				If size = 0 Then
					fileSectors = 1
				Else
					fileSectors = ((size - 1) \ 256) + 1
				End If
				If EndFile <> EndSector Then
					Offset2 = EndSector * 256 + startsec
					r = EndFile * 256 + startsec
					For i = 0 To size - 1
						DiscImg(Offset2 + i) = Src(r + i)
					Next i
					
					DiscImg(Offset + 256 + 6) = (DiscImg(Offset + 256 + 6) And &HFC) Or (EndSector \ 256)
					DiscImg(Offset + 256 + 7) = EndSector And &HFF
				End If
				
				EndSector = EndSector + fileSectors
			Next FileNum
			
			' Now go and shift dirs around
			numEntries = DiscImg(startsec + 256 + 5) / 8
			numEntries2 = DiscImg(startsec + 768 + 5) / 8
			' A catalogue sector holds at most 31 entries after its 8-byte header.
			If numEntries2 > 0 And numEntries < 31 Then
				FileNum = 31 - numEntries
				' At most as many entries are moved as the second catalogue has.
				If FileNum > numEntries2 Then FileNum = numEntries2
				' Shifts existing entries up by FileNum slots, highest first, so no entry is
				' overwritten before it is copied. Both the name sector and the info sector 256
				' bytes on are moved.
				For Offset = numEntries - 1 To 0 Step -1
                    Offset2 = startsec + 8 + Offset * 8
                    For r = 0 To 7
                        DiscImg(Offset2 + r + FileNum * 8) = DiscImg(Offset2 + r)
                        DiscImg(Offset2 + r + 256 + FileNum * 8) = DiscImg(Offset2 + r + 256)
                    Next r
                Next Offset
				For Offset = 0 To FileNum - 1
					' Takes the second catalogue's last entries in order, so the descending sector
					' order is kept.
					Offset2 = startsec + 8 + (numEntries2 - 1 - Offset) * 8 + 512
					EndFile = startsec + 8 + (FileNum - 1 - Offset) * 8
                    For r = 0 To 7
                        DiscImg(EndFile + r) = DiscImg(Offset2 + r)
                        DiscImg(EndFile + 256 + r) = DiscImg(Offset2 + 256 + r)
                        DiscImg(Offset2 + r) = 0 'Added this based on a sample image!!!
                        DiscImg(Offset2 + 256 + r) = 0
                    Next r
                Next Offset
				' For example, 28 and 5 entries move 3, leaving counts of 31 and 2.
				DiscImg(startsec + 256 + 5) = DiscImg(startsec + 256 + 5) + 8 * FileNum
				DiscImg(startsec + 768 + 5) = DiscImg(startsec + 768 + 5) - 8 * FileNum
			End If
		End If
		
		gDirty = True
		' Rebuilds the free space map from the new start sectors.
		GetFreeSpaceMap(drive)
	End Sub
	
	Public Sub SplitDSDImage(ByRef sFolder As String, ByRef dFolder As String, ByRef FileName As String)
		'***************************************************
		'* SUB TO SPLIT FROM A DSD IMAGE TO SSD IMAGES     *
		'*                                                 *
		'* This sub will create and save the two SSD       *
		'* formatted files converted from the DSD file.    *
		'*                                                 *
		'* Parameters:                                     *
		'* in - sFolder - The folder where the original    *
		'*      file was loaded from.                      *
		'* in - dFolder - The folder where the files are   *
		'*      to be saved.                               *
		'* in - FileName - The name of the file with      *
		'*      the extension.                             *
		'*                                                 *
		'***************************************************
		
        Dim dTrack As Integer
        Dim loopcount As Integer
        Dim Offset As Integer
        Dim sTrack As Integer
        Dim numSectors As Integer
        Dim tempSector(255) As Byte
        Dim drive As Integer
        Dim newSectors As Integer
        Dim NewImg() As Byte

        'Create a new disc A in the set for use
        drive = 0
        newSectors = 80 : NewDisc(drive, newSectors, False)

        'Create a new disc B in the set for use
        drive = 1
        newSectors = 80 : NewDisc(drive, newSectors, False)

        ' Assumes FileName ends in a four-character extension such as ".dsd".
        FileName = FileName.Substring(0, Math.Min(Len(FileName) - 4, FileName.Length))

        Dim streamLength As Long = New System.IO.FileInfo(sFolder & "\" & FileName & ".dsd").Length

        ' Any trailing part sector is ignored.
        numSectors = streamLength \ 256
        FileOpen(1, sFolder & "\" & FileName & ".dsd", OpenMode.Binary)

        For loopcount = 0 To numSectors - 1
            Offset = loopcount * 256
            ' FileGet positions are 1-based.
            FileGet(1, tempSector, Offset + 1)
            sTrack = loopcount \ 10
            If fMainForm.mnuOptionsInterleaved.Checked = True Then
                ' With interleaving, even image tracks go to drive 0 and odd ones to drive 1 from
                ' track 80. Image track 5 becomes track 82.
                dTrack = sTrack \ 2 + (sTrack Mod 2) * 80
            Else
                dTrack = sTrack
            End If

            Offset = dTrack * 256 * 10 + (loopcount Mod 10) * 256
            For byteIndex As Integer = 0 To 255
                DiscImg(Offset + byteIndex) = tempSector(byteIndex)
            Next
        Next
        FileClose(1)
        gDirty = False

        'Save as SSD (drive A)
        drive = 0
        newSectors = GetNumberOfSectors(drive)

        ' Only writes if the catalogue's sector count fits one 80-track side of 800 sectors.
        If newSectors >= 0 And newSectors <= 800 Then
            drive = 0
            newSectors = CInt(GetSectorsUsed(drive) + 1)
            ReDim NewImg(newSectors * 256 - 1)

            For loopcount = 0 To newSectors - 1
                Offset = loopcount * 256
                For byteIndex As Integer = 0 To 255
                    NewImg(Offset + byteIndex) = DiscImg(Offset + byteIndex)
                Next
            Next
            My.Computer.FileSystem.WriteAllBytes(dFolder & "\" & FileName & "_A.ssd", NewImg, False)
        End If

        'Save as SSD (drive B)
        drive = 1
        newSectors = GetNumberOfSectors(drive)
        If newSectors >= 0 And newSectors <= 800 Then
            drive = 1
            newSectors = CInt(GetSectorsUsed(drive) + 1)
            ReDim NewImg(newSectors * 256 - 1)

            For loopcount = 0 To newSectors - 1
                Offset = loopcount * 256
                For byteIndex As Integer = 0 To 255
                    ' Drive 1 starts at 80 tracks x 10 sectors x 256 bytes, the same offset as
                    ' GetStartSectorOfDrive(1).
                    NewImg(Offset + byteIndex) = DiscImg(Offset + byteIndex + 80 * 10 * 256)
                Next
            Next
            My.Computer.FileSystem.WriteAllBytes(dFolder & "\" & FileName & "_B.ssd", NewImg, False)
        End If
    End Sub
End Module
