' A stand-in for Windows Explorer, not Explorer itself: the program starts "explorer.exe" to open a
' document or to show a folder, and on a machine without Windows this one only says what it would do.
' Arguments: "<full path>" (open the file or show the folder), /select,"<full path>" (show the
' folder with that file selected), or none. Quotes may already have been taken off.
Module modExplorer

    Sub Main(ByVal args() As String)
        Dim sArg As String = String.Join(" ", args).Trim()
        If sArg.Length = 0 Then
            Console.WriteLine("Проводник запущен без аргументов")
            Return
        End If
        If sArg.StartsWith("/select,", StringComparison.OrdinalIgnoreCase) Then
            Dim sFile As String = sArg.Substring(8).Trim().Trim(""""c)
            Dim iSep As Integer = sFile.LastIndexOfAny(New Char() {"\"c, "/"c})
            Console.WriteLine("Показ папки " & sFile.Substring(0, Math.Max(iSep, 0)) & " с выделенным файлом " & sFile.Substring(iSep + 1))
            Return
        End If
        sArg = sArg.Trim(""""c)
        If IO.Directory.Exists(sArg) OrElse sArg.EndsWith("\") OrElse sArg.EndsWith("/") Then
            Console.WriteLine("Показ папки " & sArg)
        Else
            Console.WriteLine("Открытие файла " & sArg)
        End If
    End Sub

End Module
