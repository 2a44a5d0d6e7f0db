Imports RenneBex.modCommon
Imports RenneBex.modWorkWithFiles

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " CONSTANTS "


    'Иконки

#End Region

#Region " VARIABLES "

    'Искал, или не искал контейнеры

#End Region

#Region " CONTROLS "

#End Region

#Region " ENTRY NAME FROM FFN " '----------------------------------------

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

    Private Sub FillingListViewConsOrRefs(ByRef lv As ListView)

        Dim firstEntryName As String = SelectedItemPath()

        If firstEntryName.Length = 0 Then Exit Sub

        Dim isDirectory As Boolean = DirectoryExists(firstEntryName, False)
        Dim isFile As Boolean = Not isDirectory

        If isDirectory Then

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

        Select Case True
            Case isDirectory
                ' The trailing separator keeps a folder from matching siblings that share its
                ' prefix: "C:\A\" matches "C:\A\x.sldprt" but not "C:\AB\x.sldprt".
                firstEntryName &= IO.Path.DirectorySeparatorChar
            Case (isFile AndAlso chkConsWithFileName.Checked)
                ' Matches an entry with the same file name in any folder; such rows are shown in
                ' grey.
                sFileMask = "*[\/]" & LikeLiteral(System.IO.Path.GetFileName(firstEntryName))
        End Select

        Dim iNote As Integer = 0
        Dim iSubject As Integer = 1
        ' The upper bound of the second dimension, so the loop below visits every entry of
        ' gConRef.
        Dim arrSize As Integer = gConRef.GetUpperBound(1)
        ' Entries run along the last dimension because ReDim Preserve further down can only resize
        ' the last one.
        Dim arrF(12, arrSize) As String
        Dim sPath As String = ""
        Dim sType As String = ""
        Dim s As String = ""
        Dim bShowExist As Boolean = True
        Dim bShowMiss As Boolean = chkShowSldasm.Checked
        Dim bShowSldasmOLE As Boolean = chkShowSldasmOLE.Checked
        Dim bShowSldprtOLE As Boolean = chkShowSldprtOLE.Checked
        Dim bShowSldprtSldprt As Boolean = chkShowSldprtSldprt.Checked
        Dim bShowSldprtSldasm As Boolean = chkShowSldprtSldasm.Checked
        Dim bShowSlddrw As Boolean = chkShowSlddrw.Checked

        lv.Sorting = SortOrder.Ascending

        ' Containers search row 1 for the selected path and list row 0; references do the reverse.
        Select Case lv.Name
            Case LV_CONS
                iNote = 1
                iSubject = 0
                sPath = CONS_S1
                sType = ICON_USING
                s = IIf(mbFindWasExec, CONS_NOT_FOUND, CONS_NOT_SEARCHING)
                bShowExist = Not chkAllCons.Checked
            Case LV_REFS
                iNote = 0
                iSubject = 1
                sPath = REFS_S1
                sType = ICON_REFER
                s = IIf(mbFindWasExec, REFS_NOT_FOUND, REFS_NOT_SEARCHING)
                bShowExist = Not chkAllRefs.Checked
                ' References are always matched by full path, never by file name alone.
                sFileMask = ""
        End Select

        Dim oVal As New System.Text.StringBuilder
        Dim iRow As Integer = -1
        Dim arrS() As String

        Dim iSldasm As Integer = 0
        Dim iContainer As Integer = 0
        Dim iRefMiss As Integer = 0
        Dim iRefExist As Integer = 0

        ' With no data loaded, the list gets a single placeholder item.
        If gConRef.Length > 0 AndAlso gConRef(iNote, 0) IsNot Nothing Then

            ReDim arrS(arrSize)
            Dim iArrS As Integer = -1
            Dim bAdd As Boolean
            Dim iExtType As Integer

            For i As Integer = 0 To arrSize

                Dim cvColFore As Color = Nothing
                iExtType = -1

                ' An entry that cannot be searched counts as a non-match.
                Try
                    iExtType = gConRef(iNote, i).IndexOf(firstEntryName, StringComparison.CurrentCultureIgnoreCase)
                Catch ex As Exception
                End Try

                Select Case iExtType
                    Case Is < 0
                        If sFileMask.Length > 0 AndAlso gConRef(iNote, i) Like sFileMask Then
                            cvColFore = System.Drawing.Color.FromKnownColor(KnownColor.GrayText)
                        Else
                            Continue For
                        End If
                    Case Else
                        cvColFore = System.Drawing.Color.FromKnownColor(KnownColor.WindowText)
                End Select

                ' With the "all" box unchecked, each listed path appears once; arrS records what
                ' has been listed.
                If bShowExist AndAlso Array.IndexOf(arrS, gConRef(iSubject, i)) >= 0 Then Continue For

                ' Row 3 holds "miss" when the reference is missing.
                bAdd = gConRef(3, i).Equals("miss")

                'Секция для отладки(--!)
                oVal.Length = 0
                ' Drops the leading dot from the extension.
                Dim sExt As String = System.IO.Path.GetExtension(gConRef(iSubject, i)).TrimStart("."c)
                oVal.Append(sExt.ToLower)
                ' The key built here, such as "sldprt" + "sldasm" = "sldprtsldasm" for a part
                ' container holding an assembly, is both the icon key and the kind checked by the
                ' filter boxes.
                If iSubject = 1 Then
                    If gConRef(iSubject, i) Like "*.[sS][lL][dD][aApP][sSrR][mMtT]" Then
                        Dim sVal As String = IIf(gConRef(iNote, i) Like "*.[sS][lL][dD][pP][rR][tT]", "base", "")
                        oVal.Append(sVal).Append(gConRef(2, i))
                    End If
                    oVal.Append(gConRef(3, i))
                ElseIf iSubject = 0 Then
                    If gConRef(1, i) Like "*.[sS][lL][dD][aApP][sSrR][mMtT]" Then
                        If gConRef(0, i) Like "*.[sS][lL][dD][pP][rR][tT]" Then oVal.Append(System.IO.Path.GetExtension(gConRef(1, i)).Substring(1).ToLower)

                    ElseIf Not gConRef(1, i) Like "*.[sS][lL][dD][aApPdD][sSrR][mMtTwW]" Then
                        ' A reference that is not an assembly, part or drawing gets the "ole"
                        ' suffix, as in "sldasmole".
                        oVal.Append("ole")

                    End If

                    Select Case oVal.ToString
                        Case ICON_SLDASM
                            If Not bShowMiss Then Continue For
                        Case ICON_SLDDRW
                            If Not bShowSlddrw Then Continue For
                        Case ICON_SLDPRT_SLDPRT
                            If Not bShowSldprtSldprt Then Continue For
                        Case ICON_SLDPRT_SLDASM
                            If Not chkShowSldprtSldasm.Checked Then Continue For
                        Case ICON_SLDASM_OLE
                            If Not bShowSldasmOLE Then Continue For
                        Case ICON_SLDPRT_OLE
                            If Not bShowSldprtOLE Then Continue For
                    End Select
                End If

                If iSubject = 0 Then
                    ' Containers whose reference to the file is missing are not listed.
                    If bAdd Then Continue For
                ElseIf iSubject = 1 Then
                    ' Counted before the filters below, so rows hidden only by a filter still
                    ' suppress the "not found" text.
                    iSldasm += 1
                    If bAdd Then 'Отсутствует
                        iRefMiss += 1
                    Else 'Существует
                        iRefExist += 1
                    End If
                    Dim bSolids As Boolean = gConRef(iSubject, i) Like "*.[sS][lL][dD][aApPdD][sSrR][mMtTwW]"
                    Dim bFilesSw As Boolean = chkFilesSw.Checked And bSolids
                    Dim bFilesNoSW As Boolean = chkFilesNoSW.Checked And Not bSolids
                    Dim bShExist As Boolean = chkExistsRefs.Checked And Not bAdd
                    Dim bShMiss As Boolean = chkMissingRefs.Checked And bAdd
                    ' Unchecking both boxes of a pair hides every reference.
                    If Not (bFilesSw Or bFilesNoSW) Then Continue For
                    If Not (bShMiss Or bShExist) Then Continue For
                End If
                'Секция для отладки(++)

                iRow += 1

                'Секция для отладки(--!)
                arrF(0, iRow) = RelativePath(gConRef(iSubject, i))
                arrF(1, iRow) = sExt
                ' Empty columns 2 and 3 send ListViewItemAdd into its container and reference
                ' layout.
                arrF(2, iRow) = ""
                arrF(3, iRow) = ""
                arrF(4, iRow) = WhoOpenedFile(gConRef(iSubject, i))
                arrF(5, iRow) = PartNumberFromSwFiles(gConRef(iSubject, i))
                arrF(6, iRow) = ""
                arrF(7, iRow) = oVal.ToString
                ' Color.ToString of a known color gives "Color [GrayText]", which ListViewItemAdd
                ' compares against COLOR_GRAY_TEXT.
                arrF(8, iRow) = cvColFore.ToString
                arrF(9, iRow) = gConRef(iSubject, i)
                ' Column 6 shows the path at the other end of the link.
                arrF(F_PATH_OTHER, iRow) = RelativePath(gConRef(iNote, i))
                'Секция для отладки(++)

                If bShowExist Then
                    iArrS += 1
                    ' arrS has one slot per entry, so it cannot overflow.
                    arrS(iArrS) = gConRef(iSubject, i)
                End If
            Next

        End If

        'Секция для отладки(--!)
        If iRow > -1 Then
            ReDim Preserve arrF(12, iRow)
        Else
            iRow = 0
            ReDim arrF(12, 0)
        End If
        'Секция для отладки(++)

        Dim arrLV(iRow) As ListViewItem
        Dim rowLen As Integer = 0

        If arrF(9, 0) Is Nothing Then
            arrLV(0) = New ListViewItem
            ' The text only appears when no candidate rows existed at all; otherwise the single
            ' item stays blank.
            If iSldasm = 0 Then arrLV(0).Text = s
        Else
            For i As Integer = 0 To iRow
                arrLV(i) = New ListViewItem
                ListViewItemAdd(arrLV(i), ilConsRefs, arrF, i)
            Next
            ' Stays 0 for the placeholder item, so the header reads "(0)".
            rowLen = iRow + 1
        End If

        With lv.Items
            .AddRange(arrLV)
            With lv.Columns(0)
                .ImageKey = sType
                .Text = sPath & "("
                If lv Is lvCons AndAlso chkConsWithFileName.Checked Then
                    ' Header then reads as "Контейнеры (containers/rows)", for example "Контейнеры
                    ' (3/5)".
                    .Text &= ContainersWithRefsCount().ToString & "/"
                End If
                .Text &= rowLen.ToString & ")"
            End With
        End With

    End Sub

    Private Function IfOneUsed(arrFiles() As String) As String
        ' While IsLoadingOrHidden() returns True the result is empty; an empty array gives NOT_USED.
        If IsLoadingOrHidden() Then Return ""

        For Each sFile As String In arrFiles
            If UsedOrUnused(sFile).Equals(IS_USED) Then Return IS_USED
        Next

        Return NOT_USED

    End Function

    Private Function UsedOrUnused(ffn As String) As String
        'Проверка: является ли файл ссылкой в каком-то контейнере
        If IsLoadingOrHidden() Then Return ""
        Try
            If FileIsReference(ffn) Then Return IS_USED
            ' Files that are neither assemblies nor parts and are not referenced get an empty
            ' status.
            Return CStr(IIf(ffn Like "*.[sS][lL][dD][aApP][sSrR][mMtT]", NOT_USED, ""))
        Catch ex As Exception
        End Try

        ' Reached only when the lookup throws.
        Return NOT_USED

    End Function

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

    Public Function FileIsContainer(ffn As String) As Boolean

        'Находит строку ffn, возвращает True, если строка найдена
        Return Array.BinarySearch(mArrSwCons, ffn, Collections.CaseInsensitiveComparer.Default) > -1

    End Function

    Public Function FileIsReference(ffn As String) As Boolean

        'Находит строку ffn, возвращает True, если строка найдена
        Return (Array.BinarySearch(mArrSwRefs, ffn, Collections.CaseInsensitiveComparer.Default) > -1)

    End Function

#End Region

#Region " LISTVIEWITEMADD " '---------------------------------------------

    ''' <summary>
    ''' The item's Name is the full path, which SelectedItemPath reads back.
    ''' </summary>
    Private Sub ListViewItemAdd(ByRef lvItem As ListViewItem, ilIcons As ImageList, ByRef arrF(,) As String, i As Integer)

        'Секция для отладки(--!)
        Dim errType As String = arrF(7, i)
        With lvItem
            If arrF(2, i).Length > 0 Or arrF(3, i).Length > 0 Then
                ' Indexes up to 8 are used, so mColPanel needs at least eight entries.
                .SubItems.AddRange(mColPanel)
                .SubItems(1).Text = arrF(1, i)
                .SubItems(4).Text = arrF(4, i)
                If arrF(4, i).Length > 0 Then
                    ' Files open by the current user show in dark magenta, by anyone else in
                    ' orange.
                    If String.Compare(gsUser, arrF(4, i), True) = 0 Then
                        .ForeColor = Color.FromKnownColor(KnownColor.DarkMagenta)
                    Else
                        .ForeColor = Color.FromKnownColor(KnownColor.Orange)
                    End If
                End If
                .SubItems(6).Text = arrF(F_USED, i)
                .SubItems(7).Text = arrF(12, i)
                .SubItems(8).Text = arrF(6, i)
            Else
                ' Index 6 is used here, so mColConsRefs needs at least six entries.
                .SubItems.AddRange(mColConsRefs)
                If arrF(8, i).Equals(COLOR_GRAY_TEXT, StringComparison.CurrentCultureIgnoreCase) Then
                    .ForeColor = Color.FromKnownColor(KnownColor.GrayText)
                Else
                    ' Reference rows carry "miss" in their icon key when the file is missing, and
                    ' are drawn red.
                    .ForeColor = IIf(errType.IndexOf("miss") < 0, Color.FromKnownColor(KnownColor.WindowText), Color.Red)
                End If
                .SubItems(6).Text = arrF(F_PATH_OTHER, i)
            End If

        End With

        With lvItem
            .SubItems(0).Text = arrF(0, i)
            .SubItems(1).Tag = arrF(1, i)
            .SubItems(2).Text = arrF(2, i)
            .SubItems(3).Text = arrF(3, i)
            .SubItems(4).Text = arrF(4, i)
            .SubItems(5).Text = PartNumberForListView(arrF(9, i), arrF(1, i), arrF(5, i))

            .Name = arrF(9, i)
            .ToolTipText = arrF(9, i)

            AddIcon(arrF(9, i), ilIcons)

            ' Icon keys with no image, such as unrecognized kinds, fall back to the no-extension
            ' icon.
            If ilIcons.Images.ContainsKey(errType) Then
                .ImageKey = errType
            Else
                .ImageKey = ICON_NO_EXT
            End If
        End With

    End Sub

    Private Function ListViewItemForeColor(sPath As String, sType As String, sPnum As String) As Color
        Return CType(IIf(FileNameEqualPartNumber(sPath, sType, sPnum), Color.FromKnownColor(KnownColor.WindowText), Color.Blue), Color)
    End Function

    Private Function PartNumberForListView(sPath As String, sType As String, sPnum As String) As String

        If sPnum Is Nothing Then Return "•"
        ' A leading "•" marks a part number that differs from the file's; a Nothing part number
        ' shows "•" alone.
        Return IIf(FileNameEqualPartNumber(sPath, sType, sPnum), "", "•") + sPnum

    End Function

    Private Function FileNameEqualPartNumber(ffn As String, sType As String, sPartNumber As String) As Boolean

        If IsLoadingOrHidden() Then Return True
        If sType.Length = 0 Then Return True
        ' sType has no dot, so one is added for the pattern; non-SolidWorks types never get the
        ' mark.
        If Not "." & sType Like "*.[sS][lL][dD][aApPdD][sSrR][mMtTwW]" Then Return True
        ' A drawing without a part number counts as matching; a part or assembly without one does
        ' not.
        If sPartNumber.Length = 0 And "." & sType Like "*.[sS][lL][dD][dD][rR][wW]" Then Return True
        If sPartNumber.Length = 0 Then Return False
        Return (PartNumberByFullFileName(ffn).Equals(sPartNumber))

    End Function

    Private Function UlinesToSlash(sStr As String) As String

        If sStr.Length < 2 Then Return sStr

        ' Double underscores become slashes, triple ones are kept: "a__b___c__d" gives
        ' "a/b___c/d".
        If sStr.Length = 2 Then Return sStr.Replace(ULINE2, "/")
        ' A leading "__" becomes "/" unless it starts a run of three or more.
        If sStr Like UL2_AST And Not sStr Like UL3_AST Then sStr = "/" & sStr.Substring(2)
        If sStr Like AST_UL2 And Not sStr Like AST_UL3 Then sStr = sStr.Substring(0, sStr.Length - 2) & "/"

        Dim ar() As String = Split(sStr, ULINE3)

        If ArrayIsEmpty(ar) Then Return sStr
        If ar.Length = 1 Then Return sStr.Replace(ULINE2, "/")

        For i As Integer = 0 To ar.GetUpperBound(0)
            Select Case True
                ' Segments next to a longer underscore run are left untouched.
                Case (ar(i) Like UL_AST)
                Case (ar(i) Like AST_UL)
                Case Else
                    ar(i) = ar(i).Replace(ULINE2, "/")
            End Select
        Next

        Return Join(ar, ULINE3)

    End Function

    Private Sub AddIcon(ffn As String, ilIcon As ImageList)

        Dim sExt As String = System.IO.Path.GetExtension(ffn)

        'Иконка для файлов
        If sExt.Length > 0 Then

            sExt = sExt.Substring(1)

            With ilIcon.Images
                ' Icons are cached per extension, so the first file of each extension sets the
                ' icon for all of them.
                If Not .ContainsKey(sExt) Then

                    Dim iLHandle As Integer = GetIconHandle(ffn)
                    ' A handle of zero or less falls back to the not-found icon.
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

    Private Sub SplitContainerVertical_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SplitContainerVertical.SplitterMoved
        ' The combo box drop-down height is recomputed whenever a splitter moves.
        ComboBoxProjDropDownHeight()
    End Sub

    Private Sub SplitContainerTop_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SplitContainerTop.SplitterMoved
        ComboBoxProjDropDownHeight()
    End Sub

#End Region

#Region " VF FORM " '----------------------------------------------------

    Private Function InputEntryName(sPrompt As String, oldName As String) As String

        Do
            InputEntryName = InputBox(sPrompt, "Fenbeza Коммандер 2 " & gsAppVer, oldName).Trim
            ' An empty or blank entry returns an empty name.
            If InputEntryName.Length = 0 Then Exit Function
            If EntryNameIsValid(InputEntryName) Then
                Exit Function
            Else
                If MessQues(INVALID_ENTRY_NAME, MessageBoxButtons.RetryCancel) = Windows.Forms.DialogResult.Cancel Then
                    Return ""
                End If
                ' On retry the box is refilled with the rejected text.
                oldName = InputEntryName
            End If
        Loop

        Return InputEntryName

    End Function

#End Region

End Class
