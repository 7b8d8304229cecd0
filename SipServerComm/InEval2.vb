' Client for evaluation groups, evaluations and their values, sent under
' ServerObject.Type.InEvaluation2. Every request starts in GetXml, which writes an info row with
' the user id and an action code and opens an empty data table. Callers add their own columns and
' one row, and GetResponse sends it and wraps the returned message in a new Manager. Parsers then
' select reply tables (evgroups, evevals, evtogrp, val) and build EvalGroup, Eval and EvalVal
' objects. Each object keeps a reference to this InEval2, so its Update, Delete and Assign calls
' go back through the same connection and user. Changing calls pass the reply to CheckStatus with
' an expected text such as UPDATED or DELETED.
Imports IxsaLix.Data.XML

Public Class InEval2
    Inherits ServerCommClass

    ''' <summary>
    ''' Reuses an existing connection and sets the user for all later requests.
    ''' </summary>
    Public Sub New(ByVal simpleItf As SimpleInterface, ByVal usrId As Integer)
        m_svr = simpleItf
        m_userId = usrId
    End Sub

    ''' <summary>
    ''' Creates its own SimpleInterface and leaves the user unset. Every request passes through
    ''' CheckUsrId in GetXml, so assign UserId before calling anything.
    ''' </summary>
    Public Sub New()
        m_svr = New SimpleInterface
    End Sub

    ''' <summary>
    ''' Read by GetXml on every request, so a change applies to all later calls.
    ''' </summary>
    Public Property UserId() As Long
        Get
            Return m_userId
        End Get
        Set(ByVal value As Long)
            m_userId = value
        End Set
    End Property

#Region "Querys"
    ''' <summary>
    ''' Returns the Manager positioned on the empty data table. Callers must then AddField their
    ''' columns, AddNew one row and fill it, in that order, before GetResponse. The action code
    ''' picks the server operation; for example, 1 lists groups and 101 lists evaluations.
    ''' </summary>
    Protected Function GetXml(ByVal action As Integer) As Manager
        Me.CheckUsrId()

        Dim x As New Manager()

        'Create XML
        x.AddTable("info")
        x.AddField("usrid")
        x.AddField("action")

        x.AddNew()
        x.ValNum("usrid") = Me.m_userId
        x.ValNum("action") = action

        'Add data
        x.AddTable("data")

        Return x
    End Function

    ''' <summary>
    ''' The reply XML arrives in the message argument of ExecuteProcess and is wrapped in a new
    ''' Manager for the parsers.
    ''' </summary>
    Protected Function GetResponse(ByVal xml As Manager) As Manager
        Dim lid As Long
        Dim message As String = ""
        Dim st As String = xml.Source
        Me.m_svr.ExecuteProcess(ServerObject.Type.InEvaluation2, st, message, lid)

        Return New Manager(message)
    End Function

    ''' <summary>
    ''' Action 0 returns groups, evaluations, their links and their values in one reply, which
    ''' ParseDetailsComplete assembles into a tree.
    ''' </summary>
    Public Function GetEvalGroupsComplete() As EvalGroup()
        Dim x As Manager = Me.GetXml(0)
        x = Me.GetResponse(x)

        Return Me.ParseDetailsComplete(x)
    End Function

    ''' <summary>
    ''' Action 1 lists groups only, without their evaluations or values.
    ''' </summary>
    Public Function GetEvalGroups() As EvalGroup()
        Dim x As Manager = Me.GetXml(1)
        x = Me.GetResponse(x)

        Return Me.ParseDetailsGrp(x)
    End Function

    ''' <summary>
    ''' Action 101 lists evaluations from the evevals table.
    ''' </summary>
    Public Function GetEvals() As Eval()
        Dim x As Manager = Me.GetXml(101)
        x = Me.GetResponse(x)

        x.SetTable("evevals")

        Return Me.ParseDetailsEval(x)
    End Function

#End Region

#Region "Modifications"
    ''' <summary>
    ''' The length checks count characters and run before any request, so a 251-character name
    ''' throws without contacting the server. A Nothing name or description throws on Length. parid
    ''' defaults to -1 when no parent is given. The first group parsed from evgroups is returned, so
    ''' a reply with no rows throws IndexOutOfRangeException.
    ''' </summary>
    Public Function CreateEvalGroup(ByVal name As String, ByVal dsc As String, Optional ByVal parid As Long = -1I) As EvalGroup
        If name.Length > 250 Then
            Throw New InvalidOperationException("Name exceeds 250 B")
        End If
        If dsc.Length > 4000 Then
            Throw New InvalidOperationException("Description exceeds 4000 B")
        End If

        Dim x As Manager = Me.GetXml(2)

        x.AddField("parid")
        x.AddField("name")
        x.AddField("dsc")

        x.AddNew()
        x.ValNum("parid") = parid
        x.ValStr("name") = name
        x.ValStr("dsc") = dsc

        x = Me.GetResponse(x)
        x.SetTable("evgroups")
        Dim groups As EvalGroup() = Me.ParseDetailsGrp(x)

        Return groups(0)
    End Function

    ''' <summary>
    ''' Action 102 creates an evaluation, and the first evevals row of the reply becomes the
    ''' returned Eval; an empty reply throws on the index.
    ''' </summary>
    Public Function CreateEval(ByVal name As String, ByVal dsc As String, ByVal canCmt As Boolean) As Eval
        If name.Length > 250 Then
            Throw New InvalidOperationException("Name exceeds 250 B")
        End If
        If dsc.Length > 4000 Then
            Throw New InvalidOperationException("Description exceeds 4000 B")
        End If

        Dim x As Manager = Me.GetXml(102)

        x.AddField("name")
        x.AddField("dsc")
        x.AddField("cancmt")

        x.AddNew()
        x.ValStr("name") = name
        x.ValStr("dsc") = dsc
        x.ValBool("cancmt") = canCmt

        x = Me.GetResponse(x)

        Dim evals As Eval() = Me.ParseDetailsEval(x)

        Return evals(0)
    End Function

    ''' <summary>
    ''' Also uses action 102, with a value-shaped row in which rid 1, parent 0 and pos 0 are fixed.
    ''' The value's name travels in the str column.
    ''' </summary>
    Public Function CreateEvalvalue(ByVal evid As Long, ByVal name As String, ByVal dsc As String, Optional ByVal requireCmt As Boolean = False) As Eval
        If name.Length > 250 Then
            Throw New InvalidOperationException("Name exceeds 250 B")
        End If
        If dsc.Length > 4000 Then
            Throw New InvalidOperationException("Description exceeds 4000 B")
        End If

        Dim x As Manager = Me.GetXml(102)

        x.AddField("rid")
        x.AddField("evid")
        x.AddField("parent")
        x.AddField("pos")
        x.AddField("str")
        x.AddField("dsc")
        x.AddField("requirecmt")

        x.AddNew()
        x.ValNum("rid") = 1I
        x.ValNum("evid") = evid
        x.ValNum("parent") = 0I
        x.ValNum("pos") = 0I
        x.ValStr("str") = name
        x.ValStr("dsc") = dsc
        x.ValBool("requirecmt") = requireCmt

        x = Me.GetResponse(x)
        x.SetTable("evvalues")

        Dim val As Eval

        Return val
    End Function

    ''' <summary>
    ''' Action 104 links an evaluation to a group at a position. The reply's evevals table goes to
    ''' CheckStatus with UPDATED.
    ''' </summary>
    Public Sub AssignEvalToGrp(ByVal evid As Long, ByVal evGrpId As Long, ByVal pos As Long)
        Dim x As Manager = Me.GetXml(104)

        x.AddField("rid")
        x.AddField("id")
        x.AddField("grpid")
        x.AddField("pos")

        x.AddNew()
        x.ValNum("rid") = 1I
        x.ValNum("id") = evid
        x.ValNum("grpid") = evGrpId
        x.ValNum("pos") = pos

        x = Me.GetResponse(x)
        x.SetTable("evevals")

        Me.CheckStatus(x, "UPDATED")
    End Sub
#End Region

#Region "Modifications"

    ''' <summary>
    ''' Action 3 rewrites all fields of a group at once. EvalGroup.Update sends its current name,
    ''' description and parent id through here.
    ''' </summary>
    Public Sub EditEvalGroup(ByVal id As Long, ByVal name As String, ByVal dsc As String, Optional ByVal parid As Long = -1I)
        If name.Length > 250 Then
            Throw New InvalidOperationException("Name exceeds 250 B")
        End If
        If dsc.Length > 4000 Then
            Throw New InvalidOperationException("Description exceeds 4000 B")
        End If

        Dim x As Manager = Me.GetXml(3)

        x.AddField("id")
        x.AddField("parid")
        x.AddField("name")
        x.AddField("dsc")

        x.AddNew()
        x.ValNum("id") = id
        x.ValNum("parid") = parid
        x.ValStr("name") = name
        x.ValStr("dsc") = dsc

        x = Me.GetResponse(x)
        x.SetTable("evgroups")
        Me.CheckStatus(x, "UPDATED")
    End Sub

    ''' <summary>
    ''' Action 103 edits an evaluation, and the status is checked on the eveval table of the reply.
    ''' </summary>
    Public Sub EditEval(ByVal id As Long, ByVal name As String, ByVal dsc As String, ByVal canCmt As Boolean)
        If name.Length > 250 Then
            Throw New InvalidOperationException("Name exceeds 250 B")
        End If
        If dsc.Length > 4000 Then
            Throw New InvalidOperationException("Description exceeds 4000 B")
        End If

        Dim x As Manager = Me.GetXml(103)

        x.AddField("id")
        x.AddField("name")
        x.AddField("dsc")
        x.AddField("cancmt")

        x.AddNew()
        x.ValNum("id") = id
        x.ValStr("name") = name
        x.ValStr("dsc") = dsc
        x.ValBool("canCmt") = canCmt

        x = Me.GetResponse(x)
        x.SetTable("eveval")
        Me.CheckStatus(x, "UPDATED")
    End Sub

    ''' <summary>
    ''' Action 4 sets a parent id, -1 by default. The reply is fetched but its status is not
    ''' checked.
    ''' </summary>
    Public Sub SetEvalParent(ByVal id As Long, Optional ByVal parid As Long = -1I)
        Dim x As Manager = Me.GetXml(4)

        x.AddField("id")
        x.AddField("parid")

        x.AddNew()
        x.ValNum("id") = id
        x.ValNum("parid") = parid

        x = Me.GetResponse(x)
    End Sub

    ''' <summary>
    ''' Action 5 deletes a group and expects DELETED in the evgroups table.
    ''' </summary>
    Public Sub DeleteEvalGrp(ByVal id As Long)
        Dim x As Manager = Me.GetXml(5)

        x.AddField("id")

        x.AddNew()
        x.ValNum("id") = id

        x = Me.GetResponse(x)
        x.SetTable("evgroups")
        Me.CheckStatus(x, "DELETED")
    End Sub

    ''' <summary>
    ''' Action 105 deletes an evaluation, with the status read from evevals.
    ''' </summary>
    Public Sub DeleteEval(ByVal id As Long)
        Dim x As Manager = Me.GetXml(105)

        x.AddField("id")

        x.AddNew()
        x.ValNum("id") = id

        x = Me.GetResponse(x)
        x.SetTable("evevals")
        Me.CheckStatus(x, "DELETED")
    End Sub
#End Region

#Region "Parsing"
    ''' <summary>
    ''' Works because ParseDetailsGrp and ParseDetailsEval each select their own table, so one reply
    ''' is read table by table. Groups and evaluations are first indexed by id. Each evtogrp row
    ''' then links an evaluation to its group, and each val row is attached to its evaluation. A
    ''' link or value whose id was not parsed throws KeyNotFoundException, and a repeated id in
    ''' evgroups or evevals throws on Add.
    ''' </summary>
    Protected Function ParseDetailsComplete(ByVal x As Manager) As EvalGroup()
        Dim grps As New Dictionary(Of Long, EvalGroup)
        Dim evs As New Dictionary(Of Long, Eval)
        Dim eg As EvalGroup

        For Each gr As EvalGroup In Me.ParseDetailsGrp(x)
            grps.Add(gr.Id, gr)
        Next

        Dim e As Eval, et As Eval
        For Each e In Me.ParseDetailsEval(x)
            evs.Add(e.ID, e)
        Next

        x.SetTable("evtogrp")
        Dim grpId As Long, valId As Long, pos As Long
        While Not x.EOF
            grpId = x.ValNum("grpid")
            valId = x.ValNum("evid")
            pos = x.ValNum("pos")

            eg = grps.Item(grpId)
            et = evs.Item(valId)

            eg.AddEval(et)
            x.MoveNext()
        End While

        'Get values
        x.SetTable("val")
        Dim v As Eval, val As EvalVal

        While Not x.EOF
            val = EvalVal.FromXml(x, Me)

            v = evs.Item(val.EvId)
            v.AddVal(val)
            x.MoveNext()
        End While

        Return grps.Values.ToArray()
    End Function

    ''' <summary>
    ''' Selects evgroups itself and builds one EvalGroup per row until EOF.
    ''' </summary>
    Protected Function ParseDetailsGrp(ByVal x As Manager) As EvalGroup()
        x.SetTable("evgroups")
        Dim grps As New List(Of EvalGroup)
        While Not x.EOF
            Dim gr As EvalGroup = EvalGroup.FromXml(x, Me)
            grps.Add(gr)

            x.MoveNext()
        End While

        Return grps.ToArray()
    End Function

    ''' <summary>
    ''' Selects evevals itself, so callers that set that table beforehand get the same result.
    ''' </summary>
    Protected Function ParseDetailsEval(ByVal x As Manager) As Eval()
        'Get values
        x.SetTable("evevals")
        Dim lst As New List(Of Eval)
        While Not x.EOF
            Dim val As Eval = Eval.FromXml(x, Me)
            lst.Add(val)
            x.MoveNext()
        End While
        Return lst.ToArray()
    End Function
#End Region


    ''' <summary>
    ''' Holder that keeps groups in the order they are added.
    ''' </summary>
    Public Class EvalInfo
        Protected m_evalGroups As List(Of EvalGroup)

        Public Sub New()
            m_evalGroups = New List(Of EvalGroup)
        End Sub

        Public Sub AddGrp(ByVal grp As EvalGroup)
            m_evalGroups.Add(grp)
        End Sub

        Public Function GetGrps() As EvalGroup()
            Return m_evalGroups.ToArray()
        End Function

    End Class

    ''' <summary>
    ''' Local copy of a group. The Name, Description and Parent setters only mark m_dirty. Nothing
    ''' reaches the server until Update, and Update sends whether or not anything changed.
    ''' </summary>
    Public Class EvalGroup
        Protected m_eval As InEval2
        Protected m_dirty As Boolean
        Protected m_id As Long
        Protected m_parentId As Long
        Protected m_parent As EvalGroup
        Protected m_name As String
        Protected m_dsc As String
        Protected m_pms As Long
        Protected m_evals As Dictionary(Of Long, Eval)
        Protected m_childGrps As Dictionary(Of Long, EvalGroup)

        ''' <summary>
        ''' When status is given, the row's status column must equal it, or an Exception carrying
        ''' the reply status is thrown. SetDetails clears m_dirty, so a freshly parsed group starts
        ''' clean.
        ''' </summary>
        Public Shared Function FromXml(ByVal xml As Manager, ByVal eval As InEval2, Optional ByVal status As String = Nothing)
            Dim id As Long = xml.ValNum("id")
            Dim parentid As Long = xml.ValNum("parid")
            Dim Name As String = xml.ValStr("name")
            Dim dsc As String = xml.ValStr("dsc")
            Dim pms As Long = xml.ValNum("pms")

            If Not status Is Nothing Then
                Dim replyStatus As String = xml.ValStr("status")
                If replyStatus <> status Then
                    Throw New Exception(replyStatus)
                End If
            End If

            Dim g As New EvalGroup(id, eval)
            g.SetDetails(parentid, Name, dsc, pms)

            Return g
        End Function

        Public Sub New(ByVal id As Long, ByVal eval As InEval2)
            Me.m_id = id
            Me.m_eval = eval
            Me.m_evals = New Dictionary(Of Long, Eval)
            Me.m_childGrps = New Dictionary(Of Long, EvalGroup)
        End Sub

        ''' <summary>
        ''' Skips an evaluation that is already present, so a repeated evtogrp row links it only
        ''' once.
        ''' </summary>
        Public Sub AddEval(ByVal ev As Eval)
            If Not Me.m_evals.ContainsKey(ev.ID) Then
                Me.m_evals.Add(ev.ID, ev)
            End If
        End Sub

        Public ReadOnly Property Id As Long
            Get
                Return Me.m_id
            End Get
        End Property

        Public Property Name() As String
            Get
                Return Me.m_name
            End Get
            Set(value As String)
                Me.m_name = value
                Me.m_dirty = True
            End Set
        End Property

        Public Property Description() As String
            Get
                Return Me.m_dsc
            End Get
            Set(value As String)
                Me.m_dsc = value
                Me.m_dirty = True
            End Set
        End Property

        ''' <summary>
        ''' Copies the parent's id, which Update then sends. Assigning Nothing throws on value.Id.
        ''' </summary>
        Public Property Parent() As EvalGroup
            Get
                Return Me.m_parent
            End Get
            Set(value As EvalGroup)
                Me.m_parentId = value.Id
                Me.m_dirty = True
                Me.m_parent = value
            End Set
        End Property

        Public ReadOnly Property Pms() As Long
            Get
                Return Me.m_pms
            End Get
        End Property

        ''' <summary>
        ''' Loads server values without marking the object dirty; it is called from FromXml.
        ''' </summary>
        Protected Sub SetDetails(ByVal parentid As Long, ByVal name As String, ByVal dsc As String, ByVal pms As Long)
            Me.m_parentId = parentid
            Me.m_name = name
            Me.m_dsc = dsc
            Me.m_pms = pms
            Me.m_dirty = False
        End Sub

        Public Sub Update()
            Me.m_eval.EditEvalGroup(Me.m_id, Me.m_name, Me.m_dsc, Me.m_parentId)
        End Sub

        ''' <summary>
        ''' Sends the link at once; m_evals is not updated, so GetEvals shows the link only after a
        ''' reload.
        ''' </summary>
        Public Sub AssignEval(ByVal ev As Eval, Optional ByVal pos As Long = 0I)
            Me.m_eval.AssignEvalToGrp(ev.ID, Me.m_id, pos)
        End Sub

        ''' <summary>
        ''' After deletion the id becomes -1 and the back-reference is cleared, so a later Update,
        ''' AssignEval or Delete on this object throws NullReferenceException.
        ''' </summary>
        Public Sub Delete()
            Me.m_eval.DeleteEvalGrp(Me.m_id)
            Me.m_id = -1I
            Me.m_eval = Nothing
        End Sub

        Public Function GetChilds() As EvalGroup()
            Return Me.m_childGrps.Values.ToArray()
        End Function

        Public Function GetEvals() As Eval()
            Return Me.m_evals.Values.ToArray()
        End Function
    End Class

    ''' <summary>
    ''' Local evaluation with its tree of values. Top-level values are keyed by id in m_values, and
    ''' nested values hang below them.
    ''' </summary>
    Public Class Eval
        Protected m_eval As InEval2
        Protected m_id As Long
        Protected m_dirty As Boolean
        Protected m_Name As String
        Protected m_dsc As String
        Protected m_cancmt As Boolean
        Protected m_pms As Long

        Protected m_values As Dictionary(Of Long, EvalVal)

        ''' <summary>
        ''' Same pattern as EvalGroup.FromXml: an optional status check, then SetDetails so the
        ''' object starts clean.
        ''' </summary>
        Public Shared Function FromXml(ByVal xml As Manager, ByVal eval As InEval2, Optional ByVal status As String = Nothing)
            Dim id As Long = xml.ValNum("id")
            Dim Name As String = xml.ValStr("name")
            Dim dsc As String = xml.ValStr("dsc")
            Dim canCmt As Boolean = xml.ValBool("cancmt")
            Dim pms As Long = xml.ValNum("pms")

            If Not status Is Nothing Then
                Dim replyStatus As String = xml.ValStr("status")
                If replyStatus <> status Then
                    Throw New Exception(replyStatus)
                End If
            End If

            Dim coll As New Eval(id, eval)
            coll.SetDetails(Name, dsc, canCmt, pms)

            Return coll
        End Function

        Public Sub New(ByVal id As Long, ByVal eval As InEval2)
            Me.m_id = id
            Me.m_eval = eval

            Me.m_values = New Dictionary(Of Long, EvalVal)
        End Sub

        Public ReadOnly Property ID As Long
            Get
                Return Me.m_id
            End Get
        End Property

        Public Property Name() As String
            Get
                Return Me.m_Name
            End Get
            Set(value As String)
                Me.m_Name = value
                Me.m_dirty = True
            End Set
        End Property

        Public Property Description() As String
            Get
                Return Me.m_dsc
            End Get
            Set(value As String)
                Me.m_dsc = value
                Me.m_dirty = True
            End Set
        End Property

        Public Property CanCmt() As Boolean
            Get
                Return Me.m_cancmt
            End Get
            Set(value As Boolean)
                Me.m_cancmt = value
                Me.m_dirty = True
            End Set
        End Property

        Public ReadOnly Property Pms() As Long
            Get
                Return Me.m_pms
            End Get
        End Property

        Protected Sub SetDetails(ByVal name As String, ByVal dsc As String, ByVal cancmt As Boolean, ByVal pms As Long)
            Me.m_Name = name
            Me.m_dsc = dsc
            Me.m_cancmt = cancmt
            Me.m_pms = pms
            Me.m_dirty = False
        End Sub

        ''' <summary>
        ''' Clears the back-reference and sets the id to -1, so this object cannot issue further
        ''' server calls.
        ''' </summary>
        Public Sub Delete()
            Me.m_eval.DeleteEval(m_id)
            Me.m_eval = Nothing
            Me.m_id = -1I
        End Sub

        Public Sub AssignToGroup(ByVal ev As EvalGroup, Optional ByVal pos As Long = 0I)
            Me.m_eval.AssignEvalToGrp(Me.m_id, ev.Id, pos)
        End Sub

        ''' <summary>
        ''' Unlike EvalGroup.Update, sends only when a setter has changed something since parsing or
        ''' since SetDetails.
        ''' </summary>
        Public Sub Update()
            If Me.m_dirty Then
                Me.m_eval.EditEval(Me.m_id, Me.m_Name, Me.m_dsc, Me.m_cancmt)
            End If
        End Sub

        ''' <summary>
        ''' A value whose parent id is above zero goes under the top-level value with that id, which
        ''' must already be present. Any other value is added at top level, where a repeated id
        ''' throws. For example, adding id 7 (parent 0) and then id 9 (parent 7) puts 9 under 7.
        ''' </summary>
        Public Sub AddVal(ByVal val As EvalVal)
            Dim parentId As Long = val.Getparentid()
            If parentId > 0 Then
                Dim x As EvalVal = Me.m_values.Item(parentId)
                x.AddSubValue(val)
            Else
                Me.m_values.Add(val.ID, val)
            End If
        End Sub

        Public Function GetValues() As EvalVal()
            Return Me.m_values.Values.ToArray()
        End Function
    End Class

    ''' <summary>
    ''' One value of an evaluation. Values form a tree through m_subValues, keyed by each child's
    ''' ID.
    ''' </summary>
    Public Class EvalVal
        Protected m_evId As Long
        Protected m_id As Long
        Protected m_eval As InEval2
        Protected m_parId As Long
        Protected m_parValue As EvalVal
        Protected m_pos As Long
        Protected m_name As String
        Protected m_dsc As String
        Protected m_requireCmt As Boolean
        Protected m_subValues As Dictionary(Of Long, EvalVal)

        ''' <summary>
        ''' The parent column is stored only as an id for Eval.AddVal to resolve; m_parValue stays
        ''' unset here.
        ''' </summary>
        Public Shared Function FromXml(ByVal xml As Manager, ByVal eval As InEval2) As EvalVal
            Dim evid As Long = xml.ValNum("evid")
            Dim id As Long = xml.ValNum("id")
            Dim parentid As Long = xml.ValNum("parent")
            Dim pos As Long = xml.ValNum("pos")
            Dim name As String = xml.ValStr("name")
            Dim dsc As String = xml.ValStr("dsc")
            Dim requirecmt As Boolean = xml.ValBool("requirecmt")

            Dim val As New EvalVal
            val.m_eval = eval
            val.m_evId = evid
            val.m_id = id
            val.m_parId = parentid
            val.m_pos = pos
            val.m_name = name
            val.m_dsc = dsc
            val.m_requireCmt = requirecmt

            Return val
        End Function

        Public Sub New()
            Me.m_subValues = New Dictionary(Of Long, EvalVal)
        End Sub

        Public Property EvId() As Long
            Get
                Return Me.m_evId
            End Get
            Set(value As Long)
                Me.m_evId = value
            End Set
        End Property

        Public Property ID() As Long
            Get
                Return Me.m_id
            End Get
            Set(value As Long)
                Me.m_id = value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return Me.m_name
            End Get
            Set(value As String)
                Me.m_name = value
            End Set
        End Property

        Public Property Description() As String
            Get
                Return Me.m_dsc
            End Get
            Set(value As String)
                Me.m_dsc = value
            End Set
        End Property

        Public Property RequireCmt() As Boolean
            Get
                Return Me.m_requireCmt
            End Get
            Set(value As Boolean)
                Me.m_requireCmt = value
            End Set
        End Property

        Public Function Getparentid() As Long
            Return Me.m_parId
        End Function

        ''' <summary>
        ''' Also registers this value in the parent's sub-values, so setting the same parent twice
        ''' throws on the repeated ID.
        ''' </summary>
        Public Property Parent() As EvalVal
            Get
                Return Me.m_parValue
            End Get
            Set(value As EvalVal)
                Me.m_parValue = value
                Me.m_parValue.m_subValues.Add(Me.ID, Me)
            End Set
        End Property

        Public Function GetSubValues() As EvalVal()
            Return Me.m_subValues.Values.ToArray()
        End Function

        ''' <summary>
        ''' Keyed by ID, so the value's ID must be set first and must be unique among its siblings.
        ''' </summary>
        Public Sub AddSubValue(ByVal val As EvalVal)
            Me.m_subValues.Add(val.ID, val)
        End Sub

    End Class


End Class
