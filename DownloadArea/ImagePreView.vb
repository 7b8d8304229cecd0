''' <summary>
''' Shows a 250x340 white preview window owned by Glob.FormOverView, 40 pixels right of and 80 above
''' the cursor, with a thumbnail of the given image. The isVisible flag turns repeated Show calls
''' into no-ops until Hide. The replaced background image is disposed unless it is the new one.
''' </summary>
Public Class ImagePreView
    Dim frmImgView As New FormImagePreView
    Dim isVisible As Boolean

    Sub Show(ByVal iImg As Image)

        Dim bgImg As Image = Nothing
        Try
            If Not (isVisible) Then
                bgImg = ResultListImage.CreateValidThumbnail(iImg, 400)
                frmImgView.Size = New Size(250, 340)
                frmImgView.BackColor = Color.White
                Dim oldImg As Image = frmImgView.BackgroundImage
                frmImgView.BackgroundImage = bgImg
                If oldImg IsNot Nothing AndAlso oldImg IsNot bgImg Then oldImg.Dispose()
                Dim cursorPos As Point = Cursor.Position
                cursorPos.X = cursorPos.X + 40
                cursorPos.Y = cursorPos.Y - 80
                frmImgView.Location = cursorPos
                frmImgView.Show(Glob.FormOverView)
            End If
            isVisible = True
        Catch ex As Exception

        End Try

    End Sub
    Sub Hide()
        isVisible = False
        frmImgView.Hide()
    End Sub

End Class
