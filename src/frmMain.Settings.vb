' Reads the form's saved settings, chooses the data and projects folders, opens both file panels
' on their starting folders and finds files by name mask. GetSettingReg reads everything through
' GetSetting under the "Settings" section and must run before FillingLeftAndRight, which uses
' gsProjectsPath, msLastDirL, msLastDirR, mbStartWithLastDirs and msLastActivePanelName.
' FoundFiles filters mArrSwFiles by a wildcard mask on the file name only.
Imports RenneBex.modCommon
Imports RenneBex.modWorkWithFiles

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub GetSettingReg()
        'if program is running as part of development system, then using a special folder DATA of development system
        'In development system, DATA folder should be near by folder 'РАЗРАБОТКА'
        gsPathDATA = ""

        ' The stored projects path defaults to the program folder when nothing is saved.
        gsProjectsPath = GetSetting(gsAppName, "Settings", PROJECTS_PATH, gsAppDir)
        ' Only the first matching case applies, so the program folder's location outranks the
        ' stored projects path. For example, a program folder of "x:\разработка\tool" upper-cases
        ' to match the first pattern and overrides both paths whatever was stored. Both sides are
        ' upper-cased so the Like match ignores case.
        Select Case True
            Case gsAppDir.ToUpper Like "X:\РАЗРАБОТКА*"
                gsPathDATA = "X:\РАЗРАБОТКА\DATA"
                gsProjectsPath = "X:\РАЗРАБОТКА"
            Case gsAppDir.ToUpper Like "W:\_SOFT\*"
                gsPathDATA = "W:\DATA"
                gsProjectsPath = "W:\РАЗРАБОТКА"
            Case gsProjectsPath.ToUpper Like "X:\РАЗРАБОТКА*"
                gsPathDATA = "X:\РАЗРАБОТКА\DATA"
            Case gsProjectsPath.ToUpper Like "W:\РАЗРАБОТКА*"
                gsPathDATA = "W:\DATA"
        End Select
        ' A chosen data folder that does not exist is dropped, and an unmatched case leaves it
        ' empty.
        If Not DirectoryExists(gsPathDATA, False) Then gsPathDATA = ""

        ' A missing projects folder falls back to the program folder.
        If Not DirectoryExists(gsProjectsPath, False) Then gsProjectsPath = gsAppDir
        msWinLocSize = GetSetting(gsAppName, "Settings", WINDOW_LOC_SIZE, FormWindowState.Normal.ToString)
        ' Flags are stored as "1" or "0", and any other stored text reads as False.
        mbStartInCenter = GetSetting(gsAppName, "Settings", START_IN_CENTER, "1").Equals("1")
        mbStartWithLastDirs = GetSetting(gsAppName, "Settings", START_WITH_LAST_DIRS, "1").Equals("1")
        msLastDirL = GetSetting(gsAppName, "Settings", LAST_DIR_LEFT, "")
        ' One leading backslash is removed so the saved folder is combined under the projects
        ' path. For example, "\Proj\A" becomes "Proj\A", while "\\Proj" keeps one backslash.
        If msLastDirL.IndexOf("\"c) = 0 Then msLastDirL = msLastDirL.Substring(1)
        msLastDirR = GetSetting(gsAppName, "Settings", LAST_DIR_RIGHT, "")
        If msLastDirR.IndexOf("\"c) = 0 Then msLastDirR = msLastDirR.Substring(1)
        msLastActivePanelName = GetSetting(gsAppName, "Settings", LAST_ACTIVE_PANEL_NAME, LV_L)
        mbSplitFiftyFifty = GetSetting(gsAppName, "Settings", SPLIT_50_50, "1").Equals("1")
        mbRequestToWorkingMode = GetSetting(gsAppName, "Settings", REQUEST_TO_WORKING_MODE, "1").Equals("1")
        mbAutoFind = GetSetting(gsAppName, "Settings", AUTO_FIND, "1").Equals("1")
        mbCheckBeforeReplace = GetSetting(gsAppName, "Settings", CHECK_BEFORE_REPLACE, "0").Equals("1")
        mbShowImage = GetSetting(gsAppName, "Settings", SHOW_IMAGE, "0").Equals("1")
        gbShowImageInCorner = GetSetting(gsAppName, "Settings", SHOW_IMAGE_IN_CORNER, "0").Equals("1")
        mbShowConsBySelFold = GetSetting(gsAppName, "Settings", SHOW_CONS_BY_SEL_FOLD, "0").Equals("1")
        mbShowRefsBySelFold = GetSetting(gsAppName, "Settings", SHOW_REFS_BY_SEL_FOLD, "0").Equals("1")
        mbShowDesi = GetSetting(gsAppName, "Settings", SHOW_DESI, "0").Equals("1")
        mbShowOnlySWFiles = GetSetting(gsAppName, "Settings", SHOW_ONLY_SW_FILES, "0").Equals("1")
        mbShowHiddenSWFiles = GetSetting(gsAppName, "Settings", SHOW_HIDDEN_SW_FILES, "1").Equals("1")
        mbShowAllFilesL = GetSetting(gsAppName, "Settings", SHOW_ALL_FILES_L, "0").Equals("1")
        mbShowAllFilesR = GetSetting(gsAppName, "Settings", SHOW_ALL_FILES_R, "0").Equals("1")
        mbGoToNewFold = GetSetting(gsAppName, "Settings", GO_TO_NEW_FOLD, "1").Equals("1")
        gbRequestToDelete = GetSetting(gsAppName, "Settings", REQUEST_TO_DELETE, "1").Equals("1")
        gbSendToRecycleBin = GetSetting(gsAppName, "Settings", SEND_TO_RECYCLEBIN, "0").Equals("1")
        gbMessAboutBadFiles = GetSetting(gsAppName, "Settings", MESS_ABOUT_BAD_FILES, "0").Equals("1")
        mbShowSearchReport = GetSetting(gsAppName, "Settings", SHOW_SEARCH_REPORT, "1").Equals("1")
        gbWriteOpenFileNames = GetSetting(gsAppName, "Settings", WRITE_OPEN_FILE_NAMES, "0").Equals("1")
    End Sub

    Private Sub ComboBoxProjDropDownHeight()
        ' Each project combo's drop-down is as tall as the two layout panels plus the combo
        ' itself.
        Dim nDdh As Integer = tlpLeft.Height + tlpBottom.Height + cbPjL.Height
        cbPjL.DropDownHeight = nDdh
        cbPjR.DropDownHeight = nDdh
    End Sub

    Public Function FoundFiles(sFindMask As String) As String()
        ' The result array starts as large as the source array and is trimmed once the matches are
        ' counted.
        Dim arr(mArrSwFiles.GetUpperBound(0)) As String
        Dim i As Integer = MINUS_1
        ' The mask and each file name are upper-cased, so matching ignores case. For example,
        ' "*.txt" matches "C:\a\Notes.TXT".
        Dim sMask As String = sFindMask.ToUpper
        For Each sFile As String In mArrSwFiles
            If System.IO.Path.GetFileName(sFile).ToUpper Like sMask Then
                i += 1
                arr(i) = sFile
            End If
        Next
        ' No match returns Nothing rather than an empty array, so callers must check for it.
        If i < 0 Then
            Return Nothing
        Else
            ReDim Preserve arr(i)
            Return arr
        End If
    End Function

    Private Sub FillingLeftAndRight()
        Dim sFoldL As String = gsProjectsPath
        Dim sFoldR As String = gsProjectsPath
        ' The saved folders are used only when the option is on and the combined folder exists.
        ' Otherwise both panels open at the projects path.
        Dim sFoldTempL As String = PathCombine(sFoldL, msLastDirL)
        Dim sFoldTempR As String = PathCombine(sFoldR, msLastDirR)
        If mbStartWithLastDirs Then
            If DirectoryExists(sFoldTempL, False) Then sFoldL = sFoldTempL
            If DirectoryExists(sFoldTempR, False) Then sFoldR = sFoldTempR
        End If

        FillingPanels(sFoldL, lvL, sFoldR, lvR)

        ' The panel not saved as active hides its selection. If the saved name matches neither
        ' panel, neither hides it and the Select Case below does nothing.
        lvL.HideSelection = msLastActivePanelName.Equals(LV_R)
        lvR.HideSelection = msLastActivePanelName.Equals(LV_L)

        ' The first item of the active panel is selected and focused, and an empty panel is left
        ' as it is.
        Select Case True
            Case lvL.HideSelection
                If lvR.Items.Count = 0 Then Exit Sub
                lvR.Items(0).Selected = True
                lvR.Items(0).Focused = True
            Case lvR.HideSelection
                If lvL.Items.Count = 0 Then Exit Sub
                lvL.Items(0).Selected = True
                lvL.Items(0).Focused = True
        End Select
    End Sub

    Private Sub mnuSettsGoToNewFold_Click(sender As System.Object, e As System.EventArgs) Handles mnuSettsGoToNewFold.Click
    End Sub

    Private Sub mnuSettsShowHiddenSWFiles_Click(sender As System.Object, e As System.EventArgs) Handles mnuSettsShowHiddenSWFiles.Click
    End Sub

    Private Sub mnuSettsShowOnlySWFiles_Click(sender As System.Object, e As System.EventArgs) Handles mnuSettsShowOnlySWFiles.Click
    End Sub

    Private Sub tsbShowAllFiles_Click(sender As System.Object, e As System.EventArgs) Handles tsbShowAllFiles.Click
    End Sub

    Private Sub tsbShowImage_Click(sender As System.Object, e As System.EventArgs) Handles tsbShowImage.Click
    End Sub

    Private Sub lblR_Click(sender As System.Object, e As System.EventArgs) Handles lblR.Click
    End Sub

End Class
