''' <summary>
''' Starts the main form on a fresh projects folder and checks three things: lvL lists ProjA,
''' _ProjectsPath.txt appears in the folder, and mArrSwFiles holds six strings. The form is closed
''' afterwards even if a check fails.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub StartFillsPanelsAndRunsSearch()
        Dim sRoot As String = MakeProjects("Проекты #1 [a] ")      ' Like's own signs in the folder's path
        Dim f As frmMain = Start(sRoot)
        Try
            Assert.Contains("ProjA", Rows(Ctl(f, "lvL")))
            Assert.True(File.Exists(Path.Combine(sRoot, "_ProjectsPath.txt")))
            Assert.Equal(6, CType(GetField(f, "mArrSwFiles"), String()).Length)
        Finally
            Stop_()
        End Try
    End Sub

End Class
