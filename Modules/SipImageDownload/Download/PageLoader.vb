Imports IxsaLix.Data.XML
Imports SipServerComm

Namespace SipImageDownload.Download
''' <summary>
''' Fetches the pages of an original document from the server. Request (SBODocPages): info{cc, docno,
''' kd, page}; page -1 answers doc{pages, figure}, page n answers page{no, png} with the page as a
''' base64 PNG.
''' </summary>
Public Class PageLoader

    Private meSvr As New SimpleInterface

    ''' <summary>
    ''' False when the server does not have the document.
    ''' </summary>
    Public Function GetInfo(ByVal cc As String, ByVal docNo As String, ByVal kd As String, ByRef pageCount As Integer, ByRef figure As Integer) As Boolean
        Dim r As Manager = Ask(cc, docNo, kd, -1)
        If r Is Nothing OrElse Not r.SetTable("doc") Then Return False
        pageCount = CInt(r.ValNum("pages"))
        figure = CInt(r.ValNum("figure"))
        Return True
    End Function

    ''' <summary>
    ''' The page as PNG data; Nothing when the server cannot give it.
    ''' </summary>
    Public Function GetPage(ByVal cc As String, ByVal docNo As String, ByVal kd As String, ByVal index As Integer) As Byte()
        Dim r As Manager = Ask(cc, docNo, kd, index)
        If r Is Nothing OrElse Not r.SetTable("page") Then Return Nothing
        Return Convert.FromBase64String(r.ValStr("png"))
    End Function

    Private Function Ask(ByVal cc As String, ByVal docNo As String, ByVal kd As String, ByVal page As Integer) As Manager
        Dim x As New Manager()
        x.AddTable("info") : x.AddField("cc") : x.AddField("docno") : x.AddField("kd") : x.AddField("page") : x.AddNew()
        x.ValStr("cc") = cc : x.ValStr("docno") = docNo : x.ValStr("kd") = kd : x.ValNum("page") = page
        Dim res As String = ""
        If Not meSvr.ExecuteProcess(ServerObject.Type.SBODocPages, x.Source, res) Then Return Nothing
        Return New Manager(res)
    End Function

End Class
End Namespace
