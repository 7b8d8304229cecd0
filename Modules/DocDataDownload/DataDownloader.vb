Imports IxsaLix.Data.XML
Imports SipServerComm

Namespace DocDataDownload
''' <summary>
''' Fills the values of documents. Texts and segments come in one request (SBODocData: info{usrid,
''' lg} + doclist[did]*; answer docdata[did, memid, famid, cc, docno, kd, pubdat, title, titlelg, abst,
''' abstlg, clm, clmlg, dsc, dsclg, ass, inv, ipc, sgts]*), the family comment from the family's
''' comment history, the figure from the document's front page.
''' </summary>
Public Class DataDownloader

    Private Shared ReadOnly meTexts As New Dictionary(Of DownloadParameter, String) From {
        {DownloadParameter.Title, "title"}, {DownloadParameter.Abstract, "abst"}, {DownloadParameter.Claims, "clm"}, {DownloadParameter.Description, "dsc"}}

    ''' <summary>
    ''' language: the language the texts are wanted in; each text comes with the one it has.
    ''' </summary>
    Public Shared Sub Download(ByVal docs As Document(), ByVal usrId As Long, ByVal language As String)
        Download(docs, usrId, language, New SimpleInterface)
    End Sub

    Friend Shared Sub Download(ByVal docs As Document(), ByVal usrId As Long, ByVal language As String, ByVal svr As SimpleInterface)
        If docs.Length = 0 Then Return
        Dim rows As Dictionary(Of Long, Dictionary(Of String, String)) = ReadData(docs.Select(Function(d) d.DocId), usrId, language, svr)
        For Each d As Document In docs
            Dim row As Dictionary(Of String, String) = Nothing
            If Not rows.TryGetValue(d.DocId, row) Then Continue For
            If d.MemId = 0 Then d.MemId = CLng(row("memid"))
            For Each t In meTexts
                If (d.Parameter And t.Key) = t.Key Then d.Values(t.Key) = New FullTextValue(row(t.Value), row(t.Value & "lg"))
            Next
            If (d.Parameter And DownloadParameter.SegmentValues) <> 0 Then
                d.Values(DownloadParameter.SegmentValues) = New SegmentValue(row("sgts").Split(","c).Where(Function(s) s.Trim <> "").Select(Function(s) CLng(s)))
            End If
            If (d.Parameter And DownloadParameter.FamilyCmt) <> 0 Then
                Dim lst As FamCommentList = (New ExtendedInterface(usrId, svr)).GetCommentHistory(d.MemId, CLng(row("famid")), usrId)
                If lst.Count > 0 Then d.Values(DownloadParameter.FamilyCmt) = New CommentValue(lst.OrderBy(Function(c) c.LastModified).Last().Comment)
            End If
            If (d.Parameter And DownloadParameter.Image) <> 0 Then
                Dim pd As New SipImageDownload.Document(row("cc"), row("docno"), row("kd"), SipImageDownload.Types.DownloadType.Abstract, SipImageDownload.DocumentDownload.DownloaderType.OL2, False)
                Dim dl As New SipImageDownload.DocumentDownload(SipImageDownload.DocumentDownload.DownloaderType.OL2)
                If dl.CheckIfAbailable(pd) AndAlso pd.FigurePosition > -1 AndAlso dl.DownloadPage(pd, pd.FigurePosition) Then
                    d.Values(DownloadParameter.Image) = New ImageValue(IxsaLix.Imaging.Graphics.CreateValidThumbnail(pd.Pages(pd.FigurePosition).Page, 250))
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' The fields of docdata by document id; empty when the server refuses.
    ''' </summary>
    Friend Shared Function ReadData(ByVal docIds As IEnumerable(Of Long), ByVal usrId As Long, ByVal language As String, ByVal svr As SimpleInterface) As Dictionary(Of Long, Dictionary(Of String, String))
        Dim rows As New Dictionary(Of Long, Dictionary(Of String, String))
        Dim x As New Manager()
        x.AddTable("info") : x.AddField("usrid") : x.AddField("lg") : x.AddNew()
        x.ValNum("usrid") = usrId : x.ValStr("lg") = language
        x.AddTable("doclist") : x.AddField("did")
        For Each id As Long In docIds.Distinct()
            x.AddNew() : x.ValNum("did") = id
        Next
        Dim res As String = ""
        If Not svr.ExecuteProcess(ServerObject.Type.SBODocData, x.Source, res) Then Return rows
        Dim r As New Manager(res)
        If r.SetTable("docdata") Then
            While Not r.EOF
                Dim row As New Dictionary(Of String, String)
                For Each f As String In {"memid", "famid", "cc", "docno", "kd", "pubdat", "title", "titlelg", "abst", "abstlg", "clm", "clmlg", "dsc", "dsclg", "ass", "inv", "ipc", "sgts"}
                    row(f) = r.ValStr(f)
                Next
                rows(r.ValNum("did")) = row
                r.MoveNext()
            End While
        End If
        Return rows
    End Function

End Class
End Namespace
