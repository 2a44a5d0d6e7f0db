' Shared set-up for the tests: a projects folder of stand-in documents, the settings pointing at it,
' and frmMain started as the program starts it (its default instance, shown), reached by reflection.
Imports System.Reflection
Imports RenneBex

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module TestEnv

    Private Const ALL As BindingFlags = BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic

    ''' <summary>
    ''' A fresh projects folder: ProjA holds asm1.sldasm (part1, part2, a missing part, spec.txt),
    ''' its drawing asm1.slddrw, the parts, a damaged bad.sldprt and a ~$ file; ProjB holds
    ''' asm2.sldasm, which uses part2 too.
    ''' </summary>
    Public Function MakeProjects(Optional ByVal sName As String = "rbx") As String
        Dim sRoot As String = Path.Combine(Path.GetTempPath(), sName & Guid.NewGuid.ToString("N").Substring(0, 8))
        Dim a As String = Path.Combine(sRoot, "ProjA"), b As String = Path.Combine(sRoot, "ProjB")
        Directory.CreateDirectory(Path.Combine(a, "OldVersions"))
        Directory.CreateDirectory(b)
        Doc(a, "part1.sldprt", "@Part Number=P-1", "@Designer=Иванов")
        Doc(a, "part2.sldprt", "@Part Number=P-2")
        Doc(a, "asm1.sldasm", "@Part Number=A-1", Path.Combine(a, "part1.sldprt"), Path.Combine(a, "part2.sldprt"), Path.Combine(a, "missing.sldprt"), Path.Combine(a, "spec.txt"))
        Doc(a, "asm1.slddrw", Path.Combine(a, "asm1.sldasm"))
        Doc(b, "asm2.sldasm", Path.Combine(a, "part2.sldprt"))
        Doc(a, "spec.txt", "spec")
        File.WriteAllText(Path.Combine(a, "bad.sldprt"), "bad" & ChrW(0))
        File.WriteAllText(Path.Combine(a, "~$part1.sldprt"), "x")
        Return sRoot
    End Function

    Public Sub Doc(ByVal sDir As String, ByVal sName As String, ByVal ParamArray sLines() As String)
        File.WriteAllLines(Path.Combine(sDir, sName), sLines)
    End Sub

    ''' <summary>Saves the settings the program reads at start; sMore are name, value pairs.</summary>
    Public Sub Settings(ByVal sProjects As String, ByVal ParamArray sMore() As String)
        Dim s() As String = {"ProjectsPath", sProjects, "RequestToWorkingMode", "0", "AutoFind", "1", "ShowSearchReport", "0",
                             "MessagesAboutBadFiles", "0", "RequestToDelete", "0", "StartWithLastDirs", "0", "StartInCenter", "1"}
        s = s.Concat(sMore).ToArray
        For i As Integer = 0 To s.Length - 1 Step 2
            SaveSetting("RenneBex", "Settings", s(i), s(i + 1))
        Next
    End Sub

    ''' <summary>frmMain started as the program starts it, on a fresh projects folder.</summary>
    Public Function Start(ByRef sRoot As String, ByVal ParamArray sMore() As String) As frmMain
        If sRoot Is Nothing Then sRoot = MakeProjects()
        Settings(sRoot, sMore)
        Stop_()
        modCommon.gbAppExit = False
        modCommon.gbReadOnly = False
        Dim f As frmMain = Forms()
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>Closes this thread's frmMain, as the user does, and forgets it.</summary>
    Public Sub Stop_()
        Dim p As PropertyInfo = FormsProvider().GetType.GetProperty("frmMain", ALL)
        Dim f As Form = GetField(FormsProvider(), "m_frmMain")
        If f IsNot Nothing AndAlso Not f.IsDisposed Then f.Close() : f.Dispose()
        p.SetValue(FormsProvider(), Nothing)
        modCommon.gbAppExit = False
    End Sub

    Private Function FormsProvider() As Object
        Dim t As Type = GetType(frmMain).Assembly.GetType("RenneBex.My.MyProject")
        Return t.GetProperty("Forms", ALL).GetValue(Nothing)
    End Function

    Private Function Forms() As frmMain
        Return FormsProvider().GetType.GetProperty("frmMain", ALL).GetValue(FormsProvider())
    End Function

    Public Function GetField(ByVal o As Object, ByVal sName As String) As Object
        Return o.GetType.GetField(sName, ALL).GetValue(o)
    End Function

    Public Sub SetField(ByVal o As Object, ByVal sName As String, ByVal v As Object)
        o.GetType.GetField(sName, ALL).SetValue(o, v)
    End Sub

    ''' <summary>Calls a private method of frmMain (or any object) by name.</summary>
    Public Function Run(ByVal o As Object, ByVal sName As String, ByVal ParamArray args() As Object) As Object
        Dim m As MethodInfo = o.GetType.GetMethods(ALL).First(Function(x) x.Name = sName AndAlso x.GetParameters.Length = args.Length)
        Dim r As Object = m.Invoke(o, args)
        Application.DoEvents()
        Return r
    End Function

    ''' <summary>Any control of frmMain by name (WithEvents fields are properties in VB).</summary>
    Public Function Ctl(ByVal f As frmMain, ByVal sName As String) As Object
        Return f.GetType.GetProperty(sName, ALL).GetValue(f)
    End Function

    ''' <summary>The texts of the rows of a ListView.</summary>
    Public Function Rows(ByVal lv As ListView) As String()
        Return lv.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray
    End Function

End Module
