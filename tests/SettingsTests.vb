' Jobs 1 (session log), 21 (projects folder), 22 (settings toggles), 24 (exit).
Public Class SettingsTests

    ''' <summary>frmMain closed and started again on the settings as they are saved now.</summary>
    Private Function Restart() As frmMain
        Stop_()
        ' After Stop_ the default instance has been disposed, so My.Forms hands out a new frmMain
        ' that loads the saved settings on Show.
        Dim f As frmMain = RenneBex.My.MyProject.Forms.frmMain
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>
    ''' Stop_, with the Settings menu closed first (under Mono a drop-down left open on a closed form
    ''' fails to paint), then the name, value pairs saved back for the tests that follow.
    ''' </summary>
    Private Sub Done(ByVal f As frmMain, ByVal ParamArray sReset() As String)
        If Not f.IsDisposed Then Item(f, "mnuSetts").HideDropDown()
        Stop_()
        ' sReset is read as name, value pairs, two entries per setting.
        For i As Integer = 0 To sReset.Length - 1 Step 2
            SaveSetting("RenneBex", "Settings", sReset(i), sReset(i + 1))
        Next
    End Sub

    Private Function Item(ByVal f As frmMain, ByVal sName As String) As ToolStripMenuItem
        Return Ctl(f, sName)
    End Function

    <Fact>
    Public Sub SessionBeginAndEndGoToLog()
        Dim sRoot As String = Nothing, sUser As String = gsUser
        ' A unique user name keeps log lines from earlier runs from satisfying the assertions.
        gsUser = "u" & Guid.NewGuid.ToString("N")
        Try
            Start(sRoot)
            Dim sLog As String = Path.Combine(gsAppDir, gsAppName & ".log")
            Assert.Contains(gsUser & "  Begining session  RenneBex " & gsAppVer, File.ReadAllText(sLog))
            Stop_()
            Assert.Contains(gsUser & "  End session  RenneBex " & gsAppVer, File.ReadAllText(sLog))
        Finally
            Stop_()
            gsUser = sUser
        End Try
    End Sub

    ' The Settings menu's folder dialog is modal and its handler is not split, so this checks the
    ' other half: a changed ProjectsPath setting is used at the next start.
    <Fact>
    Public Sub ChangedProjectsPathIsUsedAtStart()
        Dim sRoot As String = Nothing, sNew As String = MakeProjects()
        Start(sRoot)
        Try
            ' The setting is saved while the old folder is in use, and it takes effect only at the
            ' restart.
            SaveSetting("RenneBex", "Settings", "ProjectsPath", sNew)
            Dim f As frmMain = Restart()
            Assert.Equal("Папка проектов: " & sNew, Item(f, "tsmProjectsPath").Text)
            Assert.Equal(sNew, CType(Ctl(f, "lvL"), ListView).Items(0).Name)
            ' The stored files list is written into the new projects folder at start.
            Assert.True(File.Exists(Path.Combine(sNew, "_ProjectsPath.txt")))
        Finally
            Stop_()
        End Try
    End Sub

    <Fact>
    Public Sub EveryToggleIsSavedAndRestored()
        Dim sItems() As String = {"mnuSettsStartInCenter", "mnuSettsStartWithLastDirs", "mnuSettsSplitFiftyFifty", "mnuSettsRequestToWorkingMode",
            "mnuSettsAutoFind", "mnuSettsShowConsBySelFold", "mnuSettsShowRefsBySelFold", "mnuSettsShowOnlySWFiles", "mnuSettsShowHiddenSWFiles",
            "mnuSettsGoToNewFold", "mnuSettsRequestToDelete", "mnuSettsSendToRecycleBin", "mnuMessAboutBadFiles", "mnuShowSearchReport", "mnuWriteOpenFileNames"}
        ' sKeys runs parallel to sItems: menu item i toggles setting key i.
        Dim sKeys() As String = {"StartInCenter", "StartWithLastDirs", "SplitFiftyFifty", "RequestToWorkingMode",
            "AutoFind", "ShowContainersBySelFolder", "ShowReferencesBySelFolder", "ShowOnlySWFiles", "ShowHiddenSWFiles",
            "GoToNewFolder", "RequestToDelete", "SendToRecycleBin", "MessagesAboutBadFiles", "ShowSearchReport", "WriteOpenFileNames"}
        Dim sRoot As String = MakeProjects()
        File.Delete(Path.Combine(sRoot, "ProjA", "bad.sldprt"))   ' no unreadable file, so no report at the restart
        Dim f As frmMain = Start(sRoot)
        ' The starting values are kept as name, value pairs so Done can save them back.
        Dim sWas() As String = sKeys.SelectMany(Function(k, i) {k, If(Item(f, sItems(i)).Checked, "1", "0")}).ToArray
        Try
            For i As Integer = 0 To sItems.Length - 1
                Dim bWas As Boolean = Item(f, sItems(i)).Checked
                Item(f, sItems(i)).PerformClick()
                Application.DoEvents()
                ' Each click flips the saved value at once, without a restart.
                Assert.Equal(IIf(bWas, "0", "1"), GetSetting("RenneBex", "Settings", sKeys(i), "?"))
            Next
            ' Asking the working mode and asking for the search are dialogs at start: back off.
            Item(f, "mnuSettsRequestToWorkingMode").PerformClick()
            Item(f, "mnuSettsAutoFind").PerformClick()
            ' The menu stays open after each toggle; its last item closes it.
            Assert.True(Item(f, "mnuSetts").DropDown.Visible)
            ' The handler of the menu's last item is called directly to close the drop-down.
            Run(f, "mnuSettsHide_Click", Nothing, Nothing)
            Assert.False(Item(f, "mnuSetts").DropDown.Visible)
            Dim bChecked() As Boolean = sItems.Select(Function(s) Item(f, s).Checked).ToArray
            f = Restart()
            ' Every checked state survives the restart, so each toggle is read back at start.
            Assert.Equal(bChecked, sItems.Select(Function(s) Item(f, s).Checked).ToArray)
        Finally
            Done(f, sWas)
        End Try
    End Sub

    <Fact>
    Public Sub SavedWindowBoundsComeBackWhenNotCentred()
        Dim sRoot As String = Nothing
        ' StartInCenter off makes the saved bounds apply at start.
        Dim f As frmMain = Start(sRoot, "StartInCenter", "0", "WindowLocationAndSize", "20,30,1200,800")
        Try
            Assert.Equal({20, 30, 1200, 800}, {f.Left, f.Top, f.Width, f.Height})
            Assert.Equal("20,30,1200,800", GetSetting("RenneBex", "Settings", "WindowLocationAndSize"))
            f.Left = 100
            ' Moving the window writes the new bounds to the setting straight away.
            Assert.Equal("100,30,1200,800", GetSetting("RenneBex", "Settings", "WindowLocationAndSize"))
        Finally
            Stop_()
        End Try
    End Sub

    <Fact>
    Public Sub LastFoldersComeBack()
        Dim sRoot As String = Nothing
        Dim f As frmMain = Start(sRoot, "StartWithLastDirs", "1", "LastDirLeft", "", "LastDirRight", "")
        Try
            Dim lvL As ListView = Ctl(f, "lvL")
            lvL.Items.Cast(Of ListViewItem).First(Function(x) x.Text = "ProjA").Focused = True
            ' Enter on the ProjA row takes the left panel into that folder, which is then saved as
            ' its last folder.
            Run(f, "lv_KeyPress", lvL, New KeyPressEventArgs(ChrW(13)))
            f = Restart()
            Assert.Equal(Path.Combine(sRoot, "ProjA"), CType(Ctl(f, "lvL"), ListView).Items(0).Name)
            ' The right panel was never moved, so with an empty saved folder it opens on the
            ' projects folder.
            Assert.Equal(sRoot, CType(Ctl(f, "lvR"), ListView).Items(0).Name)
        Finally
            Stop_()
        End Try
    End Sub

    <Fact>
    Public Sub OnlySolidWorksFilesHidesOthers()
        Dim sRoot As String = Nothing
        ' The left panel starts in ProjA with non-SolidWorks files shown, so spec is listed.
        Dim f As frmMain = Start(sRoot, "StartWithLastDirs", "1", "LastDirLeft", "ProjA", "ShowOnlySWFiles", "0")
        Try
            Assert.Contains("spec", Rows(Ctl(f, "lvL")))
            Item(f, "mnuSettsShowOnlySWFiles").PerformClick()
            Assert.DoesNotContain("spec", Rows(Ctl(f, "lvL")))
            Assert.Contains("part1", Rows(Ctl(f, "lvL")))
        Finally
            Done(f, "ShowOnlySWFiles", "0")
        End Try
    End Sub

    <Fact>
    Public Sub HiddenSolidWorksFilesOffHidesTildeFiles()
        Dim sRoot As String = Nothing
        Dim f As frmMain = Start(sRoot, "StartWithLastDirs", "1", "LastDirLeft", "ProjA", "ShowHiddenSWFiles", "1")
        Try
            Assert.Contains("~$part1", Rows(Ctl(f, "lvL")))
            Item(f, "mnuSettsShowHiddenSWFiles").PerformClick()
            Assert.DoesNotContain("~$part1", Rows(Ctl(f, "lvL")))
            Assert.Contains("part1", Rows(Ctl(f, "lvL")))
        Finally
            Done(f, "ShowHiddenSWFiles", "1")
        End Try
    End Sub

    <Fact>
    Public Sub SplitterCentresOnDoubleClickAndFiftyFifty()
        Dim sRoot As String = Nothing
        Dim f As frmMain = Start(sRoot, "SplitFiftyFifty", "0")
        Try
            Dim sc As SplitContainer = Ctl(f, "SplitContainerPanels")
            ' The expected middle is half the width minus the splitter width; for example width
            ' 1000 and splitter 4 give 496. Assigning the Double to an Integer rounds a .5 to the
            ' even number.
            Dim iMid As Integer = sc.Width * 0.5 - sc.SplitterWidth
            sc.SplitterDistance = 100
            Run(f, "SplitContainerPanels_MouseDoubleClick", sc, New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))
            Assert.Equal(iMid, sc.SplitterDistance)
            sc.SplitterDistance = 100
            ' With fifty-fifty on, the splitter goes to the middle at once.
            Item(f, "mnuSettsSplitFiftyFifty").PerformClick()
            Assert.Equal(iMid, sc.SplitterDistance)
            sc.SplitterDistance = 100
            ' With fifty-fifty still on, a later move to 100 is put back to the middle.
            Assert.Equal(iMid, sc.SplitterDistance)
        Finally
            Done(f)
        End Try
    End Sub

    <Fact>
    Public Sub ExitByMenuLabelAndAfterIdleTime()
        Dim sRoot As String = Nothing, sUser As String = gsUser
        gsUser = "u" & Guid.NewGuid.ToString("N")
        Dim f As frmMain = Start(sRoot)
        Try
            Item(f, "mnuFileExit").PerformClick()
            Assert.True(f.IsDisposed)
            ' The menu exit writes the end-of-session line exactly once.
            Assert.Single(File.ReadAllLines(Path.Combine(gsAppDir, gsAppName & ".log")), Function(s) s.Contains(gsUser & "  End session"))
            f = Start(sRoot)
            Run(f, "frmMain_Deactivate", f, EventArgs.Empty)
            Dim t As Timer = Ctl(f, "tmrEnd")
            Assert.True(t.Enabled)
            ' Losing focus starts tmrEnd with a 360000 ms interval (six minutes), and its tick
            ' closes the form.
            Assert.Equal(360000, t.Interval)
            Run(f, "tmrEnd_Tick", t, EventArgs.Empty)
            Assert.True(f.IsDisposed)
            f = Start(sRoot)
            ' A left mouse-up on the Alt+F4 label closes the form.
            Run(f, "lblF_MouseUp", Ctl(f, "lblAltF4"), New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
            Assert.True(f.IsDisposed)
        Finally
            Stop_()
            gsUser = sUser
        End Try
    End Sub

End Class
