Namespace DocDataDownload
''' <summary>
''' The document's figure as a thumbnail.
''' </summary>
Public Class ImageValue

    Private meImage As System.Drawing.Image

    Public Sub New(ByVal img As System.Drawing.Image)
        meImage = img
    End Sub

    Public ReadOnly Property Image As System.Drawing.Image
        Get
            Return meImage
        End Get
    End Property

End Class
End Namespace
