' Wraps one server process for a user's groups. Each public operation first checks that a positive
' user id is set, then builds a request XML with the Manager. The request's info table carries
' usrid and a numeric action code. It is sent through the SimpleInterface as
' ServerObject.Type.UserAss, and the reply XML comes back in outXml. Query methods turn reply rows
' into UserAssGroup or Ass arrays. Change methods select a reply table and pass it to CheckStatus
' with the status word they expect. Each UserAssGroup keeps its UserAss, so GetAss uses whatever
' user id that instance holds at call time.
Imports IxsaLix.Data.XML
Imports SipServerComm.ServerObject
Public Class UserAss
    Inherits ServerCommClass

    ''' <summary>
    ''' Takes an existing SimpleInterface, so several objects can share one. The user id is stored
    ''' as given and is only checked when an operation runs.
    ''' </summary>
    Public Sub New(ByVal simpleItf As SimpleInterface, ByVal usrId As Integer)
        MyBase.New()
        m_svr = simpleItf
        m_userId = usrId
    End Sub

    ''' <summary>
    ''' Creates its own SimpleInterface and assigns no user id, so UserId must be set before any
    ''' server call or CheckUsrId throws.
    ''' </summary>
    Public Sub New()
        m_svr = New SimpleInterface
    End Sub

    Public Property UserId() As Long
        Get
            Return m_userId
        End Get
        Set(ByVal value As Long)
            m_userId = value
        End Set
    End Property

    ''' <summary>
    ''' Every method that calls ExecuteProcess runs this guard first. An id of zero or below, e.g.
    ''' -1, throws InvalidOperationException before any request is built.
    ''' </summary>
    Protected Sub CheckUsrId()
        If m_userId <= 0 Then
            Throw New InvalidOperationException("Invalid UserId " & m_userId.ToString & " (UserId not set?)")
        End If
    End Sub

    ''' <summary>
    ''' Sends action 1 for the user and parses the reply. The reply is read from outXml after
    ''' ExecuteProcess returns, so the call writes it back through that argument.
    ''' </summary>
    Public Function GetAll() As UserAssGroup()
        CheckUsrId()

        Dim l As Long
        Dim inxml As String = GetAllAssGroupsXML(m_userId)
        Dim outXml As String = ""
        m_svr.ExecuteProcess(ServerObject.Type.UserAss, inxml, outXml, l)
        Return ParseAssGroups(outXml)
    End Function

    ''' <summary>
    ''' Throws when the reply is not valid XML rather than returning an empty array, so a failed
    ''' reply can be told apart from a user with no groups. A valid reply with no userassgrp rows
    ''' gives an empty array.
    ''' </summary>
    Protected Function ParseAssGroups(ByVal inXml As String) As UserAssGroup()
        Dim mgr As New IxsaLix.Data.XML.Manager(inXml)
        If mgr.IsValid Then
            Dim groups As New List(Of UserAssGroup)
            mgr.SetTable("userassgrp")
            Do Until mgr.EOF
                Dim id As Long
                Dim isPublic As Boolean = False
                Dim name As String
                Dim permission As Long
                id = mgr.ValNum("id")
                name = mgr.ValStr("name")
                permission = mgr.ValNum("permission")
                ' Only a permission of exactly 1 marks the group public: 1 gives IsPublic True,
                ' while 0 or 2 give False.
                If permission = 1 Then isPublic = True
                ' Each group gets Me so that its GetAss can call back into GetDetails.
                groups.Add(New UserAssGroup(id, isPublic, name, Me))
                mgr.MoveNext()
            Loop
            Return groups.ToArray
        Else
            Throw New Exception("Server returned invalid xml")
        End If
    End Function

    ''' <summary>
    ''' Sends action 2 with the group id agid and returns that group's entries, read from the
    ''' reply's assGrps table.
    ''' </summary>
    Public Function GetDetails(ByVal agid As Long) As Ass()
        CheckUsrId()

        Dim l As Long
        Dim inxml As String = GetAssGroupXML(m_userId, agid)
        Dim outXml As String = ""
        m_svr.ExecuteProcess(ServerObject.Type.UserAss, inxml, outXml, l)
        Return ParseDetails(outXml)
    End Function

    ''' <summary>
    ''' Follows the same pattern as ParseAssGroups, but reads the auid and ass columns into Ass
    ''' objects.
    ''' </summary>
    Protected Function ParseDetails(ByVal inXml As String) As Ass()
        Dim mgr As New IxsaLix.Data.XML.Manager(inXml)
        If mgr.IsValid Then
            Dim assList As New List(Of Ass)
            mgr.SetTable("assGrps")
            Do Until mgr.EOF
                Dim assText As String
                Dim auid As Long
                auid = mgr.ValNum("auid")
                assText = mgr.ValStr("ass")
                assList.Add(New Ass(auid, assText))
                mgr.MoveNext()
            Loop
            Return assList.ToArray
        Else
            Throw New Exception("Server returned invalid xml")
        End If
    End Function

    ''' <summary>
    ''' Creates a group with no members. The empty list makes the other overload skip its AddToGrp
    ''' call.
    ''' </summary>
    Public Function CreateNew(ByVal groupName As String, ByVal netwPms As Long) As Long
        Dim auIdList As New List(Of Long)
        Return CreateNew(groupName, netwPms, auIdList)
    End Function

    ''' <summary>
    ''' Makes up to two server calls. Action 3 saves the group, and the reply's assgroup row must
    ''' carry CREATED. The id read from that row is then used to add the auIdList entries through
    ''' AddToGrp. If that second call throws, the group made by the first call stays on the server.
    ''' </summary>
    Public Function CreateNew(ByVal groupName As String, ByVal netwPms As Long, ByVal auIdList As List(Of Long)) As Long
        Dim newagid As Long
        CheckUsrId()

        Dim l As Long
        Dim inxml As String = GetSaveAssGroupXml(m_userId, groupName, netwPms)
        Dim outXml As String = ""
        m_svr.ExecuteProcess(ServerObject.Type.UserAss, inxml, outXml, l)
        Dim mgr As New Manager(outXml)
        mgr.SetTable("assgroup")
        CheckStatus(mgr, "CREATED")
        mgr.SetTable("assgroup")
        ' The id is read only after CheckStatus, so a failed create throws before any id is taken.
        newagid = mgr.ValNum("id")
        If auIdList.Count > 0 Then AddToGrp(newagid, auIdList)
        Return newagid
    End Function

    ''' <summary>
    ''' Uses action 10 with a separate RenameG table that holds agid, the new name and netwPms. The
    ''' reply's status table must say RENAMED.
    ''' </summary>
    Public Sub RenameGroup(ByVal agid As Long, ByVal newgroupName As String, ByVal netwPms As Long)

        CheckUsrId()

        Dim l As Long
        Dim inxml As String = GetRenameGroupXML(m_userId, agid, newgroupName, netwPms)
        Dim outXml As String = ""
        m_svr.ExecuteProcess(ServerObject.Type.UserAss, inxml, outXml, l)
        Dim mgr As New Manager(outXml)
        mgr.SetTable("status")
        CheckStatus(mgr, "RENAMED")
    End Sub

    ''' <summary>
    ''' Uses action 4 with the group id in an assgroup table. The reply's assgroup table must report
    ''' DELETED.
    ''' </summary>
    Public Sub DeleteAssGroup(ByVal grpid As Long)
        CheckUsrId()

        Dim l As Long
        Dim inxml As String = DeleteAssGroupXML(m_userId, grpid)
        Dim outXml As String = ""
        m_svr.ExecuteProcess(ServerObject.Type.UserAss, inxml, outXml, l)
        Dim mgr As New Manager(outXml)
        mgr.SetTable("assgroup")
        CheckStatus(mgr, "DELETED")
    End Sub

    ''' <summary>
    ''' Builds two tables in order: info holding usrid and action 4, then assgroup with a single row
    ''' for the id.
    ''' </summary>
    Protected Function DeleteAssGroupXML(ByVal usrid As Long, ByVal grpid As Long) As String
        Dim mgr As New Manager
        mgr.AddTable("info")
        mgr.AddField("usrid")
        mgr.AddField("action")
        mgr.AddNew()
        mgr.ValNum("usrid") = UserId
        mgr.ValNum("action") = 4
        mgr.AddTable("assgroup")
        mgr.AddField("id")
        mgr.AddNew()
        mgr.ValNum("id") = grpid
        Return mgr.Source
    End Function

    ''' <summary>
    ''' Builds a single info row with no group id, since action 1 asks for all of the user's groups.
    ''' </summary>
    Protected Shared Function GetAllAssGroupsXML(ByVal userId As Long) As String
        Dim mgr As New Manager
        mgr.AddTable("info")
        mgr.AddField("usrid")
        mgr.AddField("action") 'All=1
        mgr.AddNew()
        mgr.ValNum("usrid") = userId
        mgr.ValNum("action") = 1
        Return mgr.Source
    End Function

    ''' <summary>
    ''' Like GetAllAssGroupsXML, but with action 2 and an agid field naming the group.
    ''' </summary>
    Protected Shared Function GetAssGroupXML(ByVal userId As Long, ByVal agid As Long) As String
        Dim mgr As New Manager
        mgr.AddTable("info")
        mgr.AddField("usrid")
        mgr.AddField("action") 'Details=2
        mgr.AddField("agid")
        mgr.AddNew()
        mgr.ValNum("usrid") = userId
        mgr.ValNum("action") = 2
        mgr.ValNum("agid") = agid
        Return mgr.Source
    End Function

    ''' <summary>
    ''' Has no As clause, so the String from mgr.Source is returned as Object and converted when
    ''' assigned to inxml. The name goes into the string field grpNme and the permissions into
    ''' netpms.
    ''' </summary>
    Protected Shared Function GetSaveAssGroupXml(ByVal userId As Long, ByVal grpNme As String, ByVal netwPms As Long)
        Dim mgr As New Manager
        mgr.AddTable("info")
        mgr.AddField("usrid")
        mgr.AddField("action") 'Save=3
        mgr.AddField("grpNme")
        mgr.AddField("netpms")
        mgr.AddNew()
        mgr.ValNum("usrid") = userId
        mgr.ValNum("action") = 3
        mgr.ValStr("grpNme") = grpNme
        mgr.ValNum("netpms") = netwPms
        Return mgr.Source
    End Function

    ''' <summary>
    ''' Sends the GetPmsXml request for id 1001 and does not read outXml.
    ''' </summary>
    Public Function GetPms()
        'Needed for some tests

        CheckUsrId()
        Dim inxml As String = GetPmsXml(m_userId, 1001)
        Dim outXml As String = ""
        Dim l As Long
        m_svr.ExecuteProcess(ServerObject.Type.UserAss, inxml, outXml, l)
    End Function

    ''' <summary>
    ''' Builds a single info row with usrid, action 10001 and id.
    ''' </summary>
    Protected Function GetPmsXml(ByVal userid As Long, ByVal id As Long) As String
        Dim mgr As New Manager
        mgr.AddTable("info")
        mgr.AddField("usrid")
        mgr.AddField("action")
        mgr.AddField("id")
        mgr.AddNew()
        mgr.ValNum("usrid") = userid
        mgr.ValNum("action") = 10001
        mgr.ValNum("id") = id
        Return mgr.Source
    End Function

    ''' <summary>
    ''' Action 6 adds every auid to group agid in one request, and the reply's status table must say
    ''' OK. An empty list still sends a request, with no assrel rows.
    ''' </summary>
    Public Sub AddToGrp(ByVal agid As Long, ByVal auids As List(Of Long))
        CheckUsrId()
        Dim inxml As String = GetAssToGrpXml(m_userId, agid, auids)
        Dim outXml As String = ""
        Dim l As Long
        m_svr.ExecuteProcess(ServerObject.Type.UserAss, inxml, outXml, l)
        Dim mgr As New Manager(outXml)
        mgr.SetTable("status")
        CheckStatus(mgr, "OK")
    End Sub

    ''' <summary>
    ''' Copies the array into a List so that both overloads share the list version. An empty array
    ''' sends a request with no rows.
    ''' </summary>
    Public Sub RemoveAtFromGrp(ByVal agid As Long, ByVal atids As Long())
        Dim lst As New List(Of Long)
        For Each l As Long In atids
            lst.Add(l)
        Next
        RemoveAtFromGrp(agid, lst)
    End Sub

    ''' <summary>
    ''' Uses action 9 with one assterm row per id, and the reply must report REMOVED.
    ''' </summary>
    Public Sub RemoveAtFromGrp(ByVal agid As Long, ByVal atlst As List(Of Long))
        CheckUsrId()

        Dim l As Long
        Dim inxml As String = GetRemoveXML(m_userId, agid, atlst)
        Dim outXml As String = ""
        m_svr.ExecuteProcess(ServerObject.Type.UserAss, inxml, outXml, l)
        Dim mgr As New Manager(outXml)
        mgr.SetTable("status")
        CheckStatus(mgr, "REMOVED")
    End Sub

    ''' <summary>
    ''' The info row is filled before assterm is added, because each AddField, AddNew and Val call
    ''' follows the table most recently added.
    ''' </summary>
    Private Function GetRemoveXML(ByVal usrid As Long, ByVal agid As Long, ByVal lst As List(Of Long)) As String
        Dim mgr As New Manager
        mgr.AddTable("info")
        mgr.AddField("usrid")
        mgr.AddField("action")
        mgr.AddField("agid")
        mgr.AddNew()
        mgr.ValNum("usrid") = usrid
        mgr.ValNum("action") = 9
        mgr.ValStr("agid") = agid
        mgr.AddTable("assterm")
        mgr.AddField("atid")
        ' Adds one row per id: ids 5 and 8 give two assterm rows, and duplicates are sent as they
        ' are.
        For Each l As Long In lst
            mgr.AddNew()
            mgr.ValNum("atid") = l
        Next
        Return mgr.Source
    End Function

    ''' <summary>
    ''' The array form converts the ids to a list and delegates to the list overload.
    ''' </summary>
    Public Sub AddAtToGrp(ByVal agid As Long, ByVal atids As Long())
        Dim lst As New List(Of Long)
        For Each l As Long In atids
            lst.Add(l)
        Next
        AddAtToGrp(agid, lst)
    End Sub

    ''' <summary>
    ''' Sends action 7 with assterm rows keyed by atid, whereas AddToGrp sends action 6 with assrel
    ''' rows keyed by auid. The reply status must be OK.
    ''' </summary>
    Public Sub AddAtToGrp(ByVal agid As Long, ByVal atids As List(Of Long))
        CheckUsrId()
        Dim inxml As String = GetAtToGrpXml(m_userId, agid, atids)
        Dim outXml As String = ""
        Dim l As Long
        m_svr.ExecuteProcess(ServerObject.Type.UserAss, inxml, outXml, l)
        Dim mgr As New Manager(outXml)
        mgr.SetTable("status")
        CheckStatus(mgr, "OK")
    End Sub

    ''' <summary>
    ''' Returns Object because it has no As clause. Builds info with action 6 and agid, then one
    ''' assrel row per auid.
    ''' </summary>
    Protected Function GetAssToGrpXml(ByVal userId As Long, ByVal agid As Long, ByVal auidlist As List(Of Long))
        Dim mgr As New Manager
        mgr.AddTable("info")
        mgr.AddField("usrid")
        mgr.AddField("action") 'Save=6
        mgr.AddField("agid")
        mgr.AddNew()
        mgr.ValNum("usrid") = userId
        mgr.ValNum("action") = 6
        mgr.ValStr("agid") = agid
        mgr.AddTable("assrel")
        mgr.AddField("auid")
        For Each l As Long In auidlist
            mgr.AddNew()
            mgr.ValNum("auid") = l
        Next
        Return mgr.Source
    End Function

    ''' <summary>
    ''' Same layout as GetAssToGrpXml, but with action 7 and an assterm table of atid rows, the same
    ''' table that GetRemoveXML sends with action 9.
    ''' </summary>
    Protected Function GetAtToGrpXml(ByVal userId As Long, ByVal agid As Long, ByVal auidlist As List(Of Long))
        Dim mgr As New Manager
        mgr.AddTable("info")
        mgr.AddField("usrid")
        mgr.AddField("action") 'Save=7
        mgr.AddField("agid")
        mgr.AddNew()
        mgr.ValNum("usrid") = userId
        mgr.ValNum("action") = 7
        mgr.ValStr("agid") = agid
        mgr.AddTable("assterm")
        mgr.AddField("atid")
        For Each l As Long In auidlist
            mgr.AddNew()
            mgr.ValNum("atid") = l
        Next
        Return mgr.Source
    End Function

    ''' <summary>
    ''' Unlike the other builders, the group id goes into a second table, RenameG, instead of into
    ''' info.
    ''' </summary>
    Private Function GetRenameGroupXML(ByVal m_userId As Integer, ByVal agid As Long, ByVal newgroupName As String, ByVal netwPms As Long) As String
        Dim mgr As New Manager
        mgr.AddTable("info")
        mgr.AddField("usrid")
        mgr.AddField("action") 'Save=10
        mgr.AddNew()
        mgr.ValNum("usrid") = UserId
        mgr.ValNum("action") = 10
        mgr.AddTable("RenameG")
        mgr.AddField("agid")
        mgr.AddField("newName")
        mgr.AddField("netwPms")
        mgr.AddNew()
        mgr.ValNum("agid") = agid
        mgr.ValStr("newName") = newgroupName
        mgr.ValNum("netwPms") = netwPms
        Return mgr.Source
    End Function

    ''' <summary>
    ''' A fixed snapshot of one reply row, so server changes show only after GetAll is called again.
    ''' GetAss fetches details anew through the owning UserAss on each call.
    ''' </summary>
    Public Class UserAssGroup
        Protected m_id As Long
        Protected m_isPublic As Boolean
        Protected m_name As String
        Protected m_userAss As UserAss

        Public Sub New(ByVal id As Long, ByVal ispublic As Boolean, ByVal name As String, ByVal userAss As UserAss)
            m_id = id
            m_isPublic = ispublic
            m_userAss = userAss
            m_name = name
        End Sub

        Public ReadOnly Property ID() As Long
            Get
                Return m_id
            End Get
        End Property

        Public ReadOnly Property IsPublic() As Boolean
            Get
                Return m_isPublic
            End Get
        End Property

        Public ReadOnly Property Name() As String
            Get
                Return m_name
            End Get
        End Property

        Public Function GetAss() As Ass()
            Return m_userAss.GetDetails(m_id)
        End Function
    End Class

    ''' <summary>
    ''' Holds one row of a group's details, the auid and the ass text, both fixed at construction.
    ''' </summary>
    Public Class Ass
        Protected m_auid As Long
        Protected m_ass As String

        Public Sub New(ByVal auid As Long, ByVal ass As String)
            m_auid = auid
            m_ass = ass
        End Sub

        Public ReadOnly Property AuId() As Long
            Get
                Return m_auid
            End Get
        End Property

        ''' <summary>
        ''' Returns the text read from the reply's ass column.
        ''' </summary>
        Public ReadOnly Property a() As String
            Get
                Return m_ass
            End Get
        End Property
    End Class
End Class
