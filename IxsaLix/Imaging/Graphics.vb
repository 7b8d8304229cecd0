Imports System.Drawing
Imports System.Drawing.Drawing2D

Namespace Imaging
''' <summary>
''' Scaled copies of images.
''' </summary>
Public Class Graphics

    ''' <summary>
    ''' A new bitmap of width x height with the image drawn scaled into it. A side of 0 follows from
    ''' the other side and the image's aspect ratio; with both 0 the copy keeps the image's size.
    ''' </summary>
    Public Shared Function CreateThumbnail(ByVal img As Image, Optional ByVal width As Integer = 0, Optional ByVal height As Integer = 0) As Image
        If width <= 0 AndAlso height <= 0 Then width = img.Width : height = img.Height
        If width <= 0 Then width = Math.Max(1, CInt(img.Width * height / img.Height))
        If height <= 0 Then height = Math.Max(1, CInt(img.Height * width / img.Width))
        Dim bmp As New Bitmap(width, height)
        Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bmp)
            g.InterpolationMode = InterpolationMode.HighQualityBicubic
            g.DrawImage(img, 0, 0, width, height)
        End Using
        Return bmp
    End Function

    ''' <summary>
    ''' The longer side becomes size and the aspect ratio is kept: 800x400 with size 200 gives
    ''' 200x100.
    ''' </summary>
    Public Shared Function CreateValidThumbnail(ByVal img As Image, ByVal size As Integer) As Image
        If img.Width > img.Height Then Return CreateThumbnail(img, size, 0)
        Return CreateThumbnail(img, 0, size)
    End Function

End Class
End Namespace
