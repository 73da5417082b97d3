' Reads DFS catalogue fields directly from the shared DiscImg byte array, where each drive's data
' begins at a fixed byte offset from GetStartSectorOfDrive. A Watford catalogue is detected by
' eight &HAA marker bytes. When that marker is present, a second catalogue 512 bytes on adds to
' the entry count, moves the file-data start sector and extends entry addressing.
Option Strict Off
Option Explicit On
Module Module7
	
	Function IsWatfordDFS(ByRef drive As Integer) As Boolean
        Dim startsec As Integer
		startsec = DFS_Explorer.GetStartSectorOfDrive(drive)
		IsWatfordDFS = False
		If DFS_Explorer.DiscImg(startsec + 512) = &HAA Then
			If DFS_Explorer.DiscImg(startsec + 513) = &HAA Then
				If DFS_Explorer.DiscImg(startsec + 514) = &HAA Then
					If DFS_Explorer.DiscImg(startsec + 515) = &HAA Then
						If DFS_Explorer.DiscImg(startsec + 516) = &HAA Then
							If DFS_Explorer.DiscImg(startsec + 517) = &HAA Then
								If DFS_Explorer.DiscImg(startsec + 518) = &HAA Then
									If DFS_Explorer.DiscImg(startsec + 519) = &HAA Then
										IsWatfordDFS = True
									End If
								End If
							End If
						End If
					End If
				End If
			End If
		End If
	End Function
	
	Function GetNumberOfDirEntries(ByRef drive As Integer) As Integer
        Dim startsec As Integer
		startsec = GetStartSectorOfDrive(drive)
		
		If IsWatfordDFS(drive) Then
			GetNumberOfDirEntries = CInt(DiscImg(startsec + 256 + 5) / 8 + DiscImg(startsec + 768 + 5) / 8)
		Else
			GetNumberOfDirEntries = CInt(DiscImg(startsec + 256 + 5) / 8)
		End If
	End Function
	
	Function GetRootSector(ByRef drive As Integer) As Integer
		If IsWatfordDFS(drive) Then
			GetRootSector = &H4
		Else
			GetRootSector = &H2
		End If
	End Function
	
	Function GetDirOffset(ByRef drive As Integer, ByRef file As Integer) As Integer
        Dim numEntries, startsec As Integer
		startsec = GetStartSectorOfDrive(drive)
		numEntries = CInt(DiscImg(startsec + 256 + 5) / 8)
		
		If file >= numEntries Then
			' Indexes at or past the first catalogue's count fall into the second catalogue, 512
			' bytes on; for example, with 31 entries, file 33 gives startsec + 528.
			GetDirOffset = (file - numEntries) * 8 + 8 + startsec + 512
		Else 
			GetDirOffset = file * 8 + 8 + startsec
		End If
	End Function
	
	Function GetNumberOfSectors(ByRef drive As Integer) As Integer
        Dim startsec As Integer
		startsec = GetStartSectorOfDrive(drive)
		' Ten-bit count: the low two bits of byte 6 are the high bits, so &H03 and &H20 give 800.
		GetNumberOfSectors = ((DiscImg(startsec + 256 + 6) And &H3) * &H100) + DiscImg(startsec + 256 + 7)
	End Function
	
	Function GetStartSectorOfDrive(ByRef drive As Integer) As Integer
		' Returns a byte offset, not a sector number, so drive 1 starts at 204800.
		GetStartSectorOfDrive = drive * &H320 * &H100
	End Function
	
    Sub UpdateSequenceNumber(ByRef drive As Integer)
        Dim startsec, newval As Integer
		startsec = GetStartSectorOfDrive(drive)
		
		' Byte 4 holds a two-digit BCD number; &H19 becomes &H20, and &H99 wraps to &H00.
		newval = (((DiscImg(startsec + 256 + 4) \ 16) * 10) + (DiscImg(startsec + 256 + 4) Mod 16) + 1) Mod 100
		DiscImg(startsec + 256 + 4) = ((newval \ 10) * 16) + (newval Mod 10)
		
		gDirty = True
	End Sub
End Module
