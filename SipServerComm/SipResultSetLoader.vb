''' <summary>
''' Fetches the patents of a server result set through the shared SimpleInterface. It builds an XML
''' request with an info table (user id, staticresult True) and a par table (start offset min, count
''' cnt, svrtabid taken from the set's Id, content True) and sends it as SBODbSearchMore. Load asks
''' for the whole set from offset 0 using the set's Count. The server's response string is returned
''' unparsed.
''' </summary>
Public Class SipResultSetLoader

#Region "Declaration"
    Private meSimpleItf As SimpleInterface = Nothing
#End Region

#Region "Init"
    Public Sub New(ByVal inSimpleItf As SimpleInterface)
        meSimpleItf = inSimpleItf
    End Sub
#End Region


#Region "Load Complete Set"
    Public Function Load(ByVal usrId As Long, ByVal inResSet As SipResultSet) As String
        Return LoadPatents(usrId, inResSet, 0, inResSet.Count)
    End Function

    Public Function LoadPatents(ByVal usrId As Long, ByVal inResSet As SipResultSet, ByVal start As Long, ByVal count As Long) As String
        Dim data As New IxsaLix.Data.XML.Manager()
        data.AddTable("info") : data.AddField("usrId") : data.AddField("staticresult") : data.AddNew()
        data.set_ValNum("usrid", usrId) : data.set_ValBool("staticresult", True)
        data.AddTable("par") : data.AddField("min") : data.AddField("cnt") : data.AddField("svrtabid") : data.AddField("content") : data.AddField("image") : data.AddField("abst") : data.AddField("usrid") : data.AddNew()
        data.set_ValNum("min", start) : data.set_ValNum("cnt", count) : data.set_ValNum("svrtabid", inResSet.Id) : data.set_ValNum("usrid", usrId) : data.set_ValBool("content", True)
        Return meSimpleItf.GetServerResponseF(ServerObject.Type.SBODbSearchMore, data.Source, False)
    End Function
#End Region

End Class
