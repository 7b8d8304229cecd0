Imports IxsaLix.Data.XML
Imports SipServerComm

Namespace ResultList
''' <summary>
''' The saved result sets of the user on the server. A set is a server result table with a name;
''' its key is the table's id. Request (SBOResultSet): info{usrid, action, rstid, svrtabid, name,
''' cnt}; action 1 lists, 2 saves svrtabid (as a new set when rstid is 0, else as the contents of
''' set rstid), 3 appends svrtabid to set rstid, 4 removes set rstid, 5 renames it. Answer:
''' resset[key, name, lmod, lmodsvr, owner, cnt, pubcnt, pms, obs, haspub]* (the listed sets, or the
''' set saved or changed).
''' </summary>
Public Class Itf

    Private meUsrId As Long

    Private Function Send(ByVal action As Integer, ByVal rstId As Long, ByVal svrTabId As Long, ByVal name As String, ByVal cnt As Long, ByRef ok As Boolean) As Manager
        Dim x As New Manager()
        x.AddTable("info")
        For Each f As String In {"usrid", "action", "rstid", "svrtabid", "name", "cnt"}
            x.AddField(f)
        Next
        x.AddNew()
        x.ValNum("usrid") = meUsrId : x.ValNum("action") = action : x.ValNum("rstid") = rstId : x.ValNum("svrtabid") = svrTabId : x.ValStr("name") = name : x.ValNum("cnt") = cnt
        Dim res As String = ""
        ok = New SimpleInterface().ExecuteProcess(ServerObject.Type.SBOResultSet, x.Source, res)
        Dim r As New Manager(If(ok, res, ""))
        ok = ok AndAlso (action > 3 OrElse r.SetTable("resset"))
        Return r
    End Function

    ''' <summary>
    ''' Fills items with the user's sets (ResultSetItem, keyed "k" and the key).
    ''' </summary>
    Public Sub Init(ByVal items As Collection, ByVal usrId As Long, ByVal name As String)
        meUsrId = usrId
        Dim ok As Boolean
        Dim r As Manager = Send(1, 0, 0, name, 0, ok)
        If Not ok Then Return
        While Not r.EOF
            items.Add(New ResultSetItem With {.resColKey = "k" & r.ValNum("key"), .resColNme = r.ValStr("name"), .resColLMod = r.ValStr("lmod"), .resColLModSvr = r.ValStr("lmodsvr"),
                .resColOwner = r.ValStr("owner"), .resColCnt = r.ValNum("cnt"), .resColPublishCount = r.ValNum("pubcnt"), .resColPerm = r.ValNum("pms"),
                .resColObs = r.ValBool("obs"), .resColHasPublications = r.ValBool("haspub")}, "k" & r.ValNum("key"))
            r.MoveNext()
        End While
    End Sub

    ''' <summary>
    ''' Appends the hits of table svrTabId to set tId; tId comes back as the set's key, resId as its
    ''' new size, modified as its change time.
    ''' </summary>
    Public Function Append(ByRef tId As Integer, ByVal svrTabId As Long, ByVal usrId As Long, ByVal name As String, ByVal srchAllCnt As Long, ByRef resId As Integer, ByRef modified As String) As Boolean
        meUsrId = usrId
        Dim ok As Boolean
        Dim r As Manager = Send(3, tId, svrTabId, name, srchAllCnt, ok)
        If ok Then
            tId = CInt(r.ValNum("key"))
            resId = CInt(r.ValNum("cnt"))
            modified = r.ValStr("lmod")
        End If
        Return ok
    End Function

    ''' <summary>
    ''' Saves table tId as the set named name: a new set when svrTabId is 0 (its key is tId), else
    ''' the contents of set svrTabId are replaced (svrTabId comes back as its key).
    ''' </summary>
    Public Function Save(ByRef tId As Integer, ByRef svrTabId As Long, ByVal usrId As Long, ByVal name As String, ByVal srchAllCnt As Long, ByRef modified As String) As Boolean
        meUsrId = usrId
        Dim ok As Boolean
        Dim r As Manager = Send(2, svrTabId, tId, name, srchAllCnt, ok)
        If ok Then
            If svrTabId > 0 Then svrTabId = r.ValNum("key") Else tId = CInt(r.ValNum("key"))
            modified = r.ValStr("lmod")
        End If
        Return ok
    End Function

    Public Function Remove(ByVal key As Long, ByVal usrId As Long) As Boolean
        meUsrId = usrId
        Dim ok As Boolean
        Send(4, key, 0, "", 0, ok)
        Return ok
    End Function

    ''' <summary>
    ''' Renames set key for the user of the last call.
    ''' </summary>
    Public Function Rename(ByVal name As String, ByVal key As Integer) As Boolean
        Dim ok As Boolean
        Send(5, key, 0, name, 0, ok)
        Return ok
    End Function

End Class
End Namespace
