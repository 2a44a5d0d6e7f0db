' Drives a running or newly started SolidWorks instance through COM, held in the shared goSW
' object, to read settings, rewrite file references and change the Part Number custom property.
' IsSWOpen must run first because it attaches to or creates the instance, and the other routines
' exit or fail when goSW is Nothing. ReferencesReplaced lists a container's dependencies, swaps
' one reference for another and, when the container is open, passes it to ContainerReloadAndSave.
' IsFileOpen and ModelDocOpen let the part-number routines reuse an already open document, or open
' one temporarily and close it afterwards. Progress goes to MainStatus, and long routines stop
' early when AppExit returns True.
Imports System.Reflection
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Environment
Imports System.Runtime.InteropServices

Imports System.IO

Module modWorkWithSW

    ''' <summary>
    ''' ProgID used both to attach to a running instance and to create a new one in IsSWOpen.
    ''' </summary>
    Private Const SW_APP As String = "SldWorks.Application"

    Private Const RUSSIAN As String = "russian"
    Private Const COMPS_SW_NO_ACCESS As String = "Компоненты SolidWorks недоступны"
    Private Const SW_NO_ACCESS As String = "SolidWorks не доступен"
    Private Const BIT_64 As String = "  64 bit"
    Private Const BIT_32 As String = "  32 bit"

    Public Const EXT_IPJ = ".ipj"

    Private Const DIFFERENT_VERSIONS As String = _
        "Текущая версия Autodesk Inventor не соответствует" & vbNewLine & _
        "версии Autodesk Inventor, в которой был сохранен файл-контейнер." & vbNewLine & _
        "Замена ссылки не возможна."
    Private Const PN_NOT_CHANGE As String = "Невозможно изменить Part Number в файле"
    Private Const REF_CAN_NOT_REPLACE As String = "Ссылка не может быть заменена."
    Private Const POSSIBLE_CAUSES As String = _
        "Возможные причины:" & vbNewLine & _
        "1 Файл защищен от записи." & vbNewLine & _
        "2 Текущая версия Autodesk Inventor не соответствует" & vbNewLine & _
        "  версии Autodesk Inventor, в которой был сохранен файл."
    Private Const REF_NOT_FOUND As String = "Ссылка не найдена"
    Private Const REF_NOT_REPLACED As String = "Невозможно заменить ссылку"

    Private Const CONTAINER_LOADING_3P As String = "Загрузка контейнера ..."
    Private Const REPLACE_CHECK_3P As String = "Проверка замены ..."
    Private Const CONTAINER_CHECK_SAVING_3P As String = "Проверка сохраненения контейнера ..."
    Private Const CONTAINER_SAVING_3P As String = "Сохраненение контейнера ..."
    Private Const FIND_REFER_3P As String = "Поиск ссылки ... "
    Private Const REPLACE_REFER_3P As String = "Замена ссылки ... "

    Private Const REFER As String = "Ссылка"
    Private Const NOT_FOUND As String = "не найдена."
    Private Const FOLLOWING_REFS_FOUND As String = "Найдены следующие ссылки:"

    Private Const CANNOT_OPEN_FILE As String = "Не могу открыть файл"

    Private Const SP As String = "SP"
    Private Const S1_SP As String = " SP"

    ''' <summary>
    ''' Set only by IsSWOpen, to True when the language string reported by SolidWorks contains
    ''' "russian".
    ''' </summary>
    Private mbRus As Boolean = False

    Private moPartDoc As SldWorks.PartDoc
    Private moAsseDoc As SldWorks.AssemblyDoc
    Private moDrawDoc As SldWorks.DrawingDoc
    Private moModelDoc As SldWorks.ModelDoc2

    Public Const MASK_IPJ As String = "*.ipj"
    Private Const GET_PART_NUMBER_3P As String = "Чтение Part Number ..."
    Private Const SET_PART_NUMBER_3P As String = "Запись Part Number ..."

    Public gsCCPath As String = ""

    ''' <summary>
    ''' Returns True once goSW holds an instance, attaching to a running SolidWorks before trying to
    ''' start one. The optional ByRef arguments receive the open document count and the base build
    ''' version. Every other routine here reads goSW, so this call comes first.
    ''' </summary>
    Public Function IsSWOpen( _
        Optional ByRef iDocumentsCount As Integer = Nothing, _
        Optional ByRef sSwBaseVersion As String = "", _
        Optional ByVal lblStatus As System.Windows.Forms.Label = Nothing _
        ) As Boolean

        Dim sVersion As String = ""
        Dim sRevision As String = ""

        ' Cleared first so that a reference left by an earlier call is never mistaken for a live
        ' instance.
        goSW = Nothing

        ' GetObject throws when no instance is running; the exception is swallowed so that the
        ' code falls through to CreateObject.
        Try
            'Берем открытую программу
            goSW = GetObject(, SW_APP)
        Catch ex As Exception
        End Try

        IsSWOpen = goSW IsNot Nothing
        If Not IsSWOpen Then
            'Создаем экземпляр программы, если нет открытого
            goSW = CreateObject(SW_APP)
            IsSWOpen = goSW IsNot Nothing
            If Not IsSWOpen Then Exit Function
        End If

        ' Reached only with a live instance. Visible is forced to True so that a freshly created
        ' instance is shown.
        iDocumentsCount = goSW.GetDocumentCount
        goSW.GetBuildNumbers2(sSwBaseVersion, sVersion, sRevision)
        goSW.Visible = True

        mbRus = InStr(goSW.GetCurrentLanguage, RUSSIAN) > 0

    End Function

    ''' <summary>
    ''' Returns the path from preference 60 unless one of the two fixed development folders exists.
    ''' The X: folder is checked before the W: folder, and the first one that exists also sets
    ''' sPathDATA to its DATA subfolder. For example, if only the W: folder exists, the result is
    ''' that folder and sPathDATA is that folder plus \DATA. Returns Nothing when goSW is not set.
    ''' </summary>
    Public Function GetProjectsPath(ByRef sSwBaseVersion As String, Optional ByRef sPathDATA As String = "") As String

        If goSW Is Nothing Then Exit Function

        Dim sVersion As String = ""
        Dim sLastChange As String = ""
        Dim sProjectPath As String = ""

        Try
            If goSW IsNot Nothing Then
                With goSW
                    .GetBuildNumbers2(sSwBaseVersion, sVersion, sLastChange)

                    'Текущий путь проекта
                    sProjectPath = .GetUserPreferenceStringValue(60)

                    Dim sPathCC As String = .GetUserPreferenceStringValue(11)
                    Dim sPathGL_STD As String = .GetUserPreferenceStringValue(53)

                    GetProjectsPath = sProjectPath
                End With


                Const DRIVE_X = "X:\РАЗРАБОТКА"
                Const DRIVE_W = "W:\РАЗРАБОТКА"

                ' Select Case True runs the first Case whose expression is True, which gives X:
                ' priority; when neither folder exists the preference value stays.
                Select Case True

                    Case modWorkWithFiles.DirectoryExists(DRIVE_X, False)
                        sPathDATA = DRIVE_X & "\DATA"
                        GetProjectsPath = DRIVE_X

                    Case modWorkWithFiles.DirectoryExists(DRIVE_W, False)
                        sPathDATA = DRIVE_W & "\DATA"
                        GetProjectsPath = DRIVE_W

                End Select


                Exit Function

            End If

        Catch ex As Exception
            ' COM failures from the preference calls are reported here, and the function then
            ' returns Nothing.
            modCommon.MessExce(COMPS_SW_NO_ACCESS, ex)
        End Try

    End Function


    ''' <summary>
    ''' Finds ffnRefOld among ffnCont's SolidWorks-file dependencies and replaces it with ffnRefNew,
    ''' returning how many references end up pointing at the new file. Returns -1 when the container
    ''' has no dependencies and 0 when the list cannot be read. Example: dependencies a.sldprt and
    ''' c.sldprt, with old a.sldprt and new c.sldprt, give 2: one for the existing c and one for the
    ''' successful replacement.
    ''' </summary>
    Public Function ReferencesReplaced(ByVal ffnCont As String, ByVal ffnRefOld As String, _
        ByVal ffnRefNew As String, Optional ByVal bReplaceCheck As Boolean = False) As Integer

        Dim iReplaced As Integer = 0

        ' The status text depends on whether an old reference is given. AppExit is checked after
        ' each status update, and the function returns 0 when it reports True.
        MainStatus(IIf(ffnRefOld.Length > 0, CONTAINER_LOADING_3P, REPLACE_CHECK_3P))
        If AppExit() Then Exit Function

        If bReplaceCheck Then
            MainStatus(CONTAINER_CHECK_SAVING_3P)
            If AppExit() Then Exit Function
        End If

        Dim iFindRefNum As Integer = 0
        Dim sbRefAll As New System.Text.StringBuilder

        MainStatus(FIND_REFER_3P & RelativePath(IIf(ffnRefOld.Length > 0, ffnRefOld, ffnRefNew)))

        ' And binds tighter than Or here. The branch runs when the old name has a SolidWorks
        ' extension, or the old name is empty and the new one has it, or the old name lacks it and
        ' the new name is empty. The pattern matches extensions such as .sldprt, .sldasm and
        ' .slddrw regardless of case.
        If ffnRefOld Like "*.[sS][lL][dD][aApPdD][sSrR][mMtTwW]" Or _
           ffnRefOld.Length = 0 And ffnRefNew Like "*.[sS][lL][dD][aApPdD][sSrR][mMtTwW]" Or _
           Not ffnRefOld Like "*.[sS][lL][dD][aApPdD][sSrR][mMtTwW]" And ffnRefNew.Length = 0 Then

            'Удаляется ссылка на файл
            'Создается новая ссылка на файл
            'Заменяется файл, на который указывает ссылка

            'Получаем список ссылок
            Try
                ' A zero count means there is nothing to replace and is signalled by -1. An
                ' exception from the count is ignored, and the full list is still requested.
                If goSW.GetDocumentDependenciesCount(ffnCont, 0, 0) = 0 Then
                    'У файла нет ссылок
                    Return -1
                End If

            Catch ex As Exception
            End Try

            Dim oDependencies = Nothing

            Try
                oDependencies = goSW.GetDocumentDependencies2(ffnCont, False, False, False)
            Catch ex As Exception
                Return 0
            End Try

            ' Nothing converts to 0 in an Integer function, so a missing list gives the same
            ' result as no replacements.
            If oDependencies Is Nothing Then Return Nothing

            ' Non-SolidWorks entries are skipped and never reach sbRefAll, which is later shown to
            ' the user when the old reference is missing.
            For Each sDependency As String In oDependencies
                If Not sDependency Like "*.[sS][lL][dD][aApPdD][sSrR][mMtTwW]" Then Continue For

                sbRefAll.Append(RelativePath(sDependency)).AppendLine()

                ' Comparisons ignore case. A dependency that already equals the new name counts as
                ' both found and replaced, so the caller sees the goal as reached even though
                ' nothing was changed.
                If String.Compare(sDependency, ffnRefNew, True) = 0 Then
                    'В контейнере уже есть ссылка на файл, на который следует заменить искомую
                    iFindRefNum += 1
                    iReplaced += 1
                ElseIf String.Compare(sDependency, ffnRefOld, True) = 0 Then

                    'В контейнере есть искомая ссылка
                    iFindRefNum += 1
                    ' An empty new name means only the presence of the old reference is checked:
                    ' iFindRefNum rises but iReplaced does not.
                    If ffnRefNew.Length > 0 Then
                        'Заменить искомую ссылку на новую
                        If goSW.ReplaceReferencedDocument(ffnCont, ffnRefOld, ffnRefNew) Then
                            iReplaced += 1
                        Else
                            Const REN_MOVE_IS_NOT_POSSIBLE As String = _
                                "Переименование/перемещение не возможно" & vbNewLine & _
                                "Если файл-контейнер открыт, закройте его и повторите." & vbNewLine & _
                                "Если перемещаемый/переименовываемый файл открыт, закройте его и повторите."
                            modCommon.MessExcl(REN_MOVE_IS_NOT_POSSIBLE, MessageBoxButtons.OK)
                        End If
                    End If
                End If

            Next

        ElseIf Not ffnRefOld Like "*.[sS][lL][dD][aApPdD][sSrR][mMtTwW]" Or ffnRefOld.Length = 0 And Not ffnRefNew Like "*.[sS][lL][dD][aApPdD][sSrR][mMtTwW]" Then

            'Ссылка на файл не добавляется
            'Ссылка на файл удаляется

        End If


        ' Reporting and saving happen only when an old reference was named; a pure check with an
        ' empty old name just returns the count.
        If ffnRefOld.Length > 0 Then


            'Выдать сообщение, если искомая ссылка отсутствует в контейнере (если нет требуемой ссылки)
            If Not iFindRefNum > 0 Then
                modCommon.MessExcl(REFER & vbNewLine & RelativePath(ffnRefOld) & vbNewLine & NOT_FOUND & vbNewLine & vbNewLine & _
                   FOLLOWING_REFS_FOUND & vbNewLine & sbRefAll.ToString, MessageBoxButtons.OK)
            End If

            If iReplaced <> 0 Then

                'Сохранение контейнера
                MainStatus(CONTAINER_SAVING_3P)

                ' The save is attempted only for a container that is open in SolidWorks. Success
                ' and failure of ContainerReloadAndSave both lead to returning iReplaced.
                If IsFileOpen(ffnCont) Then
                    If ContainerReloadAndSave(ffnCont) Then Return iReplaced
                End If

            End If

        End If

        Return iReplaced

    End Function

    ''' <summary>
    ''' Finds the nearest .ipj file by searching the given directory, or the directory of the given
    ''' file, and then each parent in turn. Returns the first match from DirectoryGetFiles, or an
    ''' empty string.
    ''' </summary>
    Public Function FullFileNameIPJ(ByVal pt As String) As String

        If pt.Length = 0 Then Return ""

        Dim sPath As String = ""

        If modWorkWithFiles.FileExists(pt, False) Then
            'Текстовый параметр является полным именем файла
            sPath = Path.GetDirectoryName(pt)
        Else
            'Текстовый параметр является путем (директорией)
            sPath = pt
        End If

        If Not modWorkWithFiles.DirectoryExists(sPath, False) Then Return ""

        Dim iLen As Integer = sPath.Length
        Dim sFiles() As String

        ' iLen marks the end of the prefix being searched. Example: for C:\A\B the prefixes tried
        ' are C:\A\B, C:\A and C:, after which LastIndexOf returns -1 and the loop ends.
        Do While iLen > 0
            sFiles = modWorkWithFiles.DirectoryGetFiles(sPath.Substring(0, iLen), MASK_IPJ, SearchOption.TopDirectoryOnly)
            If Not modCommon.ArrayIsEmpty(sFiles) Then Return sFiles(0)

            iLen = sPath.LastIndexOf("\"c, iLen - 1)
        Loop

        Return ""


    End Function

    Public Function ReferencesOLEDeleted(ByVal ffnCont As String, ByVal ffnRefOLE As String) As Integer

        Dim iDeleted As Integer = 0

        If AppExit() Then Exit Function

        If iDeleted <> 0 Then
        End If

    End Function

    ''' <summary>
    ''' Returns False when goSW is not set or the file is not open in SolidWorks; otherwise returns
    ''' the result of Save3.
    ''' </summary>
    Private Function ContainerReloadAndSave(ByVal ffn As String) As Boolean

        Dim oModelDoc As SldWorks.ModelDoc2 = Nothing
        Dim oError As Object = Nothing
        Dim oWarning As Object = Nothing

        If goSW Is Nothing Then Exit Function

        If IsFileOpen(ffn, oModelDoc) Then

            'Перезагрузка контейнера
            oModelDoc.FileReload()
            ' FileReload comes before Save3, so the document that gets saved is the reloaded one.
            Return oModelDoc.Save3(1, oWarning, oError)

        End If

    End Function

    ''' <summary>
    ''' Compares ffn, ignoring case, with the path of each open document. On True, oModelDoc (the
    ''' ByRef loop variable) holds the matching document, which callers use directly.
    ''' </summary>
    Private Function IsFileOpen(ByVal ffn As String, _
        Optional ByRef oModelDoc As SldWorks.ModelDoc2 = Nothing) As Boolean

        Dim oDocuments As Object


        If goSW Is Nothing Then Exit Function

        oDocuments = goSW.GetDocuments
        If oDocuments Is Nothing Then Return False

        For Each oModelDoc In oDocuments
            If String.Compare(oModelDoc.GetPathName, ffn, True) = 0 Then Return True
        Next

        Return False

    End Function

    ''' <summary>
    ''' Returns the Part Number custom property of a part or assembly, and the Designer property
    ''' through sDesignerFromFile; drawings fail the pattern and give an empty string. The empty
    ''' configuration name reads the document-level properties. A document opened here is closed
    ''' again, while one that was already open is left open.
    ''' </summary>
    Public Function GetPartNumberFromFile(ByVal ffn As String, Optional ByRef sDesignerFromFile As String = "") As String

        If Not ffn Like "*.[sS][lL][dD][aApP][sSrR][mMtT]" Then Return ""

        MainStatus(GET_PART_NUMBER_3P)

        Try

            If AppExit() Then Exit Try

            Dim oModelDoc As SldWorks.ModelDoc2 = Nothing
            Dim bWasOpen As Boolean = IsFileOpen(ffn, oModelDoc)
            If Not bWasOpen Then oModelDoc = ModelDocOpen(ffn)
            If oModelDoc Is Nothing Then Exit Try

            Dim sPnum As String = oModelDoc.GetCustomInfoValue("", "Part Number")
            sDesignerFromFile = oModelDoc.GetCustomInfoValue("", "Designer")
            If Not bWasOpen Then goSW.CloseDoc(ffn)

            ' The status is cleared on every path, including AppExit and exceptions, which fall
            ' through to the empty result.
            MainStatus("")
            Return sPnum

        Catch ex As Exception
            MessExce("GetPartNumberFromFile", ex)
        End Try

        MainStatus("")

        Return ""

    End Function

    ''' <summary>
    ''' Replaces Part Number by deleting it and adding it again, so an empty sPnum leaves the
    ''' property removed. Returns the Save3 result. It is False when the document cannot be opened
    ''' or an exception occurs, and in both cases the user is also shown a message.
    ''' </summary>
    Public Function SetPartNumber(ByVal ffn As String, ByVal sPnum As String) As Boolean

        Dim oModelDoc As SldWorks.ModelDoc2 = Nothing
        Dim oError As Object = Nothing
        Dim oWarning As Object = Nothing

        MainStatus(SET_PART_NUMBER_3P)

        Try

            Dim bWasOpen As Boolean = IsFileOpen(ffn, oModelDoc)
            If Not bWasOpen Then oModelDoc = ModelDocOpen(ffn)
            If oModelDoc IsNot Nothing Then
                oModelDoc.DeleteCustomInfo2("", "Part Number")
                If sPnum.Length > 0 Then oModelDoc.AddCustomInfo3("", "Part Number", 30, sPnum)
                SetPartNumber = oModelDoc.Save3(1, oError, oWarning)
                ' Only a document opened by this call is closed, and only after saving, so a
                ' document the user already had open stays open.
                If Not bWasOpen Then goSW.CloseDoc(ffn)
            End If

        Catch ex As Exception
            MessExce("SetPartNumber", ex)
        End Try

        If Not SetPartNumber Then MessExcl(PN_NOT_CHANGE & vbNewLine & ffn, MessageBoxButtons.OK)
        MainStatus("")

    End Function

    ''' <summary>Opens ffn silently (type from its extension); Nothing when SolidWorks cannot.</summary>
    Private Function ModelDocOpen(ByVal ffn As String) As SldWorks.ModelDoc2

        Dim iErrors As Integer, iWarnings As Integer
        ' Assembly and drawing extensions select 2 and 3; any other name, including a part, uses
        ' 1.
        Dim iType As Integer = 1
        If ffn Like "*.[sS][lL][dD][aA][sS][mM]" Then iType = 2
        If ffn Like "*.[sS][lL][dD][dD][rR][wW]" Then iType = 3

        If goSW Is Nothing Then Return Nothing
        Return goSW.OpenDoc6(ffn, iType, 1, "", iErrors, iWarnings)

    End Function

    ''' <summary>
    ''' Needs goSW to have been set by IsSWOpen, and returns the value from CloseAllDocuments.
    ''' </summary>
    Public Function DocumentsClosed() As Boolean

        Return goSW.CloseAllDocuments(True)

    End Function

    Public Function GetImageFromThumbnailView(ByVal ffn As String) As System.Drawing.Image

        Try

        Catch ex As Exception

        End Try

        Return Nothing

    End Function


End Module
