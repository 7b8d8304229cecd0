' Stand-in for the patent server: batches (Process_ExecuteRequests) - several requests in one call.

Public Module Batch

    ''' <summary>
    ''' Process_ExecuteRequests: Info{usrid} + RequestList[id, key, xmlReq, procNo]. Runs each request in id
    ''' order as if sent on its own; answers ResponseList[key, retId, response].
    ''' </summary>
    <Proc(ServerObject.Type.Process_ExecuteRequests)>
    Public Function Run(r As Request) As String
        r.User()
        Dim a As Answer = New Answer().Table("ResponseList")
        For Each q In r.Rows("RequestList").OrderBy(Function(x) x.Num("id"))
            Dim retId As Long = 0
            Dim res As String = Dispatcher.Run(q.Num("procNo"), q.Str("xmlReq"), retId)
            a.Add("key", q.Num("key"), "retId", retId, "response", res)
        Next
        Return a.ToString()
    End Function

End Module
