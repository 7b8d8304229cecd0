Namespace SearchArea
''' <summary>
''' Classification criterion: codes as or-joined terms of &lt;col val="ipc"&gt; (a trailing * takes the
''' subgroups), or class ids in ipclst of &lt;col val="ipcid"&gt; with the schemes to search in as
''' 1/0 flags (ipc alone when none is chosen).
''' </summary>
Friend Class SBIpc

    Friend Shared Function CreateXml(ByVal codes As IEnumerable(Of String), ByVal pos As Integer) As String
        Dim col = xmlSearch.Terms(xmlSearch.Node("col", "ipc", pos, xmlSearch.compareType.xsLike), codes.Select(Function(c) c.ToUpper), "or", xmlSearch.compareType.xsLike)
        Return xmlSearch.Field("ipc", pos, col)
    End Function

    Friend Shared Function CreateIdXml(ByVal ids As IEnumerable(Of Long), ByVal ecla As Boolean, ByVal cpc As Boolean, ByVal ico As Boolean, ByVal ipc As Boolean, ByVal smart As Boolean) As String
        If Not (ecla Or cpc Or ico Or ipc Or smart) Then ipc = True
        Dim col = xmlSearch.Node("col", "ipcid", 0, xmlSearch.compareType.xsIn, "ipclst", String.Join(",", ids), "ecla", Flag(ecla), "cpc", Flag(cpc), "ico", Flag(ico), "ipc", Flag(ipc), "smart", Flag(smart))
        Return xmlSearch.Field("ipc", 0, col)
    End Function

    Private Shared Function Flag(ByVal b As Boolean) As String
        Return If(b, "1", "0")
    End Function

End Class
End Namespace
