' Manages the main form's lifecycle. Load checks SolidWorks, any other running copy, the working
' mode and the projects folder, then restores menu checks and window geometry from settings and
' may start the search. mbLoad stays True for all of Load, so Deactivate and Move/Resize skip
' their work during startup. Deactivating a non-read-only session whose startup folder begins with
' gsPathDATA arms tmrEnd, which closes the form unless it is reactivated first. Move and Resize
' keep frmImage pinned to the main window and save its geometry through MainWinLocSize, in the
' form that Load parses back.
Imports System.Runtime.InteropServices
Imports System.Threading

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Move uses this to avoid saving geometry while Load is still placing the window or while the
    ''' form is hidden.
    ''' </summary>
    Private Function IsLoadingOrHidden() As Boolean
        Return mbLoad Or Not Me.Visible
    End Function

    ''' <summary>
    ''' Runs only after Deactivate has enabled the timer, so the form closes itself after being left
    ''' inactive.
    ''' </summary>
    Private Sub tmrEnd_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrEnd.Tick
        Me.Close()
    End Sub

    Private Sub frmMain_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Coming back to the form cancels a pending automatic close.
        tmrEnd.Enabled = False
    End Sub

    Private Sub frmMain_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        If mbLoad Then Exit Sub
        If gbReadOnly Then Exit Sub
        ' IndexOf returns 0 only when the startup folder begins with gsPathDATA, ignoring case;
        ' any other position or -1 leaves the timer off.
        If gsAppDir.IndexOf(gsPathDATA, StringComparison.CurrentCultureIgnoreCase) <> 0 Then Exit Sub
        ' 360000 ms is six minutes of inactivity.
        tmrEnd.Interval = 360000
        tmrEnd.Enabled = True
    End Sub

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sUserOfRunningCopy As String
        Dim bFindAnyway As Boolean = False
        Dim iCountAllDocs As Integer = 0
        Dim sSWVer As String = ""
        Dim AppVer() As String

        mbLoad = True

        gsAppName = System.Windows.Forms.Application.ProductName
        gsAppDir = System.Windows.Forms.Application.StartupPath
        gsAppPath = System.Windows.Forms.Application.StartupPath
        ' Версия программы с производными нулями
        AppVer = System.Windows.Forms.Application.ProductVersion.Split(".")
        If AppVer(1).Length = 1 Then AppVer(1) = "0" & AppVer(1)
        gsAppVer = "v" & AppVer(0) & "." & AppVer(1)

        GetSettingReg()

        ' Первычная проверка запуска SolidWorks
        If Not IsSWOpen(iCountAllDocs, sSWVer, Nothing) Then
            ' Exit Sub is needed after Close so that none of the startup steps below run.
            Me.Close()
            Exit Sub

        ElseIf iCountAllDocs > 0 Then
            If MessExcl("Есть загруженные документы SolidWorks." & " Выгрузить?", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                DocumentsClosed()
            End If
        End If

        ' A non-empty user name means another copy is already running; the user either quits or
        ' continues in read-only mode.
        sUserOfRunningCopy = UserWhoRunCopyApp()
        If sUserOfRunningCopy.Length > 0 Then
            If MessExcl(APP_ALREADY_RUN_BY_USER & sUserOfRunningCopy.ToLower() & "." & vbNewLine _
                 & CONTINUE_READ_ONLY, MessageBoxButtons.YesNo) = DialogResult.No Then

                Me.Close()
                Exit Sub
            Else
                gbReadOnly = True
            End If

        ElseIf mbRequestToWorkingMode Then
            ' Yes keeps the normal working mode, No switches to read-only, and Cancel quits.
            Select Case MessQues(SELECT_WORKING_MODE, MessageBoxButtons.YesNoCancel)
                Case DialogResult.Cancel
                    Me.Close()
                    Exit Sub
                Case DialogResult.No
                    gbReadOnly = True
            End Select
        End If

        Call FileSubMenusEnabledFalse() ' выключаем меню так как нет проектов в списке

        ' если пути проектов нет, то выходим
        If DirectoryExists(gsProjectsPath, False) = False Then ' проверка наличия папки проектов
            MessExcl(PATH_NOT_FOUND, MessageBoxButtons.OK)
            Me.Close()
            Exit Sub
        End If

        tsmProjectsPath.Text = "Папка проектов: " & gsProjectsPath
        If gbReadOnly Then
            ' Read-only sessions also record the user name in the log.
            FileLogAppend("Begining session  RenneBex " & gsAppVer & "  Read only  by " & gsUser & vbNewLine)
        Else
            FileLogAppend("Begining session  RenneBex " & gsAppVer)
        End If
        Me.Text = AppTitle()

        tsbAppVer.Text = CURR_VER_SW & sSWVer ' Версия SolidWorks
        Call ComboBoxProjDropDownHeight()

        ' запуск поиска после загрузки программы если включена галочка или по запросу
        If Not mbAutoFind Then
            bFindAnyway = MessQues("Поиск ссылок ""сразу после загрузки""" & vbNewLine _
                             & "отключен в настройках." & vbNewLine _
                             & vbNewLine _
                             & "Не смотря на это, выполнить поиск?", MessageBoxButtons.YesNo) = DialogResult.Yes
        End If

        ' очищаем первую строку в протоколе и проверки
        mColPanel(0) = ""
        mColConsRefs(0) = ""

        mColPanel(1) = ""
        mColConsRefs(1) = ""

        mColPanel(2) = ""
        mColConsRefs(2) = ""

        mColPanel(3) = ""
        mColConsRefs(3) = ""

        mColPanel(4) = ""
        mColConsRefs(4) = ""

        mColPanel(5) = ""
        mColConsRefs(5) = ""

        mColPanel(6) = ""
        mColPanel(7) = ""

        ' The splitter handler is called directly so the panel layout is applied once before the
        ' form is shown.
        Call SplitContainerPanels_SplitterMoved(SplitContainerPanels, Nothing)

        mnuSettsStartInCenter.Checked = mbStartInCenter
        mnuSettsStartWithLastDirs.Checked = mbStartWithLastDirs
        mnuSettsSplitFiftyFifty.Checked = mbSplitFiftyFifty
        mnuSettsRequestToWorkingMode.Checked = mbRequestToWorkingMode
        mnuSettsAutoFind.Checked = mbAutoFind

        ' When a menu item is disabled, its stored flag is forced to False so a saved True cannot
        ' take effect without a visible option.
        If mnuSettsCheckBeforeReplace.Enabled Then
            mnuSettsCheckBeforeReplace.Checked = mbCheckBeforeReplace
        Else
            mbCheckBeforeReplace = False
        End If

        If mnuSettsShowImage.Enabled Then
            mnuSettsShowImage.Checked = mbShowImage
        Else
            mbShowImage = False
        End If

        If mnuSettsShowImageInCorner.Enabled Then
            mnuSettsShowImageInCorner.Checked = gbShowImageInCorner
        Else
            gbShowImageInCorner = False
        End If

        mnuSettsSendToRecycleBin.Checked = gbSendToRecycleBin
        mnuSettsRequestToDelete.Checked = gbRequestToDelete

        mnuSettsShowConsBySelFold.Checked = mbShowConsBySelFold
        mnuSettsShowRefsBySelFold.Checked = mbShowRefsBySelFold
        If mnuSettsShowDesi.Enabled Then
            mnuSettsShowDesi.Checked = mbShowDesi
        Else
            mbShowDesi = False
        End If

        mnuSettsShowOnlySWFiles.Checked = mbShowOnlySWFiles
        mnuSettsShowHiddenSWFiles.Checked = mbShowHiddenSWFiles

        mnuSettsGoToNewFold.Checked = mbGoToNewFold
        mnuMessAboutBadFiles.Checked = gbMessAboutBadFiles
        mnuShowSearchReport.Checked = mbShowSearchReport
        mnuWriteOpenFileNames.Checked = gbWriteOpenFileNames

        Call FillingLeftAndRight()

        ' выводим форму по последнему месторасположению
        If mbStartInCenter = False Then
            ' прорисовка по последним настройкам
            Me.StartPosition = FormStartPosition.Manual
            ' msWinLocSize holds either a state name or "left,top,width,height" as written by
            ' MainWinLocSize, e.g. "100,50,800,600". A value with any other number of parts keeps
            ' the default bounds, and a non-numeric part falls into the Catch.
            Select Case msWinLocSize
                Case FormWindowState.Minimized.ToString()
                    Me.WindowState = FormWindowState.Minimized
                Case FormWindowState.Maximized.ToString()
                    Me.WindowState = FormWindowState.Maximized
                Case Else
                    Try
                        Dim valueSplit() As String = Split(msWinLocSize, ",")
                        If valueSplit.Length = 4 Then
                            Me.Left = CInt(valueSplit(0))
                            Me.Top = CInt(valueSplit(1))
                            Me.Width = CInt(valueSplit(2))
                            Me.Height = CInt(valueSplit(3))
                        End If

                    Catch ex As Exception
                        ' неправильно записаны настройки
                        Me.WindowState = FormWindowState.Normal
                    End Try
            End Select
        End If
        ' The window is shown before the search starts, so it is visible while FindFilesAndRefs
        ' runs.
        Me.Show()
        Me.Select()

        If mbAutoFind Or bFindAnyway Then Call FindFilesAndRefs()

        ' From here on, Move and Resize begin saving the window geometry.
        mbLoad = False

        ' задание на закрытие программы
        If gbAppExit Then
            End
        End If

        Cursor = System.Windows.Forms.Cursors.Default

    End Sub

    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        FileLogAppend("End session  RenneBex " & gsAppVer & IIf(gbReadOnly, "  Read only", "") & vbNewLine)
        ' Marks the application as exiting before Application.Exit closes the remaining forms.
        If gbAppExit = False Then gbAppExit = True

        Application.Exit()
    End Sub

    Private Sub frmMain_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Move
        ' gbMainMove is True only while this handler repositions frmImage or saves settings.
        gbMainMove = True
        Try
            ' frmImage's top sits giImageTop above the main form's top, and its right edge sits
            ' giImageRight inside the main form's right edge. E.g. Left 100, Width 800, image
            ' width 200 and giImageRight 10 give a Left of 690. Any failure here is ignored.
            My.Forms.frmImage.Top = Me.Top - giImageTop
            My.Forms.frmImage.Left = Me.Left + Me.Width - (My.Forms.frmImage.Width + giImageRight)
        Catch ex As Exception
        End Try
        gbMainMove = False

        ' Skipping during Load keeps the geometry being restored from overwriting the saved value.
        If IsLoadingOrHidden() Then Exit Sub

        gbMainMove = True
        Call ComboBoxProjDropDownHeight()
        SaveSetting(gsAppName, "Settings", WINDOW_LOC_SIZE, MainWinLocSize)
        gbMainMove = False
        Me.Refresh()
    End Sub

    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Resize reuses the Move handler, so both repositioning and saving happen on either event.
        Call frmMain_Move(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' A minimized or maximized window stores only its state name, so its normal bounds are not
    ''' saved in that case and Load restores only the state.
    ''' </summary>
    Private Function MainWinLocSize() As String
        ' задаем положение и размер
        Select Case Me.WindowState
            Case FormWindowState.Minimized
                Return FormWindowState.Minimized.ToString()
            Case FormWindowState.Maximized
                Return FormWindowState.Maximized.ToString()
            Case Else
                Return Me.Left.ToString & "," & Me.Top.ToString & "," & Me.Width.ToString & "," & Me.Height.ToString
        End Select
    End Function

End Class
