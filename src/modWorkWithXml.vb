' Rewrites the library path entries of an Autodesk Inventor project (.ipj) file, handled as XML.
' FileIpjUpdate loads the file with DocXmlLoad and clears ProjectPaths down to its Workspace
' entries. It then clones a Workspace entry once per library path and writes the document back
' with DocXmlSave to the same file it came from.
Imports System.Text
Imports System.Xml

Module modWorkWithXml

    Private Const PROJECT_PATHS As String = "ProjectPaths"
    Private Const PATHTYPE As String = "pathtype"
    Private Const LIBRARY As String = "Library"
    Private Const WORKSPACE As String = "Workspace"
    Private Const CAN_NOT_SAVE As String = "Невозможно сохранить файл"

    Private Const TAG_PROJECT_PATHS_NOT_FOUND As String = "Тэг <ProjectPaths> не найден."
    Public Const LIBR_PATHS_NOT_FOUND As String = "Пути библиотек не найдены"
    Private Const LIBR_PATHS_NOT_UPDATE As String = vbNewLine & vbNewLine & "Пути библиотек не обновлены."
    Private Const LIBR_S1 As String = "Library "

    ''' <summary>
    ''' Returns True only when the rewritten file was saved, and bMess controls whether each failure
    ''' is shown. Even with an empty arrLibrPaths, the non-Workspace entries are removed and the
    ''' file is saved.
    ''' </summary>
    Public Function FileIpjUpdate(ByVal ffnIpj As String, ByVal arrLibrPaths() As String, ByVal bMess As Boolean) As Boolean

        Dim bRes As Boolean = False

        Dim oDocXml As Xml.XmlDocument = DocXmlLoad(ffnIpj, False)

        If oDocXml Is Nothing Then
            If bMess Then
                modCommon.MessExcl("Невозможно загрузить файл" & vbNewLine & ffnIpj & _
                    LIBR_PATHS_NOT_UPDATE, MessageBoxButtons.OK)
            End If
            Exit Function
        End If

        ' Only the first ProjectPaths element in document order is used.
        Dim xProjectPaths As XmlNode = oDocXml.GetElementsByTagName(PROJECT_PATHS).Item(0)

        If xProjectPaths Is Nothing Then
            If bMess Then
                modCommon.MessExcl(TAG_PROJECT_PATHS_NOT_FOUND & _
                LIBR_PATHS_NOT_UPDATE, MessageBoxButtons.OK)
            End If
            Exit Function
        End If

        Dim xNode As XmlNode = Nothing
        Dim i As Integer
        Dim sbLibraries As StringBuilder
        Dim xNodeClone As XmlNode
        Dim sShortName As String

        ' Walks backwards because RemoveChild shifts the indexes of later children. A child is
        ' kept only when its first attribute, trimmed, equals Workspace ignoring case. All
        ' Workspace entries stay, and xNode ends on the one with the lowest index.
        For i = xProjectPaths.ChildNodes.Count - 1 To 0 Step -1
            With xProjectPaths

                If .ChildNodes(i).Attributes.Count > 0 AndAlso _
                    .ChildNodes(i).Attributes(0).InnerText.Trim.Equals(WORKSPACE, StringComparison.CurrentCultureIgnoreCase) Then
                    'Запись Workspace
                    'Её не удаляем, запоминаем для последующего клонирования
                    xNode = .ChildNodes(i)
                Else
                    'Запись не Workspace (необходимо удалить)
                    .RemoveChild(.ChildNodes(i))
                End If
            End With

        Next

        ' The Workspace entry is the template for every library entry, so without it nothing is
        ' changed or saved.
        If xNode Is Nothing Then
            If bMess Then
                modCommon.MessExcl("В свойствах проекта не задан путь Workspace" & _
                    LIBR_PATHS_NOT_UPDATE, MessageBoxButtons.OK)
            End If
            Exit Function
        End If

        If Not modCommon.ArrayIsEmpty(arrLibrPaths) Then

            sbLibraries = New StringBuilder
            Dim iNum As Integer = 0

            ' Each library path must start with gsProjectsPath plus one separator character, and
            ' the short name is the rest of the path. Example: with D:\Proj and D:\Proj\__Std, the
            ' short name is __Std, which becomes Std once the leading underscores are stripped.
            For Each sLibr As String In arrLibrPaths

                ' A deep clone keeps the child elements, whose first and last members receive the
                ' short and full path.
                xNodeClone = xNode.CloneNode(True)

                For Each oAttr As XmlAttribute In xNodeClone.Attributes
                    If oAttr.Name.Equals(PATHTYPE, StringComparison.CurrentCultureIgnoreCase) Then
                        oAttr.Value = LIBRARY
                        Exit For
                    End If
                Next

                'Подставляем краткий путь, отбросив слева папку проекта от полного пути 
                sShortName = sLibr.Substring(modCommon.gsProjectsPath.Length + 1)

                'Отбросить все символы "_" слева, чтобы не было повторений в файле проекта,
                'так как при отображении в Инвентор имя пути Library начинается с "_" (появляется автоматом)
                Do While sShortName.IndexOf("_") = 0
                    ' A name made only of underscores shrinks to a single "_" and is then replaced
                    ' by Library and a running number. For example, "__" becomes "Library 1", and
                    ' the next such path becomes "Library 2".
                    If sShortName.Length > 1 Then
                        'Отбросить все символы "_" слева
                        sShortName = sShortName.Substring(1)
                    Else
                        'Присвоить имя Library с порядковым номером
                        iNum += 1
                        sShortName = LIBR_S1 & iNum.ToString
                    End If
                Loop

                'Первый - сокращенный путь
                xNodeClone.FirstChild.InnerText = sShortName

                'Последний - полный путь
                xNodeClone.LastChild.InnerText = sLibr

                'Добавляем в ProjectPaths
                xProjectPaths.AppendChild(xNodeClone)

            Next

        End If

        ' DocXmlSave is called with False, so its own message is suppressed and the failure is
        ' reported here instead.
        bRes = DocXmlSave(oDocXml, False)
        If Not bRes AndAlso bMess Then
            modCommon.MessExcl(CAN_NOT_SAVE & vbNewLine & ffnIpj & _
                LIBR_PATHS_NOT_UPDATE, MessageBoxButtons.OK)
        End If

        xProjectPaths = Nothing
        xNode = Nothing
        oDocXml = Nothing

        Return bRes

    End Function

    ''' <summary>
    ''' Writes to the local path of BaseURI, which is the file the document was loaded from; any
    ''' exception gives False.
    ''' </summary>
    Private Function DocXmlSave(ByVal oDocXml As XmlDocument, Optional ByVal bMess As Boolean = False) As Boolean

        Try
            oDocXml.Save(New Uri(oDocXml.BaseURI).LocalPath)
            Return True
        Catch ex As Exception
            If bMess Then
                modCommon.MessExce("DocXmlSave", ex)
            End If
        End Try

        Return False

    End Function

    Private Function DocXmlLoad(ByVal ffnXml As String, Optional ByVal bMess As Boolean = False) As XmlDocument

        Dim oDocXml As New XmlDocument
        ' Clearing XmlResolver stops Load from fetching external DTDs or entities.
        oDocXml.XmlResolver = Nothing

        Try
            ' Any load or parse error leads to Nothing, and the caller decides what to show.
            oDocXml.Load(ffnXml)
            Return oDocXml
        Catch ex As Exception
            If bMess Then
                modCommon.MessExce("DocXmlLoad", ex)
            End If
        End Try

        Return Nothing

    End Function

End Module
