' Job 3 (the reference search, Ctrl+F) and the rules of the search and of the stored files list.
Imports System.Text

Public Class SearchTests

    <Fact>
    Public Sub CtrlFSearchReportsUnreadableFilesAndReusesUnchangedBlocks()
        Dim sRoot As String = Nothing, f As frmMain = Nothing
        ' Start runs inside Answered because the search at start opens two messages, one for the
        ' unreadable file and then the report, and each is answered OK.
        Dim sMess As List(Of String) = Answered(Sub() f = Start(sRoot, "ShowSearchReport", "1", "MessagesAboutBadFiles", "1"), "OK", "OK")
        Try
            Dim a As String = Path.Combine(sRoot, "ProjA"), sPart1 As String = Path.Combine(a, "part1.sldprt"), sBad As String = Path.Combine(a, "bad.sldprt")
            Assert.Equal({"Нет возможности получить данные из файла:" & vbNewLine & sBad,
                          "Нет возможности получить данные из файлов:" & vbNewLine & sBad & Environment.NewLine}, sMess)
            Assert.Equal(6, CType(GetField(f, "mArrSwFiles"), String()).Length)
            Assert.Equal(3, CType(GetField(f, "mArrSwCons"), String()).Length)
            Assert.Equal(5, CType(GetField(f, "mArrSwRefs"), String()).Length)
            ' Header lines hold tabs, so five files got a block in the stored list, while the
            ' files array holds six.
            Assert.Equal(5, File.ReadAllLines(StoredList(sRoot)).Count(Function(s) s.Contains(vbTab)))
            ' An unchanged file's stored block is reused, a changed file is read again.
            File.WriteAllText(StoredList(sRoot), File.ReadAllText(StoredList(sRoot)).Replace("  PN P-2", "  PN stored"))
            File.AppendAllText(Path.Combine(sRoot, "ProjB", "asm2.sldasm"), sPart1 & vbLf)
            Answered(Sub() Key(Ctl(f, "lvL"), Keys.Control Or Keys.F), "OK", "OK")
            ' The edited value reaching the Part Numbers array shows that part2's unchanged block
            ' was reused instead of the document being read.
            Assert.Contains("stored", CType(GetField(f, "mArrSwPnums"), String()))
            Pick(f, Ctl(f, "lvL"), sPart1)
            ' asm2, read again, now lists part1 as well, so part1 has two containers.
            Assert.Equal({"/ProjA/asm1.sldasm", "/ProjB/asm2.sldasm"}, Rows(Ctl(f, "lvCons")))
        Finally
            ' This test turned the bad-file messages on; the setting is saved back off for the
            ' tests that follow.
            SaveSetting("RenneBex", "Settings", "MessagesAboutBadFiles", "0")
            Stop_()
        End Try
    End Sub

    <Fact>
    Public Sub FindReferencesFillsPairsArraysAndErrors()
        Dim sRoot As String = Nothing
        Start(sRoot)
        Try
            Dim a As String = Path.Combine(sRoot, "ProjA"), sAsm As String = Path.Combine(a, "asm1.sldasm")
            Dim arrPn(), arrCons(), arrRefs() As String, log As New StringBuilder, li As New ListViewItem("")
            ' The one ListViewItem li is passed four times as a throwaway, and the log collects
            ' the paths that could not be read.
            FindReferences({sAsm, Path.Combine(a, "bad.sldprt"), Path.Combine(a, "part1.sldprt")}, arrPn, arrCons, arrRefs, li, li, li, li, log)
            Assert.Equal(Path.Combine(a, "bad.sldprt") & Environment.NewLine, log.ToString)
            ' arrPn follows the input array by index, so entry 1, the unreadable file, is skipped
            ' here.
            Assert.Equal({"A-1", "P-1"}, {arrPn(0), arrPn(2)})
            Assert.Equal({sAsm}, arrCons)
            Assert.Equal({"missing.sldprt", "part1.sldprt", "part2.sldprt", "spec.txt"}, arrRefs.Select(Function(s) Path.GetFileName(s)))
            ' An upper bound of 3 means four container-reference pairs, one column each, all from
            ' asm1.
            Assert.Equal(3, gConRef.GetUpperBound(1))
            ' Column 2 pairs asm1 with missing.sldprt; row 2 is empty there and row 3 holds "miss"
            ' for the absent file.
            Assert.Equal({sAsm, Path.Combine(a, "missing.sldprt"), "", "miss"}, {gConRef(0, 2), gConRef(1, 2), gConRef(2, 2), gConRef(3, 2)})
            Assert.Equal("", gConRef(3, 0))
            ConToArray(arrRefs, Path.Combine(a, "part0.sldprt"))
            ConToArray(arrRefs, Path.Combine(a, "PART1.sldprt"))
            ' ConToArray keeps the array sorted: part0 goes between missing and part1, and PART1
            ' matches part1 apart from case, so it is not added.
            Assert.Equal({"missing.sldprt", "part0.sldprt", "part1.sldprt", "part2.sldprt", "spec.txt"}, arrRefs.Select(Function(s) Path.GetFileName(s)))
            ' With no references at all: one column of "".
            FindReferences({Path.Combine(a, "part1.sldprt")}, arrPn, arrCons, arrRefs, li, li, li, li, log)
            ' A part with no references still leaves one column of empty strings rather than an
            ' empty array.
            Assert.Equal({"", "", "", ""}, {gConRef(0, 0), gConRef(1, 0), gConRef(2, 0), gConRef(3, 0)})
            Assert.Equal(0, gConRef.GetUpperBound(1))
        Finally
            Stop_()
        End Try
    End Sub

    <Fact>
    Public Sub StoredListBlocksCopyRenameRepointDropDelete()
        Dim sRoot As String = Nothing
        Start(sRoot)
        Try
            Dim a As String = Path.Combine(sRoot, "ProjA"), sAsm As String = Path.Combine(a, "asm1.sldasm")
            Dim sCopy As String = Path.Combine(a, "copy.sldasm"), sNew As String = Path.Combine(a, "asm9.sldasm")
            Dim sHead As String = DateSizePath(sAsm)
            ' The header depends only on the file's current state, so two calls agree.
            Assert.Equal(sHead, DateSizePath(sAsm))
            Assert.EndsWith(vbTab & sAsm, sHead)
            File.AppendAllText(sAsm, "x")
            ' Appending one byte changes the size, and with it the header.
            Assert.NotEqual(sHead, DateSizePath(sAsm))
            ' A file that does not exist leaves the date and size fields empty, giving two tabs
            ' before the path.
            Assert.Equal(vbTab & vbTab & sCopy, DateSizePath(sCopy))
            ' With only the last argument set, the block found by sHead is copied under a header
            ' for sCopy.
            UpdateArrayFilesListNew(sHead, "", "", "", sCopy)
            Assert.Equal({"  PN A-1", "  DS ", "  RF " & Path.Combine(a, "part1.sldprt")}, Block(sCopy).Take(3))
            File.Move(sAsm, sNew)
            ' The old header finds asm1's block, which is moved to sNew with part1 replaced by
            ' part9.
            UpdateArrayFilesListNew(sHead, sNew, Path.Combine(a, "part1.sldprt"), Path.Combine(a, "part9.sldprt"), "")
            ' An empty new reference drops part2 from sNew's references.
            UpdateArrayFilesListNew(DateSizePath(sNew), sNew, Path.Combine(a, "part2.sldprt"), "", "")
            Assert.Contains(DateSizePath(sNew), gArrFilesListNew)
            Assert.Equal({"part9.sldprt", "missing.sldprt", "spec.txt"}, Block(sNew).Skip(2).Select(Function(s) Path.GetFileName(s)))
            Assert.Equal("A-1", GetPartNumberFromFilesList(sNew))
            ' All-empty arguments remove the block, and with it the stored Part Number.
            UpdateArrayFilesListNew(DateSizePath(sCopy), "", "", "", "")
            Assert.Empty(Block(sCopy))
            Assert.Equal("", GetPartNumberFromFilesList(sCopy))
        Finally
            Stop_()
        End Try
    End Sub

    ''' <summary>The lines under ffn's block header in the stored list, none when it has no block.</summary>
    Private Function Block(ByVal ffn As String) As String()
        ' Headers end with a tab and the path. Block lines start with a space, so TakeWhile stops
        ' at the next header.
        Dim i As Integer = Array.FindIndex(gArrFilesListNew, Function(s) s.EndsWith(vbTab & ffn))
        If i < 0 Then Return {}
        Return gArrFilesListNew.Skip(i + 1).TakeWhile(Function(s) s.StartsWith(" ")).ToArray
    End Function

End Class
