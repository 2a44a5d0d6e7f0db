' Handles the two file panels lvL and lvR and the lists lvCons and lvRefs: making folders,
' tracking which panel is active, navigation buttons, Enter, Delete and double-click, the filter
' checkboxes, and which File menu, popup and label commands are enabled. A selection change flows
' through ListViewItemSelect, which first rebuilds command state in FileSubMenusEnabled and then
' updates the preview, project, relative path and using/reference lists. Panels share conventions:
' the Name of item 0 is the panel's current directory, every other item's Name is a full path, and
' HideSelection = False marks the active panel. Form flags such as mbLoad, mbMoveRename,
' mbGoToFold and mbReplaceCheck are checked first so that programmatic changes don't trigger
' reloads.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System.IO

Partial Public Class frmMain
	Inherits System.Windows.Forms.Form

    '-------------------------------------------------------------------------
    'Создание папки
    '-------------------------------------------------------------------------
    Private Function MakeDirectory() As Boolean

        ' Scroll position and focused item of the other panel, saved so that panel looks the same
        ' after it is refilled.
        Dim iTopIndexOther As Integer
        Dim ffnFocusedOther, sNewDirName As String, ffnNewDir As String

        Dim lvFocused As ListView = Nothing, sSelectedText As String = ""
        ' Without a focused panel there is nowhere to create the folder, so the function returns
        ' False at once.
        If Not ListViewFocused(lvFocused, sSelectedText, Nothing, "") Then Return False

        sNewDirName = InputEntryName(INPUT_MAKE_DIR, sSelectedText)
        ' An empty name from the input dialog ends the function with the default False and creates
        ' nothing.
        If sNewDirName.Length = 0 Then Exit Function

        Dim sPath As String
        Dim lvOther As ListView

        ' Item 0 of a panel is named with that panel's current directory, so the new folder goes
        ' in the folder being shown.
        sPath = lvFocused.Items(0).Name
        ffnNewDir = My.Computer.FileSystem.CombinePath(sPath, sNewDirName)

        ' If the folder already exists, nothing is created and no panel is refilled.
        If DirectoryExists(ffnNewDir, True) Then
            Exit Function
        End If

        Try
            Directory.CreateDirectory(ffnNewDir)
            FileLogAppend("Создание папки  " & ffnNewDir)

            ' Both panels show the same directory (case-insensitive), so both must show the new
            ' folder. The other panel is refilled, and its top row and focused item are restored
            ' afterwards.
            If lvL.Items(0).Name.Equals(lvR.Items(0).Name, StringComparison.CurrentCultureIgnoreCase) Then

                lvOther = PanelOther(lvFocused)

                ' TopItem.Index is the first visible row, for example 12 when rows 0–11 are
                ' scrolled above the view.
                iTopIndexOther = lvOther.TopItem.Index
                ffnFocusedOther = ""
                If lvOther.SelectedItems.Count > 0 Then
                    ffnFocusedOther = lvOther.SelectedItems(0).Name
                ElseIf lvOther.FocusedItem IsNot Nothing Then
                    ffnFocusedOther = lvOther.FocusedItem.Name
                End If

                ' When going into the new folder, only the other panel is refilled here, because
                ' GoToDirectory below reloads the focused one. Otherwise one call refills both
                ' panels with sPath.
                If mbGoToNewFold Then
                    FillingPanels(sPath, lvOther, "", Nothing)
                Else
                    FillingPanels(sPath, lvL, sPath, lvR)
                End If
                With lvOther
                    ' Scrolling to the last item and then back to the saved index leaves the saved
                    ' row at the top, since EnsureVisible scrolls only as far as needed. With a
                    ' saved top of 12, row 12 becomes the first visible row again.
                    .Items(.Items.Count - 1).EnsureVisible()
                    .Items(iTopIndexOther).EnsureVisible()

                    ' Items(key) looks up by item Name, which here is the full path saved before
                    ' the refill.
                    If ffnFocusedOther.Length > 0 Then
                        .Items(ffnFocusedOther).Focused = True
                        .Items(ffnFocusedOther).Selected = True
                    End If
                End With

            Else
                ' The panels show different folders, so only the focused one needs the new entry,
                ' and only when it isn't about to navigate into the folder.
                If Not mbGoToNewFold Then _
                FillingPanels(sPath, lvFocused, "", Nothing)
            End If

            If mbGoToNewFold Then
                GoToDirectory(lvFocused, ffnNewDir, True)
            Else
                ' The old selection is cleared first so that only the new folder, found by its
                ' full path, is left selected.
                Dim liTmp As ListViewItem
                For Each liTmp In lvFocused.SelectedItems
                    liTmp.Selected = False
                Next
                ListViewSelect(lvFocused, ffnNewDir)
            End If

        Catch ex As Exception
            ' Any failure creating the folder or refilling the panels is reported through MessExce
            ' under this method's name.
            MessExce("MakeDirectory", ex)
        End Try

    End Function

#Region "ConsRefs"

    ''' <summary>
    ''' Opening runs only when FileSubMenusEnabled returns True, which it does only when the
    ''' selected entry's file exists on disk.
    ''' </summary>
    Private Sub lvConsRefs_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvCons.MouseDoubleClick, lvRefs.MouseDoubleClick
        If FileSubMenusEnabled(sender) Then _
        mnuFileOpen_Click(mnuFileOpen, Nothing)
    End Sub

    Private Sub lvConsRefs_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvCons.MouseDown, lvRefs.MouseDown
        ' A mouse press refreshes command state for the list under the pointer before any menu or
        ' popup is used.
        FileSubMenusEnabled(sender)
    End Sub

    Private Sub lvConsRefs_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvCons.SelectedIndexChanged, lvRefs.SelectedIndexChanged

        Dim lv As ListView = sender

        ' In either replace mode, all selection in these lists is cleared as soon as it is made,
        ' so no entry can stay selected.
        If mbReplaceCheck Or mbReplacesReference Then
            Dim liTmp As ListViewItem
            For Each liTmp In lv.Items
                liTmp.Selected = False
            Next
        Else
            ListViewItemSelect(lv)
        End If
    End Sub

    ''' <summary>
    ''' Turns both filter groups on or off together; the Cons group and the Refs group can also be
    ''' switched separately.
    ''' </summary>
    Private Sub CheckBoxesConsRefsEnabled(ByVal bEnabled As Boolean)
        CheckBoxesConsEnabled(bEnabled)
        CheckBoxesRefsEnabled(bEnabled)
    End Sub

    Private Sub CheckBoxesConsEnabled(ByVal bEnabled As Boolean)
        chkConsWithFileName.Enabled = bEnabled
        chkAllCons.Enabled = bEnabled
        chkShowSldasm.Enabled = bEnabled
        chkShowSldasmOLE.Enabled = bEnabled
        chkShowSldprtOLE.Enabled = bEnabled
        chkShowSldprtSldprt.Enabled = bEnabled
        chkShowSldprtSldasm.Enabled = bEnabled
        chkShowSlddrw.Enabled = bEnabled
    End Sub

    Private Sub CheckBoxesRefsEnabled(ByVal bEnabled As Boolean)
        chkAllRefs.Enabled = bEnabled
        chkFilesSw.Enabled = bEnabled
        chkFilesNoSW.Enabled = bEnabled
        chkExistsRefs.Enabled = bEnabled
        chkMissingRefs.Enabled = bEnabled
    End Sub

    Private Sub chkConsWithFileName_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkConsWithFileName.CheckedChanged
        ' Changes made while loading or with the form hidden don't rebuild the list.
        If IsLoadingOrHidden() Then Exit Sub
        RefillListViewConsOrRefs(lvCons)
    End Sub

    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAllCons.CheckedChanged, chkAllRefs.CheckedChanged
        Dim chk As CheckBox = sender
        ' An unchecked "all" box is shown in bold and a checked one in regular, so a narrowed
        ' filter stands out.
        chk.Font = IIf(chk.Checked, New Font(chk.Font, FontStyle.Regular), New Font(chk.Font, FontStyle.Bold))

        If IsLoadingOrHidden() Then Exit Sub

        ' The sender decides which list is rebuilt: chkAllCons rebuilds lvCons, chkAllRefs
        ' rebuilds lvRefs.
        Select Case True
            Case chk Is chkAllCons
                RefillListViewConsOrRefs(lvCons)
            Case chk Is chkAllRefs
                RefillListViewConsOrRefs(lvRefs)
        End Select
    End Sub

    Private Sub chkShowContainers_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowSldasm.CheckedChanged, chkShowSldasmOLE.CheckedChanged, chkShowSldprtOLE.CheckedChanged, chkShowSldprtSldprt.CheckedChanged, chkShowSldprtSldasm.CheckedChanged, chkShowSlddrw.CheckedChanged
        If Not Me.Visible Then Exit Sub
        ' Substring(7) drops the seven characters "chkShow" from the control name, so
        ' chkShowSldasmOLE gives the image key "sldasmole". An unchecked box uses the same key
        ' with NO_ in front.
        Dim chk As CheckBox = sender, sImgName As String = chk.Name.Substring(7).ToLower
        If chk.Checked Then
            chk.Image = ilConsRefs.Images.Item(sImgName)
        Else
            chk.Image = ilConsRefs.Images.Item(NO_ & sImgName)
        End If
        ' The icon is still updated while mbLoad is set so it matches the restored state, but the
        ' list rebuild is skipped.
        If mbLoad Then Exit Sub
        RefillListViewConsOrRefs(lvCons)
    End Sub

    Private Sub chkRefs_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkExistsRefs.CheckedChanged, chkMissingRefs.CheckedChanged, chkFilesSw.CheckedChanged, chkFilesNoSW.CheckedChanged
        Dim chk As CheckBox = sender
        ' Same bold-when-unchecked marking as the "all" boxes; every one of these boxes rebuilds
        ' lvRefs.
        chk.Font = IIf(chk.Checked, New Font(chk.Font, FontStyle.Regular), New Font(chk.Font, FontStyle.Bold))
        If IsLoadingOrHidden() Then Exit Sub
        RefillListViewConsOrRefs(lvRefs)
    End Sub

#End Region

#Region "ListView"

    Private Sub lvL_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvL.GotFocus
        lblL.BackColor = System.Drawing.Color.FromName(COLOR_LABEL_ACTIVE)
        lblR.BackColor = System.Drawing.Color.FromName(COLOR_LABEL_INACTIVE)

        If lvL.FocusedItem IsNot Nothing Then
            ' The focused row's text colour is set back to the normal window text colour when the
            ' panel gains focus.
            lvL.FocusedItem.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.WindowText)
        End If

        ' lvR hiding its selection while lvL shows it means lvL is already the active panel, so
        ' the reload below is skipped.
        If lvR.HideSelection And Not lvL.HideSelection Then Exit Sub

        ' Only the active panel has HideSelection = False; ActivePanel reads this to find it.
        lvR.HideSelection = True
        lvL.HideSelection = False

        ' During move/rename the panels are switched without reloading the selected item.
        If mbMoveRename Then Exit Sub

        PanelGotFocus(lvL)
    End Sub

    Private Sub lvL_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvL.LostFocus
        PanelLostFocus(lvL, lblL)
    End Sub

    Private Sub lvR_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvR.GotFocus
        lblR.BackColor = System.Drawing.Color.FromName(COLOR_LABEL_ACTIVE)
        lblL.BackColor = System.Drawing.Color.FromName(COLOR_LABEL_INACTIVE)

        If lvR.FocusedItem IsNot Nothing Then
            lvR.FocusedItem.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.WindowText)
        End If

        ' Same as the left handler with the panels swapped: if lvR is already the active panel,
        ' nothing more is done.
        If lvL.HideSelection And Not lvR.HideSelection Then Exit Sub

        lvL.HideSelection = True
        lvR.HideSelection = False

        If mbMoveRename Then Exit Sub

        PanelGotFocus(lvR)
    End Sub

    Private Sub lvR_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvR.LostFocus
        PanelLostFocus(lvR, lblR)
    End Sub


    Private Sub cbPj_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbPjL.SelectedIndexChanged, cbPjR.SelectedIndexChanged

        ' Guards against reloads while navigating folders, selecting a project programmatically,
        ' or loading.
        If mbGoToFold Then Exit Sub
        If mbSelectProject Then Exit Sub
        If IsLoadingOrHidden() Then Exit Sub


        Dim cb As ComboBox, i As Integer, lv As ListView, sPath As String
        cb = sender
        i = cb.SelectedIndex

        lv = GetPanel(sender, cbPjL, cbPjR)

        sPath = gsProjectsPath

        ' mProjectsPaths is indexed like the combo items. An empty entry falls back to
        ' gsProjectsPath, so an item with no stored path opens the projects root.
        If mProjectsPaths(i).Length > 0 Then
            sPath = mProjectsPaths(i)
        End If

        FillingPanels(sPath, lv, "", Nothing)
        ListViewSelect(lv, sPath)
    End Sub


    Private Sub cbLastDirs_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbLastDirsL.SelectedIndexChanged, cbLastDirsR.SelectedIndexChanged

        If IsLoadingOrHidden() Then Exit Sub

    End Sub


    Private Sub btnAsOther_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAsR.Click, btnAsL.Click

        Select Case True
            Case sender Is btnAsR
                ' btnAsR loads the right panel's current directory (the Name of its item 0) into
                ' the left panel, and btnAsL does the reverse.
                FillingPanels(lvR.Items(0).Name, lvL, "", Nothing)
            Case sender Is btnAsL
                FillingPanels(lvL.Items(0).Name, lvR, "", Nothing)
        End Select
    End Sub

    Private Sub btnTopDir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTopDirL.Click, btnTopDirR.Click

        Dim cb As ComboBox = Nothing
        Select Case True
            Case sender Is btnTopDirL
                cb = cbPjL
            Case sender Is btnTopDirR
                cb = cbPjR
        End Select

        ' With no projects in the combo there is no top directory to go to.
        If cb.Items.Count = 0 Then Exit Sub
        ' Setting SelectedIndex to the value it already has raises no SelectedIndexChanged, so at
        ' index 0 the handler is called directly to reload the top directory.
        If cb.SelectedIndex = 0 Then
            cbPj_SelectedIndexChanged(cb, Nothing)
        Else
            cb.SelectedIndex = 0
        End If
    End Sub

    Private Sub btnUpDir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpDirL.Click, btnUpDirR.Click

        Dim lv As ListView = GetPanel(sender, btnUpDirL, btnUpDirR)
        ' Item 0 is focused first, so GoToDirectory with an empty path acts on it, the same call
        ' Enter and double-click make on a non-file item.
        lv.Items(0).EnsureVisible()
        lv.Items(0).Focused = True
        GoToDirectory(lv, "", True)
    End Sub

    Private Sub btnShowFocusedItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShowFocusedItemL.Click, btnShowFocusedItemR.Click

        Dim lv As ListView = GetPanel(sender, btnShowFocusedItemL, btnShowFocusedItemR)
        ' With no focused item, item 0 is used, so there is always a row to scroll to.
        If lv.FocusedItem Is Nothing Then lv.Items(0).Focused = True

        lv.FocusedItem.EnsureVisible()
        ' Only the active panel takes focus; the other panel is only scrolled.
        If lv Is ActivePanel() Then lv.Select()
    End Sub

    Private Sub lv_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles lvL.KeyPress, lvR.KeyPress
        If e.KeyChar = ControlChars.Cr Then

            ' sender is used late-bound (Option Strict Off), so FocusedItem and Name are resolved
            ' at run time on the ListView.
            If sender.FocusedItem Is Nothing Then Exit Sub

            Dim sFocusedItemName As String = sender.FocusedItem.Name


            ' An existing file is opened with ProcessStart; anything else, such as a folder entry,
            ' is entered with GoToDirectory.
            If FileExists(sFocusedItemName, False) Then
                ProcessStart(sFocusedItemName)
            Else
                GoToDirectory(sender, "", True)
            End If

        End If
    End Sub

    Private Sub lv_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvL.KeyUp, lvR.KeyUp

        Select Case True
            Case e.KeyCode = Keys.Delete
                ' Delete follows the menu state, so the key deletes only what FileSubMenusEnabled
                ' last allowed.
                If mnuFileDelete.Enabled Then mnuFileDelete_Click(mnuFileDelete, Nothing)
            Case e.KeyCode = Keys.Right Or e.KeyCode = Keys.Left
        End Select
    End Sub

    Private Sub lvPanel_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvL.MouseDoubleClick, lvR.MouseDoubleClick

        Dim sFFN As String
        ' Double-click acts on the focused item in the same way as Enter: open an existing file,
        ' otherwise navigate.
        sFFN = sender.FocusedItem.Name

        If FileExists(sFFN, False) Then
            ProcessStart(sFFN)
        Else

            GoToDirectory(sender, "", True)
        End If
    End Sub

    Private Sub lv_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvL.SelectedIndexChanged, lvR.SelectedIndexChanged


        ' Selection changes made while going to a file are ignored.
        If mbGoToFile Then Exit Sub
        ' The form repaints on each selection change unless a folder navigation is running.
        If Not mbGoToFold Then Refresh()

        If mbSelectFiles Then Exit Sub

        Dim lv As ListView

        lv = sender

        ' Only changes in the list that has focus are handled, so programmatic selection in the
        ' other panel does nothing here.
        If Not lv.Focused Then Exit Sub

        ' The folder/file count is updated before the checks below so it is current even when
        ' later steps are skipped.
        FoldsFilesCount(lv)

        ' With nothing selected, the remembered path is cleared and every file command is
        ' disabled.
        If lv.SelectedItems.Count = 0 Then msSelectedPath = "" : FileSubMenusEnabled(lv) : Exit Sub

        ' SelectedIndexChanged fires once for each item whose state changes. If the first selected
        ' path is the same as last time (for example when Shift extends a selection), the item
        ' isn't loaded again.
        If msSelectedPath = lv.SelectedItems.Item(0).Name Then Exit Sub

        If mbMoveRename Then Exit Sub

        ListViewItemSelect(lv)
        ' Saved after the load, so a later event for the same first item is skipped by the check
        ' above.
        msSelectedPath = lv.SelectedItems.Item(0).Name
    End Sub

#End Region

    Private Sub PanelGotFocus(ByVal lvPanel As ListView)
        ' An empty panel has no current directory in item 0 to select or save.
        If lvPanel.Items.Count = 0 Then Exit Sub
        mbPanelGotFocus = True
        ' The "show all files" button reflects the flag of the panel that got focus,
        ' mbShowAllFilesL or mbShowAllFilesR.
        tsbShowAllFiles.Checked = IIf(lvL Is lvPanel, mbShowAllFilesL, mbShowAllFilesR)
        ' Selection is taken in this order: the focused item, then the first selected item
        ' (scrolled into view only), then item 0.
        If lvPanel.FocusedItem IsNot Nothing Then
            With lvPanel.FocusedItem
                .EnsureVisible()
                .Selected = True
            End With
        ElseIf lvPanel.SelectedItems.Count > 0 Then
            lvPanel.SelectedItems(0).EnsureVisible()
        Else
            With lvPanel.Items(0)
                .EnsureVisible()
                .Selected = True
            End With
        End If

        ListViewItemSelect(lvPanel)

        Try
            ' Both panels' current directories, as relative paths, and the active panel's name are
            ' saved. An error saving them is ignored so a focus change is never interrupted.
            SaveSetting(gsAppName, "Settings", LAST_DIR_LEFT, RelativePath(lvL.Items(0).Name))
            SaveSetting(gsAppName, "Settings", LAST_DIR_RIGHT, RelativePath(lvR.Items(0).Name))
            SaveSetting(gsAppName, "Settings", LAST_ACTIVE_PANEL_NAME, lvPanel.Name)

        Catch ex As Exception

        End Try
        mbPanelGotFocus = False
    End Sub


    Private Sub PanelLostFocus(ByVal lvPanel As ListView, ByVal lblPanel As Label)
        ' A panel losing focus keeps its selection drawn, so it still counts as active in
        ' ActivePanel until the other panel takes focus.
        lvPanel.HideSelection = False
        lblPanel.BackColor = System.Drawing.Color.FromName(COLOR_LABEL_INACTIVE)
    End Sub


    Private Function ActivePanel() As ListView

        ' Select Case False returns the first panel whose HideSelection is False. lvL wins if both
        ' are False, and Nothing is returned if both hide their selection.
        Select Case False
            Case lvL.HideSelection
                ActivePanel = lvL
            Case lvR.HideSelection
                ActivePanel = lvR
            Case Else
                ActivePanel = Nothing
        End Select
    End Function

    ''' <summary>
    ''' Maps a control of a left/right pair to its panel by identity, for example btnUpDirR to lvR.
    ''' Any other sender gives Nothing.
    ''' </summary>
    Private Function GetPanel(ByVal sender As Object, ByVal oObjL As Object, ByVal oObjR As Object) As ListView

        Select Case True
            Case sender Is oObjL
                GetPanel = lvL
            Case sender Is oObjR
                GetPanel = lvR
            Case Else
                GetPanel = Nothing

        End Select

    End Function

    '-------------------------------------------------------------------------
    'Set enabled properties for submenu "File"
    '-------------------------------------------------------------------------
    Private Sub FileSubMenusEnabledFalse()
        ' Each command has a main-menu item and a popup item kept in step; this resets all of them
        ' before FileSubMenusEnabled switches on what the selection allows.
        mnuFileOpen.Enabled = False
        popupFileOpen.Enabled = False

        mnuFileOpenFold.Enabled = False
        popupFileOpenFold.Enabled = False

        mnuFileShow.Enabled = False
        popupFileShow.Enabled = False

        mnuFileShowUsing.Enabled = False
        popupFileShowUsing.Enabled = False

        mnuFileShowRefer.Enabled = False
        popupFileShowRefer.Enabled = False

        mnuFileOpenUsing.Enabled = False
        popupFileOpenUsing.Enabled = False

        mnuFileOpenRefer.Enabled = False
        popupFileOpenRefer.Enabled = False

        mnuFileRename.Enabled = False
        popupFileRename.Enabled = False

        mnuFileCopy.Enabled = False
        popupFileCopy.Enabled = False

        mnuFileMove.Enabled = False
        popupFileMove.Enabled = False

        mnuFileMoveRequest.Enabled = False
        popupFileMoveRequest.Enabled = False

        mnuFileMakeDir.Enabled = False
        popupFileMakeDir.Enabled = False

        mnuFileDelete.Enabled = False
        popupFileDelete.Enabled = False

        mnuFileCopyPath.Enabled = False
        popupFileCopyPath.Enabled = False

        mnuFileEditPnum.Enabled = False
        popupFileEditPnum.Enabled = False

        mnuFileNameToPnum.Enabled = False
        popupFileNameToPnum.Enabled = False

        mnuFilePnumToName.Enabled = False
        popupFilePnumToName.Enabled = False

        mnuFileDeletePnum.Enabled = False
        popupFileDeletePnum.Enabled = False

        ' The separator and reference-replace items are also hidden, so they show only when lvRefs
        ' is the active list.
        mnuFileSepaRef.Visible = False
        popupFileSepaRef.Visible = False

        mnuFileRefReplace.Visible = False
        popupFileRefReplace.Visible = False
        mnuFileRefReplace.Enabled = False
        popupFileRefReplace.Enabled = False

        lblFileRename.Enabled = False
        lblFileCopy.Enabled = False
        lblFileMove.Enabled = False
        lblFileMakeDir.Enabled = False
        lblFileDelete.Enabled = False
    End Sub

    Private Function DirectoryIsEmpty(ByVal sPath As String) As Boolean

        Dim sFolds(), sFiles() As String

        Try
            ' Folders are checked first; any entry found, or any error (such as a missing path or
            ' a path that is a file), makes the result False.
            sFolds = Directory.GetDirectories(sPath, "*", SearchOption.TopDirectoryOnly)
            If Not ArrayIsEmpty(sFolds) Then Return False
        Catch ex As Exception
            Return False
        End Try

        Try
            sFiles = Directory.GetFiles(sPath, "*", SearchOption.TopDirectoryOnly)
            If Not ArrayIsEmpty(sFiles) Then Return False
        Catch ex As Exception
            Return False
        End Try
        ' True only when both listings succeed and both are empty.
        Return True
    End Function


    '-------------------------------------------------------------------------
    'Включене или отключение пунктов подменю "Файл" и кнопок на панели
    '-------------------------------------------------------------------------
    Private Function FileSubMenusEnabled(ByVal lv As ListView) As Boolean

        ' Everything is disabled first, so each early return below leaves all file commands off
        ' and returns False.
        FileSubMenusEnabledFalse()
        If lv Is Nothing Then Return False

        Dim iCount As Integer
        Dim bIsCons, bIsSWFFN, bIsFile, bIsDir, bUsingFileExists, bIsPanel, bFileExists As Boolean
        Dim bIsRefs, bNotUsed, bIsUsed As Boolean

        iCount = lv.SelectedItems.Count

        If iCount = 0 Then Return False


        ' Rows with fewer than two subitems don't carry the columns read below, so no command is
        ' enabled for them.
        If lv.SelectedItems(0).SubItems.Count < 2 Then Return False

        ' bIsPanel is True for the two file panels (names matching MASK_LV_LR). bIsCons and
        ' bIsRefs pick the two lists by exact name.
        bIsPanel = lv.Name Like MASK_LV_LR


        bIsCons = lv.Name.Equals(LV_CONS)
        bIsRefs = lv.Name.Equals(LV_REFS)

        ' Visibility is set before the loading and replace-check exits, so the right menu items
        ' appear even when they stay disabled.
        mnuFileShow.Visible = bIsCons Or bIsRefs
        popupFileShow.Visible = bIsCons Or bIsRefs

        mnuFileOpenUsing.Visible = bIsRefs
        popupFileOpenUsing.Visible = bIsRefs

        mnuFileShowUsing.Visible = bIsRefs
        popupFileShowUsing.Visible = bIsRefs

        mnuFileOpenRefer.Visible = bIsCons
        popupFileOpenRefer.Visible = bIsCons

        mnuFileShowRefer.Visible = bIsCons
        popupFileShowRefer.Visible = bIsCons

        If IsLoadingOrHidden() Then Return False
        If mbReplaceCheck Then Exit Function

        With lv.SelectedItems(0)

            Dim sFFN As String
            Dim sUsingFFN As String
            Dim sPNum As String
            Dim sState As String
            sFFN = .Name
            ' The part number column may carry a BULLET mark, which is removed so it can be
            ' compared with the part number made from the file name.
            sPNum = .SubItems(SUB_PNUM).Text.Replace(BULLET, "")
            sUsingFFN = .SubItems(SUB_PATH_OTHER).Text
            ' A path with no ":" is taken as relative to the projects root: "Sub\a.sldprt" becomes
            ' gsProjectsPath & "Sub\a.sldprt", while "C:\x.sldprt" is kept as it is.
            sUsingFFN = IIf(sUsingFFN.IndexOf(":") < 0, gsProjectsPath & sUsingFFN, sUsingFFN)

            sState = .SubItems(SUB_USED).Text
            ' An empty state column counts the same as NOT_USED.
            bNotUsed = (sState.Equals(NOT_USED) Or sState.Length = 0)


            bIsUsed = sState.Equals(IS_USED)
            ' The pattern is case-insensitive for six-letter extensions starting "sld", so
            ' "A.SLDPRT", "b.sldasm" and "c.SldDrw" match but "d.txt" does not.
            bIsSWFFN = sFFN Like "*.[sS][lL][dD][aApPdD][sSrR][mMtTwW]"
            bIsFile = bIsSWFFN Or bIsUsed

            bFileExists = FileExists(sFFN, False)

            bIsDir = DirectoryExists(sFFN, False)

            bUsingFileExists = FileExists(sUsingFFN, False)

            Dim bRenameEnabled, bMakeDirEn, bIsEmptyDir As Boolean
            ' Item 0 is the panel's current directory and is never counted as an empty folder to
            ' delete. A file path gives False because DirectoryIsEmpty fails on it.
            bIsEmptyDir = (DirectoryIsEmpty(sFFN)) And .Index > 0
            bRenameEnabled = bIsPanel And (bIsFile Or sState.Equals(IS_USED)) _
                         And mbFindWasExec And Not gbReadOnly And iCount = 1

            Dim bCopyEnabled, bDeleteEnabled, bMoveEnabled As Boolean

            bCopyEnabled = bIsPanel And bIsFile And mbFindWasExec And Not gbReadOnly And iCount = 1
            bMoveEnabled = bIsPanel And bIsFile And mbFindWasExec And Not gbReadOnly And iCount = 1
            ' Making a folder needs only a file panel, whatever is selected.
            bMakeDirEn = bIsPanel
            ' An empty folder is deletable without the file, find and single-selection conditions.
            bDeleteEnabled = bIsPanel And Not gbReadOnly And (bIsSWFFN And bNotUsed And mbFindWasExec And iCount = 1 Or bIsEmptyDir)

            ' A directory entry gets an empty path tag, so the Open, Show and Copy Path tags stay
            ' empty for folders.
            If Not bFileExists And bIsDir Then _
            sFFN = ""

            If Not bUsingFileExists Then
                sUsingFFN = ""
            End If

            ' Each command's Tag stores the path that goes with it: sFFN for the selected entry,
            ' sUsingFFN for the entry in the other-path column.
            mnuFileOpen.Enabled = bFileExists
            popupFileOpen.Enabled = bFileExists
            mnuFileOpen.Tag = sFFN
            popupFileOpen.Tag = sFFN

            mnuFileOpenFold.Enabled = bFileExists Or bIsDir
            popupFileOpenFold.Enabled = bFileExists Or bIsDir
            mnuFileOpenFold.Tag = sFFN
            popupFileOpenFold.Tag = sFFN

            mnuFileOpenUsing.Enabled = bUsingFileExists
            popupFileOpenUsing.Enabled = bUsingFileExists
            mnuFileOpenUsing.Tag = sUsingFFN
            popupFileOpenUsing.Tag = sUsingFFN

            mnuFileOpenRefer.Enabled = bUsingFileExists
            popupFileOpenRefer.Enabled = bUsingFileExists
            mnuFileOpenRefer.Tag = sUsingFFN
            popupFileOpenRefer.Tag = sUsingFFN


            mnuFileShow.Enabled = bFileExists
            popupFileShow.Enabled = bFileExists
            mnuFileShow.Tag = sFFN
            popupFileShow.Tag = sFFN


            mnuFileShowUsing.Enabled = bUsingFileExists
            popupFileShowUsing.Enabled = bUsingFileExists
            mnuFileShowUsing.Tag = sUsingFFN
            popupFileShowUsing.Tag = sUsingFFN


            mnuFileShowRefer.Enabled = bUsingFileExists
            popupFileShowRefer.Enabled = bUsingFileExists
            mnuFileShowRefer.Tag = sUsingFFN
            popupFileShowRefer.Tag = sUsingFFN


            mnuFileRename.Enabled = bRenameEnabled
            popupFileRename.Enabled = bRenameEnabled
            lblFileRename.Enabled = bRenameEnabled

            mnuFileCopy.Enabled = bCopyEnabled
            popupFileCopy.Enabled = bCopyEnabled
            lblFileCopy.Enabled = bCopyEnabled

            mnuFileMove.Enabled = bMoveEnabled
            popupFileMove.Enabled = bMoveEnabled
            lblFileMove.Enabled = bMoveEnabled


            mnuFileMoveRequest.Enabled = bMoveEnabled
            popupFileMoveRequest.Enabled = bMoveEnabled


            mnuFileMakeDir.Enabled = bMakeDirEn
            popupFileMakeDir.Enabled = bMakeDirEn
            lblFileMakeDir.Enabled = bMakeDirEn


            mnuFileDelete.Enabled = bDeleteEnabled
            popupFileDelete.Enabled = bDeleteEnabled
            lblFileDelete.Enabled = bDeleteEnabled

            ' Copy Path is the only command enabled for every row that gets this far.
            mnuFileCopyPath.Enabled = True
            popupFileCopyPath.Enabled = True
            mnuFileCopyPath.Tag = sFFN
            popupFileCopyPath.Tag = sFFN

            ' Part number commands apply only to files matching the extension pattern.
            If bIsSWFFN Then

                Dim bEnChngPNum As Boolean, sNewPNum As String
                sNewPNum = PartNumberByFullFileName(sFFN)
                ' A part number that differs from the one made from the file name enables
                ' Name-to-Pnum. Pnum-to-Name also needs a file panel and a non-empty part number.
                bEnChngPNum = Not sPNum.Equals(sNewPNum)

                mnuFileNameToPnum.Enabled = bFileExists And bEnChngPNum And mbFindWasExec And Not gbReadOnly
                popupFileNameToPnum.Enabled = bFileExists And bEnChngPNum And mbFindWasExec And Not gbReadOnly


                mnuFilePnumToName.Enabled = bFileExists And bIsPanel And bEnChngPNum And sPNum.Length > 0 And mbFindWasExec And Not gbReadOnly
                popupFilePnumToName.Enabled = bFileExists And bIsPanel And bEnChngPNum And sPNum.Length > 0 And mbFindWasExec And Not gbReadOnly


                mnuFileEditPnum.Enabled = bFileExists And mbFindWasExec And Not gbReadOnly
                popupFileEditPnum.Enabled = bFileExists And mbFindWasExec And Not gbReadOnly


                mnuFileDeletePnum.Enabled = bFileExists And sPNum.Length > 0 And mbFindWasExec And Not gbReadOnly
                popupFileDeletePnum.Enabled = bFileExists And sPNum.Length > 0 And mbFindWasExec And Not gbReadOnly


                ' Reference replace is shown only in lvRefs, after a find has run, and when the
                ' program is not read-only.
                mnuFileRefReplace.Visible = bIsRefs And mbFindWasExec And Not gbReadOnly
                popupFileRefReplace.Visible = bIsRefs And mbFindWasExec And Not gbReadOnly
                mnuFileRefReplace.Enabled = bIsRefs And mbFindWasExec And Not gbReadOnly
                popupFileRefReplace.Enabled = bIsRefs And mbFindWasExec And Not gbReadOnly


            End If

        End With

        mnuFileSepaRef.Visible = bIsRefs
        popupFileSepaRef.Visible = bIsRefs

        ' The return value is whether the selected entry's file exists; the list double-click
        ' handler uses it to decide whether to open.
        Return bFileExists

    End Function

    Private Sub ShowRelativePath(ByVal ffn As String, ByVal sImageKey As String)
        With lblRelPathCont
            ' The leading spaces pad the text; both labels show the same relative path and image.
            .Text = "       " & RelativePath(ffn)

            ' The image is taken from ilPanels first. If that lookup throws, ilConsRefs is tried,
            ' and if that also throws the old image is kept.
            Try
                .Image = ilPanels.Images(sImageKey)

            Catch ex As Exception
                Try
                    .Image = ilConsRefs.Images(sImageKey)

                Catch ex2 As Exception
                End Try
            End Try

        End With
        With lblRelPathRefs
            .Text = "       " & RelativePath(ffn)

            Try
                .Image = ilPanels.Images(sImageKey)

            Catch ex As Exception
                Try
                    .Image = ilConsRefs.Images(sImageKey)

                Catch ex2 As Exception
                End Try
            End Try

        End With

    End Sub

    Private Sub ListViewItemSelect(ByVal lv As ListView)

        ' Command state is rebuilt before the move/rename exit, so menus match the selection even
        ' then.
        FileSubMenusEnabled(lv)

        If mbMoveRename Then Exit Sub

        ' The flag is set only after the move/rename exit and is cleared at PathEndPoint on every later
        ' path, including after an exception.
        mbListViewItemSelect = True

        Try
            ' GoTo PathEndPoint, rather than Exit Sub, makes sure the flag is cleared.
            If lv Is Nothing OrElse lv.SelectedItems.Count = 0 Then GoTo PathEndPoint

            With lv.SelectedItems(0)
                ' The first selected item becomes the focused item, so later focus-based actions
                ' (Enter, Up) act on it.
                .Focused = True
                Dim sFFN As String = .Name
                ShowImage(sFFN)
                ' Project selection, the relative path labels and the using/reference lists are
                ' updated only for the two file panels, not for lvCons or lvRefs.
                If lv.Name Like MASK_LV_LR Then
                    SelectProject(sFFN, lv)

                    ShowRelativePath(sFFN, .ImageKey)

                    ' While loading or hidden, the using/reference lists are not filled, though
                    ' the project and path labels are already updated.
                    If IsLoadingOrHidden() Then GoTo PathEndPoint

                    FillingListViewUsingAndRefs()
                End If
            End With

        Catch ex As Exception
            ' An error is reported through MessExce; execution then continues to PathEndPoint,
            ' which clears the flag.
            MessExce("ListViewItemSelect", ex)
        End Try

PathEndPoint:
        mbListViewItemSelect = False

    End Sub

End Class
