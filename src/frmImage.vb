''' <summary>
''' Keeps this form placed relative to frmMain's top-right corner, storing the offset in the shared
''' giImageTop and giImageRight. Load restores the offset from the saved "ImageLocation" setting, or
''' uses zero when gbShowImageInCorner is set. Each later move recomputes the offset and saves it.
''' </summary>
Public Class frmImage

    Private Const IMAGE_LOCATION = "ImageLocation"
    ''' <summary>
    ''' True only while Load positions the form, so the Move events this raises don't save anything.
    ''' </summary>
    Private mbLoad As Boolean = False

    Private Sub frmImage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mbLoad = True
        Dim lsLine = GetSetting(gsAppName, "Settings", IMAGE_LOCATION, "0,0")
        Try
            Dim Arr() As String = Split(lsLine, ",")
            ' Example: "10,20" places the form 10 above frmMain's top, with its right edge 20
            ' inside frmMain's right edge.
            If Arr.Length = 2 Then
                If gbShowImageInCorner = True Then
                    giImageTop = 0
                    giImageRight = 0
                Else
                    giImageTop = Arr(0)
                    giImageRight = Arr(1)
                End If
                Me.Top = frmMain.Top - giImageTop
                Me.Left = frmMain.Left + frmMain.Width - (Me.Width + giImageRight)
            Else
                If gbShowImageInCorner = True Then
                    giImageTop = 0
                    giImageRight = 0
                    Me.Top = frmMain.Top - giImageTop
                    Me.Left = frmMain.Left + frmMain.Width - (Me.Width + giImageRight)
                End If
            End If
        Catch ex As Exception
            ' Non-numeric parts throw on conversion, falling back to the flush corner.
            Me.Top = frmMain.Top
            Me.Left = frmMain.Left + frmMain.Width - Me.Width
        End Try
        mbLoad = False
    End Sub

    Public Sub frmImage_Move(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Move
        If mbLoad = True Then Exit Sub
        If gbMainMove = True Then Exit Sub
        If gbShowImageInCorner = True Then
            Me.Top = frmMain.Top
            Me.Left = frmMain.Left + frmMain.Width - (Me.Width)
        End If
        ' These formulas invert Load's, so a saved offset restores the same spot.
        giImageTop = frmMain.Top - Me.Top
        giImageRight = frmMain.Left + frmMain.Width - (Me.Left + Me.Width)
        SaveSetting(gsAppName, "Settings", IMAGE_LOCATION, giImageTop.ToString & "," & giImageRight.ToString)
    End Sub

End Class
