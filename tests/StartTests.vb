Public Class StartTests

    <Fact>
    Public Sub StartFillsPanelsAndRunsSearch()
        Dim sRoot As String = Nothing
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
