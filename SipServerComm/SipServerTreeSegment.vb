' Manages a user's segment tree on the server through the shared SimpleInterface: loading
' segments, creating, moving and deleting them, changing their details, and reading or setting
' their notification. Each request is XML assembled with Manager, and replies are parsed again
' with Manager, either from the response string or from req after ExecuteProcess. Tree loading
' reuses SipServerTreeAssign.CreateXMLRequest and passes every reply through CreateSegmentList, so
' GetSingleSegment and both GetSegmentList overloads apply the same Pms rewrites. Notification get
' and set use one server object and differ only in their ntfyproc value.
Imports IxsaLix.Data.XML
Public Class SipServerTreeSegment

#Region "Declaration"
    Private meSimpleItf As SimpleInterface = Nothing
#End Region

#Region "Init"
    Public Sub New(ByVal inSimpleItf As SimpleInterface)
        meSimpleItf = inSimpleItf
    End Sub
#End Region

#Region "Notify"
    ''' <summary>
    ''' The Boolean result and the reply text of the process call are not passed back to the caller.
    ''' </summary>
    Public Sub SetSegmentNotify(ByVal usrId As Long, ByVal sgtId As Long, ByVal isEnabled As Boolean, ByVal interval As NotifyInterval)
        Dim req As String
        Dim xmlStr As String = CreateSetNotifyXML(usrId, sgtId, isEnabled, interval)
        req = ""
        meSimpleItf.ExecuteProcess(ServerObject.Type.InNtfyOnSgtAss, xmlStr, req)
    End Sub

    ''' <summary>
    ''' Uses the same server object as SetSegmentNotify; the "get" value in ntfyproc selects reading
    ''' instead of writing.
    ''' </summary>
    Public Function GetSegmentNotify(ByVal usrId As Long, ByVal sgtId As Long, ByRef outIsEnabled As Boolean) As NotifyInterval
        Dim xmlStr As String = CreateGetNotifyXML(usrId, sgtId)
        xmlStr = meSimpleItf.GetServerResponse(ServerObject.Type.InNtfyOnSgtAss, xmlStr)
        ' Reads the ntfy flag of the result table into the ByRef argument; the numeric prd value
        ' is returned and converted to NotifyInterval.
        outIsEnabled = Manager.GetValueFromTabB(xmlStr, "result", "ntfy")
        Return Manager.GetValueFromTabN(xmlStr, "result", "prd")
    End Function
#End Region

#Region "Load"
    ''' <summary>
    ''' Requests the tree from sgtId downward and picks the entry with that id; if the reply has no
    ''' such entry, a blank segment with Id 0 is returned instead of Nothing.
    ''' </summary>
    Public Function GetSingleSegment(ByVal usrId As Long, ByVal sgtId As Long, ByVal ignorePms As Boolean) As SipServerSegment
        Dim segs As Dictionary(Of Long, SipServerSegment) = GetSegmentList(usrId, sgtId, ignorePms)
        If Not segs Is Nothing AndAlso segs.ContainsKey(sgtId) Then Return segs.Item(sgtId)
        Return New SipServerSegment
    End Function

    ''' <summary>
    ''' sgtId 0 makes CreateXMLRequest send fstsgtid 0 and lvlcnt 0, which requests the user's whole
    ''' tree with permissions applied.
    ''' </summary>
    Public Function GetSegmentList(ByVal usrId As Long) As Dictionary(Of Long, SipServerSegment)
        Return GetSegmentList(usrId, 0, False)
    End Function

    Public Function GetSegmentList(ByVal usrId As Long, ByVal sgtId As Long, ByVal ignorePms As Boolean) As Dictionary(Of Long, SipServerSegment)
        Dim xmlStr As String = SipServerTreeAssign.CreateXMLRequest(usrId, sgtId, False, ignorePms)
        xmlStr = meSimpleItf.GetServerResponse(ServerObject.Type.InGetSgtTree, xmlStr)
        Return CreateSegmentList(xmlStr)
    End Function

    ''' <summary>
    ''' Builds one dictionary keyed by segment Id. An invalid reply yields an empty dictionary, and
    ''' any exception while reading also returns an empty one, discarding rows already read.
    ''' </summary>
    Private Function CreateSegmentList(ByVal inXML As String) As Dictionary(Of Long, SipServerSegment)
        Dim data As New Manager(inXML)
        Dim outSegs As New Dictionary(Of Long, SipServerSegment)

        Dim isSuperAdmin As Boolean = False
        Dim notRelId As Long = 0

        Try

            If data.IsValid Then
                ' The info table is optional; without it no super-admin override happens and
                ' notRelId stays 0, so a segment with Id 0 would be flagged as the garbage
                ' collector.
                If data.SetTable("info") Then
                    isSuperAdmin = data.get_ValBool("issuperadmin")
                    notRelId = data.get_ValNum("notRelId")
                End If
                ' Reads the sgt table first and then missSgt; because duplicate ids keep the first
                ' entry, a row in sgt wins over the same id in missSgt.
                For iPass As Integer = 1 To 2
                    Dim xmlTab As String
                    If iPass = 1 Then xmlTab = "sgt" Else xmlTab = "missSgt"
                    If data.SetTable(xmlTab) Then
                        While Not data.EOF
                            Dim newSgt As New SipServerSegment()
                            newSgt.Id = data.get_ValNum("id")
                            newSgt.ParId = data.get_ValNum("parid")
                            newSgt.Pms = data.get_ValNum("pms")
                            newSgt.Name = data.get_ValStr("txt")
                            newSgt.Description = data.get_ValStr("dsc")
                            newSgt.FamilyCount = data.get_ValNum("famcnt")
                            newSgt.LastModUserId = data.get_ValNum("lmoduid")
                            newSgt.LastModTime = data.get_ValDate("lmodtme")
                            newSgt.Comment = data.get_ValStr("cmt")
                            newSgt.SearchId = data.get_ValNum("srchId")
                            newSgt.FilterId = data.get_ValNum("FilterId")
                            newSgt.IsObservated = (data.get_ValNum("isObs") <> 0)
                            ' A Pms of -101 marks the user's own folder: the flag is set and Pms
                            ' becomes 4.
                            If newSgt.Pms = -101 Then
                                newSgt.IsMyFolder = True
                                newSgt.Pms = 4
                            End If

                            ' Runs after the -101 rewrite, so for a super admin every segment ends
                            ' with Pms 1024, including ones flagged IsMyFolder.
                            If isSuperAdmin Then newSgt.Pms = 1024
                            If newSgt.Id = notRelId Then newSgt.IsGarbageCollector = True
                            If Not outSegs.ContainsKey(newSgt.Id) Then outSegs.Add(newSgt.Id, newSgt)
                            data.MoveNext()
                        End While
                    End If
                Next
            End If
            ' Reached with an empty dictionary when the reply is not valid XML.
            Return outSegs
        Catch ex As Exception
            Return New Dictionary(Of Long, SipServerSegment)
        End Try
    End Function
#End Region

#Region "Delete/Rename/Add"
    ''' <summary>
    ''' Sends only usrid and sgtid and returns whether the process call succeeded; the reply in req
    ''' is ignored.
    ''' </summary>
    Public Function DeleteServerSegemnt(ByVal usrId As Long, ByVal sgtId As Long) As Boolean
        Dim req As String
        Dim xmlStr As String = CreateDelSegmentXML(usrId, sgtId)
        req = ""
        Return meSimpleItf.ExecuteProcess(ServerObject.Type.InDelSgtTree, xmlStr, req)
    End Function

    ''' <summary>
    ''' Reuses the add request with the existing sgtId and the new parId under InAddSgtTree; only
    ''' the success of the call is reported.
    ''' </summary>
    Public Function MoveSegment(ByVal usrId As Long, ByVal sgtId As Long, ByVal parId As Long, ByVal txt As String, ByVal dsc As String, ByVal cmt As String) As Boolean
        Dim req As String
        Dim xmlStr As String = CreateAddSegmentXML(usrId, sgtId, parId, txt, dsc, cmt)
        req = ""
        Dim result As Boolean = False
        If meSimpleItf.ExecuteProcess(ServerObject.Type.InAddSgtTree, xmlStr, req) Then
            result = True
        End If
        Return result
    End Function

    ''' <summary>
    ''' outSgt is assigned only when the call succeeds; if the reply then lacks a newsgt row, outSgt
    ''' is a blank segment with Id 0 while the result is still True.
    ''' </summary>
    Public Function AddSegment(ByVal usrId As Long, ByVal parId As Long, ByVal txt As String, ByVal dsc As String, ByVal cmt As String, ByRef outSgt As SipServerSegment) As Boolean
        Dim req As String
        Dim xmlStr As String = CreateAddSegmentXML(usrId, 1234, parId, txt, dsc, cmt)
        req = ""
        Dim result As Boolean = False
        If meSimpleItf.ExecuteProcess(ServerObject.Type.InAddSgtTree, xmlStr, req) Then
            outSgt = CreateServerSgtFromXML(req, txt, dsc)
            result = True
        End If
        Return result
    End Function

    ''' <summary>
    ''' Only newid and newparid come from the server; name and description are the caller's values,
    ''' and every other field keeps its default.
    ''' </summary>
    Private Function CreateServerSgtFromXML(ByVal inXml As String, ByVal txt As String, ByVal dsc As String) As SipServerSegment
        Dim data As New Manager(inXml)
        Dim sgt As New SipServerSegment
        If data.IsValid Then
            If data.SetTable("newsgt") Then
                If Not data.EOF Then
                    sgt = New SipServerSegment(data.get_ValNum("newid"), data.get_ValNum("newparid"), txt, dsc)
                End If
            End If
        End If
        Return sgt
    End Function

    ''' <summary>
    ''' parId is written both to info and to newsgt, and cruid is the requesting user.
    ''' </summary>
    Private Function CreateAddSegmentXML(ByVal usrId As Long, ByVal sgtId As Long, ByVal parId As Long, ByVal txt As String, ByVal dsc As String, ByVal cmt As String) As String
        Dim data As New Manager()
        data.AddTable("info") : data.AddField("parid") : data.AddField("usrid") : data.AddNew()
        data.set_ValNum("parid", parId) : data.set_ValNum("usrid", usrId)
        data.AddTable("newsgt") : data.AddField("parid") : data.AddField("id") : data.AddField("txt") : data.AddField("dsc") : data.AddField("cmt") : data.AddField("lmodtme") : data.AddField("cruid") : data.AddField("crtme") : data.AddNew()
        data.set_ValNum("cruid", usrId)
        data.set_ValNum("parid", parId)
        ' lmodtme and crtme come from two separate DateTime.Now calls, so they can differ by a few
        ' ticks.
        data.set_ValNum("id", sgtId) : data.set_ValStr("txt", txt) : data.set_ValStr("dsc", dsc) : data.set_ValStr("cmt", cmt) : data.set_ValDate("lmodtme", DateTime.Now) : data.set_ValDate("crtme", DateTime.Now)
        Return data.Source
    End Function

    Private Function CreateDelSegmentXML(ByVal usrId As Long, ByVal sgtId As Long) As String
        Dim data As New Manager()
        data.AddTable("info") : data.AddField("usrid") : data.AddField("pw") : data.AddField("sgtid") : data.AddNew()
        data.set_ValNum("usrid", usrId) : data.set_ValNum("sgtid", sgtId)
        Return data.Source
    End Function
#End Region

#Region "SetDetails"
    ''' <summary>
    ''' Returns True only when the process call succeeds and the result table's first row has
    ''' "return" equal to "ok", ignoring case and surrounding spaces. A successful call with any
    ''' other answer returns False and leaves errMsg unchanged.
    ''' </summary>
    Public Function SetSegmentDetails( _
            ByVal sgtId As Long, _
            ByVal usrId As Long, _
            ByVal userChanged As Boolean, _
            ByVal titleCmtDscChanged As Boolean, _
            ByVal filterChanged As Boolean, _
            ByVal searchChanged As Boolean, _
            ByVal famObs As Boolean, _
            ByVal mailFlag As Boolean, _
            ByVal title As String, _
            ByVal cmt As String, _
            ByVal dsc As String, _
            ByVal filterId As Long, _
            ByVal searchId As Long, _
            ByVal objUsr As Long, _
            Optional ByRef errMsg As String = "") As Boolean

        Dim req As String
        Dim data As New Manager()
        req = ""
        Dim result As Boolean = False

        'SetDetails usrid pw sgtid procid 
        data.AddTable("info") : data.AddField("usrid") : data.AddField("pw") : data.AddField("sgtid") : data.AddField("procid") : data.AddNew()
        data.set_ValNum("usrid", usrId) : data.set_ValStr("pw", "")
        data.set_ValNum("sgtid", sgtId)
        data.set_ValNum("procid", 2) 'set
        'dtlchg usrchg sgtid title cmt dsc stdfltchg stdfltid srchchg srchid
        data.AddTable("sgt") : data.AddField("dtlchg") : data.AddField("usrchg") : data.AddField("sgtid") : data.AddField("title") : data.AddField("cmt") : data.AddField("dsc") : data.AddField("stdfltchg") : data.AddField("stdfltid") : data.AddField("srchchg") : data.AddField("srchid") : data.AddNew()
        ' Following the family forces usrchg, dtlchg and stdfltchg to 1 whatever the change flags
        ' say; only searchChanged is always taken from its argument.
        If famObs Then
            data.set_ValNum("usrchg", 1) : data.set_ValNum("dtlchg", 1) : data.set_ValNum("stdfltchg", 1)
        Else
            data.set_ValNum("usrchg", BoolToNum(userChanged))
            data.set_ValNum("dtlchg", BoolToNum(titleCmtDscChanged))
            data.set_ValNum("stdfltchg", BoolToNum(filterChanged))
        End If
        data.set_ValNum("srchchg", BoolToNum(searchChanged))
        data.set_ValStr("title", title)
        data.set_ValStr("cmt", cmt)
        data.set_ValStr("dsc", dsc)
        data.set_ValNum("sgtid", sgtId)
        data.set_ValNum("srchid", searchId)
        data.set_ValNum("stdfltid", filterId)
        ' sgtsel
        ' chg issel usrid emailflag fltid
        data.AddTable("sgtsel") : data.AddField("chg") : data.AddField("issel") : data.AddField("usrid") : data.AddField("emailflag") : data.AddField("fltid") : data.AddNew()
        If famObs Then
            data.set_ValNum("chg", 1) 'always have changed
            data.set_ValNum("issel", 1) 'either true or false depending on true when followed
            data.set_ValNum("usrid", objUsr)
            data.set_ValNum("emailflag", BoolToNum(mailFlag))
            data.set_ValNum("fltid", filterId)
        Else
            data.set_ValNum("chg", 1) 'only alert when followed 
            data.set_ValNum("issel", 0) 'false because not followed
            data.set_ValNum("usrid", objUsr)
            data.set_ValNum("emailflag", 0) 'always false because not followed
            data.set_ValNum("fltid", -1)
        End If

        ' errMsg receives the reply text only when the process call itself fails.
        If meSimpleItf.ExecuteProcess(ServerObject.Type.InSgtDetail, data.Source, req) Then
            Dim dataRes As New Manager(req)
            If dataRes.IsValid Then
                If dataRes.SetTable("result") AndAlso Not dataRes.EOF Then
                    If dataRes.get_ValStr("return").Trim.ToLower.Equals("ok") Then
                        result = True
                    Else
                        result = False
                    End If
                End If
            End If

        Else
            errMsg = req
        End If
        Return result
    End Function
#End Region

#Region "Notify"
    Private Function CreateSetNotifyXML(ByVal usrId As Long, ByVal sgtId As Long, ByVal isEnabled As Boolean, ByVal interval As NotifyInterval) As String
        Dim data As New Manager()
        data.AddTable("info") : data.AddField("usrid") : data.AddField("sgtid") : data.AddField("ntfyproc") : data.AddField("ntfy") : data.AddField("prd") : data.AddNew()
        ' The interval is sent as its Int32 value in prd, the same field GetSegmentNotify reads
        ' back.
        data.set_ValNum("usrid", usrId) : data.set_ValNum("sgtid", sgtId) : data.set_ValStr("ntfyproc", "set") : data.set_ValBool("ntfy", isEnabled) : data.set_ValNum("prd", Convert.ToInt32(interval))
        Return data.Source
    End Function

    Private Function CreateGetNotifyXML(ByVal usrId As Long, ByVal sgtId As Long) As String
        Dim data As New Manager()
        data.AddTable("info") : data.AddField("usrid") : data.AddField("sgtid") : data.AddField("ntfyproc") : data.AddNew()
        data.set_ValNum("usrid", usrId) : data.set_ValNum("sgtid", sgtId) : data.set_ValStr("ntfyproc", "get")
        Return data.Source
    End Function
#End Region


    ''' <summary>
    ''' Maps True to 1 and False to 0; IIf returns Object, which is converted to Long on return.
    ''' </summary>
    Private Function BoolToNum(ByVal inVal As Boolean) As Long
        Return IIf(inVal, 1, 0)
    End Function
End Class
