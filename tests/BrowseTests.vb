' Jobs 2, 4-7, 13, 16, 19, 20, 23: browsing, containers and references, open, Explorer, show, copy path,
' select, refresh, find; each driven through the handler the user reaches.
Public Class BrowseTests

    ''' <summary>A click on the row whose text or full path is s: focus to the list, only that row selected.</summary>
    Private Shared Function Pick(ByVal lv As ListView, ByVal s As String) As ListViewItem
        ' Focus comes first. The selection is copied to an array before clearing, since
        ' unselecting rows changes SelectedItems while it is walked.
        lv.Focus()
        For Each i As ListViewItem In lv.SelectedItems.Cast(Of ListViewItem).ToArray : i.Selected = False : Next
        ' Rows match by shown text or by Name, which holds the full path. First throws when
        ' nothing matches, so a wrong name fails the test here.
        Dim it As ListViewItem = lv.Items.Cast(Of ListViewItem).First(Function(x) x.Text = s OrElse x.Name = s)
        it.Focused = True : it.Selected = True
        ' Lets queued messages from the focus and selection changes be handled before the caller
        ' checks the form.
        Application.DoEvents()
        Return it
    End Function

    Private Shared Sub Enter_(ByVal f As frmMain, ByVal lv As ListView)
        ' Character 13 is Enter, which opens the picked folder or file.
        Run(f, "lv_KeyPress", lv, New KeyPressEventArgs(ChrW(13)))
    End Sub

    ''' <summary>An explorer.exe beside the program that writes its arguments to the file returned.</summary>
    Private Shared Function FakeExplorer(ByVal sRoot As String) As String
        Dim d As String = sRoot & "_bin", ffn As String = Path.Combine(d, "explorer.exe")
        Directory.CreateDirectory(d)
        ' This is a shell script despite the .exe name: each start appends its arguments, on one
        ' line, to calls.txt beside it.
        File.WriteAllText(ffn, "#!/bin/sh" & vbLf & "echo ""$@"" >> """ & d & "/calls.txt""" & vbLf)
        Process.Start("chmod", "+x " & ffn).WaitForExit()
        ' The program's folder now points here, so it starts this explorer.exe and writes its own
        ' files here too.
        gsAppDir = d
        Return Path.Combine(d, "calls.txt")
    End Function

    Private Shared Function WaitText(ByVal ffn As String) As String
        ' Explorer runs as its own process, so the file is polled: 50 tries 100 ms apart give
        ' about five seconds. After that an empty string fails the caller's assert instead of
        ' hanging.
        For i As Integer = 1 To 50
            If File.Exists(ffn) AndAlso File.ReadAllText(ffn).Trim.Length > 0 Then Return File.ReadAllText(ffn).Trim
            Threading.Thread.Sleep(100)
        Next
        Return ""
    End Function

    <Fact>
    Public Sub BrowseFoldersInBothPanels()
        Dim sRoot As String = MakeProjects()
        ' Thirty extra files make the root list long enough to scroll, which the focused-item
        ' check needs.
        For i As Integer = 1 To 30 : Doc(sRoot, "z" & i & ".txt") : Next
        Dim f As frmMain = Start(sRoot)
        Try
            Dim lvL As ListView = Ctl(f, "lvL"), cb As ComboBox = Ctl(f, "cbPjL")
            Pick(lvL, "ProjA") : Enter_(f, lvL)
            Assert.Equal("/ProjA\*.*", Ctl(f, "lblL").Text)
            Assert.Equal("Папок: 0 из 1, файлов: 0 из 7", Ctl(f, "lblCountL").Text)
            Assert.Equal("/ProjA", Ctl(f, "lblRelPathCont").Text.Trim)
            Pick(lvL, "OldVersions") : Enter_(f, lvL)
            ' Top from inside OldVersions goes to the first project in the combo box, not to the
            ' projects root.
            Run(f, "btnTopDir_Click", Ctl(f, "btnTopDirL"), Nothing)
            Assert.Equal("/" & cb.Items(0) & "\*.*", Ctl(f, "lblL").Text)
            ' Going up from the project returns to the root and selects the folder just left.
            Pick(lvL, "..") : Run(f, "lvPanel_MouseDoubleClick", lvL, Nothing)
            Assert.Equal("\*.*", Ctl(f, "lblL").Text)
            Assert.Equal(cb.Items(0), lvL.SelectedItems(0).Text)
            ' The last row is focused while the list shows its top and focus is elsewhere. The
            ' button must refocus the list and scroll to that row, so the top row index becomes
            ' non-zero.
            Pick(lvL, lvL.Items(lvL.Items.Count - 1).Text) : lvL.Items(0).EnsureVisible()
            Ctl(f, "lvCons").Focus()
            Run(f, "btnShowFocusedItem_Click", Ctl(f, "btnShowFocusedItemL"), Nothing)
            Assert.True(lvL.Focused AndAlso lvL.TopItem.Index > 0)
            cb.SelectedIndex = 1 : Application.DoEvents()
            Assert.Equal("/" & cb.Items(1) & "\*.*", Ctl(f, "lblL").Text)
            ' Each As button makes both panels show one folder. The second runs after the left
            ' panel went up to the root, so the panels differ beforehand.
            Run(f, "btnAsOther_Click", Ctl(f, "btnAsL"), Nothing)
            Assert.Equal(Ctl(f, "lblL").Text, Ctl(f, "lblR").Text)
            Run(f, "btnUpDir_Click", Ctl(f, "btnUpDirL"), Nothing)
            Assert.Equal("\*.*", Ctl(f, "lblL").Text)
            Run(f, "btnAsOther_Click", Ctl(f, "btnAsR"), Nothing)
            Assert.Equal(Ctl(f, "lblR").Text, Ctl(f, "lblL").Text)
            ' A projects folder without SolidWorks files lists no projects: Top stays where it is.
            Stop_()
            Answered(Sub() f = Start(Directory.CreateDirectory(sRoot & "_0").FullName))
            Run(f, "btnTopDir_Click", Ctl(f, "btnTopDirL"), Nothing)
            Assert.Equal("\*.*", Ctl(f, "lblL").Text)
        Finally
            Stop_()
        End Try
    End Sub

    <Fact>
    Public Sub ContainersAndReferencesOfSelection()
        Dim sRoot As String = MakeProjects(), a As String = Path.Combine(sRoot, "ProjA"), b As String = Path.Combine(sRoot, "ProjB")
        ' asm2 refers to a ProjA part, to "notes" with no extension, and to the ProjB "p
        ' [1].sldprt", whose brackets and space must be taken literally.
        Doc(b, "asm2.sldasm", Path.Combine(a, "part2.sldprt"), Path.Combine(a, "notes"), Path.Combine(b, "p [1].sldprt"))
        Doc(a, "p [1].sldprt") : Doc(b, "p [1].sldprt")                       ' one name in two folders
        Doc(a, "ASM1B.SLDDRW", Path.Combine(a, "asm1.sldasm"))               ' as SolidWorks writes it
        Dim f As frmMain = Start(sRoot, "ShowReferencesBySelFolder", "1")
        Try
            Dim lvL As ListView = Ctl(f, "lvL"), lvCons As ListView = Ctl(f, "lvCons"), lvRefs As ListView = Ctl(f, "lvRefs")
            Pick(lvL, "ProjB")
            Assert.Equal({"Показ контейнеров для папок отключен в настройках"}, Rows(lvCons))
            Assert.Equal({"/ProjA/notes", "/ProjA/part2.sldprt", "/ProjB/p [1].sldprt"}, Rows(lvRefs))
            Pick(lvL, "ProjA") : Enter_(f, lvL)
            Pick(lvL, Path.Combine(sRoot, "ProjA", "asm1.sldasm"))
            ' The order is not ordinal: "asm1.slddrw" comes before "ASM1B.SLDDRW", which an
            ' ordinal sort would put first.
            Assert.Equal({"/ProjA/asm1.slddrw", "/ProjA/ASM1B.SLDDRW"}, Rows(lvCons))
            ' A reference to no existing file and a non-SolidWorks file are listed while their
            ' check boxes are on.
            Assert.Equal({"/ProjA/missing.sldprt", "/ProjA/part1.sldprt", "/ProjA/part2.sldprt", "/ProjA/spec.txt"}, Rows(lvRefs))
            Ctl(f, "chkMissingRefs").Checked = False
            Ctl(f, "chkFilesNoSW").Checked = False
            Assert.Equal({"/ProjA/part1.sldprt", "/ProjA/part2.sldprt"}, Rows(lvRefs))
            Ctl(f, "chkShowSlddrw").Checked = False
            ' asm1's only containers are drawings, so hiding drawings leaves just the message row.
            Assert.Equal({"Контейнеры не найдены"}, Rows(lvCons))
            Ctl(f, "chkConsWithFileName").Checked = True
            ' Matched by file name, the ProjA copy of "p [1].sldprt" gets asm2 as a container,
            ' though asm2 lists the ProjB copy.
            Pick(lvL, Path.Combine(a, "p [1].sldprt"))
            Assert.Equal({"/ProjB/asm2.sldasm"}, Rows(lvCons))
        Finally
            Stop_()
        End Try
    End Sub

    <Fact>
    Public Sub OpenFileWritesOpenedFileNames()
        Dim sRoot As String = Nothing
        ' Start fills sRoot, which is used below; the setting turns on the log of opened files.
        Dim f As frmMain = Start(sRoot, "WriteOpenFileNames", "1")
        Try
            Dim lvL As ListView = Ctl(f, "lvL"), a As String = Path.Combine(sRoot, "ProjA")
            ' Because the fake is installed after start, its folder receives both the opened-file
            ' log and any Explorer call.
            FakeExplorer(sRoot)
            Pick(lvL, "ProjA") : Enter_(f, lvL)
            Pick(lvL, Path.Combine(a, "asm1.sldasm")) : Enter_(f, lvL)
            Pick(Ctl(f, "lvRefs"), "/ProjA/part1.sldprt")
            Run(f, "lvConsRefs_MouseDoubleClick", Ctl(f, "lvRefs"), Nothing)
            ' One file is opened by Enter in the panel and one by a double-click among the
            ' references, and they are logged in that order.
            Assert.Equal({Path.Combine(a, "asm1.sldasm"), Path.Combine(a, "part1.sldprt")}, File.ReadAllLines(Path.Combine(gsAppDir, "_OpenedFiles.log")))
        Finally
            Stop_()
        End Try
    End Sub

    <Fact>
    Public Sub OpenFolderInExplorer()
        Dim sRoot As String = Nothing
        Dim f As frmMain = Start(sRoot)
        Try
            Dim lvL As ListView = Ctl(f, "lvL"), sCalls As String = FakeExplorer(sRoot)
            Pick(lvL, "ProjA") : Enter_(f, lvL)
            Pick(lvL, Path.Combine(sRoot, "ProjA", "part1.sldprt"))
            Run(f, "mnuFileOpenFold_Click", Ctl(f, "mnuFileOpenFold"), Nothing)
            ' The full path follows "/select," directly.
            Assert.Equal("/select," & Path.Combine(sRoot, "ProjA", "part1.sldprt"), WaitText(sCalls))
        Finally
            Stop_()
        End Try
    End Sub

    <Fact>
    Public Sub HelpManualOpensThroughExplorer()
        Dim sRoot As String = Nothing
        Dim f As frmMain = Start(sRoot)
        Try
            Dim sCalls As String = FakeExplorer(sRoot), sName As String = "Файловый Коммандер 2 " & gsAppVer & ".pdf"
            ' The manual is looked for in the program's folder, which is now the fake's, so the
            ' shipped copy goes there.
            File.Copy(Path.Combine(Application.StartupPath, sName), Path.Combine(gsAppDir, sName))   ' as the build ships it
            Assert.Empty(Answered(Sub() Key(Ctl(f, "lvL"), Keys.Control Or Keys.M)))
            Assert.Equal(Path.Combine(gsAppDir, sName), WaitText(sCalls))
            File.Delete(Path.Combine(gsAppDir, sName))
            ' With the file gone, the menu command gives exactly this one message.
            Assert.Equal({"Руководство пользователя не найдено"}, Answered(Sub() CType(Ctl(f, "mnuHelpManual"), ToolStripMenuItem).PerformClick()))
        Finally
            Stop_()
        End Try
    End Sub

    <Fact>
    Public Sub ShowFileContainerAndReferenceOnPanel()
        Dim sRoot As String = Nothing
        Dim f As frmMain = Start(sRoot)
        Try
            Dim lvL As ListView = Ctl(f, "lvL"), lvR As ListView = Ctl(f, "lvR")
            Pick(lvL, "ProjA") : Enter_(f, lvL)
            Pick(lvL, Path.Combine(sRoot, "ProjA", "part2.sldprt"))
            Pick(Ctl(f, "lvCons"), "/ProjB/asm2.sldasm")
            Run(f, "mnuFileShow_Click", Ctl(f, "mnuFileShow"), Nothing)
            Assert.Equal("/ProjB\*.*", Ctl(f, "lblR").Text)
            Assert.Equal(Path.Combine(sRoot, "ProjB", "asm2.sldasm"), lvR.FocusedItem.Name)
            ' Run from the Refer item, the same handler shows part2, the file whose containers
            ' were listed, so it tells the two items apart by sender.
            Run(f, "mnuFileShow_Click", Ctl(f, "mnuFileShowRefer"), Nothing)
            Assert.Equal("/ProjA\*.*", Ctl(f, "lblR").Text)
            Assert.Equal(Path.Combine(sRoot, "ProjA", "part2.sldprt"), lvR.FocusedItem.Name)
        Finally
            Stop_()
        End Try
    End Sub

    <Fact>
    Public Sub CopyPathToClipboard()
        Dim sRoot As String = Nothing
        Dim f As frmMain = Start(sRoot)
        Try
            Dim lvL As ListView = Ctl(f, "lvL")
            Pick(lvL, "ProjA") : Enter_(f, lvL)
            Pick(lvL, Path.Combine(sRoot, "ProjA", "spec.txt"))
            Run(f, "mnuFileCopyPath_Click", Ctl(f, "mnuFileCopyPath"), Nothing)
            Assert.Equal(Path.Combine(sRoot, "ProjA", "spec.txt"), Clipboard.GetText)
        Finally
            Stop_()
        End Try
    End Sub

    <Fact>
    Public Sub SelectFilesByKind()
        Dim sRoot As String = MakeProjects()
        ' ProjA now has eight files, and the upper-case part must still count as a part.
        Doc(Path.Combine(sRoot, "ProjA"), "BIG.SLDPRT")                      ' as SolidWorks writes it
        Dim f As frmMain = Start(sRoot)
        Try
            Dim lvL As ListView = Ctl(f, "lvL")
            Pick(lvL, "ProjA") : Enter_(f, lvL)
            ' Each entry gives a menu name and the expected selection: assemblies 1, parts 5
            ' including BIG, drawings 1, both 6, and all files 7 = 1+5+1, leaving one of the eight
            ' unselected.
            For Each s As String In {"mnuSelAllFiles 7", "mnuSelOnlyAssm 1", "mnuSelOnlyPart 5", "mnuSelOnlyDraw 1", "mnuSelAssmPart 6"}
                Run(f, "mnuSelect_Click", Ctl(f, s.Split(" "c)(0)), Nothing)
                Assert.Equal("Папок: 0 из 1, файлов: " & s.Split(" "c)(1) & " из 8", Ctl(f, "lblCountL").Text)
            Next
            ' A check box focused, or the references list with its one row of text: nothing to select.
            For Each c As Control In {Ctl(f, "chkFilesSw"), Ctl(f, "lvRefs")}
                c.Focus() : Application.DoEvents()
                Run(f, "mnuSelect_Click", Ctl(f, "mnuSelAllFiles"), Nothing)
            Next
            ' Neither focus gives the command rows to select, so the references list stays
            ' unselected.
            Assert.Empty(CType(Ctl(f, "lvRefs"), ListView).SelectedItems)
        Finally
            Stop_()
        End Try
    End Sub

    <Fact>
    Public Sub RefreshBothPanels()
        Dim sRoot As String = Nothing
        Dim f As frmMain = Start(sRoot)
        Try
            Dim lvL As ListView = Ctl(f, "lvL")
            Pick(lvL, "ProjA") : Enter_(f, lvL)
            ' A part and a folder made after the panels were filled appear only through the
            ' refresh.
            Doc(Path.Combine(sRoot, "ProjA"), "new.sldprt")
            Directory.CreateDirectory(Path.Combine(sRoot, "ProjC"))
            Run(f, "mnuCmdRefresh_Click", Ctl(f, "mnuCmdRefresh"), Nothing)
            ' Row text is the name without its extension.
            Assert.Contains("new", Rows(lvL))
            Assert.Contains("ProjC", Rows(Ctl(f, "lvR")))
            ' The right panel's folder is gone: the left one is still refreshed, one message says why.
            Run(f, "GoToDirectory", Ctl(f, "lvR"), Path.Combine(sRoot, "ProjC"), False)
            Directory.Delete(Path.Combine(sRoot, "ProjC"))
            Doc(Path.Combine(sRoot, "ProjA"), "new2.sldprt")
            Assert.Single(Answered(Sub() Run(f, "mnuCmdRefresh_Click", Ctl(f, "mnuCmdRefresh"), Nothing)))
            Assert.Contains("new2", Rows(lvL))
        Finally
            Stop_()
        End Try
    End Sub

    <Fact>
    Public Sub FindFilesGoesToChosenFile()
        Dim sRoot As String = Nothing
        Dim f As frmMain = Start(sRoot)
        Dim ff As New frmFind
        Try
            ff.txtMask.Text = "*2*"
            ff.FindFiles()
            ' There is one match in each project, sorted by path.
            Assert.Equal({"/ProjA/part2.sldprt", "/ProjB/asm2.sldasm"}, ff.lstFiles.Items.Cast(Of String).ToArray)
            ff.lstFiles.SelectedIndex = 1
            ' Choosing the second result moves the main form's left panel to ProjB and selects
            ' asm2 there.
            ff.ChooseFile()
            Assert.Equal("/ProjB\*.*", Ctl(f, "lblL").Text)
            Assert.Equal(Path.Combine(sRoot, "ProjB", "asm2.sldasm"), CType(Ctl(f, "lvL"), ListView).SelectedItems(0).Name)
        Finally
            ff.Dispose()
            Stop_()
        End Try
    End Sub

End Class
