Imports System.IO

Module modCommon

    Private Const READ_ONLY As String = "  [Только чтение]"
    Private Const ERROR_IN As String = "Ошибка в "
    ''' <summary>
    ''' Marker of the running copy, in the program's folder: "user;process id".
    ''' </summary>
    Private Const RUNNING_COPY As String = "_RunningCopy.txt"

    '------------------------------ Программа ---------------------------------
    Public gsAppName As String = Application.ProductName
    Public gsAppDir As String = ""
    Public gsAppPath As String = ""
    Public gsAppVer As String = ""
    Public gsProjectsPath As String = ""
    Public gsPathDATA As String = ""
    Public gsUser As String = Environment.UserName

    Public gbAppExit As Boolean = False
    Public gbReadOnly As Boolean = False
    Public gbMainMove As Boolean = False
    Public gbRequestToDelete As Boolean = True
    Public gbSendToRecycleBin As Boolean = False
    Public gbMessAboutBadFiles As Boolean = False
    Public gbWriteOpenFileNames As Boolean = False
    Public gbShowImageInCorner As Boolean = False
    Public giImageTop As Integer = 0
    Public giImageRight As Integer = 0

    ''' <summary>SolidWorks, late bound; set by IsSWOpen.</summary>
    Public goSW As Object = Nothing

    ''' <summary>
    ''' Containers and references: row 0 the container, 1 the reference, 2 "supp" or "", 3 "miss"
    ''' for a missing reference or "". Dimensioned from the start so the lists fill before a search.
    ''' </summary>
    Public gConRef(3, 0) As String
    ''' <summary>The stored files list: a DateSizePath line per file, then its PN, DS and RF lines.</summary>
    Public gArrFilesListNew() As String

    Public Sub MainStatus(ByVal sText As String)
        With frmMain.lblStatus
            .Text = sText
            .Refresh()
        End With
    End Sub

    Public Function MessExcl(ByVal sText As String, Optional ByVal buttons As MessageBoxButtons = MessageBoxButtons.OK) As DialogResult
        Return MessShow(sText, buttons, MessageBoxIcon.Exclamation)
    End Function

    Public Function MessQues(ByVal sText As String, Optional ByVal buttons As MessageBoxButtons = MessageBoxButtons.YesNo) As DialogResult
        Return MessShow(sText, buttons, MessageBoxIcon.Question)
    End Function

    Public Function MessInfo(ByVal sText As String, Optional ByVal buttons As MessageBoxButtons = MessageBoxButtons.OK) As DialogResult
        Return MessShow(sText, buttons, MessageBoxIcon.Information)
    End Function

    Public Sub MessExce(ByVal sWhere As String, ByVal ex As Exception)
        MessShow(ERROR_IN & sWhere & vbNewLine & ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    ''' <summary>
    ''' The box, then the focus back to the control that had it, as Windows gives it back; under Mono
    ''' no control has it once the box is closed.
    ''' </summary>
    Private Function MessShow(ByVal sText As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon) As DialogResult
        Dim c As Control = Application.OpenForms.Cast(Of Control).FirstOrDefault(Function(x) x.ContainsFocus)
        Do While c IsNot Nothing AndAlso Not c.Focused
            c = c.Controls.Cast(Of Control).FirstOrDefault(Function(x) x.ContainsFocus)
        Loop
        MessShow = MessageBox.Show(sText, gsAppName, buttons, icon)
        If c IsNot Nothing Then c.Focus()
    End Function

    ''' <summary>
    ''' Lets pending events through, so a click, a cancel or a close reaches the long loops.
    ''' </summary>
    Public Function AppExit() As Boolean
        Application.DoEvents()
        Return gbAppExit
    End Function

    Public Function ArrayIsEmpty(ByVal arr As Array) As Boolean
        Return arr Is Nothing OrElse arr.Length = 0
    End Function

    Public Function AppTitle() As String
        Return gsAppName & " " & gsAppVer & IIf(gbReadOnly, READ_ONLY, "")
    End Function

    ''' <summary>s for a Like pattern: its "[", "#", "?" and "*" match themselves.</summary>
    Public Function LikeLiteral(ByVal s As String) As String
        Return s.Replace("[", "[[]").Replace("#", "[#]").Replace("?", "[?]").Replace("*", "[*]")
    End Function

    ''' <summary>
    ''' ffn below gsProjectsPath, starting with the separator, so gsProjectsPath &amp; the result
    ''' gives ffn back; a path outside gsProjectsPath is returned unchanged.
    ''' </summary>
    Public Function RelativePath(ByVal ffn As String) As String
        Dim iLen As Integer = gsProjectsPath.TrimEnd(Path.DirectorySeparatorChar).Length
        If iLen = 0 OrElse ffn.Length <= iLen OrElse _
           Not ffn.StartsWith(gsProjectsPath.Substring(0, iLen), StringComparison.CurrentCultureIgnoreCase) OrElse _
           ffn.Chars(iLen) <> Path.DirectorySeparatorChar Then Return ffn
        Return ffn.Substring(iLen)
    End Function

    ''' <summary>
    ''' The user of another running copy of the program, "" when none; this copy then writes its
    ''' own marker.
    ''' </summary>
    Public Function UserWhoRunCopyApp() As String
        Dim ffn As String = Path.Combine(Application.StartupPath, RUNNING_COPY)
        Dim iPid As Integer = Process.GetCurrentProcess.Id
        Try
            If File.Exists(ffn) Then
                Dim arr() As String = File.ReadAllText(ffn).Split(";"c)
                If arr.Length = 2 AndAlso CInt(arr(1)) <> iPid Then
                    Try
                        If Not Process.GetProcessById(CInt(arr(1))).HasExited Then Return arr(0)
                    Catch ex As ArgumentException
                        ' Процесс завершен
                    End Try
                End If
            End If
            File.WriteAllText(ffn, gsUser & ";" & iPid)
        Catch ex As Exception
        End Try
        Return ""
    End Function

End Module
