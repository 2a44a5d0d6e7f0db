' Keeps the program's in-memory lookup data and its two file panels in step with the folders and
' files on disk. Renames, copies and deletions are written into the sorted SolidWorks file and
' part number arrays and into the gConRef container/reference table. ReferencesReplace backs up
' each container listed in lvCons to a temp folder and rewrites one reference in it, then either
' commits the change to gConRef and the lists or moves the backups back. Panels are built in a
' fixed chain: FillingPanels calls FillingArrays, which reads each folder into a (field, row)
' string table through FillingArray, and FillingPanel turns that table into list items, picks the
' matching project and refreshes the counter label. Rows in lvCons and lvRefs are keyed by full
' path, and their SUB_PATH_OTHER subitem holds the relative path that the update helpers rewrite.
Imports System.IO
Imports RenneBex.modCommon
Imports RenneBex.modWorkWithSW
Imports RenneBex.modWorkWithFiles

Partial Public Class frmMain
    Inherits Form

#Region "UpdateArrays"
    ''' <summary>
    ''' Keeps mArrSwFiles and its parallel mArrSwPnums in step after a file is renamed or removed.
    ''' Both arrays must already be sorted, because the lookup is a binary search. A miss returns a
    ''' negative index and leaves both arrays untouched.
    ''' </summary>
    Private Sub UpdateArraySwFiles(ByVal ffnOld As String, ByVal ffnNew As String)
        Dim i As Integer = Array.BinarySearch(mArrSwFiles, ffnOld, Collections.CaseInsensitiveComparer.Default)
        If i < 0 Then Exit Sub
        ' A rename stores the new path. A deletion stores the marker "Я" instead, and that marker
        ' must sort after every real path under the current culture for the shrink below to drop
        ' this entry.
        mArrSwFiles(i) = CStr(IIf(ffnNew.Length > 0, ffnNew, "Я"))
        ' Sorting the keys with mArrSwPnums as the items array moves each part number along with
        ' its file, so index i names the same file in both arrays.
        Array.Sort(mArrSwFiles, mArrSwPnums, StringComparer.CurrentCultureIgnoreCase)
        If ffnNew.Length = 0 Then
            ' ReDim Preserve keeps elements 0 to UB-1, so the last element of each array is cut.
            ' With 5 entries, the upper bound 4 becomes 3.
            ReDim Preserve mArrSwFiles(mArrSwFiles.GetUpperBound(0) - 1)
            ReDim Preserve mArrSwPnums(mArrSwPnums.GetUpperBound(0) - 1)
        End If
    End Sub

    ''' <summary>
    ''' Edits gConRef, whose row 0 holds a container path and row 1 a referenced path in each
    ''' column. The optionals that are filled choose one of three modes. A set ffnRefOld means a
    ''' reference was replaced. A set ffnContNew means the container was copied (bContCopy) or
    ''' renamed. If neither is set, ffnCont was deleted. All matches ignore case under the current
    ''' culture.
    ''' </summary>
    Private Sub UpdateArraysConsRefs(ByVal ffnCont As String, _
                                     Optional ByVal ffnContNew As String = "", _
                                     Optional ByVal ffnRefOld As String = "", _
                                     Optional ByVal ffnRefNew As String = "", _
                                     Optional ByVal bContCopy As Boolean = False)
        If ffnRefOld.Length > 0 Then
            ' Only columns that pair this container with the old reference are repointed; the same
            ' old reference under other containers is left alone. Row 3 of each changed column is
            ' emptied.
            For i As Integer = 0 To gConRef.GetUpperBound(1)
                If gConRef(0, i).Equals(ffnCont, StringComparison.CurrentCultureIgnoreCase) AndAlso _
                gConRef(1, i).Equals(ffnRefOld, StringComparison.CurrentCultureIgnoreCase) Then
                    gConRef(1, i) = ffnRefNew
                    gConRef(3, i) = ""
                End If
            Next i
            ' The bracket classes make the extension test case-insensitive and accept .sldasm,
            ' .sldprt and .slddrw among other letter mixes. A reference with any other extension
            ' changes only gConRef.
            If ffnRefOld Like "*.[sS][lL][dD][aApPdD][sSrR][mMtTwW]" Then ' файлы SolidWorks
                ' The old file stays a reference while another container still names it.
                ConToArray(mArrSwRefs, ffnRefNew)
                If Not Enumerable.Range(0, gConRef.GetLength(1)).Any(Function(j) String.Equals(gConRef(1, j), ffnRefOld, StringComparison.CurrentCultureIgnoreCase)) Then _
                    UpdateArraySwRefs(ffnRefOld, "")
                UpdateArraySwCons(ffnRefOld, ffnRefNew, "")
            End If

        ElseIf ffnContNew.Length > 0 Then
            If bContCopy Then
                ' The For limit is evaluated once, so columns appended inside the loop are not
                ' scanned again and a copied column is never copied a second time. ReDim Preserve
                ' may only grow the last dimension, which here is the column index.
                For i As Integer = 0 To gConRef.GetUpperBound(1)
                    If gConRef(0, i).Equals(ffnCont, StringComparison.CurrentCultureIgnoreCase) Then
                        Dim iNewCol As Integer = gConRef.GetUpperBound(1) + 1
                        ReDim Preserve gConRef(3, iNewCol)
                        gConRef(0, iNewCol) = ffnContNew
                        gConRef(1, iNewCol) = gConRef(1, i)
                        gConRef(2, iNewCol) = gConRef(2, i)
                        gConRef(3, iNewCol) = gConRef(3, i)
                        ' Runs once per matching column, so a container with three references
                        ' passes ffnContNew three times.
                        ConToArray(mArrSwCons, ffnContNew)
                    End If
                Next i
            Else     ' переименование контейнера
                ' A rename changes only row 0 of the matching columns; the references held by the
                ' container stay as they were.
                For i As Integer = 0 To gConRef.GetUpperBound(1)
                    If gConRef(0, i).Equals(ffnCont, StringComparison.CurrentCultureIgnoreCase) Then _
                    gConRef(0, i) = ffnContNew
                Next i
                UpdateArraySwCons(ffnCont, ffnContNew, "")
            End If

        Else    ' удаление контейнера или ссылки - обновляем одновременно gConRef, mArrSwRefs и mArrSwCons
            ' Matching columns are blanked to empty strings, not removed, so gConRef keeps its
            ' size and later scans meet the empty columns.
            For i As Integer = 0 To gConRef.GetUpperBound(1)
                If gConRef(0, i).Equals(ffnCont, StringComparison.CurrentCultureIgnoreCase) Then   ' удалить контейнер
                    gConRef(0, i) = ""
                    Dim ffnRef As String = gConRef(1, i)
                    gConRef(1, i) = ""

                    ' This scan runs after row 1 of column i has been blanked, so it cannot find
                    ' that column itself. Exit For leaves ii at the matching index. A full loop
                    ' leaves it at UpperBound+1, which means no other container still names
                    ' ffnRef.
                    Dim ii As Integer = 0
                    For ii = 0 To gConRef.GetUpperBound(1)
                        If String.Equals(gConRef(1, ii), ffnRef, StringComparison.CurrentCultureIgnoreCase) Then Exit For
                    Next ii
                    If ii > gConRef.GetUpperBound(1) Then UpdateArraySwRefs(ffnRef, "")

                    gConRef(2, i) = ""
                    gConRef(3, i) = ""
                ElseIf gConRef(1, i).Equals(ffnCont, StringComparison.CurrentCultureIgnoreCase) Then  ' удалить ссылку на этот контейнер
                    gConRef(0, i) = ""
                    gConRef(1, i) = ""
                    gConRef(2, i) = ""
                    gConRef(3, i) = ""
                End If
            Next i
            ' After the loop, the deleted file itself goes to both updaters, whether it appeared
            ' as a container, as a reference or not at all.
            UpdateArraySwRefs(ffnCont, "")
            UpdateArraySwCons(ffnCont, "", "")
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Counts the lvCons rows drawn in the normal window text colour. ReferencesReplace compares
    ''' the number of rows it rewrote against this count; rows in GrayText are skipped there and are
    ''' not counted here.
    ''' </summary>
    Private Function ContainersWithRefsCount() As Integer
        Dim c As Int32      ' счётчик контейнеров, имеющих ссылки
        For Each lvi As ListViewItem In lvCons.Items
            If lvi.ForeColor = Color.FromKnownColor(KnownColor.WindowText) Then c += 1
        Next
        Return c
    End Function

    ''' <summary>
    ''' Replaces ffnRefOld with ffnRefNew in every container row of lvCons, backing each container
    ''' up first, and commits only when every container with the reference succeeded; otherwise the
    ''' backups are moved back. Returns the number of rows updated. Returns 0 when nothing was
    ''' committed or a temp folder could not be made, and -1 when the rows lack the updated columns
    ''' or a row has no key.
    ''' </summary>
    Private Function ReferencesReplace(ByVal ffnRefOld As String, ByVal ffnRefNew As String) As Integer
        Dim bReplaceable As Boolean     ' все ссылки могут быть заменены
        Dim iReplacedRows As Integer = 0       ' возращаемое количество строк контейнеров с заменённой ссылкой
        If lvCons.Columns(0).ImageKey.Equals(ICON_REFS_NOREPLACEABLE) Then Return 0
        Dim sRefOld As String = RelativePath(ffnRefOld)
        Dim sRefNew As String = RelativePath(ffnRefNew)

        ' не обновлены файлы
        If lvCons.Items(0).SubItems.Count < 6 Then
            RelativePathUpdate(lvRefs, sRefOld, sRefNew)
            Return -1
        End If

        'устанавливаем пути и удаляем временные файлы из прерывания замены ссылок
        Dim sTmp As String = FileIO.SpecialDirectories.Temp
        Dim sCommander2 As String = PathCombine(sTmp, FOLD_MIBETO)
        ' Exit Function returns the default 0 before mbReplacesReference is set, so no container
        ' has been touched at this point.
        If Not DirectoryCreate(sCommander2, True) Then Exit Function
        Dim sBackup As String = PathCombine(sCommander2, FOLD_BACKUP)
        If Not DirectoryCreate(sBackup, True) Then Exit Function

        ' Stays True while containers are being rewritten; both exit paths below clear it.
        mbReplacesReference = True
        Dim cConsRefsCount As Integer                ' Счётчик контейнеров, имеющих ссылки
        Dim c As Integer = 0                         ' Счётчик контейнеров с заменой ссылки
        cConsRefsCount = ContainersWithRefsCount()

        For Each lvi As ListViewItem In lvCons.Items
            If lvi.ForeColor = Color.FromKnownColor(KnownColor.GrayText) Then Continue For
            c += 1
            ' ------ замена в колонке лейбла ------
            With lvCons.Columns(0)
                ' Progress text in the column header, where c counts the non-gray rows reached so
                ' far. With c=2, 4 containers holding the reference, 5 rows and the box checked,
                ' it reads "Контейнеры (2/4/5)".
                .Text = "Контейнеры (" & c.ToString & "/"
                If chkConsWithFileName.Checked Then _
                .Text &= cConsRefsCount.ToString & "/"
                .Text &= lvCons.Items.Count.ToString & ")"
            End With

            ' ------ проверка и замена правильной ссылки ------
            Dim ffnCont As String = lvi.Name    ' ключ для поиска контейнера в lvCons

            If ffnCont.Length = 0 Then
                Return -1    ' контейнер не найден
            End If
            ' EqualItemsUpdate rewrites RelPath on every row with the same key and returns how
            ' many there were. Later duplicates of an edited container are therefore skipped here,
            ' but they are already in iReplacedRows.
            If lvi.SubItems(SUB_PATH_OTHER).Text.Equals(sRefNew) Then Continue For

            Dim sImageKey As String = lvi.ImageKey
            ' The first six characters of the image key form the base that gets SUFF_REP or
            ' SUFF_NOREP appended after the attempt.
            Dim sImageKeyBase As String = sImageKey.Substring(0, 6)

            With lvi
                .Focused = True
                .EnsureVisible()
            End With

            ' A row already marked as non-replaceable ends the whole pass. The count comparison
            ' after the loop then decides whether the containers edited so far are restored.
            If sImageKey Like MASK_NOREP Then Exit For

            ' A row already marked as replaceable needs no check. Otherwise, when checking is
            ' enabled, every row with this key is painted green before the backup step.
            If sImageKey Like MASK_REP Then 'если ссылки заменяемые
            ElseIf mbCheckBeforeReplace Then   'проверка перед заменой всех ссылок
                MainStatus(CHECKING_REF_REPLACE_3P)
                EqualItemsUpdate(lvCons, ffnCont, ICON_SCAN, Color.Green, sRefOld)     ' показать как проверяемый - Green
            End If


            'Backup copy

            ' --------- делаем резервную копию контейнера --------------
            EqualItemsUpdate(lvCons, ffnCont, ICON_REPLACE, Color.DarkMagenta, sRefOld) ' показать как заменяемый - DarkMagenta
            ' Backup names carry the row index: row 3 "D:\Pj\asm.sldasm" becomes "asm_3.sldasm".
            ' This keeps equal file names from different folders apart in the one backup folder.
            ' The restore loop rebuilds the name from lvi.Index, so rows must keep their order
            ' between backup and restore.
            Dim sBackupName As String = FileNameWithIndex(ffnCont, lvi.Index)
            Dim ffnBackup As String = PathCombine(sBackup, sBackupName)
            ' The date/size/path text kept in Tag is later given to UpdateArrayFilesListNew, both
            ' on commit and on restore.
            lvi.Tag = DateSizePath(ffnCont)
            MainStatus(BACKUPING_CONTAINER_3P)
            ' If the backup copy fails, the rows get back their earlier icon and colour and the
            ' pass stops before this container is edited.
            If Not FileCopy(ffnCont, ffnBackup, True) Then
                EqualItemsUpdate(lvCons, ffnCont, sImageKey, Color.FromKnownColor(KnownColor.WindowText), sRefOld)    ' отменить статус заменяемый
                Exit For    ' файл не скопирован
            End If

            'Replace...

            ' ------ правим ссылки в контейнере ------
            Dim iStatus As Integer = ReferencesReplaced(ffnCont, ffnRefOld, ffnRefNew, False)
            ' If the application is closing, the jump skips both commit and restore and goes
            ' straight to removing the temp folder; bReplaceable is still False there.
            If AppExit() Then
                GoTo DeleteBackups
            ElseIf iStatus > 0 Then   ' добавляем счётчик ошибок при замене
                ' Adds the number of rows that share this key, because duplicates of one container
                ' share one file edit.
                iReplacedRows += EqualItemsUpdate(lvCons, ffnCont, sImageKeyBase & SUFF_REP, Color.FromKnownColor(KnownColor.WindowText), sRefNew)

            Else
                If iStatus = 0 Then ' нет ссылок на заменяемый элемент
                    EqualItemsUpdate(lvCons, ffnCont, sImageKeyBase & SUFF_NOREP, Color.FromKnownColor(KnownColor.WindowText), sRefOld)
                Else
                    EqualItemsUpdate(lvCons, ffnCont, sImageKey, Color.FromKnownColor(KnownColor.WindowText), sRefOld)
                End If
                ' A zero or negative status stops the pass. Resetting iReplacedRows makes the comparison
                ' below fail, so every container already edited is restored. If cConsRefsCount is
                ' 0, then 0 equals 0 and nothing is restored.
                iReplacedRows = 0
                Exit For
            End If
        Next

        ' Обновляем массивы ссылок и имён контейнеров
        bReplaceable = iReplacedRows = cConsRefsCount
        If bReplaceable Then    ' все ссылки могут быть заменены
            For Each lvi As ListViewItem In lvCons.Items
                ' A row showing the new relative path was set by EqualItemsUpdate after a rewrite
                ' or held that path already. Its gConRef columns and file list entry are moved to
                ' the new reference.
                If lvi.SubItems(SUB_PATH_OTHER).Text.Equals(sRefNew) Then
                    Dim s As String = lvi.Name
                    UpdateArraysConsRefs(s, , ffnRefOld, ffnRefNew)
                    UpdateArrayFilesListNew(CStr(lvi.Tag), s, ffnRefOld, ffnRefNew, "")
                End If
            Next
            ' обновить путь к новому файлу
            RelativePathUpdate(lvRefs, sRefOld, sRefNew)

        Else    ' если хоть одна ссылка некорректна - не заменять ни одну - восстанавливаем файлы
            MainStatus(RESTORE_CONTAINERS_3P)

            ' Each backup name is rebuilt from the row index, as in the backup step. The backup is
            ' moved back to the container path, and the file list entry is rewritten with empty
            ' names.
            For Each lvi As ListViewItem In lvCons.Items
                If lvi.SubItems(SUB_PATH_OTHER).Text.Equals(sRefNew) Then
                    Dim ffnCont As String = lvi.Name
                    Dim sBackupName As String = FileNameWithIndex(ffnCont, lvi.Index)
                    Dim sBack As String = PathCombine(sBackup, sBackupName)   ' sBackupName - имя файла
                    FileMove(sBack, ffnCont, False)
                    UpdateArrayFilesListNew(CStr(lvi.Tag), ffnCont, "", "", "")
                    ' With an empty image key, EqualItemsUpdate keeps the icon and colour as they
                    ' are and only puts back the old relative path. That also keeps the row out of
                    ' the sRefNew test on a later pass.
                    EqualItemsUpdate(lvCons, ffnCont, "", lvi.ForeColor, sRefOld)       ' присвоить статус не заменяемый
                End If
            Next
            iReplacedRows = 0

        End If
        mbReplacesReference = False
        lvCons.Items(0).EnsureVisible()

' Reached after a finished pass and also by the GoTo when the application is exiting.
DeleteBackups:
        MainStatus(DELETING_BACKUP_COPIES_3P)
        ' ------- удаляем папки с резервными копиями и временными файлами -----
        DirectoryDelete(sCommander2, True, False, False)

        MainStatus("")  ' очищаем строку статуса

        With lvCons
            With .Columns(0)
                ' The header icon records the outcome. Once it holds the non-replaceable key, the
                ' next call returns 0 at the check at the top.
                .ImageKey = CStr(IIf(bReplaceable, ICON_REFS_REPLACEABLE, ICON_REFS_NOREPLACEABLE))
                .Text = "Контейнеры ("
                If chkConsWithFileName.Checked Then .Text &= cConsRefsCount.ToString & "/"
                .Text &= lvCons.Items.Count.ToString & ")"
            End With
            .Items(0).EnsureVisible()
        End With
        ' This second reset covers the GoTo path, which jumps past the first one.
        mbReplacesReference = False

        Return iReplacedRows
    End Function

    ''' <summary>
    ''' Inserts "_" and the index before the extension. A name without an extension only gets the
    ''' suffix, so "readme" with index 2 gives "readme_2".
    ''' </summary>
    Private Function FileNameWithIndex(ByVal ffn As String, ByVal iIndex As Integer) As String
        Return Path.GetFileNameWithoutExtension(ffn) _
                            & "_" & iIndex.ToString & Path.GetExtension(ffn)
    End Function

    ' обновление в обоих lv.Items.SubItems(SUB_PATH_OTHER) (RelPath)
    Private Sub RelativePathsUpdate(ByVal ffnOld As String, ByVal ffnNew As String)
        ' Both lists get the same old and new relative paths, so a rename shows in the containers
        ' panel and the references panel alike.
        Dim sRefOld As String = RelativePath(ffnOld)
        Dim sRefNew As String = RelativePath(ffnNew)
        RelativePathUpdate(lvCons, sRefOld, sRefNew)
        RelativePathUpdate(lvRefs, sRefOld, sRefNew)
    End Sub

    'обновление lv.Items.SubItems(SUB_PATH_OTHER) (RelPath) в равных ffn
    Private Sub RelativePathUpdate(ByVal lv As ListView, ByVal sRelPathOld As String, ByVal sRelPathNew As String)
        ' Matching ignores case. An exception, such as a row without the SUB_PATH_OTHER subitem,
        ' is swallowed and ends the loop, leaving the later rows unchanged.
        Try
            For Each lvi As ListViewItem In lv.Items
                If lvi.SubItems(SUB_PATH_OTHER).Text.Equals(sRelPathOld, StringComparison.CurrentCultureIgnoreCase) Then
                    lvi.SubItems(SUB_PATH_OTHER).Text = sRelPathNew
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

'Обновление атрибутов контейнеров в листах с одинаковыми именами файлов
    Private Function EqualItemsUpdate(ByVal lv As ListView, _
                             ByVal ffn As String, _
                             ByVal sImageKey As String, _
                             ByVal oForecolor As Color, _
                             ByVal sRelRef As String) As Integer
        Dim cItemsCount As Integer = 0
        ' Items.Find with False matches the item Name key, not subitems, and returns every row
        ' with that key, so all duplicates of a container are updated.
        For Each lvi As ListViewItem In lv.Items.Find(ffn, False)
            ' An empty image key keeps the current icon and colour, and only the relative path is
            ' written.
            If sImageKey.Length > 0 Then
                lvi.ImageKey = sImageKey
                lvi.ForeColor = oForecolor
            End If
            Try
                lvi.SubItems(SUB_PATH_OTHER).Text = sRelRef
            Catch ex As Exception
                MessExce("EqualItemsUpdate", ex)
            End Try
            ' The row is counted even when writing its path failed.
            cItemsCount += 1
        Next
        ' Repaints the form so the colour change shows during a long replacement pass.
        Me.Refresh()
        Return cItemsCount
    End Function

    Private Function EqualItemsDelete(ByVal lv As ListView, ByVal ffn As String) As Integer
        Dim cItemsCount As Integer = 0
        ' Removing inside the loop works because Find returns a separate array, not the live Items
        ' collection.
        For Each lvi As ListViewItem In lv.Items.Find(ffn, False)
            lvi.Remove()
            cItemsCount += 1
        Next
        Return cItemsCount
    End Function
    ' Заполнение массива 
    Private Sub FillingPanels(ByVal sDir As String, _
                              ByVal lv As ListView, _
                              Optional ByVal sDirOther As String = "", _
                              Optional ByVal lvOther As ListView = Nothing)
        Dim arr As String(,) = Nothing
        Dim arrOther As String(,) = Nothing
        ' The cursor is changed and restored only when it was the default, so a caller that
        ' already shows a wait cursor keeps it after this returns.
        Dim bDefaultCursor As Boolean = Me.Cursor = Cursors.Default       ' курсор не занят
        If bDefaultCursor = True Then
            Me.Cursor = Cursors.WaitCursor
            Me.Refresh()
        End If
        MainStatus(UPDATING_PANELS_3P)

        FillingArrays(sDir, arr, sDirOther, arrOther)
        ' arr stays Nothing when the folder listing failed, and then neither panel is touched.
        If arr IsNot Nothing Then
            ' заполняем панели
            lv.BeginUpdate()
            FillingPanel(sDir, lv, arr)

            ' The second panel is filled only when the first one was. With equal folders, arrOther
            ' is the very array used for the first panel.
            If arrOther IsNot Nothing AndAlso (sDirOther.Length > 0 And lvOther IsNot Nothing) Then
                lvOther.BeginUpdate()
                FillingPanel(sDirOther, lvOther, arrOther)
                lvOther.EndUpdate()
            End If
            lv.EndUpdate()
        End If
        If bDefaultCursor = True Then Me.Cursor = Cursors.Default
        MainStatus("")
    End Sub

    ''' <summary>
    ''' Focuses the list and picks either the item with key sKey or, when no key is given, the
    ''' focused item, then shows its relative path and selects it.
    ''' </summary>
    Private Sub ListViewSelect(ByVal lv As ListView, Optional ByVal sKey As String = "")      ' передан ключ выделяемого файла
        If lv Is Nothing Then Exit Sub

        Dim lvi As ListViewItem = Nothing
        With lv
            .Select()
            ' Select Case True runs the first branch whose condition holds, so a given key wins
            ' over the focused item.
            Select Case True
                Case sKey.Length > 0     ' ключ выделяемого файла
                    lvi = .Items.Item(sKey)
                Case .FocusedItem IsNot Nothing        ' выделение при LastSelectedItem
                    lvi = .FocusedItem
            End Select
        End With

        If lvi IsNot Nothing Then
            With lvi
                'версия определяется в updatepanel
                ShowRelativePath(.Name, .ImageKey)
                .Focused = True
                .Selected = True
                .EnsureVisible()
            End With
        End If
    End Sub

    ''' <summary>
    ''' The same folder on both sides is read once: arrOther gets a reference to arr, not a copy, so
    ''' both panels are built from one array.
    ''' </summary>
    Private Sub FillingArrays(ByVal sDir As String, ByRef arr As String(,), _
                          Optional ByVal sDirOther As String = "", _
                          Optional ByRef arrOther As String(,) = Nothing)
        FillingArray(sDir, arr)
        If sDirOther.Length > 0 Then
            If sDir.Equals(sDirOther, StringComparison.CurrentCultureIgnoreCase) Then
                arrOther = arr
            Else
                FillingArray(sDirOther, arrOther)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lists sDir into arr as a table indexed (field, row). Row 0 is the ".." entry, then come the
    ''' subfolders, then the files that pass the display filters. The raw listings are also left in
    ''' mArrFolds and mArrFiles.
    ''' </summary>
    Private Function FillingArray(ByVal sDir As String, ByRef arr As String(,)) As Long
        Dim sExt As String = ""        'расширение файла
        Dim i As Integer = 0        'счетчик объектов
        Dim iFoldsUB As Integer = 0        'верхняя граница списка папок
        Dim iFilesUB As Integer = 0        'верхняя граница списка файлов
        Dim j As Integer = -1       'количество объектов в папке
        ' A path without any separator, such as a bare drive "C:", gets one appended so that it
        ' names the root.
        If sDir.IndexOf(Path.DirectorySeparatorChar) < 0 Then sDir &= Path.DirectorySeparatorChar
        Try
            mArrFolds = Directory.GetDirectories(sDir)
        Catch ex As Exception
            MessExcl("FillingArray: " & vbCrLf & "Папка " & sDir & vbCrLf & ex.Message, MessageBoxButtons.OK)
            ' On failure arr is left as the caller passed it, which FillingPanels sees as Nothing.
            Return 0
        End Try
        ReDim arr(F_MAX, 0)
        mArrFiles = Directory.GetFiles(sDir)
        iFoldsUB = mArrFolds.GetUpperBound(0)
        iFilesUB = mArrFiles.GetUpperBound(0)


        ' iFoldsUB and iFilesUB are upper bounds (count - 1). With 2 folders and 3 files, iFoldsUB=1 and iFilesUB=2, so
        ' j=1+2+1=4. Adding 1 for the ".." row gives 6 columns. An empty folder ends with j=0,
        ' holding only the ".." row.
        Select Case True
            Case (iFoldsUB >= 0) And (iFilesUB >= 0)    ' библиотека и файлы существуют
                j = iFoldsUB + iFilesUB + 1
            Case iFoldsUB >= 0  ' только библиотека
                j = iFoldsUB
            ' Only files: 3 files give iFilesUB=2, so j becomes 3 and rows 0 to 3 hold ".." and
            ' the three files.
            Case iFilesUB >= 0  ' только файлы
                j = iFilesUB
            Case Else
                ' пустая папка
        End Select
        j += 1

        ReDim arr(F_MAX, j)
        ' --------------------- записываем папку на уровень выше --------------------

        arr(F_NAME, 0) = DIR_UP                                      ' добавляем строку ..UP--DIR--/
        arr(F_EXTE, 0) = ""
        arr(F_SIZE, 0) = FOLDER
        arr(F_TIME, 0) = Directory.GetLastWriteTime(sDir).ToString               ' Дата изменения
        arr(F_OPEN, 0) = ""
        arr(F_PNUM, 0) = ""
        arr(F_DESI, 0) = ""
        arr(F_ICON, 0) = ICON_FLD_EXP
        arr(F_PATH, 0) = sDir
        arr(F_USED, 0) = ""
        arr(F_REFS, 0) = ""

        ' --------------------- записываем папки в массив ---------------------------
        Try
            If iFoldsUB >= 0 Then
                ' j, the size counter, is reused as the loop index. i is the row to fill and
                ' starts at 1, after "..".
                For j = 0 To iFoldsUB
                    i += 1
                    arr(F_NAME, i) = Path.GetFileName(mArrFolds(j))                  ' Имя папки
                    arr(F_EXTE, i) = ""                                              ' папки не имеют расширения
                    arr(F_SIZE, i) = FOLDER
                    arr(F_TIME, i) = Directory.GetLastWriteTime(mArrFolds(j)).ToString     ' Дата изменения
                    arr(F_OPEN, i) = ""                                              ' У папки не бывает владельца
                    arr(F_PNUM, i) = ""                                              ' Свойство
                    arr(F_DESI, i) = ""                                              ' для папок оно не нужно
                    arr(F_ICON, i) = ICON_FLD_COLL                                   ' Имя иконки
                    arr(F_PATH, i) = mArrFolds(j)
                    arr(F_USED, i) = ""
                    arr(F_REFS, i) = ""
                Next
            End If
        Catch ex As Exception
            MessExce("FillingArray.Folders", ex)
        End Try

        ' --------------------- записываем файлы в массив ---------------------------
        Try
            If iFilesUB >= 0 Then
                For j = 0 To iFilesUB
                    'j - очередной обрабатываемый файл
                    If mbShowOnlySWFiles = False OrElse _
                    (mArrFiles(j) Like "*?*.[sS][lL][dD][aApPdD][sSrR][tTmMwW]") Then
                        ' With mbShowOnlySWFiles set, only names with at least one character
                        ' before a SolidWorks extension pass. The second test hides ~$ names with
                        ' such an extension unless mbShowHiddenSWFiles is set; it never hides
                        ' files with other extensions.
                        If mbShowHiddenSWFiles OrElse _
                        Not (mArrFiles(j) Like "*[\/]~$*.[sS][lL][dD][aApPdD][sSrR][tTmMwW]") Then
                            ' i grows only for the files kept, so the rows reserved for
                            ' filtered-out files stay unused until the trim below.
                            i += 1

                            arr(F_NAME, i) = Path.GetFileNameWithoutExtension(mArrFiles(j))  ' Имя файла без расширения
                            sExt = Path.GetExtension(mArrFiles(j))                         ' с точкой
                            If sExt.Length > 0 Then sExt = sExt.Substring(1)                     ' без точки
                            arr(F_EXTE, i) = sExt

                            arr(F_SIZE, i) = FileSize(mArrFiles(j))                          ' Размер файла в байтах
                            arr(F_TIME, i) = Directory.GetLastWriteTime(mArrFiles(j)).ToString     ' Дата изменения
                            arr(F_OPEN, i) = WhoOpenedFile(mArrFiles(j))
                            arr(F_PNUM, i) = PartNumberFromSwFiles(mArrFiles(j))

                            If mbShowDesi Then
                                arr(F_DESI, i) = GetDesignerFromFilesList(mArrFiles(j)) ' Разработчик
                            Else
                                arr(F_DESI, i) = ""
                            End If
                            arr(F_PATH, i) = mArrFiles(j)
                            arr(F_ICON, i) = sExt                                      ' Тип файла
                            arr(F_USED, i) = UsedOrUnused(arr(F_PATH, i))
                            arr(F_REFS, i) = ReferOrNotRefer(arr(F_PATH, i))

                            AddIcon(arr(F_PATH, i), ilPanels)
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            MessExce("FillingArray.Files", ex)
        End Try

        ' Trims the table to the rows filled. If an exception stopped a loop early, the rows
        ' written so far are kept. FillingArrays ignores the returned value and works with the
        ' table in arr.
        ReDim Preserve arr(F_MAX, i)
        Return FillingArray
    End Function

    ''' <summary>
    ''' Returns the byte length with a space between groups of three digits. For 1234567 there are 7
    ''' digits and rr=2; the first cut gives "567", the loop gives "234 567", and the leftover "1"
    ''' yields "1 234 567".
    ''' </summary>
    Private Function FileSize(ByVal ffn As String) As String
        Dim s As String = My.Computer.FileSystem.GetFileInfo(ffn).Length.ToString
        Dim c As Integer = s.Length    'количество знаков в числе

        If c < 4 Then Return s

        Dim rr As Integer = c \ 3   'количество разрядов
        Dim i As Integer = 0
        c -= 3
        Dim ss As String = s.Substring(c, 3)
        s = s.Remove(c, 3)
        For i = 1 To rr - 1
            c -= 3
            ss = s.Substring(c, 3) & " " & ss
            s = s.Remove(c, 3)
        Next
        ' For 123456 the loop uses up every digit, so s is empty and "123 456" comes back without
        ' a leading space.
        If s.Length > 0 Then
            Return s & " " & ss
        Else
            Return ss
        End If
    End Function

    ''' <summary>
    ''' Looks the file up in the sorted mArrSwFiles and returns the part number at the same index. A
    ''' miss gives a negative index; that out-of-range access, like an unset array, is caught and
    ''' turned into an empty string.
    ''' </summary>
    Private Function PartNumberFromSwFiles(ByVal ffn As String) As String
        Dim i As Integer
        Try
            i = Array.BinarySearch(mArrSwFiles, ffn, Collections.CaseInsensitiveComparer.Default)
            PartNumberFromSwFiles = mArrSwPnums(i)
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds a panel from the table. Items are made first and swapped in with one Clear and
    ''' AddRange, and the focused item is reselected by key if it is still there. Then the folder
    ''' label, the counters and the context menu are set.
    ''' </summary>
    Private Sub FillingPanel(ByVal sDir As String, ByVal lvPanel As ListView, ByRef arr As String(,))
        Dim z As Integer = arr.GetUpperBound(1)

        Dim a(z) As ListViewItem
        Dim sSelectedName As String = ""
        Dim i As Integer
        Dim s As String

        With lvPanel
            ' The focused name is kept only when the list shows its selection while it is
            ' unfocused.
            If .HideSelection = False AndAlso _
            .Items.Count > 0 AndAlso _
            .FocusedItem IsNot Nothing Then
                sSelectedName = .FocusedItem.Name
            End If

            SelectProject(sDir, lvPanel)
            For i = 0 To z
                a(i) = New ListViewItem
                ListViewItemAdd(a(i), ilPanels, arr, i)
            Next

            With .Items
                .Clear()
                .AddRange(a)
                If .ContainsKey(sSelectedName) Then .Item(sSelectedName).Selected = True
            End With
        End With

        ' текущий каталог в строку дир
        ' добавить маску *.*
        s = sDir.Substring(gsProjectsPath.Length).Replace("\\", "\") & "\*.*"

        Select Case lvPanel.Name
            Case LV_L
                lblL.Text = s
                lblL.Refresh()

            Case LV_R
                lblR.Text = s
                lblR.Refresh()

        End Select

        FoldsFilesCount(lvPanel)

        With lvPanel
            ' An empty panel gets no context menu.
            .ContextMenuStrip = CType(IIf(.Items.Count > 0, _
                                              popupFile, Nothing), ContextMenuStrip)
        End With
    End Sub

    ' выбор библиотеки панели в списке библиотек
    Private Sub SelectProject(ByVal sDir As String, ByVal lvPanel As ListView)
        Dim c As ComboBox = Nothing
        Dim s As String = ""
        Dim i As Integer

        ' The scan runs from the top index down, so the last entry of mProjectsPaths that is a
        ' case-insensitive prefix of sDir wins. Its final folder name is the text searched for in
        ' the combo box.
        If sDir.Length > 0 AndAlso _
        Not ArrayIsEmpty(mProjectsPaths) Then
            For i = mProjectsPaths.GetUpperBound(0) To 0 Step -1
                If mProjectsPaths(i).Length > 0 AndAlso _
                sDir.IndexOf(mProjectsPaths(i), StringComparison.CurrentCultureIgnoreCase) = 0 Then
                    s = Path.GetFileName(mProjectsPaths(i))
                    Exit For
                End If
            Next
        End If

        Select Case lvPanel.Name
            Case LV_L : c = cbPjL
            Case LV_R : c = cbPjR
        End Select

        ' Nothing is selected while mbLoad is set or when no project matched. mbSelectProject is
        ' True only while SelectedIndex is set here. CompareTo is case-sensitive, so the combo
        ' text must match exactly.
        If mbLoad = False AndAlso s.Length > 0 Then
            For i = 0 To c.Items.Count - 1
                If s.CompareTo(c.Items(i)) = 0 Then
                    mbSelectProject = True
                    c.SelectedIndex = i
                    mbSelectProject = False
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Maps a panel to its counter label by list name; any other list gives Nothing.
    ''' </summary>
    Private Function LabelCount(ByVal lv As ListView) As Label
        Select Case True
            Case lv.Name.Equals(LV_L)
                Return lblCountL
            Case lv.Name.Equals(LV_R)
                Return lblCountR
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Writes the selected and total counts of folders and files to the counter label. Then it
    ''' shows the relative path of the first selected item, or of the focused item when nothing is
    ''' selected.
    ''' </summary>
    Private Sub FoldsFilesCount(ByVal lv As ListView)
        With LabelCount(lv)
            Dim iFolds As Integer = 0   ' количество папок
            Dim iFoldsSelected As Integer = 0  ' количество выбранных папок
            Dim iFiles As Integer = 0   ' количество файлов
            Dim iFilesSelected As Integer = 0  ' количество выбранных файлов

            For Each lvi As ListViewItem In lv.Items
                If lvi.Text.Equals(DIR_UP) Then Continue For
                ' A row with empty SUB_TYPE text counts as a folder, and the ".." row is left out
                ' of both counts.
                If lvi.SubItems(SUB_TYPE).Text.Length = 0 Then
                    iFolds += 1
                    If lvi.Selected Then iFoldsSelected += 1
                Else
                    iFiles += 1
                    If lvi.Selected Then iFilesSelected += 1
                End If
            Next
            .Text = FOLDS_COLON & iFoldsSelected.ToString & S_FROM_S & iFolds.ToString & _
            ", " & FILES_COLON & iFilesSelected.ToString & S_FROM_S & iFiles.ToString
        End With
        If lv.SelectedItems.Count > 0 Then
            With lv.SelectedItems(0)
                ShowRelativePath(.Name, .ImageKey)
            End With
        ElseIf lv.FocusedItem IsNot Nothing Then
            With lv.FocusedItem
                ShowRelativePath(.Name, .ImageKey)
            End With
        End If
    End Sub
End Class
