' Handles the main form's command, settings, help and toolbar events, plus helpers that identify
' the focused list and the opposite file panel. Command handlers usually check IsLoadingOrHidden
' first, call worker routines defined elsewhere in the form, and finish by reloading both panels
' through mnuCmdRefresh_Click. Each settings item copies its Checked state into a flag, persists
' it as "1" or "0" under the "Settings" section with SaveSetting, and reopens the settings menu
' through SettsShowDropDown. Toolbar buttons mostly forward to the matching menu handler, and two
' preview buttons mirror their menu items through guard flags that keep the menu closed when the
' change starts on the toolbar.
Imports System.Text
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The same menu command both starts and cancels the check. The toolbar button forwards here
    ''' too, so either one stops a run that is already going.
    ''' </summary>
    Private Sub mnuCmdReplaceCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCmdReplaceCheck.Click
        ' A click while a check is already running only raises the cancel flag and returns. It
        ' does not start a second run.
        If mbReplaceCheck Then
            mbReplaceCheckCancel = True
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        mbReplaceCheck = True

        ' The consumer and reference check boxes are disabled for the whole run and enabled again
        ' afterwards.
        CheckBoxesConsRefsEnabled(False)
        Call ReplaceCheck()

        Me.Cursor = Cursors.Default

        ' Both flags are cleared only after ReplaceCheck returns, so the next click starts a fresh
        ' run instead of cancelling.
        mbReplaceCheck = False
        mbReplaceCheckCancel = False

        CheckBoxesConsRefsEnabled(True)
    End Sub

    ''' <summary>
    ''' The target project comes from the Name of the selected item in whichever list has focus. An
    ''' empty result from FullFileNameIPJ is treated the same as having no focused list.
    ''' </summary>
    Private Sub mnuCmdLibrPathsUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If IsLoadingOrHidden() Then Exit Sub
        Dim ffnSelected As String = ""
        If ListViewFocused(Nothing, Nothing, Nothing, ffnSelected) = False Then
            MessExcl(PROJECT_PATH_NOT_FOUND, MessageBoxButtons.OK)
            Exit Sub
        End If
        Dim ffnIpj As String = FullFileNameIPJ(ffnSelected)
        If ffnIpj.Length = 0 Then
            MessExcl(PROJECT_PATH_NOT_FOUND, MessageBoxButtons.OK)
            Exit Sub
        End If
        ' bOneIpj is True and bAllIpj keeps its default of False, so LibraryPathsUpdate asks for
        ' confirmation before rewriting the file.
        Call LibraryPathsUpdate(ffnIpj, True)
    End Sub

    ''' <summary>
    ''' Runs LibraryPathsUpdate over every non-empty entry of mProjectsPaths without any prompts,
    ''' then shows one summary. For example, with 5 non-empty paths of which 3 update, the report
    ''' shows 5 viewed, 3 updated and 2 not updated, followed by the 2 failed paths.
    ''' </summary>
    Private Sub mnuCmdLibrPathsUpdateAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If ArrayIsEmpty(mProjectsPaths) Then
            MessExcl(PROJECTS_PATHS_NOT_FOUND, MessageBoxButtons.OK)
            Exit Sub
        End If
        Application.DoEvents()
        Dim sbUpdateAllNoRes As New System.Text.StringBuilder
        Dim sbUpdateAllRes As New System.Text.StringBuilder
        Dim iAllCount As Integer = 0
        Dim iUpdatedCount As Integer = 0
        ' Empty entries are skipped and not counted, so they appear in neither the totals nor the
        ' failure list.
        For Each sProjectPat As String In mProjectsPaths
            If sProjectPat.Length > 0 Then
                iAllCount += 1
                ' bAllIpj = True suppresses every dialog inside LibraryPathsUpdate. A project with
                ' no library paths simply counts as not updated.
                If LibraryPathsUpdate(sProjectPat, False, True) Then
                    iUpdatedCount += 1
                Else
                    sbUpdateAllNoRes.AppendLine(sProjectPat)
                End If
            End If
        Next
        sbUpdateAllRes.AppendLine("Просмотрено библиотек проектов " & vbTab & " — " & iAllCount.ToString)
        sbUpdateAllRes.AppendLine("Обновлено библиотек проектов " & vbTab & " — " & iUpdatedCount.ToString)
        sbUpdateAllRes.AppendLine("Необновлено библиотек проектов " & vbTab & " — " & (iAllCount - iUpdatedCount).ToString)
        ' The list of failed files is added only when at least one project did not update.
        If sbUpdateAllNoRes.Length > 0 Then
            sbUpdateAllRes.AppendLine().AppendLine()
            sbUpdateAllRes.AppendLine("Недоступны для обновления следующие файлы:")
            sbUpdateAllRes.AppendLine(sbUpdateAllNoRes.ToString)
        End If
        MessInfo(sbUpdateAllRes.ToString, MessageBoxButtons.OK)
    End Sub

    ''' <summary>
    ''' Collects library paths from the project's directory with ProjLibraryPaths and writes them
    ''' into the project file through FileIpjUpdate. The result is FileIpjUpdate's return value, or
    ''' False when the user declines or a batch run finds no paths. Every exit path resets the wait
    ''' cursor.
    ''' </summary>
    Private Function LibraryPathsUpdate(ByVal ffnIpj As String, Optional ByVal bOneIpj As Boolean = False, Optional ByVal bAllIpj As Boolean = False) As Boolean
        Me.Cursor = Cursors.WaitCursor
        Me.Refresh()
        Dim sAppProjectPatallLib() As String = Nothing
        Dim sProjDir As String = IO.Path.GetDirectoryName(ffnIpj)
        sAppProjectPatallLib = ProjLibraryPaths(sProjDir)
        Dim sblLibraryPaths As New System.Text.StringBuilder
        ' When no paths are found, a batch run returns without touching the file. A single run
        ' asks whether all paths should be removed, and answering Yes continues with the empty
        ' array.
        If ArrayIsEmpty(sAppProjectPatallLib) Then
            If bAllIpj = False Then
                If MessExcl("Для проекта " & IO.Path.GetFileNameWithoutExtension(ffnIpj) & vbCrLf & "пути библиотек не найдены." & vbCrLf & _
                            "Удалить из файла " & Path.GetFileName(ffnIpj) & vbCrLf & "все пути библиотек?", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.No Then
                    Me.Cursor = Cursors.Default
                    Return False
                End If
            Else
                Me.Cursor = Cursors.Default
                Return False
            End If

        Else
            ' sblLibraryPaths is filled only in single mode, and it is reused in the success
            ' message below. With bOneIpj False it stays empty.
            If bOneIpj = True Then
                sblLibraryPaths.AppendLine()
                For Each sLibraryPath As String In sAppProjectPatallLib
                    ' Each path gets its own line, converted by RelativePath before being shown in
                    ' the confirmation.
                    sblLibraryPaths.AppendLine.Append(RelativePath(sLibraryPath))
                Next
                sblLibraryPaths.AppendLine().AppendLine()
                If MessQues("Для проекта " & IO.Path.GetFileNameWithoutExtension(ffnIpj) & " найдены" & vbCrLf & _
                              "следующие пути библиотек:" & sblLibraryPaths.ToString & _
                              "Заменить пути библиотек в файле " & Path.GetFileName(ffnIpj) & "?", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.No Then
                    Me.Cursor = Cursors.Default
                    Return False
                End If
            End If
        End If
        ' bOneIpj is passed on, so FileIpjUpdate also knows whether this is an interactive single
        ' update.
        Dim bFileCreated As Boolean = modWorkWithXml.FileIpjUpdate(ffnIpj, sAppProjectPatallLib, bOneIpj)
        If bFileCreated Then
            ' The success message depends on whether paths were removed or replaced, and it is
            ' shown only in single mode.
            If ArrayIsEmpty(sAppProjectPatallLib) Then
                If bOneIpj Then MessInfo("В файле проекта " & Path.GetFileName(ffnIpj) & vbCrLf & "пути библиотек удалены.", MessageBoxButtons.OK)
            Else
                If bOneIpj Then MessInfo("В файле проекта " & Path.GetFileName(ffnIpj) & vbCrLf & "пути библиотек заменены на:" & sblLibraryPaths.ToString, MessageBoxButtons.OK)
            End If
        End If
        Me.Cursor = Cursors.Default
        Return bFileCreated
    End Function

    Private Sub mnuCmdEmptyDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCmdEmptyDel.Click
        If IsLoadingOrHidden() Then Exit Sub

        ' The third argument uses [\/] so the folder pattern matches either path separator.
        Call DeleteEmptyDirs("Поиск пустых папок OldVersions ...", "*", "*[\/]OldVersions*", "Найдено пустых папок — ", "Пустые папки не найдены", "Удалено пустых папок — ", "Вы действительно хотите удалить" & vbCrLf & "все пустые папки?")
        ' Both panels are reloaded whatever DeleteEmptyDirs did, so removed folders disappear from
        ' the lists.
        mnuCmdRefresh_Click(mnuCmdRefresh, Nothing)
    End Sub

    ''' <summary>
    ''' Only reloads both panels and resets the cursor.
    ''' </summary>
    Private Sub mnuCmdOldVerDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCmdOldVerDel.Click
        If IsLoadingOrHidden() Then Exit Sub
        mnuCmdRefresh_Click(mnuCmdRefresh, Nothing)
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub mnuCmdNewVerDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub mnuCmdHiddenDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCmdHiddenDel.Click
        If IsLoadingOrHidden() Then Exit Sub

        ' In the match pattern, [\/] accepts either separator, and each bracket pair accepts
        ' upper- or lower-case letters. The last three extension letters are limited to the listed
        ' sets.
        Dim iCount As Integer = DeleteFiles("Поиск файлов ~$*.SLD??? ...", "~$*.SLD???", "*[\/]~$*.[sS][lL][dD][aApPdD][sSrR][tTmMwW]", _
                                            "Файлы ~$*.SLD??? не найднены", "Удалено файлов ~$*.SLD??? — ", "~$*.SLD???")
        ' The panels are reloaded only when at least one file was removed.
        If iCount = 0 Then Exit Sub
        mnuCmdRefresh_Click(mnuCmdRefresh, Nothing)
    End Sub

    ''' <summary>
    ''' Rebuilds both panels, passing each one the Name of its own first item. An empty panel makes
    ''' Items(0) throw, and the catch reports it instead of crashing. Callers often pass Nothing,
    ''' which is fine because the arguments are not read.
    ''' </summary>
    Private Sub mnuCmdRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCmdRefresh.Click
        Me.Cursor = Cursors.WaitCursor
        Try
            Call FillingPanels(lvL.Items(0).Name, lvL, lvR.Items(0).Name, lvR)
        Catch ex As Exception
            MessExce("mnuCmdRefresh_Click", ex)
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub mnuCmdFindRefs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCmdFindRefs.Click
        If IsLoadingOrHidden() Then Exit Sub
        Call FindFilesAndRefs()
    End Sub

    Private Sub mnuCmdFindFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCmdFindFiles.Click
        If IsLoadingOrHidden() Then Exit Sub
        frmFind.ShowDialog()
    End Sub

    Private Sub mnuProjF5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProjF5.Click
    End Sub

    Private Sub tsmProjectsPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmProjectsPath.Click
        With fbdDir
            .RootFolder = Environment.SpecialFolder.MyComputer
            .Description = "Выберите папку проектов"
            ' Cancelling the folder dialog leaves the stored projects path and both panels
            ' unchanged.
            If .ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
            gsProjectsPath = .SelectedPath
        End With

        ' The new path is persisted first, then the label is updated, and only then are the panels
        ' refilled and references searched under the new root.
        SaveSetting(gsAppName, "Settings", PROJECTS_PATH, gsProjectsPath)
        tsmProjectsPath.Text = "Папка проектов: " & gsProjectsPath
        Call FillingLeftAndRight()
        Call FindFilesAndRefs()
    End Sub

    ''' <summary>
    ''' Every settings handler below follows the same steps: copy Checked into a flag, store "1" or
    ''' "0" under the setting's key, and reopen the settings menu so several options can be toggled
    ''' in a row.
    ''' </summary>
    Private Sub mnuSettsStartInCenter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSettsStartInCenter.Click
        mbStartInCenter = mnuSettsStartInCenter.Checked
        SaveSetting(gsAppName, "Settings", START_IN_CENTER, IIf(mbStartInCenter, "1", "0"))
        Call SettsShowDropDown(mnuSettsStartInCenter)
    End Sub

    Private Sub mnuSettsStartWithLastDirs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSettsStartWithLastDirs.Click
        mbStartWithLastDirs = mnuSettsStartWithLastDirs.Checked
        SaveSetting(gsAppName, "Settings", START_WITH_LAST_DIRS, IIf(mbStartWithLastDirs, "1", "0"))
        Call SettsShowDropDown(mnuSettsStartWithLastDirs)
    End Sub

    Private Sub mnuSettsRequestToWorkingMode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSettsRequestToWorkingMode.CheckedChanged
        mbRequestToWorkingMode = mnuSettsRequestToWorkingMode.Checked
        SaveSetting(gsAppName, "Settings", REQUEST_TO_WORKING_MODE, IIf(mbRequestToWorkingMode, "1", "0"))
        Call SettsShowDropDown(mnuSettsRequestToWorkingMode)
    End Sub

    Private Sub mnuSettsAutoFind_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSettsAutoFind.CheckedChanged
        mbAutoFind = mnuSettsAutoFind.Checked
        SaveSetting(gsAppName, "Settings", AUTO_FIND, IIf(mbAutoFind, "1", "0"))
        Call SettsShowDropDown(mnuSettsAutoFind)
    End Sub

    Private Sub mnuSettsCheckBeforeReplace_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSettsCheckBeforeReplace.CheckedChanged
        mbCheckBeforeReplace = mnuSettsCheckBeforeReplace.Checked
        SaveSetting(gsAppName, "Settings", CHECK_BEFORE_REPLACE, IIf(mbCheckBeforeReplace, "1", "0"))
        Call SettsShowDropDown(mnuSettsCheckBeforeReplace)
    End Sub

    ''' <summary>
    ''' Calling the SplitterMoved handler right away applies the equal split as soon as the option
    ''' is turned on.
    ''' </summary>
    Private Sub mnuSettsSplitFiftyFifty_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSettsSplitFiftyFifty.CheckedChanged
        mbSplitFiftyFifty = mnuSettsSplitFiftyFifty.Checked
        SaveSetting(gsAppName, "Settings", SPLIT_50_50, IIf(mbSplitFiftyFifty, "1", "0"))
        Call SplitContainerPanels_SplitterMoved(SplitContainerPanels, Nothing)
        Call SettsShowDropDown(mnuSettsSplitFiftyFifty)
    End Sub

    Private Sub mnuSettsSendToRecycleBin_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSettsSendToRecycleBin.CheckedChanged
        gbSendToRecycleBin = mnuSettsSendToRecycleBin.Checked
        SaveSetting(gsAppName, "Settings", SEND_TO_RECYCLEBIN, IIf(gbSendToRecycleBin, "1", "0"))
        Call SettsShowDropDown(mnuSettsSendToRecycleBin)
    End Sub

    Private Sub mnuSettsRequestToDelete_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSettsRequestToDelete.CheckedChanged
        gbRequestToDelete = mnuSettsRequestToDelete.Checked
        SaveSetting(gsAppName, "Settings", REQUEST_TO_DELETE, IIf(gbRequestToDelete, "1", "0"))
        Call SettsShowDropDown(mnuSettsRequestToDelete)
    End Sub

    Private Sub mnuSettsShowImage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSettsShowImage.CheckedChanged
        mbShowImage = mnuSettsShowImage.Checked
        ' Assigning the toolbar button raises tsbShowImage_CheckedChanged. Because the menu
        ' already holds the same value, that assignment does not loop back here.
        tsbShowImage.Checked = mnuSettsShowImage.Checked
        SaveSetting(gsAppName, "Settings", SHOW_IMAGE, IIf(mbShowImage, "1", "0"))
        Call SettsShowDropDown(mnuSettsShowImage)
        ' Turning the preview on shows the image for the current selection in the active panel.
        ' Turning it off hides the preview window.
        If mbShowImage Then
            Call ListViewItemSelect(ActivePanel())
        Else
            frmImage.Hide()
        End If
    End Sub

    Private Sub mnuSettsShowImageInCorner_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSettsShowImageInCorner.CheckedChanged
        gbShowImageInCorner = mnuSettsShowImageInCorner.Checked
        tsbPreviewInCorner.Checked = mnuSettsShowImageInCorner.Checked
        SaveSetting(gsAppName, "Settings", SHOW_IMAGE_IN_CORNER, IIf(gbShowImageInCorner, "1", "0"))
        Call SettsShowDropDown(mnuSettsShowImageInCorner)
        ' frmImage_Move is called directly so the preview window moves to its corner position at
        ' once.
        If gbShowImageInCorner Then frmImage.frmImage_Move(Nothing, Nothing)
    End Sub

    Private Sub mnuSettsShowCons_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSettsShowConsBySelFold.CheckedChanged
        mbShowConsBySelFold = mnuSettsShowConsBySelFold.Checked
        SaveSetting(gsAppName, "Settings", SHOW_CONS_BY_SEL_FOLD, IIf(mbShowConsBySelFold, "1", "0"))
        Call SettsShowDropDown(mnuSettsShowConsBySelFold)
    End Sub

    Private Sub mnuSettsShowRefs_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSettsShowRefsBySelFold.CheckedChanged
        mbShowRefsBySelFold = mnuSettsShowRefsBySelFold.Checked
        SaveSetting(gsAppName, "Settings", SHOW_REFS_BY_SEL_FOLD, IIf(mbShowRefsBySelFold, "1", "0"))
        Call SettsShowDropDown(mnuSettsShowRefsBySelFold)
    End Sub

    Private Sub mnuSettsShowDesi_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSettsShowDesi.CheckedChanged
        mbShowDesi = mnuSettsShowDesi.Checked
        SaveSetting(gsAppName, "Settings", SHOW_DESI, IIf(mbShowDesi, "1", "0"))
        Call SettsShowDropDown(mnuSettsShowDesi)
        ' The designer column is refilled or cleared immediately for both panels.
        Call FillingDesigner()
    End Sub

    Private Sub mnuSettsShowOnlySWFiles_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSettsShowOnlySWFiles.CheckedChanged
        ' While the form is loading or hidden, the change is neither saved nor followed by a panel
        ' reload.
        If IsLoadingOrHidden() Then Exit Sub
        mbShowOnlySWFiles = mnuSettsShowOnlySWFiles.Checked
        SaveSetting(gsAppName, "Settings", SHOW_ONLY_SW_FILES, IIf(mbShowOnlySWFiles, "1", "0"))
        Call SettsShowDropDown(mnuSettsShowOnlySWFiles)
        ' File filtering changes the panel contents, so both panels are rebuilt.
        Call mnuCmdRefresh_Click(Nothing, Nothing)
    End Sub

    Private Sub mnuSettsShowHiddenSWFiles_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSettsShowHiddenSWFiles.CheckedChanged
        If IsLoadingOrHidden() Then Exit Sub
        mbShowHiddenSWFiles = mnuSettsShowHiddenSWFiles.Checked
        SaveSetting(gsAppName, "Settings", SHOW_HIDDEN_SW_FILES, IIf(mbShowHiddenSWFiles, "1", "0"))
        Call SettsShowDropDown(mnuSettsShowHiddenSWFiles)
        Call mnuCmdRefresh_Click(Nothing, Nothing)
    End Sub

    Private Sub mnuSettsGoToNewFold_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSettsGoToNewFold.CheckedChanged
        mbGoToNewFold = mnuSettsGoToNewFold.Checked
        SaveSetting(gsAppName, "Settings", GO_TO_NEW_FOLD, IIf(mbGoToNewFold, "1", "0"))
        Call SettsShowDropDown(mnuSettsGoToNewFold)
    End Sub

    Private Sub mnuMessAboutBadFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMessAboutBadFiles.Click
        gbMessAboutBadFiles = mnuMessAboutBadFiles.Checked
        SaveSetting(gsAppName, "Settings", MESS_ABOUT_BAD_FILES, IIf(gbMessAboutBadFiles, "1", "0"))
        Call SettsShowDropDown(mnuMessAboutBadFiles)
    End Sub

    Private Sub mnuShowSearchReport_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowSearchReport.CheckedChanged
        mbShowSearchReport = mnuShowSearchReport.Checked
        SaveSetting(gsAppName, "Settings", SHOW_SEARCH_REPORT, IIf(mbShowSearchReport, "1", "0"))
        Call SettsShowDropDown(mnuShowSearchReport)
    End Sub

    Private Sub mnuWriteOpenFileNames_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWriteOpenFileNames.CheckedChanged
        gbWriteOpenFileNames = mnuWriteOpenFileNames.Checked
        SaveSetting(gsAppName, "Settings", WRITE_OPEN_FILE_NAMES, IIf(gbWriteOpenFileNames, "1", "0"))
        Call SettsShowDropDown(mnuWriteOpenFileNames)
    End Sub

    Private Sub mnuSettsHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSettsHide.Click
        mnuSetts.HideDropDown()
    End Sub

    ''' <summary>
    ''' Reopens the settings menu and selects the toggled item. Nothing happens while the cursor is
    ''' AppStarting, or while a preview toolbar button is pushing its state into the menu, so
    ''' toolbar clicks do not pop the menu open.
    ''' </summary>
    Private Sub SettsShowDropDown(ByVal mnuMenuItem As ToolStripMenuItem)
        If Me.Cursor = Cursors.AppStarting Then Exit Sub
        If (mbShowImageChecked Or mbPreviewInCornerChecked) Then Exit Sub
        mnuSetts.ShowDropDown()
        mnuMenuItem.Select()
    End Sub

    ''' <summary>
    ''' Sets the designer column of every item in both panels. When mbShowDesi is True it uses
    ''' GetDesignerFromFilesList keyed by the item Name, otherwise an empty string. IIf evaluates
    ''' both branches, so the lookup runs even when the column is being cleared.
    ''' </summary>
    Private Sub FillingDesigner()
        ' Does nothing while the cursor is AppStarting, so toggling the setting then changes only
        ' the flag.
        If Me.Cursor = Cursors.AppStarting Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Me.Refresh()
        For Each lviPanel As ListViewItem In lvL.Items
            With lviPanel
                .SubItems(SUB_DESI).Text = IIf(mbShowDesi, GetDesignerFromFilesList(.Name), "")
            End With
        Next
        For Each lviPanel As ListViewItem In lvR.Items
            With lviPanel
                .SubItems(SUB_DESI).Text = IIf(mbShowDesi, GetDesignerFromFilesList(.Name), "")
            End With
        Next
        Me.Cursor = Cursors.Default
        Me.Refresh()
    End Sub

    Private Sub mnuHelpManual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpManual.Click
        ' The manual's file name is the program title, a space, gsAppVer and an extension. It is
        ' looked up in gsAppDir.
        Dim sbSetupVerDoc As New System.Text.StringBuilder("Файловый Коммандер 2")
        sbSetupVerDoc.Append(" ").Append(gsAppVer)
        Dim ffnDoc As String = Path.Combine(gsAppDir, sbSetupVerDoc.ToString & ".doc")
        Dim ffnDocx As String = Path.Combine(gsAppDir, sbSetupVerDoc.ToString & ".docx")
        Dim ffnPdf As String = Path.Combine(gsAppDir, sbSetupVerDoc.ToString & ".pdf")
        Try
            ' The first existing file in the order .doc, .docx, .pdf is opened through explorer.exe,
            ' as every document is; ProcessStart quotes the name.
            If FileExists(ffnDoc, False) Then
                ProcessStart(ffnDoc)
            ElseIf FileExists(ffnDocx, False) Then
                ProcessStart(ffnDocx)
            ElseIf FileExists(ffnPdf, False) Then
                ProcessStart(ffnPdf)
            Else
                MessExcl("Руководство пользователя не найдено", MessageBoxButtons.OK)
            End If
        Catch ex As Exception
            MessExcl("Руководство пользователя не доступно", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub mnuHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpAbout.Click
        Dim strAbout As String = "Файловый Коммандер 2"
        ' The version shown comes from the assembly's version info, not from gsAppVer.
        strAbout += vbCrLf & String.Format("Версия файла {0}", My.Application.Info.Version.ToString)
        strAbout += vbCrLf & My.Application.Info.Copyright
        MessageBox.Show(strAbout, "О программе", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
#Region "ToolStrip"

    Private Sub tsbReplaceCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbReplaceCheck.Click
        Call mnuCmdReplaceCheck_Click(Nothing, Nothing)
    End Sub

    Private Sub tsbLibrPathsUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If IsLoadingOrHidden() Then Exit Sub
        Call mnuCmdLibrPathsUpdate_Click(Nothing, Nothing)
    End Sub

    Private Sub tsbLibrPathsUpdateAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If IsLoadingOrHidden() Then Exit Sub
        Call mnuCmdLibrPathsUpdateAll_Click(Nothing, Nothing)
    End Sub

    Private Sub tsbFindRefs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbFindRefs.Click
        If IsLoadingOrHidden() Then Exit Sub
        Me.Refresh()
        Call FindFilesAndRefs()
    End Sub

    Private Sub tsbFindFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbFindFiles.Click
        If IsLoadingOrHidden() Then Exit Sub
        Call mnuCmdFindFiles_Click(mnuCmdFindFiles, Nothing)
    End Sub

    Private Sub tsbShowAllFiles_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbShowAllFiles.CheckedChanged
        If IsLoadingOrHidden() Then Exit Sub
        ' While mbPanelGotFocus is set, changes to Checked are ignored, so they neither save a
        ' setting nor reload the panels.
        If mbPanelGotFocus = True Then Exit Sub
        ' The show-all state is kept separately for each panel under its own key. If neither file
        ' panel is active, nothing is saved but the panels are still reloaded.
        Select Case True
            Case lvL Is ActivePanel()
                mbShowAllFilesL = tsbShowAllFiles.Checked
                SaveSetting(gsAppName, "Settings", SHOW_ALL_FILES_L, IIf(mbShowAllFilesL, "1", "0"))
            Case lvR Is ActivePanel()
                mbShowAllFilesR = tsbShowAllFiles.Checked
                SaveSetting(gsAppName, "Settings", SHOW_ALL_FILES_R, IIf(mbShowAllFilesR, "1", "0"))
        End Select
        Call mnuCmdRefresh_Click(Nothing, Nothing)
    End Sub

    Private Sub tsbShowImage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbShowImage.CheckedChanged
        ' The flag is raised around the assignment so the menu handler it triggers skips
        ' SettsShowDropDown. Without it, clicking the toolbar button would open the settings menu.
        mbShowImageChecked = True
        mnuSettsShowImage.Checked = tsbShowImage.Checked
        mbShowImageChecked = False
    End Sub

    Private Sub tsbPreviewInCorner_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbPreviewInCorner.CheckedChanged
        ' Uses the same guard as the image button, here through mbPreviewInCornerChecked.
        mbPreviewInCornerChecked = True
        mnuSettsShowImageInCorner.Checked = tsbPreviewInCorner.Checked
        mbPreviewInCornerChecked = False
    End Sub

    Private Sub tsbOlVerDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbOlVerDel.Click
        If IsLoadingOrHidden() Then Exit Sub
        Call mnuCmdOldVerDel_Click(mnuCmdOldVerDel, Nothing)
    End Sub

    Private Sub tsbNewVerDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call mnuCmdNewVerDel_Click(Nothing, Nothing)
    End Sub

    Private Sub tsbEmptyDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbEmptyDel.Click
        Call mnuCmdEmptyDel_Click(Nothing, Nothing)
    End Sub

    Private Sub tsbHiddenDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbHiddenDel.Click
        Call mnuCmdHiddenDel_Click(Nothing, Nothing)
    End Sub

#End Region
#Region "Разделитель двух панелей"

    ''' <summary>
    ''' With the equal-split option on, every splitter move snaps back to the middle. For example,
    ''' Width 800 and SplitterWidth 4 give 800 * 0.5 - 4 = 396.
    ''' </summary>
    Private Sub SplitContainerPanels_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplitContainerPanels.SplitterMoved
        If Not mbSplitFiftyFifty Then Exit Sub
        With SplitContainerPanels
            ' The Double result is converted to Integer with banker's rounding. For example, Width
            ' 801 gives 396.5, which becomes 396.
            .SplitterDistance = (.Width * 0.5) - .SplitterWidth
        End With
    End Sub

    ''' <summary>
    ''' A double-click centres the splitter whether or not the equal-split option is on.
    ''' </summary>
    Private Sub SplitContainerPanels_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SplitContainerPanels.MouseDoubleClick
        With SplitContainerPanels
            .SplitterDistance = (.Width * 0.5) - .SplitterWidth
        End With
    End Sub

#End Region

    ''' <summary>
    ''' Maps one file panel to the other. Any other list, including lvCons and lvRefs, gives
    ''' Nothing.
    ''' </summary>
    Private Function PanelOther(ByVal lvPanel As ListView) As ListView
        Select Case True
            Case lvPanel Is lvR : Return lvL
            Case lvPanel Is lvL : Return lvR
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Checks the lists in a fixed order: left panel, right panel, lvCons, then lvRefs. The first
    ''' focused one is returned, or Nothing if none has focus.
    ''' </summary>
    Private Function GetFocusedListView() As ListView
        Select Case True
            Case lvL.Focused : Return lvL
            Case lvR.Focused : Return lvR
            Case lvCons.Focused : Return lvCons
            Case lvRefs.Focused : Return lvRefs
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Reports the focused list through ByRef outputs, and returns True whenever any of the four
    ''' lists has focus, even with nothing selected. lvOther is set only for the two file panels.
    ''' </summary>
    Private Function ListViewFocused(ByRef lvFocused As ListView, ByRef sSelectedItemText As String, _
                                     Optional ByRef lvOther As ListView = Nothing, Optional ByRef ffnSelected As String = "") As Boolean
        ' All outputs are reset first, so callers never see leftover values when there is no focus
        ' or no selection.
        lvFocused = Nothing
        lvOther = Nothing
        sSelectedItemText = ""
        ffnSelected = ""
        If lvL.Focused Then
            lvFocused = lvL
            lvOther = lvR
        ElseIf lvR.Focused Then
            lvFocused = lvR
            lvOther = lvL
        ElseIf lvCons.Focused Then
            lvFocused = lvCons
        ElseIf lvRefs.Focused Then
            lvFocused = lvRefs
        End If

        If lvFocused IsNot Nothing Then
            Try
                ' SelectedItems is a collection that is not Nothing here. With no selection,
                ' SelectedItems(0) throws, the catch swallows it, and the outputs stay empty.
                If lvFocused.SelectedItems IsNot Nothing Then
                    With lvFocused.SelectedItems(0)
                        ' The first item's text is never reported, but its Name still is. For
                        ' example, selecting row 0 yields ffnSelected = its Name and an empty
                        ' sSelectedItemText.
                        If .Index > 0 Then
                            sSelectedItemText = .Text
                        End If
                        ffnSelected = .Name
                    End With
                End If
            Catch ex As Exception
                Exit Try
            End Try
            Return True
        Else
            Return False
        End If
    End Function
End Class
