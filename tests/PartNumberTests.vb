' Job 15: Part Numbers through their shortcut keys (the menu items are hidden), into the document,
' the Part Number column ("•" when it differs from the file name) and the stored files list.
Public Class PartNumberTests

    <Fact>
    Public Sub PartNumberKeysChangeDocumentColumnAndStoredList()
        Dim sRoot As String = Nothing
        Dim f As frmMain = Start(sRoot)
        Try
            Dim lvL As ListView = Ctl(f, "lvL"), a As String = Path.Combine(sRoot, "ProjA")
            Dim sPart As String = Path.Combine(a, "part1.sldprt"), sNew As String = Path.Combine(a, "N-7.sldprt")
            Assert.Empty(Answered(Sub()
                Pick(f, lvL, sPart)
                Key(lvL, Keys.Control Or Keys.P)                             ' file name to Part Number
                Check(sRoot, lvL, sPart, "part1", "part1")
                Run(f, "SetPartsNumbers", lvL, "N-7")                        ' Ctrl+E, once the value is typed
                Check(sRoot, lvL, sPart, "N-7", "•N-7")
                Pick(f, lvL, sPart)
                Key(lvL, Keys.Control Or Keys.N)                             ' Part Number to file name
                Assert.False(File.Exists(sPart))
                Assert.Contains(sNew, File.ReadAllLines(Path.Combine(a, "asm1.sldasm")))
                Check(sRoot, lvL, sNew, "N-7", "N-7")
                Pick(f, lvL, sNew)
                Key(lvL, Keys.Control Or Keys.D)                             ' delete
                Check(sRoot, lvL, sNew, "", "•")
                Assert.DoesNotContain("@Part Number=", File.ReadAllText(sNew))
                Pick(f, lvL, sNew)
                Key(lvL, Keys.Control Or Keys.N)                             ' no Part Number: no new name
                Assert.True(File.Exists(sNew))
                                  End Sub))
            ' With drawings hidden Ctrl+N asks first, as F2 does.
            Dim sPart2 As String = Path.Combine(a, "part2.sldprt")
            Ctl(f, "chkShowSlddrw").Checked = False
            Pick(f, lvL, sPart2)
            Assert.Single(Answered(Sub() Key(lvL, Keys.Control Or Keys.N), "No"))
            Assert.True(File.Exists(sPart2))
            Ctl(f, "chkShowSlddrw").Checked = True
            ' Two rows selected: the row renamed gives its own Part Number.
            lvL.Items(Path.Combine(a, "asm1.sldasm")).Selected = True
            Dim it0 As ListViewItem = lvL.SelectedItems(0)
            lvL.SelectedItems(1).Focused = True
            Dim sTo As String = Path.Combine(a, it0.SubItems(5).Text.Replace("•", "") & Path.GetExtension(it0.Name))
            Answered(Sub() Key(lvL, Keys.Control Or Keys.N))
            Assert.True(File.Exists(sTo))
        Finally
            Stop_()
        End Try
    End Sub

    ''' <summary>ffn's Part Number in the document (when set), its column and its stored block.</summary>
    Private Sub Check(ByVal sRoot As String, ByVal lv As ListView, ByVal ffn As String, ByVal sPnum As String, ByVal sColumn As String)
        If sPnum.Length > 0 Then Assert.Contains("@Part Number=" & sPnum, File.ReadAllLines(ffn))
        Assert.Equal(sColumn, lv.Items(ffn).SubItems(5).Text)
        Assert.Equal("  PN " & sPnum, StoredPN(sRoot, ffn))
    End Sub

End Class
