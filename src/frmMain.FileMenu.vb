' Implements the File and Select menus, with their popup twins, for a two-panel browser over the
' projects folder. FindFilesAndRefs builds the shared file array mArrSwFiles from a stored list or
' a disk scan, fills the two project combo boxes and runs the reference search into lvCons and
' lvRefs. The file handlers find the focused panel through ListViewFocused and act on the disk.
' Copy, delete and the reference handlers then update mArrSwFiles, mArrSwPnums, the container and
' reference arrays and the files list, write the projects list file, log the action and refill the
' panels. Flags such as mbLoad, mbCopy, mbMoveRename, mbMakeDirectory and mbSelectFiles are raised
' around the work and lowered after it.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Text

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the file array and the container and reference lists. mbLoad stays True while the
    ''' search runs. The stored list from TeldenexFilesList is tried first, and a recursive disk
    ''' scan is used only when it is empty. Candidates are filtered, sorted and handed to
    ''' FindReferences, and then the panels are refreshed and the using and reference lists are
    ''' filled.
    ''' </summary>
    Private Sub FindFilesAndRefs()

        ' files find for ListViews content
        ' ================================
        mbLoad = True
        ' mbFindWasExec stays False until the search ends; both the normal path and the early-exit
        ' path set it back to True at PathEndPoint.
        mbFindWasExec = False
        Dim i As Integer

        ' clearing the ListViews content
        '
        With lvCons
            ' Each list gets one placeholder row. Later steps overwrite Items(0).Text with
            ' progress text, so this row must exist before the scan starts.
            .Columns(0).Text = CONS_S1
            With .Items
                .Clear()
                .Add("Загрузка списка файлов ...")
            End With
        End With
        With lvRefs
            .Columns(0).Text = REFS_S1
            With .Items
                .Clear()
                .Add("Загрузка списка файлов ...")
            End With
        End With

        ' The repaint makes the placeholder visible before the long, blocking search starts on the
        ' UI thread.
        Refresh()

        ' get files list
        '
        Dim arrLstFiles() As String = TeldenexFilesList("")
        ' The "*.sld???" disk pattern is loose on purpose; the Like mask below narrows the result
        ' to the wanted extensions.
        If ArrayIsEmpty(arrLstFiles) Then
            lvCons.Items(0).Text = "Поиск файлов SolidWorks ..."
            lvRefs.Items(0).Text = "Поиск файлов SolidWorks ..."
            Refresh()
            arrLstFiles = DirectoryGetFiles(gsProjectsPath & Path.DirectorySeparatorChar, "*.sld???", SearchOption.AllDirectories)
        End If

        ' if files list is empty
        '
        If ArrayIsEmpty(arrLstFiles) Then
            ' With no files the user is told, both lists are emptied, and the jump skips the
            ' search while still resetting the cursor and flags.
            MessExcl(FILES_NOT_FOUND, MessageBoxButtons.OK)
            lvCons.Items.Clear()
            lvRefs.Items.Clear()
            GoTo PathEndPoint
        End If

        ' there were files in the list
        ' --------------------------------------
        Dim iEnd As Integer = MINUS_1
        ' The array is sized for every candidate, and iEnd tracks the last index filled. It starts
        ' before 0, so the count is iEnd + 1, and the array is cut to that length after the loop.
        ReDim mArrSwFiles(arrLstFiles.GetUpperBound(0))
        Dim arrProjectNames() As String

        Try

            ' search SolidWorks files
            '

            Dim sSearchMask As String = LikeLiteral(gsProjectsPath) & "*.[sS][lL][dD][aApPdD][sSrR][mMtTwW]"
            Dim file As String

            ' A path is kept only if it starts with the projects path, as made into a pattern by
            ' LikeLiteral, and has "sld" plus one of a/p/d, one of s/r and one of m/t/w in any
            ' case. For example "…\P1\a.SLDPRT" passes, while "…\P1\a.sldbak" fails at the "b".
            For Each file In arrLstFiles
                If file Like sSearchMask Then
                    iEnd += 1
                    mArrSwFiles(iEnd) = file
                End If
            Next

            ' Each top-level folder of the projects path counts as a project. Only its folder name
            ' goes into the combo boxes; the full paths stay in mProjectsPaths.
            mProjectsPaths = Directory.GetDirectories(gsProjectsPath, "*", SearchOption.TopDirectoryOnly)
            Dim iEndProjects As Integer = mProjectsPaths.GetUpperBound(0)
            ReDim arrProjectNames(iEndProjects)
            For i = 0 To iEndProjects
                arrProjectNames(i) = Path.GetFileName(mProjectsPaths(i))
            Next

            cbPjL.Items.Clear()
            cbPjR.Items.Clear()
            Dim project As String
            ' BeginUpdate and EndUpdate hold back repainting while the two combo boxes are filled
            ' one item at a time.
            cbPjR.BeginUpdate()
            cbPjL.BeginUpdate()
            For Each project In arrProjectNames
                ' In a single-line If, every statement after Then belongs to the condition, so
                ' both Adds run only for a non-Nothing name.
                If Not project Is Nothing Then cbPjL.Items.Add(project) : cbPjR.Items.Add(project)
            Next
            cbPjR.EndUpdate()
            cbPjL.EndUpdate()

            ' array mArrSwFiles truncation
            '
            ReDim Preserve mArrSwFiles(iEnd)

        Catch ex As Exception
        End Try
        ' The count shown is iEnd + 1, so a last index of 41 reports 42 files.
        lvCons.Items(0).Text = "Найдено файлов SolidWorks — " & (iEnd + 1).ToString
        lvRefs.Items(0).Text = "Найдено файлов SolidWorks — " & (iEnd + 1).ToString
        Refresh()

        ' Turning sorting off keeps the status rows added next in insertion order under the first
        ' row.
        lvCons.Sorting = SortOrder.None
        lvRefs.Sorting = SortOrder.None

        ' These four rows are handed to FindReferences along with the arrays, so it has rows for
        ' found and time text in each list.
        Dim lviConsFound As ListViewItem = lvCons.Items.Add("Поиск контейнеров ... ")
        Dim lviConsTime As ListViewItem = lvCons.Items.Add("Время поиска      ")

        Dim lviRefsFound As ListViewItem = lvRefs.Items.Add("Поиск ссылок ... ")
        Dim lviRefsTime As ListViewItem = lvRefs.Items.Add("Время поиска      ")

        ' logErrors gathers per-file failures from FindReferences. It is shown only when
        ' mbShowSearchReport is set and the log is not empty.
        Dim logErrors As New StringBuilder

        Refresh()

        ' The file array is sorted with a case-insensitive current-culture comparer before the
        ' search. The copy handler later re-sorts mArrSwFiles and mArrSwPnums together with the
        ' same comparer, so the two arrays stay paired by index.
        Array.Sort(mArrSwFiles, StringComparer.CurrentCultureIgnoreCase)
        FindReferences(mArrSwFiles, mArrSwPnums, mArrSwCons, mArrSwRefs, lviConsFound, lviConsTime, lviRefsFound, lviRefsTime, logErrors)
        ' AppExit is checked after each long step so a close request during the search skips the
        ' rest.
        If AppExit() Then GoTo PathEndPoint

        If mbShowSearchReport Then
            If logErrors.Length > 0 Then
                MessExcl(NOT_DATA_FROM_FILES & vbNewLine & logErrors.ToString, MessageBoxButtons.OK)
            End If
        End If

        ' The flags are cleared before the refresh handler is called directly with Nothing
        ' arguments, so that handler sees a finished search rather than a load in progress.
        mbLoad = False
        mbFindWasExec = True

        mnuCmdRefresh_Click(Nothing, Nothing)
        If AppExit() Then GoTo PathEndPoint

        Cursor = Cursors.WaitCursor

        FillingListViewUsingAndRefs()

' Every exit path passes through here, so the cursor and both flags are always restored.
PathEndPoint:

        Cursor = Cursors.Default
        mbLoad = False
        mbFindWasExec = True

    End Sub

    ''' <summary>
    ''' Just before the menu opens, its sub-items are enabled or disabled for the focused list view.
    ''' When no list view has focus, the items keep their previous state.
    ''' </summary>
    Private Sub mnuFile_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFile.DropDownOpening

        Dim lvFocus As ListView = Nothing
        Dim sSelectedText As String = String.Empty
        Dim lvOther As ListView = Nothing
        Dim ffnSelected As String = String.Empty
        If ListViewFocused(lvFocus, sSelectedText, lvOther, ffnSelected) Then
            FileSubMenusEnabled(lvFocus)
        End If
    End Sub

    ''' <summary>
    ''' Does the same job as mnuFile_DropDownOpening for the context menu; the Opening event is
    ''' never cancelled.
    ''' </summary>
    Private Sub popupFile_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles popupFile.Opening

        Dim lvFocus As ListView = Nothing
        Dim sSelectedText As String = String.Empty
        Dim lvOther As ListView = Nothing
        Dim ffnSelected As String = String.Empty
        If ListViewFocused(lvFocus, sSelectedText, lvOther, ffnSelected) Then
            FileSubMenusEnabled(lvFocus)
        End If
    End Sub

    Private Sub mnuFileOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
    mnuFileOpen.Click, mnuFileOpenUsing.Click, mnuFileOpenRefer.Click, popupFileOpen.Click, popupFileOpenUsing.Click, popupFileOpenRefer.Click

        ' Each open item carries its target path in Tag. The late-bound sender.Tag compiles only
        ' because Option Strict is Off.
        ProcessStart(sender.Tag.ToString)
    End Sub

    Private Sub mnuFileOpenFold_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileOpenFold.Click, popupFileOpenFold.Click

        ' Tag holds the folder path that is passed on to ExplorerOpen.
        ExplorerOpen(CType(sender, ToolStripMenuItem).Tag)
    End Sub

    Private Sub mnuFileShow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
    mnuFileShowUsing.Click, popupFileShowUsing.Click, mnuFileShowRefer.Click, popupFileShowRefer.Click, mnuFileShow.Click, popupFileShow.Click

        ' The panel is chosen by HideSelection. lvL is used when its flag is set; otherwise lvR is
        ' used if its flag is set. The panel is then moved to the target's folder, and the target
        ' row is found and shown in bold.
        Dim lv As ListView = Nothing
        With lvL
            If .HideSelection Then
                lv = lvL
            Else
                If lvR.HideSelection Then lv = lvR
            End If
        End With
        Dim sBrowse As String = sender.Tag
        GoToDirectory(lv, Path.GetDirectoryName(sBrowse), False)
        ' Items.Find matches the item key (Name), which here holds the full path. A False second
        ' argument skips searching the subitems.
        Dim lvis() As ListViewItem = lv.Items.Find(sBrowse, False)
        If (Not lvis Is Nothing) AndAlso (lvis.Length > 0) Then
            With lvis(0)
                .EnsureVisible()
                .Focused = True
                .Font = New Font(.Font, FontStyle.Bold)
            End With
        End If
    End Sub

    ' rename file in the project

    Private Function ReplaceContinue() As Boolean
        ' Returns True at once only when all six display checkboxes are checked. The chain stops
        ' at the first unchecked box, and the user is then asked to confirm through a Yes/No
        ' warning. Rename, move and part-number-to-name all call this first.
        With chkShowSldasm
            ReplaceContinue = .Checked
        End With
        If ReplaceContinue Then ReplaceContinue = chkShowSldasmOLE.Checked
        If ReplaceContinue Then ReplaceContinue = chkShowSldprtOLE.Checked
        If ReplaceContinue Then ReplaceContinue = chkShowSldprtSldprt.Checked
        If ReplaceContinue Then ReplaceContinue = chkShowSldprtSldasm.Checked
        If ReplaceContinue Then ReplaceContinue = chkShowSlddrw.Checked
        If Not ReplaceContinue Then ReplaceContinue = (MessExcl(ATTENTION, MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes)
    End Function

    Private Sub mnuFileRename_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileRename.Click, popupFileRename.Click

        If Not ReplaceContinue() Then Exit Sub

        Dim lvFocus As ListView = Nothing

        Dim sSelectedText As String = String.Empty
        Dim lvOther As ListView = Nothing
        Dim ffnSelected As String = String.Empty

        If Not ListViewFocused(lvFocus, sSelectedText, lvOther, ffnSelected) Then Exit Sub

        ' The input is prefilled with the current name. An empty answer cancels, and so does the
        ' same name in a case-insensitive match.
        Dim sNewName As String = InputEntryName(INPUT_FILE_NAME, sSelectedText)

        If sNewName.Length = 0 Then Exit Sub
        If sNewName.Equals(sSelectedText, StringComparison.CurrentCultureIgnoreCase) Then Exit Sub

        ' mbMoveRename is raised around MoveRenameEntries and the checkboxes are disabled. Passing
        ' Nothing as the target list makes this a rename in place, while the move handler passes
        ' lvOther.
        mbMoveRename = True
        Cursor = Cursors.WaitCursor
        Refresh()
        CheckBoxesConsRefsEnabled(False)
        MoveRenameEntries(lvFocus, sNewName, Nothing)
        mbMoveRename = False
        Cursor = Cursors.Default
        CheckBoxesConsRefsEnabled(True)
    End Sub

    ' copy file into project

    Private Sub mnuFileCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileCopy.Click, popupFileCopy.Click

        ' Copies the focused file into the folder shown in the other panel under a name the user
        ' types, then keeps every cached array in step with the new file.
        Dim sSelectedText As String = String.Empty
        Dim ffnSelected As String = String.Empty
        Dim ffnNew As String = String.Empty
        Dim lvFocus As ListView = Nothing
        Dim lvOther As ListView = Nothing

        If Not ListViewFocused(lvFocus, sSelectedText, lvOther, ffnSelected) Then Exit Sub

        Dim sNewName As String = InputEntryName(INPUT_FILE_NAME, sSelectedText)
        If sNewName.Length = 0 Then Exit Sub

        ' The other panel's first row carries its current folder in Name, and that folder is the
        ' copy target.
        Dim sDirNew As String = lvOther.Items(0).Name
        ' The new name keeps the extension of the source file. For example, "A1" typed for a
        ' source "x.sldprt" gives "A1.sldprt" in sDirNew.
        ffnNew = PathCombine(sDirNew, sNewName & Path.GetExtension(ffnSelected))

        ' An existing target is never overwritten; the user is told and the copy stops.
        If FileExists(ffnNew, False) Then
            MessExcl(FILE_WITH_NAME & vbNewLine & sNewName & vbNewLine & ALREADY_EXIST, MessageBoxButtons.OK)
            Exit Sub
        End If

        mbCopy = True
        Cursor = Cursors.WaitCursor
        Refresh()

        CheckBoxesConsRefsEnabled(False)

        If Not FileCopy(ffnSelected, ffnNew, False) Then
            MessExcl("Файл не скопирован в папку" & vbNewLine & _
                     sDirNew & vbNewLine & _
                     "Провертье права доступа.", MessageBoxButtons.OK)
        Else

            ' file was copied into other folder
            '

            ' update mArrSwFiles and mArrSwPnums arrays
            '
            Dim sPartNumber As String = PartNumberFromSwFiles(ffnSelected)
            ' The copy is appended to both arrays and inherits the source's part number. Sorting
            ' the files as keys with the part numbers as items keeps each part number beside its
            ' file.
            ReDim Preserve mArrSwFiles(mArrSwFiles.GetUpperBound(0) + 1)
            mArrSwFiles(mArrSwFiles.GetUpperBound(0)) = ffnNew
            ReDim Preserve mArrSwPnums(mArrSwPnums.GetUpperBound(0) + 1)
            mArrSwPnums(mArrSwPnums.GetUpperBound(0)) = sPartNumber
            Array.Sort(mArrSwFiles, mArrSwPnums, StringComparer.CurrentCultureIgnoreCase)

            ' update containers and references arrays
            '
            UpdateArraysConsRefs(ffnSelected, ffnNew, "", "", True)

            ' update files list
            '
            Dim sDateSizePath As String = DateSizePath(ffnSelected)
            ' The files-list entry is found through the source file's date-size-path key, and
            ' ffnNew is given as the new path. The projects list file is then written to disk.
            UpdateArrayFilesListNew(sDateSizePath, String.Empty, String.Empty, String.Empty, ffnNew)
            FileWriteProjectsPathTXT()

            ' messaging in the log file
            '
            FileLogAppend("Копирование файла  " & ffnSelected & "  ==>  " & ffnNew)

            ' fill in refreshed lists
            '
            Dim iTopIndexOther As Integer = lvOther.TopItem.Index
            ' When both panels show the same folder, both are refilled; otherwise only the target
            ' panel is.
            If lvL.Items(0).Name.Equals(lvR.Items(0).Name, StringComparison.CurrentCultureIgnoreCase) Then
                Dim iTopIndexFocus As Integer = lvFocus.TopItem.Index
                FillingPanels(sDirNew, lvL, sDirNew, lvR)
                With lvFocus
                    ' Scrolling to the last row and then to the saved top index brings the saved
                    ' row back to the top, so the view does not jump after refilling.
                    .Items(.Items.Count - 1).EnsureVisible()
                    .Items(iTopIndexFocus).EnsureVisible()
                End With
            Else
                FillingPanels(sDirNew, lvOther, String.Empty, Nothing)
            End If

            With lvOther
                .Items(.Items.Count - 1).EnsureVisible()
                .Items(iTopIndexOther).EnsureVisible()
                ' The new row is found by its full-path key and becomes the focused and selected
                ' row.
                If ffnNew.Length > 0 Then
                    .Items(ffnNew).Focused = True
                    .Items(ffnNew).Selected = True
                End If
                .Select()
            End With

            Refresh()

        End If

        mbCopy = False
        Cursor = Cursors.Default

        CheckBoxesConsRefsEnabled(True)

    End Sub

    ' move file from one project to other
    ' without renaming

    Private Sub mnuFileMove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileMove.Click, popupFileMove.Click, mnuFileMoveRequest.Click, popupFileMoveRequest.Click

        ' Moves the focused entry to the other panel's folder and keeps its name. The two Request
        ' items first ask for a new name, and an empty answer cancels.
        If Not ReplaceContinue() Then Exit Sub

        Dim lvFocus As ListView = Nothing
        Dim lvOther As ListView = Nothing

        Dim ffnSelected As String = String.Empty
        Dim sSelectedText As String = String.Empty
        If Not ListViewFocused(lvFocus, sSelectedText, lvOther, ffnSelected) Then Exit Sub

        Dim sNewName As String = sSelectedText
        If sender Is mnuFileMoveRequest Or sender Is popupFileMoveRequest Then
            sNewName = InputEntryName(INPUT_FILE_NAME_AFTER_MOVE, sSelectedText)
        End If
        If sNewName.Length = 0 Then Exit Sub

        mbMoveRename = True

        Cursor = Cursors.WaitCursor
        CheckBoxesConsRefsEnabled(False)
        MoveRenameEntries(lvFocus, sNewName, lvOther)

        mbMoveRename = False

        Cursor = Cursors.Default
        CheckBoxesConsRefsEnabled(True)
    End Sub

    ' make directory in the project

    Private Sub mnuFileMakeDir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileMakeDir.Click, popupFileMakeDir.Click

        ' mbMakeDirectory is raised and the checkboxes are disabled only while MakeDirectory runs.
        mbMakeDirectory = True
        CheckBoxesConsRefsEnabled(False)
        MakeDirectory()
        mbMakeDirectory = False
        CheckBoxesConsRefsEnabled(True)
    End Sub

    ' delete file or directory

    Private Sub mnuFileDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileDelete.Click, popupFileDelete.Click

        Dim ffnSelected As String = String.Empty
        Dim lvFocus As ListView = Nothing
        Dim sSelectedText As String = String.Empty
        Dim lvOther As ListView = Nothing
        ' Deletes the focused file or folder. Any failed delete jumps to the end and leaves the
        ' lists as they are.
        If Not ListViewFocused(lvFocus, sSelectedText, lvOther, ffnSelected) Then Exit Sub

        Cursor = Cursors.WaitCursor
        CheckBoxesConsRefsEnabled(False)

        Dim arrDeletedFiles() As String = Nothing

        ' A path that is not an existing file is treated as a folder. Its matching files are
        ' collected recursively before the folder is deleted, so they can still be removed from
        ' the arrays afterwards.
        If FileExists(ffnSelected, False) Then
            If Not FileDelete(ffnSelected, True, gbRequestToDelete) Then GoTo PathEndPoint
            ReDim arrDeletedFiles(0)
            arrDeletedFiles(0) = ffnSelected
        Else
            arrDeletedFiles = Directory.GetFiles(ffnSelected, "*.sld???", SearchOption.AllDirectories)
            If Not DirectoryDelete(ffnSelected, True, True, gbRequestToDelete) Then GoTo PathEndPoint
        End If

        ' Deleting a folder with no matching files skips the array updates but still removes the
        ' row from the panel.
        If ArrayIsEmpty(arrDeletedFiles) Then GoTo PathListsUpdate

        Dim bFileDeleted As Boolean = False
        Dim i As Integer
        For i = 0 To arrDeletedFiles.GetUpperBound(0)
            ' Only files with the wanted extensions touch the arrays. Each one is passed with
            ' empty replacement values to the file, container and reference updaters and to the
            ' files-list updater.
            If arrDeletedFiles(i) Like "*.[sS][lL][dD][aApPdD][sSrR][mMtTwW]" Then

                UpdateArraySwFiles(arrDeletedFiles(i), String.Empty)
                UpdateArraysConsRefs(arrDeletedFiles(i), String.Empty, String.Empty, String.Empty, False)

                Dim sDateSizePath As String = DateSizePath(arrDeletedFiles(i))
                UpdateArrayFilesListNew(sDateSizePath, String.Empty, String.Empty, String.Empty, String.Empty)

                If Not bFileDeleted Then bFileDeleted = True

            End If
        Next
        ' The projects list is written and one log line is added once, after the loop, if any file
        ' was removed. The log line names the selected path, whether it was a file or a folder.
        If bFileDeleted Then
            FileWriteProjectsPathTXT()
            FileLogAppend("Удаление файла  " & ffnSelected)
        End If

PathListsUpdate:

        Dim ffnSelectedNow As String = String.Empty
        sSelectedText = String.Empty
        ListViewFocused(lvFocus, sSelectedText, lvOther, ffnSelectedNow)

        ' remove the deleted files from the list
        '
        With lvFocus
            Dim focusedItemIndex As Integer = .FocusedItem.Index
            ' When the only row is at index 0, it is left in place. Otherwise the focused row is
            ' removed and focus goes to the same index, or to the one before it if the last row
            ' was removed. For example, with 5 rows and index 4 removed, the count drops to 4 and
            ' index 3 gets focus.
            If (.Items.Count = 1) And (focusedItemIndex = 0) Then

            Else
                ffnSelected = .FocusedItem.Name
                .FocusedItem.Remove()

                If focusedItemIndex > .Items.Count - 1 Then focusedItemIndex = focusedItemIndex - 1
                With .Items(focusedItemIndex)
                    .Focused = True
                    .Selected = True
                End With
            End If
        End With

        If Not (lvOther Is Nothing) Then
            ' When the other panel shows the same folder, the row with the same key is removed
            ' there too.
            If lvFocus.Items(0).Name = lvOther.Items(0).Name Then
                lvOther.Items(ffnSelected).Remove()
            End If
        End If

        ' The Used column is recomputed for every row in both panels, because a deletion can
        ' change which files are still referenced.
        Dim item As ListViewItem
        For Each item In lvFocus.Items
            item.SubItems(SUB_USED).Text = UsedOrUnused(item.Name)
        Next
        If Not (lvOther Is Nothing) Then
            For Each item In lvOther.Items
                item.SubItems(SUB_USED).Text = UsedOrUnused(item.Name)
            Next
        End If

PathEndPoint:
        Cursor = Cursors.Default
        CheckBoxesConsRefsEnabled(True)
    End Sub

    Private Sub mnuFileCopyPath_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileCopyPath.Click, popupFileCopyPath.Click
        Try
            Clipboard.Clear()
            ' The path in Tag goes to the clipboard. Any clipboard exception is caught and the
            ' click does nothing more.
            Clipboard.SetText(sender.Tag)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub mnuFileNameToPnum_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileNameToPnum.Click, popupFileNameToPnum.Click

        Dim lvFocus As ListView = Nothing
        Dim sSelectedText As String = String.Empty
        Dim lvOther As ListView = Nothing
        Dim ffnSelected As String = String.Empty
        If Not ListViewFocused(lvFocus, sSelectedText, lvOther, ffnSelected) Then Exit Sub

        ' Passing Nothing lets SetPartsNumbers choose the value itself, and the panel selection is
        ' then refreshed.
        SetPartsNumbers(lvFocus, Nothing)
        ListViewItemSelect(lvFocus)
    End Sub

    Private Sub mnuFilePnumToName_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFilePnumToName.Click, popupFilePnumToName.Click

        If Not ReplaceContinue() Then Exit Sub

        Dim lvFocus As ListView = Nothing
        Dim sSelectedText As String = String.Empty
        Dim lvOther As ListView = Nothing
        Dim ffnSelected As String = String.Empty
        If Not ListViewFocused(lvFocus, sSelectedText, lvOther, ffnSelected) Then Exit Sub

        ' The new file name comes from the part number and goes through the same rename path as a
        ' manual rename, after the ReplaceContinue confirmation.
        Dim sNewName As String = FileNameFromPartNumber(lvFocus)

        MoveRenameEntries(lvFocus, sNewName, Nothing)
    End Sub

    Private Sub mnuFileEditPnum_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileEditPnum.Click, popupFileEditPnum.Click

        Dim lvFocus As ListView = Nothing
        Dim sSelectedText As String = String.Empty
        Dim lvOther As ListView = Nothing
        Dim ffnSelected As String = String.Empty
        If Not ListViewFocused(lvFocus, sSelectedText, lvOther, ffnSelected) Then Exit Sub
        If lvFocus.FocusedItem Is Nothing Then Exit Sub

        Dim sPnumNew As String
        ' The old part number is shown with its BULLET marks removed. InputBox returns an empty
        ' string on Cancel, so an empty or unchanged answer leaves things as they are; clearing a
        ' part number is left to the delete handler.
        Dim sPnumOld As String = lvFocus.FocusedItem.SubItems(SUB_PNUM).Text.Replace(BULLET, "")

        sPnumNew = InputBox(INPUT_PART_NUMBER, "Брагин Коммандер 2 " & gsAppVer, sPnumOld)

        If sPnumNew.Length = 0 Then Exit Sub
        If sPnumNew.Equals(sPnumOld) Then Exit Sub

        SetPartsNumbers(lvFocus, sPnumNew)
    End Sub

    Private Sub mnuFileDeletePnum_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileDeletePnum.Click, popupFileDeletePnum.Click

        Dim lvFocus As ListView = Nothing
        Dim sSelectedText As String = String.Empty
        Dim lvOther As ListView = Nothing
        Dim ffnSelected As String = String.Empty
        If Not ListViewFocused(lvFocus, sSelectedText, lvOther, ffnSelected) Then Exit Sub

        ' An empty string passed to SetPartsNumbers clears the part number of the focused entry.
        SetPartsNumbers(lvFocus, "")
    End Sub

    Private Sub mnuFileRefReplace_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileRefReplace.Click, popupFileRefReplace.Click

        ' A focused row is required; lviRef is used without a Nothing check.
        Dim lviRef As ListViewItem = lvRefs.FocusedItem
        ' The lvRefs row key is the old reference's full path. SUB_PATH_OTHER holds the
        ' container's path relative to gsProjectsPath, so plain concatenation rebuilds the full
        ' path.
        Dim ffnRefOld As String = lviRef.Name
        Dim sExt As String = Path.GetExtension(ffnRefOld)
        Dim ffnRefNew As String
        Dim sContRelPath As String = lviRef.SubItems(SUB_PATH_OTHER).Text
        Dim ffnCont As String = gsProjectsPath & sContRelPath

        Dim lvi As ListViewItem
        Dim sImageKeySuffix As String
        Dim sRefPnum As String
        Dim i As Integer

        With ofdFile
            ' The dialog opens in an existing folder near the old reference. The filter is set for
            ' part or assembly files only; any other extension leaves the filter unchanged.
            .InitialDirectory = DirectoryExisting(Path.GetDirectoryName(ffnRefOld))
            .Title = SELECT_NEW_REFERENCE
            .FileName = Path.GetFileName(ffnRefOld)
            Select Case True
                Case sExt Like "*.[sS][lL][dD][pP][rR][tT]"
                    .Filter = FILTER_SLDPRT
                Case sExt Like "*.[sS][lL][dD][aA][sS][mM]"
                    .Filter = FILTER_SLDASM
            End Select

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
            Else
                GoTo PathEndPoint
            End If
        End With
        ffnRefNew = ofdFile.FileName

        If MessQues("Вы действительно хотите заменить ссылку?", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.No Then Exit Sub

        Cursor = Cursors.WaitCursor
        Refresh()

        If AppExit() Then GoTo PathEndPoint

        ' The container's date-size-path key is taken before ReferencesReplaced rewrites the file,
        ' and it is later passed to UpdateArrayFilesListNew.
        Dim sContDateSizePath As String = DateSizePath(ffnCont)

        ' ReferencesReplaced returns the number of replacements; zero means nothing changed, so
        ' the arrays and lists are left alone.
        i = ReferencesReplaced(ffnCont, ffnRefOld, ffnRefNew, False)

        If i = 0 Then
            MessExcl(REFERENCE_NOT_REPLACED, MessageBoxButtons.OK)
            GoTo PathEndPoint
        End If

        ' refresh listViews
        '
        Dim lvActive As ListView = ActivePanel()
        ' The active panel is refilled from the folder named by its first row.
        FillingPanels(lvActive.Items(0).Name, lvActive, String.Empty, Nothing)

        If AppExit() Then GoTo PathEndPoint

        ' update arrays Cons, Refs, filesList
        ' and files in list
        '
        UpdateArraysConsRefs(ffnCont, String.Empty, ffnRefOld, ffnRefNew, False)
        UpdateArrayFilesListNew(sContDateSizePath, ffnCont, ffnRefOld, ffnRefNew, String.Empty)

        ' logger
        '
        FileLogAppend("Замена ссылки  " & ffnRefOld & "  ==>  " & ffnRefNew & _
                      "  в файле  " & ffnCont)

        ' update pictures and font in panels
        '
        Dim lvis() As ListViewItem = lvL.Items.Find(ffnRefNew, False)
        ' The new reference file is marked as used in whichever panel shows it.
        If Not ArrayIsEmpty(lvis) Then
            With lvis(0).SubItems(SUB_USED)
                If .Text.Equals(NOT_USED) Then .Text = IS_USED
            End With
        End If

        lvis = lvR.Items.Find(ffnRefNew, False)
        If Not ArrayIsEmpty(lvis) Then
            With lvis(0).SubItems(SUB_USED)
                If .Text.Equals(NOT_USED) Then .Text = IS_USED
            End With
        End If

        ' update lvRefs component
        '
        lvis = lvRefs.Items.Find(ffnRefOld, False)
        For Each lvi In lvis
            ' Only rows of this container are changed. With chkExistsRefs checked, the row is
            ' rewritten to point at the new reference. Otherwise the row is removed, and selection
            ' goes to the row now at the same index, or to the one before it, with out-of-range
            ' errors caught.
            If lvi.SubItems(SUB_PATH_OTHER).Text.Equals(sContRelPath, StringComparison.CurrentCultureIgnoreCase) Then
                If chkExistsRefs.Checked Then

                    ' A part container adds the suffix "base" to the image key, so a ".sldasm"
                    ' reference inside a part gets "sldasmbase".
                    sImageKeySuffix = CStr(IIf(ffnCont Like "*.[sS][lL][dD][pP][rR][tT]", "base", ""))
                    sRefPnum = GetPartNumberFromFilesList(ffnRefNew)

                    With lvi
                        .ForeColor = Color.FromKnownColor(KnownColor.WindowText)
                        ' TrimStart drops the dot of the extension. For example, ".sldasm" with
                        ' a part container gives "sldasmbase".
                        .ImageKey = Path.GetExtension(ffnRefNew).TrimStart("."c) & sImageKeySuffix
                        .Name = ffnRefNew
                        .SubItems(SUB_PNUM).Text = PartNumberForListView(ffnRefNew, CStr(.SubItems(SUB_TYPE).Tag), sRefPnum)
                        .Text = RelativePath(ffnRefNew)
                    End With
                Else
                    i = lvi.Index
                    lvi.Remove()
                    Try
                        lvRefs.Items(i).Selected = True
                    Catch ex1 As Exception
                        Try
                            lvRefs.Items(i - 1).Selected = True
                        Catch ex2 As Exception
                        End Try
                    End Try
                End If
            End If
        Next
        ' The column header is updated to show the number of rows that remain.
        lvRefs.Columns(0).Text = "Ссылки (" & (lvRefs.Items.Count).ToString & ")"
        FileWriteProjectsPathTXT()

PathEndPoint:
        MainStatus("")
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Removes the selected non-CAD references (those that do not match the CAD extension mask)
    ''' from their container files and drops their rows. The container's date-size-path key is read
    ''' before each deletion, and the projects list is written once at the end if any removal
    ''' succeeded.
    ''' </summary>
    Private Sub mnuFileRefOLERemove_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        If IsLoadingOrHidden() Then Exit Sub

        Dim bRemoved As Boolean = False

        ' files remove OLE references
        '
        Dim ffnRef As String
        Dim ffnCont As String
        Dim lvi As ListViewItem
        Dim sContDateSizePath As String

        For Each lvi In lvRefs.SelectedItems

            ffnRef = lvi.Name

            ' References with the CAD extension mask are skipped, so only other embedded
            ' references are processed.
            If ffnRef Like "*.[sS][lL][dD][aApPdD][sSrR][mMtTwW]" Then
                Continue For
            End If

            ffnCont = gsProjectsPath & lvi.SubItems(SUB_PATH_OTHER).Text
            sContDateSizePath = DateSizePath(ffnCont)

            Refresh()

            If ReferencesOLEDeleted(ffnCont, ffnRef) > 0 Then

                ' AppExit is checked after each successful deletion, and a close request leaves
                ' the handler at once.
                If AppExit() Then Exit Sub

                ' update of arrays data
                '
                UpdateArraysConsRefs(ffnCont, String.Empty, ffnRef, String.Empty, False)
                UpdateArrayFilesListNew(sContDateSizePath, ffnCont, ffnRef, String.Empty, String.Empty)

                ' update of lvRefs component
                '
                lvi.Remove()

                FileLogAppend("Удаление ссылки  " & ffnRef & "  в файле  " & ffnCont)
                If Not bRemoved Then
                    bRemoved = True
                End If
            End If
        Next

        ' if references were removed write the files list
        '
        If bRemoved Then FileWriteProjectsPathTXT()

    End Sub

    ' program close

    '=============================================
    Private Sub mnuFileExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileExit.Click
        Me.Close()
    End Sub

    ' menu select

    Private Sub mnuSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
            mnuSelAllFiles.Click, mnuSelOnlyAssm.Click, mnuSelOnlyPart.Click, mnuSelOnlyDraw.Click, mnuSelAssmPart.Click

        ' Each menu item maps to three flags: All Files sets all three, Only Assm, Only Part and
        ' Only Draw set one each, and Assm Part sets assembly and part.
        SelectFiles(sender Is mnuSelAllFiles Or sender Is mnuSelOnlyAssm Or sender Is mnuSelAssmPart, _
                           sender Is mnuSelAllFiles Or sender Is mnuSelOnlyPart Or sender Is mnuSelAssmPart, _
                           sender Is mnuSelAllFiles Or sender Is mnuSelOnlyDraw)

    End Sub

    ''' <summary>
    ''' Selects rows in the focused list by file type. mbSelectFiles stays raised during the loop,
    ''' and rows of any other type are deselected.
    ''' </summary>
    Private Sub SelectFiles(Optional ByVal bAssm As Boolean = False, Optional ByVal bPart As Boolean = False, Optional ByVal bDraw As Boolean = False)

        mbSelectFiles = True

        Dim lv As ListView = Me.GetFocusedListView
        ' With no focused list view, the flag is lowered before leaving.
        If lv Is Nothing Then mbSelectFiles = False : Exit Sub

        ' Panel rows are typed by their type column in lowercase. lvCons and lvRefs rows are typed
        ' by the lowercase extension of their text, without the dot.
        If lv Is lvL Or lv Is lvR Then
            Dim itm As ListViewItem
            For Each itm In lv.Items
                Dim sTmp As String = itm.SubItems(SUB_TYPE).Text.ToLower
                If sTmp = ICON_SLDASM Then
                    itm.Selected = bAssm
                ElseIf sTmp = ICON_SLDPRT Then
                    itm.Selected = bPart
                ElseIf sTmp = ICON_SLDDRW Then
                    itm.Selected = bDraw
                Else
                    itm.Selected = False
                End If
            Next
            ' folders objects count
            '
            Me.FoldsFilesCount(lv)
            ' For panel rows, the folder and file counts and the panel selection are refreshed
            ' after the loop.
            ListViewItemSelect(lv)
        Else
            ' lvCons or lvRefs list
            '
            Dim itm As ListViewItem
            For Each itm In lv.Items
                ' List rows are matched on the lowercased extension without its dot.
                Dim sTmp As String = Path.GetExtension(itm.Text).TrimStart("."c).ToLower
                If sTmp = ICON_SLDASM Then
                    itm.Selected = bAssm
                ElseIf sTmp = ICON_SLDPRT Then
                    itm.Selected = bPart
                ElseIf sTmp = ICON_SLDDRW Then
                    itm.Selected = bDraw
                Else
                    itm.Selected = False
                End If
            Next
        End If

        ' Scrolling to the last selected row and then to the first leaves the first selected row
        ' visible and focused.
        With lv.SelectedItems
            If .Count > 0 Then
                .Item(.Count - 1).EnsureVisible()
                With .Item(0)
                    .EnsureVisible()
                    .Focused = True
                End With
            End If
        End With

        mbSelectFiles = False

    End Sub

End Class
