Namespace DocDataDownload
''' <summary>
''' A document to download and, after the download, the values of its parts keyed by the single
''' part (FullTextValue for texts, ImageValue, CommentValue, SegmentValue). A part the server does
''' not deliver has no value.
''' </summary>
Public Class Document

    Private meDocId As Long
    Private meMemId As Long
    Private meParameter As DownloadParameter
    Private meValues As New Dictionary(Of DownloadParameter, Object)

    Public Sub New(ByVal docId As Long, ByVal memId As Long, ByVal parameter As DownloadParameter)
        meDocId = docId
        meMemId = memId
        meParameter = parameter
    End Sub

    Public Sub New(ByVal docId As Long, ByVal parameter As DownloadParameter)
        Me.New(docId, 0, parameter)
    End Sub

    Public ReadOnly Property DocId As Long
        Get
            Return meDocId
        End Get
    End Property

    ''' <summary>
    ''' The member given, else the document's member once downloaded.
    ''' </summary>
    Public Property MemId As Long
        Get
            Return meMemId
        End Get
        Friend Set(ByVal value As Long)
            meMemId = value
        End Set
    End Property

    Public ReadOnly Property Parameter As DownloadParameter
        Get
            Return meParameter
        End Get
    End Property

    Public ReadOnly Property Values As Dictionary(Of DownloadParameter, Object)
        Get
            Return meValues
        End Get
    End Property

End Class
End Namespace
