' Fills the containers and references list views for the path selected in the active panel, using
' the table gConRef. In gConRef each column is one link: row 0 holds the container path, row 1 the
' referenced path, row 2 a value that goes into the icon key, and row 3 the text "miss" when the
' link is flagged missing. FillingListViewConsOrRefs matches the selected path against one of
' these rows and shows the paired row. It stages the kept links in the string table arrF, then
' turns each one into a ListViewItem through ListViewItemAdd, which sets colours, part-number
' marks and icons with AddIcon. The used/refers helpers look files up by binary search in
' mArrSwCons and mArrSwRefs, and most of them return an empty string while IsLoadingOrHidden is
' True.
Imports RenneBex.modCommon
Imports RenneBex.modWorkWithFiles

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " SELECTED ITEM PATH " '----------------------------------------

    ''' <summary>
    ''' Returns the Name of the first selected item, or else of the focused item, or an empty string
    ''' when there is neither or no active panel; callers treat that Name as a full path.
    ''' </summary>
    Private Function SelectedItemPath() As String

        Dim lv As ListView = ActivePanel()
        If lv Is Nothing Then Return ""

        If lv.SelectedItems.Count > 0 Then
            Return lv.SelectedItems(0).Name
        ElseIf Not lv.FocusedItem Is Nothing Then
            Return lv.FocusedItem.Name
        End If

        Return ""

    End Function

#End Region

#Region " LISTVIEW CONS REFS " '------------------------------------------

    ''' <summary>
    ''' Appends rows to lv; it never clears it. lvCons matches the selection against referenced
    ''' paths (row 1) and lists containers (row 0); lvRefs does the reverse.
    ''' </summary>
    Private Sub FillingListViewConsOrRefs(ByRef lv As ListView)

        Dim sSelectedPath As String = SelectedItemPath()

        If sSelectedPath.Length = 0 Then Exit Sub

        ' Any selection that is not an existing directory is handled as a file, including paths
        ' that no longer exist.
        Dim isDirectory As Boolean = DirectoryExists(sSelectedPath, False)
        Dim isFile As Boolean = Not isDirectory

        If isDirectory Then

            ' When listing by folder is switched off for this view, only notice rows are added and
            ' no search is done.
            If lv Is lvCons And Not mbShowConsBySelFold Then
                lvCons.Columns(0).Text = CONS_S1
                lvCons.Items.Add(CONS_FOR_FOLDS_OFF)
                If Not mbFindWasExec Then lvCons.Items.Add(CONS_NOT_SEARCHING)
                Exit Sub
            ElseIf lv Is lvRefs And Not mbShowRefsBySelFold Then
                lvRefs.Columns(0).Text = REFS_S1
                lvRefs.Items.Add(REFS_FOR_FOLDS_OFF)
                If Not mbFindWasExec Then lvRefs.Items.Add(REFS_NOT_SEARCHING)
                Exit Sub
            End If

        End If

        Dim sFileMask As String = ""

        ' Select Case True runs only the first case whose condition is True, so a directory never
        ' gets a file mask.
        Select Case True
            Case isDirectory
                ' The trailing separator keeps a folder from matching siblings that share its
                ' prefix: "C:\A\" matches "C:\A\x.sldprt" but not "C:\AB\x.sldprt".
                sSelectedPath &= IO.Path.DirectorySeparatorChar
            ' The mask matches the same file name in any folder, after either separator. For
            ' example, selecting "C:\A\x.sldprt" makes "D:\B\x.sldprt" match; such rows are shown
            ' in grey.
            Case (isFile AndAlso chkConsWithFileName.Checked)
                sFileMask = "*[\/]" & LikeLiteral(System.IO.Path.GetFileName(sSelectedPath))
        End Select

        Dim iMatchRow As Integer = 0
        Dim iListRow As Integer = 1
        ' Columns of gConRef are links, so iLastCol + 1 is the most rows this view can produce.
        Dim iLastCol As Integer = gConRef.GetUpperBound(1)
        Dim arrF(F_REFS, iLastCol) As String
        Dim sHeaderText As String = ""
        Dim sHeaderIcon As String = ""
        Dim sEmptyText As String = ""
        Dim bDistinct As Boolean = True
        Dim bShowSldasm As Boolean = chkShowSldasm.Checked
        Dim bShowSldasmOLE As Boolean = chkShowSldasmOLE.Checked
        Dim bShowSldprtOLE As Boolean = chkShowSldprtOLE.Checked
        Dim bShowSldprtSldprt As Boolean = chkShowSldprtSldprt.Checked
        Dim bShowSldprtSldasm As Boolean = chkShowSldprtSldasm.Checked
        Dim bShowSlddrw As Boolean = chkShowSlddrw.Checked

        lv.Sorting = SortOrder.Ascending

        Select Case lv.Name
            Case LV_CONS
                iMatchRow = 1
                iListRow = 0
                sHeaderText = CONS_S1
                sHeaderIcon = ICON_USING
                sEmptyText = IIf(mbFindWasExec, CONS_NOT_FOUND, CONS_NOT_SEARCHING)
                bDistinct = Not chkAllCons.Checked
            Case LV_REFS
                iMatchRow = 0
                iListRow = 1
                sHeaderText = REFS_S1
                sHeaderIcon = ICON_REFER
                sEmptyText = IIf(mbFindWasExec, REFS_NOT_FOUND, REFS_NOT_SEARCHING)
                bDistinct = Not chkAllRefs.Checked
                ' The references view never uses the file-name mask, even when chkConsWithFileName
                ' is checked.
                sFileMask = ""
        End Select

        Dim sbIconKey As New System.Text.StringBuilder
        Dim iRow As Integer = -1
        Dim arrS() As String

        Dim iCandidates As Integer = 0
        Dim iContainer As Integer = 0
        Dim iRefMiss As Integer = 0
        Dim iRefExist As Integer = 0

        If gConRef.Length > 0 AndAlso gConRef(iMatchRow, 0) IsNot Nothing Then

            ' arrS collects the paths already listed. It is only filled when duplicates are
            ' suppressed (bDistinct).
            ReDim arrS(iLastCol)
            Dim iArrS As Integer = -1
            Dim bMissing As Boolean
            Dim iMatchPos As Integer

            For i As Integer = 0 To iLastCol

                Dim cvColFore As Color = Nothing
                iMatchPos = -1

                Try
                    ' This is a case-insensitive substring match, so a folder path matches every
                    ' file under it. A cell that is Nothing throws, and the empty Catch leaves
                    ' iMatchPos at -1.
                    iMatchPos = gConRef(iMatchRow, i).IndexOf(sSelectedPath, StringComparison.CurrentCultureIgnoreCase)
                Catch ex As Exception
                End Try

                ' A direct match is drawn in WindowText. A row that matches only the file-name
                ' mask is drawn in GrayText, and any other row is skipped.
                Select Case iMatchPos
                    Case Is < 0
                        If sFileMask.Length > 0 AndAlso gConRef(iMatchRow, i) Like sFileMask Then
                            cvColFore = System.Drawing.Color.FromKnownColor(KnownColor.GrayText)
                        Else
                            Continue For
                        End If
                    Case Else
                        cvColFore = System.Drawing.Color.FromKnownColor(KnownColor.WindowText)
                End Select

                ' In distinct mode a path already in arrS is skipped, so each listed path appears
                ' once, with the colour and icon of its first link.
                If bDistinct AndAlso Array.IndexOf(arrS, gConRef(iListRow, i)) >= 0 Then Continue For

                bMissing = gConRef(3, i).Equals("miss")

                ' The icon key is built from parts. For example, in the containers view, container
                ' "a.sldprt" with reference "b.sldasm" gives "sldprtsldasm", and a non-SolidWorks
                ' reference gives "sldprtole". In the references view, the key is the extension
                ' plus "base" (when the container is a part), plus row 2, plus row 3.
                sbIconKey.Length = 0
                Dim sExt As String = System.IO.Path.GetExtension(gConRef(iListRow, i)).TrimStart("."c)
                sbIconKey.Append(sExt.ToLower)
                If iListRow = 1 Then
                    If gConRef(iListRow, i) Like "*.[sS][lL][dD][aApP][sSrR][mMtT]" Then
                        sbIconKey.Append(IIf(gConRef(iMatchRow, i) Like "*.[sS][lL][dD][pP][rR][tT]", "base", "")).Append(gConRef(2, i))
                    End If
                    sbIconKey.Append(gConRef(3, i))
                ElseIf iListRow = 0 Then
                    If gConRef(1, i) Like "*.[sS][lL][dD][aApP][sSrR][mMtT]" Then
                        If gConRef(0, i) Like "*.[sS][lL][dD][pP][rR][tT]" Then sbIconKey.Append(System.IO.Path.GetExtension(gConRef(1, i)).Substring(1).ToLower)

                    ElseIf Not gConRef(1, i) Like "*.[sS][lL][dD][aApPdD][sSrR][mMtTwW]" Then
                        sbIconKey.Append("ole")

                    End If

                    ' Each known key is tied to one visibility checkbox. A key that matches none
                    ' of them is always shown.
                    Select Case sbIconKey.ToString
                        Case ICON_SLDASM
                            If Not bShowSldasm Then Continue For
                        Case ICON_SLDDRW
                            If Not bShowSlddrw Then Continue For
                        Case ICON_SLDPRT_SLDPRT
                            If Not bShowSldprtSldprt Then Continue For
                        Case ICON_SLDPRT_SLDASM
                            If Not bShowSldprtSldasm Then Continue For
                        Case ICON_SLDASM_OLE
                            If Not bShowSldasmOLE Then Continue For
                        Case ICON_SLDPRT_OLE
                            If Not bShowSldprtOLE Then Continue For
                    End Select
                End If

                ' The containers view drops missing links. The references view counts every
                ' candidate before its filters, and that count later decides whether the
                ' empty-list text is shown.
                If iListRow = 0 Then
                    If bMissing Then Continue For
                ElseIf iListRow = 1 Then
                    iCandidates += 1
                    If bMissing Then 'Отсутствует
                        iRefMiss += 1
                    Else 'Существует
                        iRefExist += 1
                    End If
                    Dim bIsSwFile As Boolean = gConRef(iListRow, i) Like "*.[sS][lL][dD][aApPdD][sSrR][mMtTwW]"
                    Dim bFilesSw As Boolean = chkFilesSw.Checked And bIsSwFile
                    Dim bFilesNoSW As Boolean = chkFilesNoSW.Checked And Not bIsSwFile
                    Dim bShExist As Boolean = chkExistsRefs.Checked And Not bMissing
                    Dim bShMiss As Boolean = chkMissingRefs.Checked And bMissing
                    ' A reference is kept only if it passes both the SolidWorks/non-SolidWorks
                    ' type filter and the exists/missing filter.
                    If Not (bFilesSw Or bFilesNoSW) Then Continue For
                    If Not (bShMiss Or bShExist) Then Continue For
                End If

                iRow += 1

                arrF(F_NAME, iRow) = RelativePath(gConRef(iListRow, i))
                arrF(F_EXTE, iRow) = sExt
                ' F_SIZE and F_TIME stay empty, which makes ListViewItemAdd take its
                ' containers/references branch.
                arrF(F_SIZE, iRow) = ""
                arrF(F_TIME, iRow) = ""
                arrF(F_OPEN, iRow) = WhoOpenedFile(gConRef(iListRow, i))
                arrF(F_PNUM, iRow) = PartNumberFromSwFiles(gConRef(iListRow, i))
                arrF(F_DESI, iRow) = ""
                arrF(F_ICON, iRow) = sbIconKey.ToString
                ' This Color text is later compared with COLOR_GRAY_TEXT to choose grey in
                ' ListViewItemAdd.
                arrF(F_COLR, iRow) = cvColFore.ToString
                arrF(F_PATH, iRow) = gConRef(iListRow, i)
                arrF(F_PATH_OTHER, iRow) = RelativePath(gConRef(iMatchRow, i))

                If bDistinct Then
                    iArrS += 1
                    arrS(iArrS) = gConRef(iListRow, i)
                End If
            Next

        End If

        ' arrF is cut down to the rows actually kept. With no rows it becomes a single empty
        ' column, so one placeholder item is still built.
        If iRow > -1 Then
            ReDim Preserve arrF(F_MAX, iRow)
        Else
            iRow = 0
            ReDim arrF(F_MAX, 0)
        End If

        Dim arrLV(iRow) As ListViewItem
        Dim rowLen As Integer = 0

        ' The placeholder shows sEmptyText only when no candidates were counted. For references
        ' that were all filtered out, it stays blank.
        If arrF(F_PATH, 0) Is Nothing Then
            arrLV(0) = New ListViewItem
            If iCandidates = 0 Then arrLV(0).Text = sEmptyText
        Else
            For i As Integer = 0 To iRow
                arrLV(i) = New ListViewItem
                ListViewItemAdd(arrLV(i), ilConsRefs, arrF, i)
            Next
            ' rowLen is the count shown in the header, and stays 0 for the placeholder.
            rowLen = iRow + 1
        End If

        With lv.Items
            .AddRange(arrLV)
            With lv.Columns(0)
                .ImageKey = sHeaderIcon
                ' The header reads like "…(12)", or "…(3/12)" when containers are also matched by
                ' file name.
                .Text = sHeaderText & "("
                If lv Is lvCons AndAlso chkConsWithFileName.Checked Then
                    .Text &= ContainersWithRefsCount().ToString & "/"
                End If
                .Text &= rowLen.ToString & ")"
            End With
        End With

    End Sub

    ''' <summary>
    ''' Stops at the first file reported as IS_USED. Files that UsedOrUnused reports as "" count as
    ''' not used.
    ''' </summary>
    Private Function IfOneUsed(arrFiles() As String) As String
        ' While IsLoadingOrHidden() returns True the result is empty; an empty array gives NOT_USED.
        If IsLoadingOrHidden() Then Return ""

        For Each sFile As String In arrFiles
            If UsedOrUnused(sFile).Equals(IS_USED) Then Return IS_USED
        Next

        Return NOT_USED

    End Function

    ''' <summary>
    ''' A referenced file gives IS_USED. Other parts and assemblies give NOT_USED, and any other
    ''' file, drawings included, gives "". If the lookup throws, the result is NOT_USED.
    ''' </summary>
    Private Function UsedOrUnused(ffn As String) As String
        'Проверка: является ли файл ссылкой в каком-то контейнере
        If IsLoadingOrHidden() Then Return ""
        Try
            If FileIsReference(ffn) Then Return IS_USED
            Return CStr(IIf(ffn Like "*.[sS][lL][dD][aApP][sSrR][mMtT]", NOT_USED, ""))
        Catch ex As Exception
        End Try

        Return NOT_USED

    End Function

    ''' <summary>
    ''' Only SolidWorks parts, assemblies and drawings are checked; other files give "". If the
    ''' lookup throws, the result is REFS_NOT_FOUND.
    ''' </summary>
    Private Function ReferOrNotRefer(ffn As String) As String
        'Является ли файл контейнером
        If IsLoadingOrHidden() Then Return ""
        If Not ffn Like "*.[sS][lL][dD][aApPdD][sSrR][mMtTwW]" Then Return ""
        Try
            Return CStr(IIf(FileIsContainer(ffn), REFS_EXISTS, REFS_NOT_FOUND))
        Catch ex As Exception
        End Try

        Return REFS_NOT_FOUND

    End Function

    ''' <summary>
    ''' BinarySearch needs mArrSwCons to be sorted in the same case-insensitive order. A
    ''' non-negative index means the path was found.
    ''' </summary>
    Public Function FileIsContainer(ffn As String) As Boolean

        'Находит строку ffn, возвращает True, если строка найдена
        Return Array.BinarySearch(mArrSwCons, ffn, Collections.CaseInsensitiveComparer.Default) > -1

    End Function

    ''' <summary>
    ''' Same rule as FileIsContainer: mArrSwRefs must be sorted case-insensitively for the search to
    ''' find entries.
    ''' </summary>
    Public Function FileIsReference(ffn As String) As Boolean

        'Находит строку ffn, возвращает True, если строка найдена
        Return (Array.BinarySearch(mArrSwRefs, ffn, Collections.CaseInsensitiveComparer.Default) > -1)

    End Function

#End Region

#Region " LISTVIEWITEMADD " '---------------------------------------------

    ''' <summary>
    ''' Rows with a size or a time are panel rows and copy the mColPanel subitems. All other rows
    ''' copy mColConsRefs and take their colour from F_COLR or the icon key. F_SIZE and F_TIME must
    ''' not be Nothing, because .Length is read from them.
    ''' </summary>
    Private Sub ListViewItemAdd(ByRef lvItem As ListViewItem, ilIcons As ImageList, ByRef arrF(,) As String, i As Integer)

        Dim sIconKey As String = arrF(F_ICON, i)
        With lvItem
            If arrF(F_SIZE, i).Length > 0 Or arrF(F_TIME, i).Length > 0 Then
                .SubItems.AddRange(mColPanel)
                .SubItems(SUB_TYPE).Text = arrF(F_EXTE, i)
                .SubItems(SUB_OPEN).Text = arrF(F_OPEN, i)
                If arrF(F_OPEN, i).Length > 0 Then
                    ' A file opened by the current user (compared case-insensitively) is shown in
                    ' dark magenta; a file opened by anyone else is shown in orange.
                    If String.Compare(gsUser, arrF(F_OPEN, i), True) = 0 Then
                        .ForeColor = Color.FromKnownColor(KnownColor.DarkMagenta)
                    Else
                        .ForeColor = Color.FromKnownColor(KnownColor.Orange)
                    End If
                End If
                .SubItems(SUB_USED).Text = arrF(F_USED, i)
                .SubItems(SUB_REFS).Text = arrF(F_REFS, i)
                .SubItems(SUB_DESI).Text = arrF(F_DESI, i)
            Else
                .SubItems.AddRange(mColConsRefs)
                If arrF(F_COLR, i).Equals(COLOR_GRAY_TEXT, StringComparison.CurrentCultureIgnoreCase) Then
                    .ForeColor = Color.FromKnownColor(KnownColor.GrayText)
                Else
                    ' Red marks a missing link, recognised by "miss" inside the icon key (it comes
                    ' from row 3 of gConRef).
                    .ForeColor = IIf(sIconKey.IndexOf("miss") < 0, Color.FromKnownColor(KnownColor.WindowText), Color.Red)
                End If
                .SubItems(SUB_PATH_OTHER).Text = arrF(F_PATH_OTHER, i)
            End If

        End With

        With lvItem
            .SubItems(SUB_NAME).Text = arrF(F_NAME, i)
            .SubItems(SUB_TYPE).Tag = arrF(F_EXTE, i)
            .SubItems(SUB_SIZE).Text = arrF(F_SIZE, i)
            .SubItems(SUB_DATE).Text = arrF(F_TIME, i)
            .SubItems(SUB_OPEN).Text = arrF(F_OPEN, i)
            .SubItems(SUB_PNUM).Text = PartNumberForListView(arrF(F_PATH, i), arrF(F_EXTE, i), arrF(F_PNUM, i))

            .Name = arrF(F_PATH, i)
            .ToolTipText = arrF(F_PATH, i)

            ' AddIcon only caches the plain extension icon. A composite key such as "sldprtmiss"
            ' must already be in the list, or the item falls back to ICON_NO_EXT.
            AddIcon(arrF(F_PATH, i), ilIcons)

            If ilIcons.Images.ContainsKey(sIconKey) Then
                .ImageKey = sIconKey
            Else
                .ImageKey = ICON_NO_EXT
            End If
        End With

    End Sub

    ''' <summary>
    ''' Blue when the file name and the part number disagree by the rules of
    ''' FileNameEqualPartNumber.
    ''' </summary>
    Private Function ListViewItemForeColor(sPath As String, sType As String, sPnum As String) As Color
        Return CType(IIf(FileNameEqualPartNumber(sPath, sType, sPnum), Color.FromKnownColor(KnownColor.WindowText), Color.Blue), Color)
    End Function

    ''' <summary>
    ''' A leading "•" marks a mismatch. For example, a part with an empty number gives "•", a
    ''' drawing with an empty number gives "", and Nothing gives "•".
    ''' </summary>
    Private Function PartNumberForListView(sPath As String, sType As String, sPnum As String) As String

        If sPnum Is Nothing Then Return "•"
        Return IIf(FileNameEqualPartNumber(sPath, sType, sPnum), "", "•") + sPnum

    End Function

    ''' <summary>
    ''' Returns True, meaning no mark, while loading, for an empty type, for any non-SolidWorks
    ''' type, and for a drawing with no number. Any other empty number gives False; otherwise it
    ''' does an exact, case-sensitive compare with PartNumberByFullFileName.
    ''' </summary>
    Private Function FileNameEqualPartNumber(ffn As String, sType As String, sPartNumber As String) As Boolean

        If IsLoadingOrHidden() Then Return True
        If sType.Length = 0 Then Return True
        If Not "." & sType Like "*.[sS][lL][dD][aApPdD][sSrR][mMtTwW]" Then Return True
        If sPartNumber.Length = 0 And "." & sType Like "*.[sS][lL][dD][dD][rR][wW]" Then Return True
        If sPartNumber.Length = 0 Then Return False
        Return (PartNumberByFullFileName(ffn).Equals(sPartNumber))

    End Function

    ''' <summary>
    ''' Strings shorter than 2 are returned unchanged. Otherwise, a leading or trailing ULINE2 that
    ''' is not part of a ULINE3 becomes "/". The text is then split on ULINE3, ULINE2 is replaced
    ''' only in pieces that match neither UL_AST nor AST_UL, and the pieces are joined again with
    ''' ULINE3.
    ''' </summary>
    Private Function UlinesToSlash(sStr As String) As String

        If sStr.Length < 2 Then Return sStr

        If sStr.Length = 2 Then Return sStr.Replace(ULINE2, "/")
        If sStr Like UL2_AST And Not sStr Like UL3_AST Then sStr = "/" & sStr.Substring(2)
        If sStr Like AST_UL2 And Not sStr Like AST_UL3 Then sStr = sStr.Substring(0, sStr.Length - 2) & "/"

        Dim ar() As String = Split(sStr, ULINE3)

        If ArrayIsEmpty(ar) Then Return sStr
        ' One piece means there is no ULINE3 in the text, so every ULINE2 can be replaced at once.
        If ar.Length = 1 Then Return sStr.Replace(ULINE2, "/")

        For i As Integer = 0 To ar.GetUpperBound(0)
            Select Case True
                Case (ar(i) Like UL_AST)
                Case (ar(i) Like AST_UL)
                Case Else
                    ar(i) = ar(i).Replace(ULINE2, "/")
            End Select
        Next

        Return Join(ar, ULINE3)

    End Function

    ''' <summary>
    ''' Caches one icon per extension (without the dot) in ilIcon, using the handle from
    ''' GetIconHandle. When no handle is returned, a copy of ICON_NOT_FOUND from ilConsRefs is
    ''' stored.
    ''' </summary>
    Private Sub AddIcon(ffn As String, ilIcon As ImageList)

        Dim sExt As String = System.IO.Path.GetExtension(ffn)

        'Иконка для файлов
        If sExt.Length > 0 Then

            sExt = sExt.Substring(1)

            With ilIcon.Images
                If Not .ContainsKey(sExt) Then

                    Dim iLHandle As Integer = GetIconHandle(ffn)
                    If iLHandle > 0 Then
                        Dim oIcon As Icon = Icon.FromHandle(New System.IntPtr(iLHandle))
                        .Add(sExt, oIcon.Clone)
                    Else
                        .Add(sExt, ilConsRefs.Images(ICON_NOT_FOUND).Clone)
                    End If

                End If
            End With

        Else 'Иконка для файлов без расширения

            With ilIcon.Images
                If Not .ContainsKey(ICON_NO_EXT) Then .Add(ICON_NO_EXT, ilIcon.Images(ICON_NO_EXT).Clone)
            End With

        End If

    End Sub

#End Region

#Region " SIZE CONTROLS " '-----------------------------------------------

    ''' <summary>
    ''' Moving either splitter changes the space for the project combo box, so its drop-down height
    ''' is recalculated.
    ''' </summary>
    Private Sub SplitContainerVertical_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SplitContainerVertical.SplitterMoved
        ComboBoxProjDropDownHeight()
    End Sub

    Private Sub SplitContainerTop_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SplitContainerTop.SplitterMoved
        ComboBoxProjDropDownHeight()
    End Sub

#End Region

#Region " INPUT ENTRY NAME " '----------------------------------------------------

    ''' <summary>
    ''' Asks until the input is empty, valid, or the user cancels; both empty and cancel return "".
    ''' After an invalid name, the next prompt is prefilled with that same text. The result is
    ''' always trimmed.
    ''' </summary>
    Private Function InputEntryName(sPrompt As String, oldName As String) As String

        Do
            InputEntryName = InputBox(sPrompt, "Fenbeza Коммандер 2 " & gsAppVer, oldName).Trim
            If InputEntryName.Length = 0 Then Exit Function
            If EntryNameIsValid(InputEntryName) Then
                Exit Function
            Else
                If MessQues(INVALID_ENTRY_NAME, MessageBoxButtons.RetryCancel) = Windows.Forms.DialogResult.Cancel Then
                    Return ""
                End If
                oldName = InputEntryName
            End If
        Loop

        Return InputEntryName

    End Function

#End Region

End Class
