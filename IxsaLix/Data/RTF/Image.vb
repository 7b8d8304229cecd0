Namespace Data.RTF
  ''' <summary>
  ''' A picture, embedded as PNG at its pixel size (96 dpi). Without a picture nothing is written.
  ''' </summary>
  Public Class Image
    Inherits Element

    Private meImage As System.Drawing.Image

    Sub New(ByVal img As System.Drawing.Image)
      meImage = img
    End Sub

    Friend Overrides Function GetRtf() As String
      If meImage Is Nothing Then Return ""
      Dim ms As New IO.MemoryStream
      meImage.Save(ms, Drawing.Imaging.ImageFormat.Png)
      Dim w As Integer = meImage.Width, h As Integer = meImage.Height
      Return "{\pict\pngblip\picw" & w * 2540 \ 96 & "\pich" & h * 2540 \ 96 & "\picwgoal" & w * 15 & "\pichgoal" & h * 15 & " " &
        BitConverter.ToString(ms.ToArray).Replace("-", "") & "}"
    End Function
  End Class
End Namespace
