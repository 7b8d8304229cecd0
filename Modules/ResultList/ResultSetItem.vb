Namespace ResultList
''' <summary>
''' One saved result set as Itf.Init lists it (read late-bound by DownloadArea.ServerResultSet).
''' resColKey is "k" and the key.
''' </summary>
Public Class ResultSetItem
    Public resColKey As String
    Public resColNme As String
    Public resColLMod As String
    Public resColLModSvr As String
    Public resColOwner As String
    Public resColCnt As Long
    Public resColPublishCount As Long
    Public resColPerm As Long
    Public resColObs As Boolean
    Public resColHasPublications As Boolean
End Class
End Namespace
