Imports IxsaLix.Data.XML

''' <summary>
''' Document comments on the server. Status definitions arrive in the table DocCmtStatList
''' [id, name, val, color (#RRGGBB)], the statuses of members in DocCommentList
''' [memId, famId, statId, val], both within a search result or from GetCmtStatForResultList.
''' </summary>
Public Class ServerDocComment

    Private meSvr As SimpleInterface

    Public Sub New(ByVal simpleItf As SimpleInterface)
        meSvr = simpleItf
    End Sub

    Public Shared Function CreateCmtStatusListFromXML(ByVal xml As Manager) As DocCmtStatusList
        Dim lst As New DocCmtStatusList
        If xml.IsValid AndAlso xml.SetTable("DocCmtStatList") Then
            While Not xml.EOF
                If Not lst.ContainsKey(xml.ValNum("id")) Then
                    lst.Add(xml.ValNum("id"), New DocCmtStatus(CInt(xml.ValNum("id")), xml.ValStr("name"), xml.ValNum("val"), ColorTranslator.FromHtml(xml.ValStr("color"))))
                End If
                xml.MoveNext()
            End While
        End If
        Return lst
    End Function

    ''' <summary>
    ''' Request (inDocComment): info{usrid} + doclst[docid]*; the answer holds DocCmtStatList and
    ''' DocCommentList.
    ''' </summary>
    Public Function GetCmtStatForResultList(ByVal docIds() As Long, ByVal usrId As Long) As String
        Dim x As New Manager()
        x.AddTable("info") : x.AddField("usrid") : x.AddNew() : x.ValNum("usrid") = usrId
        x.AddTable("doclst") : x.AddField("docid")
        For Each docId As Long In docIds
            x.AddNew() : x.ValNum("docid") = docId
        Next
        Return meSvr.GetServerResponse(ServerObject.Type.inDocComment, x.Source)
    End Function

    ''' <summary>
    ''' Request (AllDocCmt): info{usrid, cond}; the answer lists the matching members in memids[mid].
    ''' </summary>
    Public Function ExecuteDocCmtSearch(ByVal xmlCond As String, ByVal usrId As Long) As String
        Return meSvr.GetServerResponse(ServerObject.Type.AllDocCmt, CreateSearchXml(xmlCond, usrId))
    End Function

    Friend Shared Function CreateSearchXml(ByVal xmlCond As String, ByVal usrId As Long) As String
        Dim x As New Manager()
        x.AddTable("info") : x.AddField("usrid") : x.AddField("cond") : x.AddNew()
        x.ValNum("usrid") = usrId : x.ValStr("cond") = xmlCond
        Return x.Source
    End Function

End Class
