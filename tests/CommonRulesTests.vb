' Rules of modCommon and modWorkWithFiles that the browsing and file jobs rest on.
Public Class CommonRulesTests

    <Fact>
    Public Sub RelativePathIsBelowProjectsFolderOnly()
        ' The global is saved here so the Finally block can put it back, because other tests read
        ' gsProjectsPath.
        Dim sOld As String = gsProjectsPath
        Try
            gsProjectsPath = "/p/Root/"
            ' A path under the projects folder loses that prefix but keeps its leading slash:
            ' "/p/Root/A/x.sldprt" becomes "/A/x.sldprt".
            Assert.Equal("/A/x.sldprt", RelativePath("/p/Root/A/x.sldprt"))
            ' A sibling folder whose name only begins with the same text is not below the projects
            ' folder, so its path comes back unchanged.
            Assert.Equal("/p/RootB/x.sldprt", RelativePath("/p/RootB/x.sldprt"))
            ' The projects folder itself, written without the trailing separator, is returned
            ' whole.
            Assert.Equal("/p/Root", RelativePath("/p/Root"))
            Assert.Equal("/q/x.sldprt", RelativePath("/q/x.sldprt"))
        Finally
            gsProjectsPath = sOld
        End Try
    End Sub

    <Fact>
    Public Sub UserWhoRunCopyAppCountsOnlyAnotherLiveCopy()
        Dim ffn As String = Path.Combine(Application.StartupPath, "_RunningCopy.txt")
        ' One process is left running and one has already exited, which gives a live process id
        ' and a dead one to write into the file.
        Dim pLive As Process = Process.Start("sleep", "30"), pDead As Process = Process.Start("true")
        pDead.WaitForExit()
        Try
            File.WriteAllText(ffn, "ivanov;" & pLive.Id)
            Assert.Equal("ivanov", UserWhoRunCopyApp())
            File.WriteAllText(ffn, "ivanov;" & pDead.Id)
            ' A dead id counts as no other copy. After that call, the file holds the current user
            ' and this process's id.
            Assert.Equal("", UserWhoRunCopyApp())
            Assert.Equal(gsUser & ";" & Process.GetCurrentProcess.Id, File.ReadAllText(ffn))
            ' The file now names this process, and its own id is not counted as another copy.
            Assert.Equal("", UserWhoRunCopyApp())
        Finally
            ' The sleeping process is killed and the file deleted even when an assertion fails.
            pLive.Kill()
            File.Delete(ffn)
        End Try
    End Sub

    <Fact>
    Public Sub AppTitleMarksReadOnly()
        Dim bOld As Boolean = gbReadOnly
        Try
            gbReadOnly = False
            Assert.Equal(gsAppName & " " & gsAppVer, AppTitle())
            gbReadOnly = True
            Assert.Equal(gsAppName & " " & gsAppVer & "  [Только чтение]", AppTitle())
        Finally
            gbReadOnly = bOld
        End Try
    End Sub

    <Fact>
    Public Sub IpjUpdateSavesLibraryPathsToLoadedFile()
        Dim sOld As String = gsProjectsPath, d As String = Path.Combine(Path.GetTempPath(), "ipj" & Guid.NewGuid.ToString("N"))
        Dim ffn As String = Path.Combine(Directory.CreateDirectory(d).FullName, "p.ipj")
        File.WriteAllText(ffn, "<P><ProjectPaths><ProjectPath pathtype=""Workspace""><PathName>W</PathName><Path>.</Path></ProjectPath></ProjectPaths></P>")
        Try
            gsProjectsPath = d
            Assert.True(FileIpjUpdate(ffn, {Path.Combine(d, "_Lib")}, False))
            Assert.Contains("<PathName>Lib</PathName>", File.ReadAllText(ffn))
        Finally
            gsProjectsPath = sOld
        End Try
    End Sub

    <Fact>
    Public Sub PathRules()
        Assert.Equal("/a/b.sldprt", PathCombine("/a/", "/b.sldprt"))
        Assert.Equal("/a", PathCombine("/a", ""))
        Assert.Equal("b", PathCombine("", "b"))
        Assert.True(EntryNameIsValid("Деталь 1.v2"))
        For Each s As String In {"", "a/b", "a\b", "a:b", "a*b", "a?b", "a""b", "a<b", "a>b", "a|b"}
            Assert.False(EntryNameIsValid(s), s)
        Next
        ' The temp folder without its trailing separator is the nearest existing ancestor of a
        ' path that does not exist.
        Dim sTmp As String = Path.GetTempPath.TrimEnd(Path.DirectorySeparatorChar)
        Assert.Equal(sTmp, DirectoryExisting(Path.Combine(sTmp, "no", "such")))
        Assert.Equal("", DirectoryExisting(""))
    End Sub

End Class
