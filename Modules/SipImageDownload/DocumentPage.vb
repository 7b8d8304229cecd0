Namespace SipImageDownload
''' <summary>
''' One page of an original document: its PNG data while the document keeps binaries, and its image
''' while it keeps images.
''' </summary>
Public Class DocumentPage

    ''' <summary>
    ''' Pending: a page came in and more are to come; LastPage: the last page came in; NotFound: the
    ''' document or this page cannot be had.
    ''' </summary>
    Public Enum PageStatus
        Pending
        LastPage
        NotFound
    End Enum

    Private meDoc As Document
    Private meData As Byte()
    Private meImage As System.Drawing.Image
    Private meLoaded As Boolean

    Friend Sub New(ByVal doc As Document)
        meDoc = doc
    End Sub

    Public ReadOnly Property Document As Document
        Get
            Return meDoc
        End Get
    End Property

    ''' <summary>
    ''' Nothing until the page is loaded, and when its document keeps no images.
    ''' </summary>
    Public ReadOnly Property Page As System.Drawing.Image
        Get
            Return meImage
        End Get
    End Property

    Friend ReadOnly Property Data As Byte()
        Get
            Return meData
        End Get
    End Property

    Friend ReadOnly Property Loaded As Boolean
        Get
            Return meLoaded
        End Get
    End Property

    Friend Sub SetData(ByVal data() As Byte)
        If meDoc.WithBinary Then meData = data
        If meDoc.CreateImage Then meImage = System.Drawing.Image.FromStream(New IO.MemoryStream(data))
        meLoaded = True
    End Sub

End Class
End Namespace
