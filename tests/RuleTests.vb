Public Class RuleTests

    ''' <summary>Imports a four-byte host file, with an .INF holding the line when one is given, onto
    ''' an empty disc, and gives the new entry as name|attr|load|exec|size.</summary>
    Private Function Import(hostName As String, Optional infLine As String = Nothing) As String
        Open(MakeSide("RULES"), ".ssd")
        Dim folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim host As String = Path.Combine(folder, hostName)
        File.WriteAllBytes(host, Text("DATA"))
        If infLine IsNot Nothing Then File.WriteAllText(host & ".INF", If(infLine = "", "", infLine & vbCrLf))
        ImportFile(0, host)
        Dim e As Integer = GetDirOffset(0, 0)
        Return String.Join("|", GetName(0, 0), GetFileAttr(e), GetLoad(e + 256), GetExec(e + 256), GetSize(e + 256))
    End Function

    <Fact>
    Public Sub InfLinesAreReadInTheirThreeFormats()
        ' fixed columns with six digits: load at 11, exec at 18, length at 25, attribute at 32
        Assert.Equal("A.SIX|L|FF1900|008023|000004", Import("F1", "A.SIX      FF1900 008023 000004 L"))
        ' the same with no attribute field: the line ends after the length
        Assert.Equal("A.SHORT| |FF1900|008023|000004", Import("F5", "A.SHORT    FF1900 008023 000004"))
        ' fixed columns with eight digits: the low six of each field
        Assert.Equal("B.EIGHT|L|FF1900|FF8023|000004", Import("F2", "B.EIGHT    FFFF1900 FFFF8023 00000004 L"))
        ' free form: fields split at single spaces and widened to six digits; no attribute field
        ' leaves the file unlocked, and a name without a directory goes in "$"
        Assert.Equal("C.FREE|L|003000|003100|000004", Import("F3", "C.FREE 3000 3100 4 L"))
        Assert.Equal("$.NODIR| |FF3000|000001|000004", Import("F4", "NODIR FFFF3000 1 4"))
        ' an empty .INF has no line to read, which stops that import but leaves the next one free
        ' to open its files
        Try
            Import("F6", "")
        Catch ex As EndOfStreamException
        End Try
        Assert.Equal("$.F7| |000000|000000|000004", Import("F7"))
    End Sub

    <Fact>
    Public Sub NamesMapBetweenDfsAndHostCharacters()
        Assert.Equal("A.B.C#$^_", DFS_TO_DOS("A.B/C?<>&"))
        Assert.Equal("A.B/C?<>&", DOS_TO_DFS("A.B.C#$^_"))
        ' a host file without an .INF: mapped, cut to seven characters, put in "$"
        Assert.Equal("$.LONG/NA", Import("LONG.NAME1").Split("|"c)(0))
        Assert.Equal("$.X?Y", Import("X#Y").Split("|"c)(0))
    End Sub

    ''' <summary>Disassembles the bytes as at address &amp;1900 and gives the instruction text without
    ''' the address, bytes and characters columns, and the length.</summary>
    Private Function Dis(ParamArray code() As Byte) As String
        Array.Copy(code, 0, DiscImg, &H1000, code.Length)
        Dim line As String = ""
        Dim length As Integer = Disassemble(&H1000, &H1900, line)
        Return line.Substring(18, 12).Trim() & "/" & length
    End Function

    <Fact>
    Public Sub DisassemblerFormatsEachOperand()
        Assert.Equal("LDA  #&41/2", Dis(&HA9, &H41))            ' immediate
        Assert.Equal("STA  &70/2", Dis(&H85, &H70))             ' zero page
        Assert.Equal("JSR  &2010/3", Dis(&H20, &H10, &H20))     ' absolute, low byte first
        Assert.Equal("LDA  &70,X/2", Dis(&HB5, &H70))
        Assert.Equal("LDX  &70,Y/2", Dis(&HB6, &H70))
        Assert.Equal("STA  &2010,X/3", Dis(&H9D, &H10, &H20))
        Assert.Equal("LDA  &2010,Y/3", Dis(&HB9, &H10, &H20))
        Assert.Equal("LDA  (&70,X)/2", Dis(&HA1, &H70))          ' indirect
        Assert.Equal("LDA  (&70),Y/2", Dis(&HB1, &H70))
        Assert.Equal("JMP  (&0200)/3", Dis(&H6C, &H0, &H2))
        Assert.Equal("ASL  A/1", Dis(&HA))
        Assert.Equal("BNE  &18FE/2", Dis(&HD0, &HFC))             ' branch target from the next instruction
        Assert.Equal("BCC  &1981/2", Dis(&H90, &H7F))
        Assert.Equal("???/1", Dis(&H2))                           ' unknown opcode: one byte
    End Sub

End Class
