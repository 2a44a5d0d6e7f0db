Public Class frmFind

    ''' <summary>
    ''' Full paths of the rows of lstFiles, index for index; Nothing when nothing was found, so the
    ''' single "not found" row cannot be chosen.
    ''' </summary>
    Private msFiles() As String

    ''' <summary>
    ''' Fills lstFiles with the files whose names match txtMask, shown relative to the projects
    ''' folder.
    ''' </summary>
    Public Sub FindFiles()
        msFiles = frmMain.FoundFiles(txtMask.Text.Trim)
        lstFiles.BeginUpdate()
        lstFiles.Items.Clear()
        If msFiles Is Nothing Then
            lstFiles.Items.Add(NOT_FOUND)
        Else
            For Each sFile As String In msFiles
                lstFiles.Items.Add(RelativePath(sFile))
            Next
            lstFiles.SelectedIndex = 0
        End If
        lstFiles.EndUpdate()
    End Sub

    ''' <summary>
    ''' Opens the selected row's file in the active panel and closes the dialog; does nothing when
    ''' no file row is selected.
    ''' </summary>
    Public Sub ChooseFile()
        If msFiles Is Nothing OrElse lstFiles.SelectedIndex < 0 OrElse lstFiles.SelectedIndex > msFiles.GetUpperBound(0) Then Exit Sub
        frmMain.GoToFile(msFiles(lstFiles.SelectedIndex))
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Const NOT_FOUND As String = "Файлы не найдены"

    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        FindFiles()
        lstFiles.Focus()
    End Sub

    Private Sub lstFiles_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstFiles.DoubleClick
        ChooseFile()
    End Sub

    ' While the list has focus Enter chooses the file instead of running the search again.
    Private Sub lstFiles_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstFiles.Enter
        Me.AcceptButton = Nothing
    End Sub

    Private Sub lstFiles_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstFiles.Leave
        Me.AcceptButton = btnFind
    End Sub

    Private Sub lstFiles_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstFiles.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            ChooseFile()
        End If
    End Sub

End Class
