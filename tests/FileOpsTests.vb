' Jobs 8-12, 14, 17, 18: the file operations, from the key the user presses (or the function the
' typed name feeds) to the panels, the stand-in documents and the stored files list.
Imports System.Reflection

Public Class FileOpsTests

    <Fact>
    Public Sub F2RenameRepointsContainersAndSecondSearchAgrees()
        ' Start fills sRoot with the projects folder it builds and returns the running form.
        Dim sRoot As String = Nothing
        Dim f As frmMain = Start(sRoot)
        Try
            Dim lvL As ListView = Ctl(f, "lvL"), a As String = Path.Combine(sRoot, "ProjA")
            Dim sOld As String = Path.Combine(a, "part2.sldprt"), sNew As String = Path.Combine(a, "part3.sldprt")
            Pick(f, lvL, sOld)
            ' Run calls the form's job by name with the typed name, so no input box opens, and an
            ' empty result means no window opened at all.
            Assert.Empty(Answered(Sub() Run(f, "MoveRenameEntries", lvL, "part3", Nothing)))    ' F2, once the name is typed
            Assert.False(File.Exists(sOld))
            Assert.Contains(sNew, File.ReadAllLines(Path.Combine(a, "asm1.sldasm")))
            Assert.Contains(sNew, File.ReadAllLines(Path.Combine(sRoot, "ProjB", "asm2.sldasm")))
            Assert.Contains("part3", Rows(lvL))
            Assert.DoesNotContain("part2", Rows(lvL))
            ' The stored list is read before a second search, so the comparison after that search
            ' shows the rename had already kept the list in step.
            Dim sList As String = File.ReadAllText(StoredList(sRoot))
            Answered(Sub() Key(lvL, Keys.Control Or Keys.F))             ' a second search
            Assert.Equal(sList, File.ReadAllText(StoredList(sRoot)))
            Pick(f, lvL, sNew)
            ' With the renamed part picked, the containers panel lists both assemblies by paths
            ' relative to the projects folder.
            Assert.Equal({"/ProjA/asm1.sldasm", "/ProjB/asm2.sldasm"}, Rows(Ctl(f, "lvCons")))
        Finally
            Stop_()
        End Try
    End Sub

    <Fact>
    Public Sub F2WithUnwritableContainerOrSourceRestoresContainersAndKeepsFile()
        ' MakeProjects builds the tree without starting the form, so extra containers exist before
        ' the first search.
        Dim sRoot As String = MakeProjects(), a As String = Path.Combine(sRoot, "ProjA"), b As String = Path.Combine(sRoot, "ProjB")
        Dim sOld As String = Path.Combine(a, "part2.sldprt")
        ' Thirteen containers: the backups of rows 1 (k1) and 11 (k) keep names of their own.
        For Each s As String In {"k1", "n1", "n2", "n3", "n4", "n5", "n6", "n7", "n8"} : Doc(a, s & ".sldasm", "@Part Number=" & s, sOld) : Next
        ' Together with asm1 and asm2 these make thirteen containers. Sorted by path, ProjA gives
        ' asm1, k1 and n1-n8 as rows 0 to 9, and ProjB gives asm2, k and z as rows 10 to 12.
        Doc(b, "k.sldasm", sOld) : Doc(b, "z.sldasm", sOld)
        ' Every container's text is captured once, to be compared after each failed attempt.
        Dim sCons() As String = Directory.GetFiles(sRoot, "*.sldasm", SearchOption.AllDirectories)
        Dim sWas() As String = sCons.Select(Function(s) File.ReadAllText(s)).ToArray
        Dim f As frmMain = Start(sRoot)
        Try
            Dim lvL As ListView = Ctl(f, "lvL")
            ' asm2 (row 10) or z (row 12) cannot be written, and the rows before it were repointed;
            ' then the old file cannot be deleted once every container points at the copy.
            For Each sLocked As String In {Path.Combine(b, "asm2.sldasm"), Path.Combine(b, "z.sldasm"), sOld}
                Pick(f, lvL, sOld)
                ' chattr +i makes the file immutable, so it can be neither written nor deleted.
                ' The inner Finally clears the flag so later passes and cleanup can touch the
                ' file.
                Process.Start("chattr", "+i " & sLocked).WaitForExit()
                Try
                    Dim sMess As List(Of String) = Answered(Sub() Run(f, "MoveRenameEntries", lvL, "part3", Nothing))
                    ' A locked container stops the job with one message. A locked source gives no
                    ' message, yet the old file must still stay.
                    If sLocked = sOld Then Assert.Empty(sMess) Else Assert.StartsWith("Переименование/перемещение не возможно", sMess.Single)
                Finally
                    Process.Start("chattr", "-i " & sLocked).WaitForExit()
                End Try
                ' Every container is back to its first text, including the rows that were
                ' repointed before the failure.
                Assert.Equal(sWas, sCons.Select(Function(s) File.ReadAllText(s)))
                Assert.True(File.Exists(sOld))
                Assert.False(File.Exists(Path.Combine(a, "part3.sldprt")))
                Pick(f, lvL, Path.Combine(a, "asm1.sldasm"))
                ' asm1's references panel still shows the old part, so the panels were not moved
                ' on to the new name.
                Assert.Contains("/ProjA/part2.sldprt", Rows(Ctl(f, "lvRefs")))
            Next
        Finally
            Stop_()
        End Try
    End Sub

    <Fact>
    Public Sub CancelAfterInvalidNameChangesNothing()
        Dim sRoot As String = Nothing
        Dim f As frmMain = Start(sRoot)
        Try
            Dim lvL As ListView = Ctl(f, "lvL"), sPart As String = Path.Combine(sRoot, "ProjA", "part2.sldprt")
            ' Picking a row in the right panel first gives it a folder, so the keys that act
            ' across panels have a target.
            Pick(f, Ctl(f, "lvR"), Path.Combine(sRoot, "ProjB", "asm2.sldasm"))
            ' Every entry under the projects folder is captured here and compared once all the
            ' keys have been tried.
            Dim sWas() As String = Directory.GetFileSystemEntries(sRoot, "*", SearchOption.AllDirectories)
            For Each k As Keys In {Keys.F2, Keys.F5, Keys.Control Or Keys.F6, Keys.F7}
                ' "a:b" is an invalid name. The first set of answers cancels the error at once;
                ' the second retries, types the bad name again, then cancels.
                For Each sAnswers() As String In {({"a:b", "Cancel"}), ({"a:b", "Retry", "a:b", "Cancel"})}
                    Pick(f, lvL, sPart)
                    ' The count of windows shown equals the number of answers, so each answer met
                    ' exactly one window and nothing opened after Cancel.
                    Assert.Equal(sAnswers.Length, Answered(Sub() Key(lvL, k), sAnswers).Count)
                Next
            Next
            Assert.Equal(sWas, Directory.GetFileSystemEntries(sRoot, "*", SearchOption.AllDirectories))
        Finally
            Stop_()
        End Try
    End Sub

    <Fact>
    Public Sub F5CopiesIntoOtherPanelUnderNewName()
        Dim sRoot As String = Nothing
        Dim f As frmMain = Start(sRoot)
        Try
            Dim lvL As ListView = Ctl(f, "lvL"), lvR As ListView = Ctl(f, "lvR")
            Dim sSrc As String = Path.Combine(sRoot, "ProjA", "part1.sldprt"), sCopy As String = Path.Combine(sRoot, "ProjB", "copy1.sldprt")
            Pick(f, lvR, Path.Combine(sRoot, "ProjB", "asm2.sldasm"))
            Pick(f, lvL, sSrc)
            ' The typed name "copy1" gives the copy its name in the right panel's folder, and the
            ' source's extension is kept.
            Answered(Sub() Key(lvL, Keys.F5), "copy1")
            Assert.Equal(File.ReadAllText(sSrc), File.ReadAllText(sCopy))
            ' Column 5 is the Part Number. "•P-1" marks that the copied Part Number differs from
            ' the new file name.
            Assert.Equal("•P-1", lvR.Items(sCopy).SubItems(5).Text)
            ' The stored list gains a block for the copy that carries the source's Part Number.
            Assert.Equal("  PN P-1", StoredPN(sRoot, sCopy))
        Finally
            Stop_()
        End Try
    End Sub

    <Fact>
    Public Sub F6MovesIntoOtherPanelAndRepointsContainers()
        Dim sRoot As String = Nothing
        Dim f As frmMain = Start(sRoot)
        Try
            Dim lvL As ListView = Ctl(f, "lvL"), lvR As ListView = Ctl(f, "lvR")
            Dim sOld As String = Path.Combine(sRoot, "ProjA", "part2.sldprt"), sNew As String = Path.Combine(sRoot, "ProjB", "part2.sldprt")
            Pick(f, lvR, Path.Combine(sRoot, "ProjB", "asm2.sldasm"))
            Pick(f, lvL, sOld)
            ' F6 moves into the right panel's folder under the same name and asks nothing.
            Assert.Empty(Answered(Sub() Key(lvL, Keys.F6)))
            Assert.False(File.Exists(sOld))
            Assert.Contains(sNew, File.ReadAllLines(Path.Combine(sRoot, "ProjA", "asm1.sldasm")))
            Assert.Contains(sNew, File.ReadAllLines(Path.Combine(sRoot, "ProjB", "asm2.sldasm")))
            Assert.Contains("part2", Rows(lvR))
            Assert.DoesNotContain("part2", Rows(lvL))
            ' A folder holding files stays where it is.
            Dim sProjA As String = Path.Combine(sRoot, "ProjA")
            Pick(f, lvL, sProjA)
            ' Passing lvR as the last argument makes the other panel the target, where F2 passes
            ' Nothing to rename in place.
            Answered(Sub() Run(f, "MoveRenameEntries", lvL, "ProjA", lvR))
            Assert.True(Directory.Exists(sProjA))
            Assert.False(Directory.Exists(Path.Combine(sRoot, "ProjB", "ProjA")))
        Finally
            Stop_()
        End Try
    End Sub

    <Fact>
    Public Sub F7MakesFolderAndGoesIntoIt()
        Dim sRoot As String = Nothing
        ' Start's trailing arguments are setting name, value pairs. GoToNewFolder on makes F7
        ' enter the folder it creates.
        Dim f As frmMain = Start(sRoot, "GoToNewFolder", "1")
        Try
            Dim lvL As ListView = Ctl(f, "lvL"), sDir As String = Path.Combine(sRoot, "ProjA", "New")
            Pick(f, lvL, Path.Combine(sRoot, "ProjA", "part1.sldprt"))
            Answered(Sub() Key(lvL, Keys.F7), "New")
            Assert.True(Directory.Exists(sDir))
            ' A panel's first row carries its current folder as its name, so this shows the panel
            ' is now inside New.
            Assert.Equal(sDir, lvL.Items(0).Name)
        Finally
            Stop_()
        End Try
    End Sub

    <Fact>
    Public Sub F8AndDelAskThenDeleteUnusedFileAndEmptyFolder()
        Dim sRoot As String = MakeProjects(), a As String = Path.Combine(sRoot, "ProjA")
        Dim sSub As String = Path.Combine(a, "Sub"), sIn As String = Path.Combine(sSub, "in.sldprt")
        Doc(Directory.CreateDirectory(sSub).FullName, "in.sldprt")
        ' Deletion asks first, and the recycle-bin setting is off for this test.
        Dim f As frmMain = Start(sRoot, "RequestToDelete", "1", "SendToRecycleBin", "0")
        Try
            Dim lvL As ListView = Ctl(f, "lvL"), sBad As String = Path.Combine(a, "bad.sldprt")
            ' Sub is empty when picked; a document put back into it afterwards goes with it.
            File.Move(sIn, sRoot & "_in")
            Pick(f, lvL, sSub)
            File.Move(sRoot & "_in", sIn)
            ' Answering Yes removes Sub together with the file moved back into it, and that file
            ' leaves the stored list.
            Answered(Sub() Key(lvL, Keys.Delete), "Yes")
            Assert.False(Directory.Exists(sSub))
            Assert.DoesNotContain(sIn, File.ReadAllText(StoredList(sRoot)))
            Pick(f, lvL, sBad)
            ' F8 asks with the full path, and No leaves the file in place.
            Assert.Equal({"Удалить файл" & vbNewLine & sBad & "?"}, Answered(Sub() Key(lvL, Keys.F8), "No"))
            lvL.SelectedItems.Clear() : Application.DoEvents()
            ' With no row selected, Delete opens no window and does nothing.
            Assert.Empty(Answered(Sub() Key(lvL, Keys.Delete)))                    ' no row selected
            Assert.True(File.Exists(sBad))
            Pick(f, lvL, sBad)
            ' The deleted row's index is where the following row moves up to, so the focus check
            ' compares against the row now at that index.
            Dim iNext As Integer = lvL.Items(sBad).Index
            Answered(Sub() Key(lvL, Keys.F8), "Yes")
            Assert.Equal(lvL.Items(iNext).Name, lvL.FocusedItem.Name)     ' the next row selected
            Assert.True(lvL.FocusedItem.Selected)
            Pick(f, lvL, Path.Combine(a, "OldVersions"))
            Answered(Sub() Key(lvL, Keys.Delete), "Yes")
            Assert.False(File.Exists(sBad))
            Assert.False(Directory.Exists(Path.Combine(a, "OldVersions")))
            Assert.DoesNotContain("bad", Rows(lvL))
            Assert.DoesNotContain("OldVersions", Rows(lvL))
            ' The count is taken from the form's own files array, so the deletions reached it and
            ' not only the panel.
            Assert.Equal(5, CType(GetField(f, "mArrSwFiles"), String()).Length)
        Finally
            Stop_()
        End Try
    End Sub

    <Fact>
    Public Sub CtrlRReplacesReferenceWithChosenFile()
        Dim sRoot As String = MakeProjects(), a As String = Path.Combine(sRoot, "ProjA")
        ' part3 is a fresh document with its own Part Number, used as the replacement reference.
        Doc(a, "part3.sldprt", "@Part Number=part3")
        Dim f As frmMain = Start(sRoot)
        Try
            Dim lvRefs As ListView = Ctl(f, "lvRefs")
            Dim sAsm As String = Path.Combine(a, "asm1.sldasm"), sNew As String = Path.Combine(a, "part3.sldprt")
            Pick(f, Ctl(f, "lvL"), a)
            Assert.Empty(Answered(Sub() Key(Ctl(f, "lvL"), Keys.Control Or Keys.R)))    ' not in a panel
            Pick(f, Ctl(f, "lvL"), sAsm)
            ' missing.sldprt is a reference of asm1 with no file on disk.
            Pick(f, lvRefs, Path.Combine(a, "missing.sldprt"))
            ' The first answer is the path chosen in the file dialog, and Yes confirms the
            ' replacement.
            Answered(Sub() Key(lvRefs, Keys.Control Or Keys.R), sNew, "Yes")
            Assert.Contains(sNew, File.ReadAllLines(sAsm))
            Assert.DoesNotContain(Path.Combine(a, "missing.sldprt"), File.ReadAllLines(sAsm))
            Assert.Contains("/ProjA/part3.sldprt", Rows(lvRefs))
            Answered(Sub() Key(lvRefs, Keys.Control Or Keys.F))          ' a second search agrees
            Pick(f, Ctl(f, "lvL"), sAsm)
            Assert.Contains("/ProjA/part3.sldprt", Rows(lvRefs))
            Assert.DoesNotContain("/ProjA/missing.sldprt", Rows(lvRefs))
            ' asm2 still uses part2 once asm1 no longer does.
            Pick(f, lvRefs, Path.Combine(a, "part2.sldprt"))
            Answered(Sub() Key(lvRefs, Keys.Control Or Keys.R), sNew, "Yes")
            ' part2 stays a reference after asm1 drops it, because asm2 still uses it.
            Assert.True(f.FileIsReference(Path.Combine(a, "part2.sldprt")))
        Finally
            Stop_()
        End Try
    End Sub

    <Fact>
    Public Sub CtrlShiftEDeletesOnlyEmptyOldVersionsFolders()
        Dim sRoot As String = MakeProjects(), b As String = Path.Combine(sRoot, "ProjB")
        ' An empty folder with another name must survive, since only OldVersions folders are
        ' matched.
        Directory.CreateDirectory(Path.Combine(b, "Empty"))
        ' An OldVersions folder holding a file is not empty, so it must survive too.
        Doc(Directory.CreateDirectory(Path.Combine(b, "OldVersions")).FullName, "keep.txt", "x")
        Dim f As frmMain = Start(sRoot)
        Try
            Dim lvL As ListView = Ctl(f, "lvL")
            Pick(f, lvL, Path.Combine(sRoot, "ProjA", "part1.sldprt"))
            ' Yes confirms the job and OK closes the first report. The first message gives the
            ' count found and the second the count deleted.
            Dim sMess As List(Of String) = Answered(Sub() Key(lvL, Keys.Control Or Keys.Shift Or Keys.E), "Yes", "OK")
            ' The OldVersions folder that MakeProjects puts in ProjA is the one empty match.
            Assert.False(Directory.Exists(Path.Combine(sRoot, "ProjA", "OldVersions")))
            Assert.True(Directory.Exists(Path.Combine(b, "OldVersions")))
            Assert.True(Directory.Exists(Path.Combine(b, "Empty")))
            Assert.StartsWith("Найдено пустых папок — 1", sMess(0))
            Assert.Equal("Удалено пустых папок — 1", sMess(1))
            Assert.DoesNotContain("OldVersions", Rows(lvL))
        Finally
            Stop_()
        End Try
    End Sub

    <Fact>
    Public Sub CtrlShiftHDeletesOnlyHiddenSolidWorksFiles()
        Dim sRoot As String = MakeProjects(), a As String = Path.Combine(sRoot, "ProjA")
        ' An upper-case name in another project must still be found, so the match ignores case.
        Doc(Path.Combine(sRoot, "ProjB"), "~$ASM2.SLDASM", "x")
        Doc(a, "~$notes.txt", "x")
        Doc(a, "~$lib.sldlfp", "x")
        Dim f As frmMain = Start(sRoot)
        Try
            Dim lvL As ListView = Ctl(f, "lvL"), sPart As String = Path.Combine(a, "part1.sldprt")
            Pick(f, lvL, sPart)
            Dim sMess As List(Of String) = Answered(Sub() Key(lvL, Keys.Control Or Keys.Shift Or Keys.H), "Yes", "OK")
            ' The two files deleted are ~$part1.sldprt from MakeProjects and ~$ASM2.SLDASM; the
            ' .txt and .sldlfp tilde files stay.
            Assert.Equal("Удалено файлов ~$*.SLD??? — 2", sMess(1))
            Assert.False(File.Exists(Path.Combine(a, "~$part1.sldprt")))
            Assert.False(File.Exists(Path.Combine(sRoot, "ProjB", "~$ASM2.SLDASM")))
            Assert.True(File.Exists(Path.Combine(a, "~$notes.txt")))
            Assert.True(File.Exists(Path.Combine(a, "~$lib.sldlfp")))
            Assert.DoesNotContain("~$part1", Rows(lvL))
            ' Column 4 was filled from the tilde file, so it empties once that file is gone.
            Assert.Equal("", lvL.Items(sPart).SubItems(4).Text)          ' no longer "opened by"
        Finally
            Stop_()
        End Try
    End Sub

End Class

''' <summary>
''' What the file-operation tests share: a row picked as the user picks it, a key as the window hands it
''' on, and answers to the windows the program opens (message and input boxes, the file dialog).
''' </summary>
Public Module OpsHelpers

    ''' <summary>
    ''' Non-public instance members let the tests reach Control's protected key methods and the
    ''' form's private fields.
    ''' </summary>
    Private Const NP As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic

    Public Function StoredList(ByVal sRoot As String) As String
        Return Path.Combine(sRoot, "_ProjectsPath.txt")
    End Function

    ''' <summary>The Part Number line of ffn's block in the stored list, found by its current header.</summary>
    Public Function StoredPN(ByVal sRoot As String, ByVal ffn As String) As String
        Dim s() As String = File.ReadAllLines(StoredList(sRoot))
        Return s(Array.IndexOf(s, DateSizePath(ffn)) + 1)
    End Function

    ''' <summary>lv focused (a panel showing the folder of ffn) with the row ffn alone selected, no message.</summary>
    Public Sub Pick(ByVal f As frmMain, ByVal lv As ListView, ByVal ffn As String)
        ' The whole pick runs inside Answered with no answers, so any window opening fails the
        ' Assert.Empty.
        Assert.Empty(Answered(Sub()
                                  lv.Focus()
                                  ' Only the two file panels, lvL and lvR, are sent to the file's
                                  ' folder; rows in the other lists must already be shown.
                                  If lv.Name Like "lv[LR]" Then Run(f, "GoToDirectory", lv, Path.GetDirectoryName(ffn), False)
                                  lv.SelectedItems.Clear()
                                  ' Rows are looked up by key, which is their full path. A row
                                  ' that is not shown gives Nothing and throws here.
                                  With lv.Items(ffn) : .Focused = True : .Selected = True : End With
                                  Application.DoEvents()
                              End Sub))
    End Sub

    ''' <summary>A key pressed in c: a shortcut first, else its KeyUp handlers.</summary>
    Public Sub Key(ByVal c As Control, ByVal k As Keys)
        ' The key is built as a WM_KEYDOWN message with only the key code in wParam, and the full
        ' key with modifiers goes in as keyData.
        Dim args() As Object = {Message.Create(c.Handle, &H100, New IntPtr(k And Keys.KeyCode), IntPtr.Zero), k}
        ' ProcessCmdKey returns True when a shortcut handled the key. Only otherwise is KeyUp
        ' raised, so this helper never handles a key both ways.
        If Not GetType(Control).GetMethod("ProcessCmdKey", NP).Invoke(c, args) Then
            GetType(Control).GetMethod("OnKeyUp", NP).Invoke(c, {New KeyEventArgs(k)})
        End If
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Runs a, giving each window it opens the next answer: a DialogResult name, else the text typed
    ''' (input box) or path chosen (file dialog); no answer left gives Cancel. Returns what they showed.
    ''' </summary>
    Public Function Answered(ByVal a As Action, ByVal ParamArray sAnswers() As String) As List(Of String)
        ' done holds the dialogs already answered, so each modal form gets one answer however many
        ' ticks pass while it is open.
        Dim lst As New List(Of String), q As New Queue(Of String)(sAnswers), done As New HashSet(Of Form)
        ' This forms Timer ticks on the UI thread inside a dialog's modal loop, which lets a
        ' blocking dialog be answered.
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               ' done.Add returns False for forms seen before, so each modal form
                               ' passes once. ToArray is needed because answering closes forms and
                               ' changes OpenForms.
                               For Each fm As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal AndAlso done.Add(x)).ToArray
                                   Dim s As String = If(q.Count > 0, q.Dequeue, "Cancel"), r As DialogResult
                                   ' A form with a private msgbox_text field reports that text;
                                   ' any other form reports its title.
                                   Dim fi As FieldInfo = fm.GetType.GetField("msgbox_text", NP)
                                   lst.Add(If(fi Is Nothing, fm.Text, fi.GetValue(fm)))
                                   ' An answer that parses as a DialogResult name, such as "Yes"
                                   ' or "Retry", closes the dialog with that result.
                                   If [Enum].TryParse(s, r) Then
                                       fm.DialogResult = r
                                   Else
                                       ' AndAlso binds tighter than OrElse, so the target is the
                                       ' first TextBox or the first ComboBox the user can type
                                       ' into. Its accept button is then clicked.
                                       fm.Controls.Cast(Of Control).First(Function(c) TypeOf c Is TextBox OrElse
                                           TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle <> ComboBoxStyle.DropDownList).Text = s
                                       fm.AcceptButton.PerformClick()
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            a()
        Finally
            ' The timer is disposed once a returns, even on failure, so it cannot answer windows
            ' opened by later steps.
            t.Dispose()
        End Try
        Return lst
    End Function

End Module
