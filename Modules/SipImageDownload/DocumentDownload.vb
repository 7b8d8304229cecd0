Namespace SipImageDownload
''' <summary>
''' Gets the pages of documents: OL2 from the pages kept in the image folder or else from the server
''' (keeping them there), OldPageBox only from the image folder.
''' </summary>
Public Class DocumentDownload

    Public Enum DownloaderType
        N_A
        OL2
        OldPageBox
    End Enum

    Private meType As DownloaderType

    Public Sub New(ByVal type As DownloaderType)
        meType = type
    End Sub

    ''' <summary>
    ''' True when this downloader has the document; the document then knows its pages and figure.
    ''' </summary>
    Public Function CheckIfAbailable(ByVal doc As Document) As Boolean
        Dim cnt As Integer = 0, fig As Integer = 0
        If meType = DownloaderType.OL2 Then
            If Not (New Download.PageLoader).GetInfo(doc.OrgCC, doc.OrgDocNo, doc.KD, cnt, fig) Then Return False
        Else
            cnt = Upload.PageStore.Count(doc.OrgCC, doc.OrgDocNo, doc.KD)
            If cnt = 0 Then Return False
        End If
        doc.SetPages(cnt, fig)
        Return True
    End Function

    ''' <summary>
    ''' Loads one page into the document; False when it cannot be had.
    ''' </summary>
    Public Function DownloadPage(ByVal doc As Document, ByVal pageIndex As Integer) As Boolean
        Dim data() As Byte = Upload.PageStore.Load(doc.OrgCC, doc.OrgDocNo, doc.KD, pageIndex)
        If data Is Nothing AndAlso meType = DownloaderType.OL2 Then
            data = (New Download.PageLoader).GetPage(doc.OrgCC, doc.OrgDocNo, doc.KD, pageIndex)
            If data IsNot Nothing Then Upload.PageStore.Save(doc.OrgCC, doc.OrgDocNo, doc.KD, pageIndex, data)
        End If
        If data Is Nothing Then Return False
        doc.Pages(pageIndex).SetData(data)
        Return True
    End Function

End Class
End Namespace
