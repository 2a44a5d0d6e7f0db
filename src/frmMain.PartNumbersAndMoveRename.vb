' Handles part numbers and moving or renaming of files in the two file panels of the main form,
' keeping the container and reference list views, the sorted path arrays and the file list in step
' with each change. SetPartsNumbers writes a part number into each selected file and then pushes
' it into every list view, the part-number array and gArrFilesListNew before saving the project
' list. MoveRenameEntries validates the target, calls MoveRenameEntry to copy, repoint references
' and delete, and then refills the affected panels and restores selection and scroll position. The
' array helpers locate entries by binary search with a case-insensitive comparer, so the arrays
' must stay sorted, and they re-sort after each replacement. ShowImage previews the chosen file,
' and the label handlers route clicks to the menu commands.
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Shows the preview window with a thumbnail when previews are on and the path has a matching
    ''' extension; otherwise it clears and hides the window. All errors are swallowed so a bad file
    ''' never interrupts navigation.
    ''' </summary>
    Private Sub ShowImage(ByVal sPath As String)
        Dim ex1 As Exception, ex2 As Exception, ex3 As Exception
        ' The Like pattern matches six-letter extensions such as .sldprt, .sldasm or .slddrw, with
        ' each letter in either case.
        Dim bIsSwFile As Boolean = sPath Like "*.[sS][lL][dD][aApPdD][sSrR][mMtTwW]"

        With frmImage
            If bIsSwFile And mbShowImage Then
                Try
                    If Not .Visible Then
                        .Show(Me)
                        ' The window is shown owned by this form, then focus is returned here so
                        ' keyboard navigation in the panels continues.
                        Me.Focus()
                    End If
                    .lblFileName.ForeColor = Color.FromKnownColor(System.Drawing.KnownColor.WindowText)
                    .ToolTip1.SetToolTip(.lblFileName, "")

                    ' The picture is cleared first so that a failed thumbnail load does not leave
                    ' the previous file's image on screen.
                    .picImage.Image = Nothing

                    Try
                        .picImage.Image = GetImageFromThumbnailView(sPath)
                        ' A blue label marks a successfully loaded thumbnail; when loading throws,
                        ' the label keeps the WindowText colour set above.
                        .lblFileName.ForeColor = Color.FromKnownColor(System.Drawing.KnownColor.Blue)
                    Catch ex1
                    End Try
                    .lblFileName.Text = Path.GetFileName(sPath)
                    .ToolTip1.SetToolTip(.lblFileName, sPath)
                    .TopLevel = True
                Catch ex2
                End Try
            Else
                Try
                    ' Reached for non-matching files or when previews are off; the image and
                    ' tooltip are cleared before hiding.
                    .picImage.Image = Nothing
                    .ToolTip1.SetToolTip(.lblFileName, "")
                    .Hide()
                Catch ex3
                End Try
            End If
        End With
    End Sub


    Private Sub FillingListViewUsingAndRefs()
        ' The cursor is switched only if it was the default, so a caller that already set
        ' WaitCursor keeps it after this returns.
        Dim bDefaultCursor As Boolean = Cursor = Cursors.Default
        If bDefaultCursor Then Cursor = Cursors.WaitCursor

        ' Repainting of both lists is suspended while they are cleared and refilled, which avoids
        ' flicker and per-item redraws.
        lvCons.BeginUpdate() : lvRefs.BeginUpdate()

        lvCons.Items.Clear() : lvRefs.Items.Clear()

        FillingListViewConsOrRefs(lvCons)
        FillingListViewConsOrRefs(lvRefs)

        lvCons.EndUpdate() : lvRefs.EndUpdate()

        If bDefaultCursor Then Cursor = Cursors.Default
    End Sub


    ''' <summary>
    ''' Single-list form of FillingListViewUsingAndRefs, with the same cursor handling.
    ''' </summary>
    Private Sub RefillListViewConsOrRefs(ByVal lv As ListView)
        Dim bDefaultCursor As Boolean = Cursor = Cursors.Default
        If bDefaultCursor Then Cursor = Cursors.WaitCursor

        lv.BeginUpdate()

        lv.Items.Clear()

        FillingListViewConsOrRefs(lv)

        lv.EndUpdate()

        If bDefaultCursor Then Cursor = Cursors.Default
    End Sub


    ''' <summary>
    ''' Walks the container list, marking each unscanned item while it is processed and updating a
    ''' progress count in the column header, then sets the header icon and mbRefsReplaceable from
    ''' the counters. Returns 0 at once for an empty list or when the first item has an empty Name.
    ''' </summary>
    Private Function ReplaceCheck() As Integer

        ReplaceCheck = 0
        If lvCons.Items.Count = 0 Then Exit Function
        If lvCons.Items(0).Name.Length = 0 Then Exit Function

        Try
            Dim oLVIt As ListViewItem
            Dim nReplaceable As Integer = 0, nNoReplaceable As Integer = 0
            Dim nFiles As Integer
            Dim ffnCont As String, oLVItTXT As ListViewItem

            lvCons.Columns(0).ImageKey = ICON_USING
            lvCons.Refresh()

            For Each oLVIt In lvCons.Items
                ' Keeping only the first six characters removes any status suffix from each item's
                ' icon key; every key must therefore be at least six characters long.
                With oLVIt : .ImageKey = .ImageKey.Substring(0, 6) : .Selected = False : End With
            Next

            Dim nRepCont As Integer = ContainersWithRefsCount()
            nFiles = 0

            For Each oLVItTXT In lvCons.Items
                ' Grayed items are skipped and not counted in the progress number.
                If oLVItTXT.ForeColor <> Color.FromKnownColor(System.Drawing.KnownColor.GrayText) Then
                    nFiles += 1
                    ' The header shows progress, e.g. the third non-gray item of 10 gives
                    ' "(3/10)", or "(3/5/10)" when the checkbox is on and nRepCont is 5.
                    With lvCons.Columns(0) : .Text = "Контейнеры (" & nFiles.ToString & "/"
                        If chkConsWithFileName.Checked Then .Text &= nRepCont.ToString & "/"
                        .Text &= lvCons.Items.Count.ToString & ")"
                    End With

                    If Not mbReplaceCheckCancel Then
                        ffnCont = oLVItTXT.Name
                        ' Only items whose key does not already match the replaceable or
                        ' non-replaceable masks are scanned.
                        If ffnCont.Length > 0 AndAlso Not oLVItTXT.ImageKey Is Nothing _
                                AndAlso Not oLVItTXT.ImageKey Like MASK_REP AndAlso Not oLVItTXT.ImageKey Like MASK_NOREP Then

                            With oLVItTXT
                                .ForeColor = Color.Green
                                .ImageKey = ICON_SCAN
                                .Focused = True : .EnsureVisible()
                            End With

                            ' Returns 0 immediately when AppExit reports True.
                            If AppExit() Then Return 0

                            ' The repaint lets the green colour and scan icon show before the
                            ' item's colour is reset.
                            Me.Refresh()

                            oLVItTXT.ForeColor = lvCons.ForeColor
                        End If
                    End If
                End If

                lvCons.Refresh()
                ' Cancellation is checked after every item: icons are reset up to and including
                ' the current item, and the flag is cleared so the next run starts normally.
                If mbReplaceCheckCancel Then
                    ReplaceUncheck(oLVItTXT)
                    mbReplaceCheckCancel = False
                    Exit For
                End If
            Next

            ' The final header drops the progress count and keeps only the totals.
            With lvCons.Columns(0) : .Text = "Контейнеры ("
                If chkConsWithFileName.Checked Then .Text &= nRepCont.ToString & "/"
                .Text &= lvCons.Items.Count.ToString & ")"
                ' The header icon is replaceable only when the counter equals the item count; any
                ' non-replaceable count gives the other icon, otherwise the plain icon.
                If nReplaceable = lvCons.Items.Count Then
                    .ImageKey = ICON_REFS_REPLACEABLE : mbRefsReplaceable = True
                ElseIf nNoReplaceable > 0 Then
                    .ImageKey = ICON_REFS_NOREPLACEABLE : mbRefsReplaceable = False
                Else
                    .ImageKey = ICON_USING : mbRefsReplaceable = False
                End If
            End With

            ' Inside the function, ReplaceCheck without parentheses reads its own return value
            ' rather than calling it again.
            If ReplaceCheck > 0 Then FileWriteProjectsPathTXT()

            mbReplaceCheck = False

            ' The first item is focused and selected when the scan ends.
            With lvCons.Items(0) : .Focused = True : .Selected = True : .EnsureVisible() : End With

        Catch ex As Exception
            MessExce("ReplaceCheck", ex)
        End Try
    End Function


    ''' <summary>
    ''' Resets the replaceable flag and header icon and trims the icon keys of named items back to
    ''' six characters. It stops after oListItemUsing, so passing Nothing resets the whole list.
    ''' </summary>
    Private Sub ReplaceUncheck(Optional ByVal oListItemUsing As ListViewItem = Nothing)
        mbRefsReplaceable = False
        lvCons.Columns(0).ImageKey = ICON_USING
        Dim oListItem As ListViewItem
        For Each oListItem In lvCons.Items
            With oListItem
                If (.Name.Length > 0 AndAlso Not .ImageKey Is Nothing) Then .ImageKey = .ImageKey.Substring(0, 6)
            End With
            If oListItem Is oListItemUsing Then Exit For
        Next
    End Sub


    ''' <summary>
    ''' Writes a part number into every focused or selected file with a matching extension. With
    ''' sEditPnum Nothing, each file gets a number derived from its own name; otherwise every file
    ''' gets sEditPnum.
    ''' </summary>
    Private Sub SetPartsNumbers(ByVal oListView As ListView, Optional ByVal sEditPnum As String = Nothing)
        Dim sFFN As String, sNewPnum As String
        Dim oLVI As ListViewItem, sDateSizePathOld As String, nIndex As Integer
        Cursor = Cursors.WaitCursor

        For Each oLVI In oListView.Items
            With oLVI
                If Not (.Focused Or .Selected) Then Continue For
                sFFN = .Name
                If Not sFFN Like "*.[sS][lL][dD][aApPdD][sSrR][mMtTwW]" Then Continue For
            End With

            ' IIf evaluates both arguments, so PartNumberByFullFileName runs even when sEditPnum
            ' is supplied.
            sNewPnum = IIf(sEditPnum Is Nothing, PartNumberByFullFileName(sFFN), sEditPnum)
            ' Retry loop per file: Retry repeats the same file, Ignore moves on to the next, Abort
            ' leaves the file loop, and the project list is still written afterwards.
            While True
                Try
                    ' The date-size-path string is captured before writing, because writing
                    ' changes the date and size and the old string is needed to find the entry in
                    ' gArrFilesListNew.
                    sDateSizePathOld = DateSizePath(sFFN) : Me.Refresh()
                    If SetPartNumber(sFFN, sNewPnum) Then
                        ' Returns without saving the project list when AppExit reports True.
                        If AppExit() Then Exit Sub
                        SetPartNumberInListViews(sFFN, sNewPnum)
                        UpdateArraySWPnum(sFFN, sNewPnum)
                        nIndex = Array.IndexOf(gArrFilesListNew, sDateSizePathOld)
                        ' The entry after the matched line holds the part-number line, so both
                        ' lines are rewritten: the new date-size-path, then "  PN " followed by
                        ' the value.
                        If nIndex > -1 Then gArrFilesListNew(nIndex) = DateSizePath(sFFN) : nIndex += 1 : gArrFilesListNew(nIndex) = "  PN " & sNewPnum
                        ' An empty part number is logged as a removal and anything else as a
                        ' change.
                        If sNewPnum.Length = 0 Then
                            FileLogAppend("Удаление PN   " & sFFN)
                        Else
                            FileLogAppend("Изменение PN  " & sNewPnum & "  в файле  " & sFFN)
                        End If
                    End If
                    Exit While
                Catch ex As Exception
                    Cursor = Cursors.Default
                    Select Case MessExcl("SetPartsNumbers: " & vbCrLf & ex.Message, MessageBoxButtons.AbortRetryIgnore)
                        Case Windows.Forms.DialogResult.Abort : Exit For
                        Case Windows.Forms.DialogResult.Ignore : Cursor = Cursors.WaitCursor : Me.Refresh()
                        Case Windows.Forms.DialogResult.Retry : Cursor = Cursors.WaitCursor : Me.Refresh() : Continue While
                    End Select
                    Exit While
                End Try
            End While
        Next

        FileWriteProjectsPathTXT()

        Cursor = Cursors.Default
    End Sub


    ''' <summary>
    ''' The index found in mArrSwFiles is reused for mArrSwPnums, so the two arrays must be
    ''' parallel; an unknown path changes nothing.
    ''' </summary>
    Private Sub UpdateArraySWPnum(ByVal ffn As String, ByVal sNewPnum As String)
        Dim n As Integer = Array.BinarySearch(mArrSwFiles, ffn, System.Collections.CaseInsensitiveComparer.Default)
        If n < 0 Then Exit Sub

        mArrSwPnums(n) = sNewPnum
    End Sub


    ''' <summary>
    ''' Replaces a reference path in the sorted array, or removes it when ffnRefNew is empty.
    ''' </summary>
    Private Sub UpdateArraySwRefs(ByVal ffnRefOld As String, ByVal ffnRefNew As String)

        Dim nRef As Integer = Array.BinarySearch(mArrSwRefs, ffnRefOld, System.Collections.CaseInsensitiveComparer.Default)
        If nRef < 0 Then Exit Sub    'такого элемента в массиве нет

        ' For a removal, the slot gets a placeholder so the array can be re-sorted and then
        ' shortened.
        mArrSwRefs(nRef) = CStr(IIf(ffnRefNew.Length > 0, ffnRefNew, "Я"))
        Array.Sort(mArrSwRefs)
        ' Dropping the last element removes the placeholder only when it sorts to the end.
        If ffnRefNew.Length = 0 Then ReDim Preserve mArrSwRefs(mArrSwRefs.GetUpperBound(0) - 1)
    End Sub


    ''' <summary>
    ''' For a copy, the new container path is added and the old one is kept; otherwise the old entry
    ''' is replaced, or removed when ffnContNew is empty, using the same placeholder-and-shrink step
    ''' as UpdateArraySwRefs.
    ''' </summary>
    Private Sub UpdateArraySwCons(ByVal ffnContOld As String, ByVal ffnContNew As String, Optional ByVal ffnContCopy As String = "")
        Dim nCont As Integer = Array.BinarySearch(mArrSwCons, ffnContOld, System.Collections.CaseInsensitiveComparer.Default)
        If nCont < 0 Then Exit Sub    'такого элемента в массиве нет

        If ffnContCopy.Length > 0 Then 'Копирование
            ' The array grows by one, the new path goes into the last slot, and the re-sort
            ' restores the order needed for binary search.
            ReDim Preserve mArrSwCons(mArrSwCons.GetUpperBound(0) + 1)
            mArrSwCons(mArrSwCons.GetUpperBound(0)) = ffnContNew
            Array.Sort(mArrSwCons)
        Else
            mArrSwCons(nCont) = CStr(IIf(ffnContNew.Length > 0, ffnContNew, "Я"))
            Array.Sort(mArrSwCons)
            If ffnContNew.Length = 0 Then ReDim Preserve mArrSwCons(mArrSwCons.GetUpperBound(0) - 1)
        End If
    End Sub


    ''' <summary>
    ''' Date and size are read after the write, so the file panels show the new values; the
    ''' container and reference lists get empty size and date.
    ''' </summary>
    Private Sub SetPartNumberInListViews(ByVal ffn As String, ByVal sNewPnum As String)
        Dim sFFNDate As String = FileGetLastWriteTime(ffn)
        Dim sFFNSize As String = FileSize(ffn)
        SetPartNumberInListView(lvCons, ffn, sNewPnum, "")
        SetPartNumberInListView(lvL, ffn, sNewPnum, sFFNSize, sFFNDate)
        SetPartNumberInListView(lvR, ffn, sNewPnum, sFFNSize, sFFNDate)
        SetPartNumberInListView(lvRefs, ffn, sNewPnum, "")
    End Sub


    ''' <summary>
    ''' Every item whose Name equals ffn, ignoring case, is updated, so duplicate entries all
    ''' change.
    ''' </summary>
    Private Sub SetPartNumberInListView(ByVal lv As ListView, ByVal ffn As String, ByVal sNewPnum As String, Optional ByVal sSize As String = "", Optional ByVal sDate As String = "")
        Dim lvI As ListViewItem
        For Each lvI In lv.Items
            With lvI
                If .Name.Equals(ffn, StringComparison.CurrentCultureIgnoreCase) Then
                    ' The type tag kept on the type sub-item is passed along so the displayed text
                    ' can depend on the file type.
                    .SubItems(SUB_PNUM).Text = PartNumberForListView(ffn, CStr(.SubItems(SUB_TYPE).Tag), sNewPnum)
                    .SubItems(SUB_SIZE).Text = sSize
                    .SubItems(SUB_DATE).Text = sDate
                End If
            End With
        Next
    End Sub


    ''' <summary>
    ''' Derives a part number from a file name: removes a bracketed part, turns doubled apostrophes
    ''' into one, then apostrophes into double quotes, then applies UlinesToSlash.
    ''' </summary>
    Private Function PartNumberByFullFileName(ByVal ffn As String) As String
        Dim sPartNum As String = Path.GetFileNameWithoutExtension(ffn), i As Integer

        i = sPartNum.IndexOf("["c)
        If i > -1 Then
            Dim nIL As Integer = sPartNum.LastIndexOf("]"c)
            ' Only when a ']' follows the first '['; the count nIL - i + 1 includes both brackets,
            ' e.g. "Bolt [A]" has i=5 and nIL=7, so 3 characters go and trimming leaves "Bolt".
            If (i < nIL) Then sPartNum = sPartNum.Remove(i, nIL - i + 1).Trim
        End If

        ' Replace makes a single pass, so it is repeated: "''''" becomes "''" and then "'".
        While sPartNum.IndexOf("''") >= 0 : sPartNum = sPartNum.Replace("''", "'") : End While

        sPartNum = sPartNum.Replace("'", """")

        PartNumberByFullFileName = UlinesToSlash(sPartNum)
    End Function


    ''' <summary>
    ''' Builds a file name from the first selected item's part number, mostly reversing
    ''' PartNumberByFullFileName: a double quote becomes two apostrophes, '/' becomes ULINE2, and
    ''' other characters not allowed in file names become '_'.
    ''' </summary>
    Private Function FileNameFromPartNumber(ByVal lv As ListView) As String
        Dim sPN As String = lv.SelectedItems(0).SubItems(SUB_PNUM).Text.Replace(BULLET, "")
        Dim sFFN As String = lv.SelectedItems(0).Name
        Dim sNewName As String = sPN.Replace("""", "''").Replace("*", "_").Replace("/", ULINE2).Replace("\", "_") _
            .Replace(":", "_").Replace("?", "_").Replace("<", "_") _
            .Replace(">", "_").Replace("|", "_")
        Dim sExt As String = Path.GetExtension(sFFN)
        Dim sNameOnly As String = Path.GetFileNameWithoutExtension(sFFN)
        Dim sBracketSuffix As String = ""

        ' A name ending in a bracketed group keeps that group from its last '[', e.g. part number
        ' 'Pipe 1"' with file "Old [A]" gives "Pipe 1'' [A]".
        If sNameOnly Like "*[[]*[]]" Then sBracketSuffix = sNameOnly.Substring(sNameOnly.LastIndexOf("["))

        ' TrimEnd removes the separating space when there is no bracket suffix; no extension is
        ' appended.
        Return (sNewName & " " & sBracketSuffix).TrimEnd
    End Function


#Region "lblF_MouseDown, lblF_MouseHover, lblF_MouseLeave, lblF_MouseUp" '=======================================================================

    ''' <summary>
    ''' The labels act as toolbar buttons: sunken while pressed, outlined on hover, flat otherwise.
    ''' sender is used late-bound as Object.
    ''' </summary>
    Private Sub lblF_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblFileRename.MouseDown, lblFileMakeDir.MouseDown,
            lblAltF4.MouseDown, lblFileCopy.MouseDown, lblFileMove.MouseDown, lblFileDelete.MouseDown
        sender.BorderStyle = BorderStyle.Fixed3D
    End Sub

    Private Sub lblF_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblFileRename.MouseHover, lblFileMakeDir.MouseHover,
            lblAltF4.MouseHover, lblFileCopy.MouseHover, lblFileMove.MouseHover, lblFileDelete.MouseHover
        ' Hovering while the left button is held keeps the pressed look.
        If sender.MouseButtons = Windows.Forms.MouseButtons.Left Then
            sender.BorderStyle = BorderStyle.Fixed3D
        Else
            sender.BorderStyle = BorderStyle.FixedSingle
        End If
    End Sub

    Private Sub lblF_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblFileRename.MouseLeave, lblFileMakeDir.MouseLeave,
            lblAltF4.MouseLeave, lblFileCopy.MouseLeave, lblFileMove.MouseLeave, lblFileDelete.MouseLeave
        sender.BorderStyle = BorderStyle.None
    End Sub

    Private Sub lblF_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblFileRename.MouseUp, lblFileMakeDir.MouseUp,
            lblAltF4.MouseUp, lblFileCopy.MouseUp, lblFileMove.MouseUp, lblFileDelete.MouseUp
        sender.BorderStyle = BorderStyle.None
        ' Select Case True runs the first case whose condition holds, dispatching on the label
        ' that was released.
        Select Case True
            Case sender Is lblFileRename : mnuFileRename_Click(mnuFileRename, Nothing)
            Case sender Is lblFileCopy : mnuFileCopy_Click(mnuFileCopy, Nothing)
            Case sender Is lblFileMove
                ' Only Ctrl with no other modifier selects the request variant, passing
                ' mnuFileMoveRequest as the sender so the handler can tell the two apart.
                If ModifierKeys = Keys.Control Then
                    mnuFileMove_Click(mnuFileMoveRequest, Nothing)
                Else
                    mnuFileMove_Click(mnuFileMove, Nothing)
                End If
            Case sender Is lblFileMakeDir : mnuFileMakeDir_Click(mnuFileMakeDir, Nothing)
            Case sender Is lblFileDelete : mnuFileDelete_Click(mnuFileDelete, Nothing)
            Case sender Is lblAltF4 : mnuFileExit_Click(mnuFileExit, Nothing)
        End Select
    End Sub

#End Region


    ''' <summary>
    ''' Opens the file's folder in the active panel and selects the file there. mbGoToFile is True
    ''' for the duration.
    ''' </summary>
    Public Sub GoToFile(ByVal ffn As String)
        Dim lv As ListView, oLI As ListViewItem


        'Переключение на диски, каталоги и файлы, Selected и Focused
        mbGoToFile = True
        lv = ActivePanel()

        ' False stops GoToDirectory from selecting an entry, because the file itself is selected
        ' below.
        GoToDirectory(lv, Path.GetDirectoryName(ffn), False)

        For Each oLI In lv.SelectedItems : oLI.Selected = False : Next
        ' Items are keyed by full path, so the file must be present in the refilled panel under
        ' exactly that key.
        oLI = lv.Items(ffn)
        With oLI : .EnsureVisible() : .Focused = True : .Selected = True : End With
        ListViewItemSelect(lv)
        mbGoToFile = False
    End Sub


    ''' <summary>
    ''' Navigates a panel to fdn or, when fdn is empty, into the focused folder entry. Item 0 holds
    ''' the panel's current folder, so focusing it goes to the parent.
    ''' </summary>
    Private Sub GoToDirectory(ByRef lvPanel As ListView, Optional ByVal fdn As String = "", Optional ByVal bListViewSelect As Boolean = True)
        Dim FileDirName As String = ""

        If fdn.Length = 0 Then
            ' Non-folder items are ignored.
            If lvPanel.FocusedItem.ImageKey.IndexOf(ICON_FLD) < 0 Then Exit Sub

            FileDirName = DirectoryExisting(lvPanel.FocusedItem.Name)

            If lvPanel.FocusedItem.Index = 0 Then
                fdn = Path.GetDirectoryName(FileDirName)
                If fdn Is Nothing Then Exit Sub
                ' Going up stops at the projects root, judged only by comparing path lengths.
                If fdn.Length < gsProjectsPath.Length Then Exit Sub
            Else
                fdn = FileDirName
            End If
        Else
            FileDirName = fdn
        End If

        If DirectoryExists(FileDirName, False) Then
            mbGoToFold = True

            FillingPanels(fdn, lvPanel, "", Nothing)

            ' Selects the entry for FileDirName, so after going up, the folder just left is
            ' highlighted.
            If bListViewSelect Then ListViewSelect(lvPanel, FileDirName)

            FileSubMenusEnabled(lvPanel)

            mbGoToFold = False
        Else
            MessExcl(FOLDER_NOT_FOUND & vbCrLf & fdn, MessageBoxButtons.OK)
        End If
        ' Both panels' folders and the active panel are saved even when the target folder was not
        ' found.
        SaveSetting(gsAppName, "Settings", LAST_DIR_LEFT, RelativePath(lvL.Items(0).Name))
        SaveSetting(gsAppName, "Settings", LAST_DIR_RIGHT, RelativePath(lvR.Items(0).Name))
        SaveSetting(gsAppName, "Settings", LAST_ACTIVE_PANEL_NAME, lvPanel.Name)
    End Sub


    ''' <summary>
    ''' Renames the selected entry in place when lvOther is Nothing, or moves it into the folder
    ''' shown by lvOther under sNewName. Returns False when nothing was done.
    ''' </summary>
    Private Function MoveRenameEntries(ByVal lv As ListView, ByVal sNewName As String, Optional ByVal lvOther As ListView = Nothing) As Boolean
        Dim iDocumentsCount As Integer = Nothing, sSwVersion As String = ""
        ' Nothing happens unless IsSWOpen returns True.
        If Not IsSWOpen(iDocumentsCount, sSwVersion, Nothing) Then Exit Function

        Dim bMoveToOther As Boolean, sOldName As String = "", ffnSource As String = "", sExt As String = "", ffnTarget As String = ""
        Dim sFirstItemName As String = lv.Items(0).Name, sDestPath As String = "", bIsFile As Boolean, bIsDir As Boolean, bRenameInPlace As Boolean

        bRenameInPlace = lvOther Is Nothing
        bMoveToOther = Not bRenameInPlace

        Dim bMoved As Boolean = True

        If lv.SelectedItems.Count = 0 Then Exit Function
        Dim oLI As ListViewItem = lv.SelectedItems(0), iItemIndex As Integer, iTopIndex As Integer, ffnTopItem As String

        If oLI Is Nothing Then Exit Function
        ' Index 0 is the panel's own folder entry and cannot be moved or renamed.
        iItemIndex = oLI.Index : If iItemIndex = 0 Then Exit Function

        Select Case True
            Case bMoveToOther : sDestPath = lvOther.Items(0).Name
            Case bRenameInPlace : sDestPath = sFirstItemName
        End Select

        ' The top item is remembered so the scroll position can be restored after the refill.
        iTopIndex = lv.TopItem.Index : ffnTopItem = lv.TopItem.Name

        With oLI
            sOldName = .Text.Trim : ffnSource = .Name : sExt = CStr(.SubItems(SUB_TYPE).Tag)
        End With

        Select Case True
            Case bRenameInPlace : If String.Compare(sNewName, sOldName, True) = 0 Then Exit Function 'Новое имя совпадает со старым
            Case bMoveToOther
        End Select

        ' The type tag holds the extension without its dot.
        If sExt.Length > 0 Then sExt = "." & sExt  'Добавляем точку для расширения

        bIsFile = FileExists(ffnSource, False) : bIsDir = DirectoryExists(ffnSource, False)

        If Not (bIsFile Or bIsDir) Then Exit Function

        ffnTarget = PathCombine(sDestPath, sNewName & sExt)

        If bIsFile Then
            If FileExists(ffnTarget, False) Then
                MessExcl(FILE_WITH_NAME & vbCrLf & ffnTarget & vbCrLf & ALREADY_EXIST, MessageBoxButtons.OK) : Return bMoved
            End If
        End If

        ' Moving onto the same path, e.g. when both panels show the same folder, does nothing.
        If ffnSource.Equals(ffnTarget, StringComparison.CurrentCultureIgnoreCase) Then Exit Function

        If AppExit() Then Exit Function

        MainStatus(CStr(IIf(bRenameInPlace, RENAMING_3P, MOVING_3P)))

        mbMoveRename = True

        bMoved = MoveRenameEntry(ffnSource, ffnTarget, bIsFile, bIsDir)

        If bMoved Then
            If Not lvOther Is Nothing Then
                ' Only the destination panel is refilled; the source item is removed directly and
                ' the counts are redone.
                FillingPanels(sDestPath, lvOther, "", Nothing)
                lvOther.Items(ffnTarget).EnsureVisible()

                lv.BeginUpdate() : lv.Items(ffnSource).Remove() : FoldsFilesCount(lv) : lv.EndUpdate()
            Else
                ' When both panels show the same folder (same label text), both are refilled so
                ' neither goes stale.
                If lblL.Text.Equals(lblR.Text) Then
                    FillingPanels(sFirstItemName, lvL, sFirstItemName, lvR)
                Else
                    FillingPanels(sFirstItemName, lv, "", Nothing)
                End If
            End If

            oLI = Nothing
            Select Case True
                Case bMoveToOther : oLI = lvOther.Items(ffnTarget)
                ' If the renamed item is not found in the refilled list, the item under the old
                ' path is used.
                Case bRenameInPlace : oLI = lv.Items(ffnTarget) : If oLI Is Nothing Then oLI = lv.Items(ffnSource)
            End Select

            FileWriteProjectsPathTXT()
        End If

        If Not oLI Is Nothing Then
            If Not lvOther Is Nothing Then
                For Each loLI As ListViewItem In lvOther.SelectedItems : loLI.Selected = False : Next
            End If

            ' Scrolling to the last item and then back to the old top item puts that item at the
            ' top again, restoring the previous view.
            If bRenameInPlace AndAlso iTopIndex < iItemIndex Then
                lv.Items(lv.Items.Count - 1).EnsureVisible()
                Try
                    lv.Items(ffnTopItem).EnsureVisible()
                Catch ex As Exception
                    'Just ignore
                End Try
            End If

            With oLI : .Focused = True : .Selected = True : .EnsureVisible() : ShowRelativePath(.Name, oLI.ImageKey) : ShowImage(.Name) : .ListView.Focus() : End With
        End If

        MainStatus("") : mbMoveRename = False

        Return bMoved
    End Function


    ''' <summary>
    ''' A file is copied first, then references are pointed at the copy, and only then is the source
    ''' deleted. If any step fails, the references point at the source again, the copy is deleted
    ''' and the source remains. A folder is moved only when it holds no file.
    ''' </summary>
    Private Function MoveRenameEntry(ByVal sfn As String, ByVal dfn As String, ByVal bIsFile As Boolean, ByVal bIsDir As Boolean) As Boolean
        MoveRenameEntry = False
        Try
            If bIsFile Then
                ' Captured before copying, so the entry can be found in the file list afterwards.
                Dim sDateSizePath As String = DateSizePath(sfn)

                MainStatus(COPYING_FILE_3P)

                If Not FileCopy(sfn, dfn, True) Then Exit Function

                ' When no reference was repointed, the copy is deleted and the function returns
                ' False.
                If ReferencesReplace(sfn, dfn) = 0 Then MainStatus(DELETING_FILE_3P) : FileDelete(dfn, False, False) : Exit Function

                MainStatus(DELETING_FILE_3P)

                If Not FileDelete(sfn, False, False) Then
                    ReferencesReplace(dfn, sfn)
                    FileDelete(dfn, False, False)
                    Exit Function
                End If
                ' The path arrays and file list change only after the source has been deleted.
                UpdateArraySwFiles(sfn, dfn)
                UpdateArraysConsRefs(sfn, dfn, "", "", False)
                UpdateArrayFilesListNew(sDateSizePath, dfn, "", "", "")
                FileLogAppend("Перемещение  " & sfn & "  ==>  " & dfn)
            ElseIf bIsDir Then
                Dim arrFiles() As String
                ' The search is recursive, so only files block the move; empty subfolders do not.
                arrFiles = Directory.GetFiles(sfn, "*.*", SearchOption.AllDirectories)

                If arrFiles.GetUpperBound(0) >= 0 Then Exit Function
                Directory.Move(sfn, dfn)
            End If
        Catch ex As Exception
            ' Any exception is reported and the function returns False.
            MessExce("MoveRenameEntry", ex) : Exit Function
        End Try

        Return True
    End Function

End Class
