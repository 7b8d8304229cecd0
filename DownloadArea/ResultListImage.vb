' Decodes Base64 text into an Image and scales images into thumbnails whose longer side equals a
' given size; ImageFromBase64 returns Nothing instead of throwing.
Imports IxsaLix.Imaging
Imports System.IO
Public Class ResultListImage
  Public Shared Function ImageFromBase64(ByVal imgStr As String) As Image
    Dim ByteValue() As Byte
    Dim IMg As Image = Nothing
    Try
      ' An empty string skips decoding, and a Nothing argument or any decode or image-format error
      ' ends in the Catch, so all of them return Nothing.
      If imgStr.Length > 0 Then
        ByteValue = Convert.FromBase64CharArray(imgStr.ToCharArray, 0, imgStr.Length)
        If ByteValue IsNot Nothing Then
          Dim ms As System.IO.MemoryStream = New System.IO.MemoryStream(ByteValue)
          Img = Image.FromStream(ms)
        End If
      End If
    Catch ex As Exception
      Img = Nothing
    End Try
    Return Img
  End Function
  Public Shared Function CreateValidThumbnail(ByVal iImg As Image, ByVal maxSize As Integer) As Image
    Dim divisor As Double = 1
    Dim w As Integer = 1
    Dim h As Integer = 1
    ' The longer side becomes maxSize and the other side is divided by the same factor; e.g.
    ' 800x600 with maxSize 200 gives divisor 4 and 200x150. Square images take the Else branch.
    If iImg.Width > iImg.Height Then
      divisor = iImg.Width / maxSize
      w = maxSize
      h = CInt(iImg.Height / divisor)
    Else
      divisor = iImg.Height / maxSize
      w = CInt(iImg.Width / divisor)
      h = maxSize
    End If
    Return Graphics.CreateThumbnail(iImg, w, h)
  End Function
  Public Shared Function CreateThumbnail(ByVal iImg As Image) As Image
    Return Graphics.CreateThumbnail(iImg)
  End Function
End Class
