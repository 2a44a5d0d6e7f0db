Imports System.IO

Module modWorkWithFiles

    Private Const EXPLORER As String = "explorer.exe"
    Private Const OPENED_FILES_LOG As String = "_OpenedFiles.log"
    ''' <summary>Characters Windows forbids in a name; Mono on Linux forbids fewer.</summary>
    Private Const INVALID_NAME_CHARS As String = "\/:*?""<>|"
    ''' <summary>Keeps the icons alive while their handles are in use.</summary>
    Private mLstIcons As New List(Of Icon)

    ''' <summary>
    ''' Appends "date time  user  sText" to the program's log in gsPathDATA, else in gsAppDir.
    ''' </summary>
    Public Sub FileLogAppend(ByVal sText As String)
        Try
            Dim sDir As String = IIf(gsPathDATA.Length > 0, gsPathDATA, gsAppDir)
            File.AppendAllText(PathCombine(sDir, gsAppName & ".log"), _
                               Format(Now, "yyyy-MM-dd HH:mm:ss") & "  " & gsUser & "  " & sText & vbNewLine)
        Catch ex As Exception
        End Try
    End Sub

    Public Function FileExists(ByVal ffn As String, ByVal bMess As Boolean) As Boolean
        If String.IsNullOrEmpty(ffn) OrElse Not File.Exists(ffn) Then Return False
        If bMess Then MessExcl("Файл" & vbNewLine & ffn & vbNewLine & "уже существует")
        Return True
    End Function

    Public Function DirectoryExists(ByVal sPath As String, ByVal bMess As Boolean) As Boolean
        If String.IsNullOrEmpty(sPath) OrElse Not Directory.Exists(sPath) Then Return False
        If bMess Then MessExcl("Папка" & vbNewLine & sPath & vbNewLine & "уже существует")
        Return True
    End Function

    ''' <summary>The nearest existing folder at or above sPath, "" when none.</summary>
    Public Function DirectoryExisting(ByVal sPath As String) As String
        Try
            Do While Not String.IsNullOrEmpty(sPath)
                If Directory.Exists(sPath) Then Return sPath
                sPath = Path.GetDirectoryName(sPath)
            Loop
        Catch ex As Exception
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' sDir and sName joined by exactly one separator; an empty part gives the other one back.
    ''' </summary>
    Public Function PathCombine(ByVal sDir As String, ByVal sName As String) As String
        Dim cSep As Char = Path.DirectorySeparatorChar
        If String.IsNullOrEmpty(sName) Then Return sDir
        If String.IsNullOrEmpty(sDir) Then Return sName
        Return sDir.TrimEnd(cSep) & cSep & sName.TrimStart(cSep)
    End Function

    ''' <summary>
    ''' The files of sDir whose names match sMask, letter case ignored; Nothing when the folder
    ''' cannot be read.
    ''' </summary>
    Public Function DirectoryGetFiles(ByVal sDir As String, ByVal sMask As String, ByVal soOption As SearchOption) As String()
        Try
            Dim sMaskU As String = sMask.ToUpper
            If sMaskU.Length = 0 OrElse sMaskU = "*.*" Then sMaskU = "*"
            Dim arr() As String = Directory.GetFiles(sDir, "*", soOption). _
                Where(Function(f) Path.GetFileName(f).ToUpper Like sMaskU).ToArray
            Array.Sort(arr)
            Return arr
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>True when the folder exists afterwards.</summary>
    Public Function DirectoryCreate(ByVal sPath As String, ByVal bMess As Boolean) As Boolean
        Try
            Directory.CreateDirectory(sPath)
            Return True
        Catch ex As Exception
            If bMess Then MessExcl("Не удалось создать папку" & vbNewLine & sPath & vbNewLine & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>Copies src to dst, replacing an existing dst.</summary>
    Public Function FileCopy(ByVal src As String, ByVal dst As String, ByVal bMess As Boolean) As Boolean
        Try
            File.Copy(src, dst, True)
            Return True
        Catch ex As Exception
            If bMess Then MessExcl("Файл" & vbNewLine & src & vbNewLine & "не скопирован в" & vbNewLine & dst & vbNewLine & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>Moves src to dst, replacing an existing dst.</summary>
    Public Function FileMove(ByVal src As String, ByVal dst As String, ByVal bMess As Boolean) As Boolean
        Try
            ' A rename that only changes the letter case must not delete the source itself.
            If File.Exists(dst) AndAlso _
               Not String.Equals(Path.GetFullPath(src), Path.GetFullPath(dst), StringComparison.OrdinalIgnoreCase) Then File.Delete(dst)
            File.Move(src, dst)
            Return True
        Catch ex As Exception
            If bMess Then MessExcl("Файл" & vbNewLine & src & vbNewLine & "не перемещён в" & vbNewLine & dst & vbNewLine & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' bRequest asks first. The user's deletions (bMess) go to the Recycle Bin when
    ''' gbSendToRecycleBin is set; with bMess a failure is reported.
    ''' </summary>
    Public Function FileDelete(ByVal ffn As String, ByVal bMess As Boolean, ByVal bRequest As Boolean) As Boolean
        If bRequest AndAlso MessQues("Удалить файл" & vbNewLine & ffn & "?", MessageBoxButtons.YesNo) = DialogResult.No Then Return False
        Try
            If bMess AndAlso gbSendToRecycleBin Then
                FileIO.FileSystem.DeleteFile(ffn, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin)
            Else
                File.Delete(ffn)
            End If
            Return True
        Catch ex As Exception
            If bMess Then MessExcl("Файл" & vbNewLine & ffn & vbNewLine & "не удалён" & vbNewLine & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>As FileDelete, for a folder; bSubDirs deletes its content too.</summary>
    Public Function DirectoryDelete(ByVal sPath As String, ByVal bSubDirs As Boolean, ByVal bMess As Boolean, ByVal bRequest As Boolean) As Boolean
        If bRequest AndAlso MessQues("Удалить папку" & vbNewLine & sPath & "?", MessageBoxButtons.YesNo) = DialogResult.No Then Return False
        Try
            If bMess AndAlso gbSendToRecycleBin Then
                If Not bSubDirs AndAlso Directory.GetFileSystemEntries(sPath).Length > 0 Then Throw New IOException("Папка не пуста")
                FileIO.FileSystem.DeleteDirectory(sPath, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin)
            Else
                Directory.Delete(sPath, bSubDirs)
            End If
            Return True
        Catch ex As Exception
            If bMess Then MessExcl("Папка" & vbNewLine & sPath & vbNewLine & "не удалена" & vbNewLine & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>The same text as the panels' date column.</summary>
    Public Function FileGetLastWriteTime(ByVal ffn As String) As String
        Return Directory.GetLastWriteTime(ffn).ToString
    End Function

    ''' <summary>Opens ffn with its associated program, through explorer.exe.</summary>
    Public Sub ProcessStart(ByVal ffn As String)
        Try
            Process.Start(ExplorerExe, """" & ffn & """")
            If gbWriteOpenFileNames Then File.AppendAllText(PathCombine(gsAppDir, OPENED_FILES_LOG), ffn & vbNewLine)
        Catch ex As Exception
            MessExce("ProcessStart", ex)
        End Try
    End Sub

    ''' <summary>
    ''' explorer.exe with the file selected, or showing the folder; an empty sPath starts it alone.
    ''' </summary>
    Public Sub ExplorerOpen(ByVal sPath As String)
        Try
            If String.IsNullOrEmpty(sPath) Then
                Process.Start(ExplorerExe)
            ElseIf File.Exists(sPath) Then
                Process.Start(ExplorerExe, "/select,""" & sPath & """")
            Else
                Process.Start(ExplorerExe, """" & sPath & """")
            End If
        Catch ex As Exception
            MessExce("ExplorerOpen", ex)
        End Try
    End Sub

    ''' <summary>
    ''' explorer.exe beside the program when it lies there (Mono does not look for it in the
    ''' program's folder, only in the current one), else "explorer.exe".
    ''' </summary>
    Private Function ExplorerExe() As String
        Dim ffn As String = PathCombine(gsAppDir, EXPLORER)
        Return IIf(File.Exists(ffn), ffn, EXPLORER)
    End Function

    ''' <summary>False for an empty name or one holding a character Windows forbids.</summary>
    Public Function EntryNameIsValid(ByVal sName As String) As Boolean
        If String.IsNullOrEmpty(sName) Then Return False
        Return sName.IndexOfAny(INVALID_NAME_CHARS.ToCharArray) < 0 AndAlso _
               sName.IndexOfAny(Path.GetInvalidFileNameChars) < 0
    End Function

    ''' <summary>
    ''' The user named in the SolidWorks lock file "~$name" beside ffn, "" when there is none.
    ''' </summary>
    Public Function WhoOpenedFile(ByVal ffn As String) As String
        Try
            Dim ffnLock As String = Path.Combine(Path.GetDirectoryName(ffn), "~$" & Path.GetFileName(ffn))
            If Not File.Exists(ffnLock) Then Return ""
            Using sr As New StreamReader(New FileStream(ffnLock, FileMode.Open, FileAccess.Read, FileShare.ReadWrite Or FileShare.Delete))
                ' A UTF-16 name without a byte order mark reads with a NUL after each letter.
                Return sr.ReadToEnd.Replace(vbNullChar, "").Trim
            End Using
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>The handle of the icon of ffn's type, 0 when there is none.</summary>
    Public Function GetIconHandle(ByVal ffn As String) As Integer
        Try
            Dim oIcon As Icon = Icon.ExtractAssociatedIcon(ffn)
            If oIcon Is Nothing Then Return 0
            ' A 64-bit handle that does not fit an Integer would come back truncated.
            Dim lHandle As Long = oIcon.Handle.ToInt64
            If lHandle <= 0 OrElse lHandle > Integer.MaxValue Then Return 0
            mLstIcons.Add(oIcon)
            Return CInt(lHandle)
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Deletes, after asking, the files below gsProjectsPath that match sFileMask (case ignored)
    ''' and whose full path is Like sLikeMask. Returns how many were deleted.
    ''' </summary>
    Public Function DeleteFiles(ByVal sStatus As String, ByVal sFileMask As String, ByVal sLikeMask As String, _
                                ByVal sNotFound As String, ByVal sDeletedPrefix As String, ByVal sWhat As String) As Integer
        MainStatus(sStatus)
        Dim arr() As String = DirectoryGetFiles(gsProjectsPath, sFileMask, SearchOption.AllDirectories)
        If arr IsNot Nothing Then arr = arr.Where(Function(f) f Like sLikeMask).ToArray
        Dim iCount As Integer = 0
        If ArrayIsEmpty(arr) Then
            MessInfo(sNotFound)
        ElseIf MessQues("Найдено файлов " & sWhat & " — " & arr.Length & vbNewLine & "Удалить их?", MessageBoxButtons.YesNo) = DialogResult.Yes Then
            For Each f As String In arr
                If FileDelete(f, True, False) Then iCount += 1
            Next
            MessInfo(sDeletedPrefix & iCount)
        End If
        MainStatus("")
        Return iCount
    End Function

    ''' <summary>
    ''' Deletes, after asking, the empty folders below gsProjectsPath whose name matches sDirMask
    ''' (case ignored) and whose full path is Like sLikeMask. Returns how many were deleted.
    ''' </summary>
    Public Function DeleteEmptyDirs(ByVal sStatus As String, ByVal sDirMask As String, ByVal sLikeMask As String, ByVal sFoundPrefix As String, _
                                    ByVal sNotFound As String, ByVal sDeletedPrefix As String, ByVal sQuestion As String) As Integer
        MainStatus(sStatus)
        Dim arr() As String = Nothing
        Try
            Dim sMaskU As String = sDirMask.ToUpper
            arr = Directory.GetDirectories(gsProjectsPath, "*", SearchOption.AllDirectories). _
                Where(Function(d) Path.GetFileName(d).ToUpper Like sMaskU AndAlso d Like sLikeMask AndAlso _
                                  Directory.GetFileSystemEntries(d).Length = 0).ToArray
        Catch ex As Exception
            MessExce("DeleteEmptyDirs", ex)
            MainStatus("")
            Return 0
        End Try
        Dim iCount As Integer = 0
        If ArrayIsEmpty(arr) Then
            MessInfo(sNotFound)
        ElseIf MessQues(sFoundPrefix & arr.Length & vbNewLine & sQuestion, MessageBoxButtons.YesNo) = DialogResult.Yes Then
            For Each d As String In arr
                If DirectoryDelete(d, False, True, False) Then iCount += 1
            Next
            MessInfo(sDeletedPrefix & iCount)
        End If
        MainStatus("")
        Return iCount
    End Function

    ''' <summary>The folders directly below sProjDir whose names start with "_"; Nothing when none.</summary>
    Public Function ProjLibraryPaths(ByVal sProjDir As String) As String()
        Try
            Dim arr() As String = Directory.GetDirectories(sProjDir).Where(Function(d) Path.GetFileName(d).StartsWith("_")).ToArray
            Array.Sort(arr)
            If arr.Length > 0 Then Return arr
        Catch ex As Exception
        End Try
        Return Nothing
    End Function

#Region " Список файлов проектов "

    ''' <summary>The stored files list, in the projects folder.</summary>
    Private Const FILES_LIST_TXT As String = "_ProjectsPath.txt"
    Private Const MASK_SW_FILES As String = "*.sld???"
    Private Const PN_ As String = "  PN "
    Private Const DS_ As String = "  DS "
    Private Const RF_ As String = "  RF "
    Private Const NOT_DATA_FROM_FILE As String = "Нет возможности получить данные из файла:"

    ''' <summary>
    ''' Last-write time, size and full path, separated by tabs, the path last; a missing file keeps
    ''' only the path, so its block is still found.
    ''' </summary>
    Public Function DateSizePath(ByVal ffn As String) As String
        Dim fi As New FileInfo(ffn)
        If Not fi.Exists Then Return vbTab & vbTab & ffn
        Return fi.LastWriteTime.ToString("yyyy.MM.dd HH:mm:ss.fff") & vbTab & fi.Length.ToString & vbTab & ffn
    End Function

    ''' <summary>
    ''' The SolidWorks files under sPath ("" is gsProjectsPath), without the ~$ files that SolidWorks
    ''' keeps beside open documents; the stored files list is loaded into gArrFilesListNew.
    ''' </summary>
    Public Function TeldenexFilesList(ByVal sPath As String) As String()
        If sPath.Length = 0 Then sPath = gsProjectsPath
        Dim ffnList As String = PathCombine(gsProjectsPath, FILES_LIST_TXT)
        gArrFilesListNew = Nothing
        Try
            If File.Exists(ffnList) Then gArrFilesListNew = File.ReadAllLines(ffnList)
        Catch ex As Exception
        End Try
        Dim arr() As String = DirectoryGetFiles(sPath, MASK_SW_FILES, SearchOption.AllDirectories)
        If arr Is Nothing Then Return Nothing
        Return Array.FindAll(arr, Function(s) Not Path.GetFileName(s).StartsWith("~$"))
    End Function

    ''' <summary>
    ''' Containers and references of arrFiles (sorted): an unchanged file's block of the stored list
    ''' is reused, any other file is asked of SolidWorks. Fills gConRef, the part numbers, the
    ''' sorted distinct containers and references, and a fresh stored list, which is written.
    ''' </summary>
    Public Sub FindReferences(ByVal arrFiles() As String, ByRef arrPnums() As String, ByRef arrCons() As String, ByRef arrRefs() As String, _
                              ByVal lviConsFound As ListViewItem, ByVal lviConsTime As ListViewItem, ByVal lviRefsFound As ListViewItem, ByVal lviRefsTime As ListViewItem, _
                              ByVal logErrors As System.Text.StringBuilder)
        Dim sConsFound As String = lviConsFound.Text, sConsTime As String = lviConsTime.Text
        Dim sRefsFound As String = lviRefsFound.Text, sRefsTime As String = lviRefsTime.Text
        Dim oWatch As Stopwatch = Stopwatch.StartNew
        Dim iCount As Integer = arrFiles.Length

        ' Блоки сохраненного списка по их заголовкам
        Dim dicOld As New Dictionary(Of String, Integer)
        If gArrFilesListNew IsNot Nothing Then
            For i As Integer = 0 To gArrFilesListNew.GetUpperBound(0)
                If gArrFilesListNew(i).Length > 0 AndAlso Not gArrFilesListNew(i).StartsWith(" ") Then dicOld(gArrFilesListNew(i)) = i
            Next
        End If

        Dim lstList As New List(Of String)
        Dim lstCons As New List(Of String), lstRefs As New HashSet(Of String)(StringComparer.CurrentCultureIgnoreCase)
        Dim lstPairs As New List(Of String())
        ReDim arrPnums(iCount - 1)

        For i As Integer = 0 To iCount - 1
            Dim ffn As String = arrFiles(i)
            Dim sHeader As String = DateSizePath(ffn)
            Dim sPnum As String = "", sDesi As String = ""
            Dim lstRefsOfFile As New List(Of String)
            Dim iOld As Integer

            If dicOld.TryGetValue(sHeader, iOld) Then
                For j As Integer = iOld + 1 To gArrFilesListNew.GetUpperBound(0)
                    Dim s As String = gArrFilesListNew(j)
                    If Not s.StartsWith(" ") Then Exit For
                    Select Case s.Substring(0, RF_.Length)
                        Case PN_ : sPnum = s.Substring(PN_.Length)
                        Case DS_ : sDesi = s.Substring(DS_.Length)
                        Case RF_ : lstRefsOfFile.Add(s.Substring(RF_.Length))
                    End Select
                Next
            Else
                Try
                    Dim oDependencies As Object = goSW.GetDocumentDependencies2(ffn, False, False, False)
                    If oDependencies IsNot Nothing Then
                        For Each sDependency As String In oDependencies
                            lstRefsOfFile.Add(sDependency)
                        Next
                    End If
                    sPnum = GetPartNumberFromFile(ffn, sDesi)
                Catch ex As Exception
                    logErrors.AppendLine(ffn)
                    If gbMessAboutBadFiles Then MessExcl(NOT_DATA_FROM_FILE & vbNewLine & ffn, MessageBoxButtons.OK)
                    Continue For
                End Try
            End If

            arrPnums(i) = sPnum
            lstList.Add(sHeader)
            lstList.Add(PN_ & sPnum)
            lstList.Add(DS_ & sDesi)
            For Each sRef As String In lstRefsOfFile
                lstList.Add(RF_ & sRef)
                lstPairs.Add(New String() {ffn, sRef, "", IIf(File.Exists(sRef), "", "miss")})
                lstRefs.Add(sRef)
            Next
            If lstRefsOfFile.Count > 0 Then lstCons.Add(ffn)

            lviConsFound.Text = sConsFound & (i + 1).ToString & "/" & iCount.ToString
            lviRefsFound.Text = sRefsFound & (i + 1).ToString & "/" & iCount.ToString
            lviConsTime.Text = sConsTime & oWatch.Elapsed.ToString("mm\:ss")
            lviRefsTime.Text = sRefsTime & lviConsTime.Text.Substring(sConsTime.Length)
            If AppExit() Then Exit Sub
        Next

        If lstPairs.Count = 0 Then lstPairs.Add(New String() {"", "", "", ""})
        ReDim gConRef(3, lstPairs.Count - 1)
        For i As Integer = 0 To lstPairs.Count - 1
            For j As Integer = 0 To 3
                gConRef(j, i) = lstPairs(i)(j)
            Next
        Next
        arrCons = lstCons.ToArray
        arrRefs = lstRefs.ToArray
        Array.Sort(arrCons, Collections.CaseInsensitiveComparer.Default)
        Array.Sort(arrRefs, Collections.CaseInsensitiveComparer.Default)
        gArrFilesListNew = lstList.ToArray
        FileWriteProjectsPathTXT()
    End Sub

    Public Sub FileWriteProjectsPathTXT()
        Try
            File.WriteAllLines(PathCombine(gsProjectsPath, FILES_LIST_TXT), gArrFilesListNew)
        Catch ex As Exception
            MessExce("FileWriteProjectsPathTXT", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The block of the stored list whose header names the same path as sDateSizePath: a copy of
    ''' it under ffnCopy, or its header set to ffnNew with ffnRefOld repointed to ffnRefNew (dropped
    ''' when that is ""), or without either the block removed.
    ''' </summary>
    Public Sub UpdateArrayFilesListNew(ByVal sDateSizePath As String, ByVal ffnNew As String, ByVal ffnRefOld As String, _
                                       ByVal ffnRefNew As String, ByVal ffnCopy As String)
        Dim iEnd As Integer
        Dim iBlock As Integer = FilesListBlock(sDateSizePath.Substring(sDateSizePath.LastIndexOf(vbTab) + 1), iEnd)
        If iBlock < 0 Then Exit Sub
        Dim lst As New List(Of String)(gArrFilesListNew)

        If ffnCopy.Length > 0 Then
            lst.Add(DateSizePath(ffnCopy))
            lst.AddRange(lst.GetRange(iBlock + 1, iEnd - iBlock - 1))
        ElseIf ffnNew.Length > 0 Then
            lst(iBlock) = DateSizePath(ffnNew)
            If ffnRefOld.Length > 0 Then
                For i As Integer = iEnd - 1 To iBlock + 1 Step -1
                    If Not lst(i).Equals(RF_ & ffnRefOld, StringComparison.CurrentCultureIgnoreCase) Then Continue For
                    If ffnRefNew.Length > 0 Then lst(i) = RF_ & ffnRefNew Else lst.RemoveAt(i)
                Next
            End If
        Else
            lst.RemoveRange(iBlock, iEnd - iBlock)
        End If
        gArrFilesListNew = lst.ToArray
    End Sub

    Public Function GetPartNumberFromFilesList(ByVal ffn As String) As String
        Return FilesListValue(ffn, PN_)
    End Function

    Public Function GetDesignerFromFilesList(ByVal ffn As String) As String
        Return FilesListValue(ffn, DS_)
    End Function

    ''' <summary>Adds ffn to the sorted array when it is not there.</summary>
    Public Sub ConToArray(ByRef arr() As String, ByVal ffn As String)
        Dim i As Integer = Array.BinarySearch(arr, ffn, Collections.CaseInsensitiveComparer.Default)
        If i >= 0 Then Exit Sub
        Dim lst As New List(Of String)(arr)
        lst.Insert(Not i, ffn)
        arr = lst.ToArray
    End Sub

    Private Function FilesListValue(ByVal ffn As String, ByVal sPrefix As String) As String
        Dim iEnd As Integer
        Dim iBlock As Integer = FilesListBlock(ffn, iEnd)
        For i As Integer = iBlock + 1 To iEnd - 1
            If gArrFilesListNew(i).StartsWith(sPrefix) Then Return gArrFilesListNew(i).Substring(sPrefix.Length)
        Next
        Return ""
    End Function

    ''' <summary>The header index of ffn's block, -1 when none; iEnd is the index after the block.</summary>
    Private Function FilesListBlock(ByVal ffn As String, ByRef iEnd As Integer) As Integer
        If gArrFilesListNew Is Nothing Then Return -1
        For i As Integer = 0 To gArrFilesListNew.GetUpperBound(0)
            Dim s As String = gArrFilesListNew(i)
            If s.StartsWith(" ") OrElse Not s.EndsWith(vbTab & ffn, StringComparison.CurrentCultureIgnoreCase) Then Continue For
            iEnd = i + 1
            Do While iEnd <= gArrFilesListNew.GetUpperBound(0) AndAlso gArrFilesListNew(iEnd).StartsWith(" ")
                iEnd += 1
            Loop
            Return i
        Next
        Return -1
    End Function

#End Region

End Module
