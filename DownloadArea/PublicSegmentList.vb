' Loads the public segments from the server and arranges them as a parent/child tree, then fetches
' the filter details on a background thread. Init runs the whole sequence: saved searches first,
' then the segment XML into two dictionaries, then tree building, then the asynchronous detail
' load, which raises DetailsSet when FilterList and SearchList are ready. Once a Segment has been
' loaded, changing its comment, description, search or filter sets a dirty flag and raises an
' event. The list handles that event by resolving the new Search or Filter object and sending the
' changed details to the server with UpdateSegmentDetails, which then clears the flags.
Imports IxsaLix.Data.XML
Imports IxsaLix.Types.Search
Imports IxsaLix.Helpers.Conversion
Public Class PublicSegmentList

#Region "Segments"
    Public Event DetailsSet()
    ''' <summary>
    ''' One segment node; each instance sits in both the flat SegmentList and, via Parent/Segments,
    ''' the tree.
    ''' </summary>
    Public Class Segment
        Public Event TitleCmtDscChanged(ByVal sgt As Segment)
        Public Event SearchChanged(ByVal sgt As Segment)
        Public Event FilterChanged(ByVal sgt As Segment)

        Public Id As Long
        Public ParId As Long
        Public Parent As Segment
        Public Name As String
        Public LastModUserId As Long
        Public LastModTime As Date
        Public FamilyCount As Long
        Public Search As IxsaLix.Types.Search.Object
        Public Filter As SegmentFilter
        Public Segments As New SegmentCollection
        ''' <summary>
        ''' False while the object is filled from XML so the initial setter calls neither flag
        ''' changes nor raise events.
        ''' </summary>
        Public RecordChanges As Boolean
        Public IsTitleCmtDscChanged As Boolean
        Public IsSearchChanged As Boolean
        Public IsFilterChanged As Boolean

        Private meComment As String
        Private meDescription As String
        Private meFilterId As Long
        Private meSearchId As Long

        Public Property Comment() As String
            Get
                Return meComment
            End Get
            Set(ByVal value As String)
                meComment = value
                SetTitleCmtDscChanged()
            End Set
        End Property

        Public Property Description() As String
            Get
                Return meDescription
            End Get
            Set(ByVal value As String)
                meDescription = value
                SetTitleCmtDscChanged()
            End Set
        End Property

        Public Property FilterId() As Long
            Get
                Return meFilterId
            End Get
            Set(ByVal Value As Long)
                meFilterId = Value
                SetFilterChanged()
            End Set
        End Property

        Public Property SearchId() As Long
            Get
                Return meSearchId
            End Get
            Set(ByVal Value As Long)
                meSearchId = Value
                SetSearchChanged()
            End Set
        End Property

        ''' <summary>
        ''' The flag stays set until UpdateSegmentDetails sends the change and clears it.
        ''' </summary>
        Private Sub SetTitleCmtDscChanged()
            If RecordChanges Then
                IsTitleCmtDscChanged = True
                RaiseEvent TitleCmtDscChanged(Me)
            End If
        End Sub

        Private Sub SetSearchChanged()
            If RecordChanges Then
                IsSearchChanged = True
                RaiseEvent SearchChanged(Me)
            End If
        End Sub

        Private Sub SetFilterChanged()
            If RecordChanges Then
                IsFilterChanged = True
                RaiseEvent FilterChanged(Me)
            End If
        End Sub

    End Class

    ''' <summary>
    ''' Returns the server table id for the segment and fills the two counts through ByRef. If the
    ''' XML is invalid or has no "info" table, it returns 0 and leaves the counts unchanged.
    ''' </summary>
    Public Shared Function GetSvrTabFromSgt(ByVal sgtId As Long, ByVal withWholeFam As Boolean, Optional ByRef maxCount As Long = 0, Optional ByRef unreadCount As Long = 0) As Long
        Dim XmlMng As New Manager(MeGlob.Glob.Server.GetSvrTabFromSgt(sgtId, withWholeFam))
        If XmlMng.IsValid AndAlso XmlMng.SetTable("info") Then
            maxCount = XmlMng.ValNum("max")
            unreadCount = XmlMng.ValNum("unread")
            Return XmlMng.ValNum("svrTabId")
        End If
        Return 0
    End Function

    Public Function GetSegmentPatents(ByVal sgtId As Long) As String
        Return MeGlob.Glob.Server.GetPublicSegmentPatents(sgtId)
    End Function

    Public Function MemIdToSegment(ByVal sgtId As Long, ByVal mIds() As Long) As Boolean
        Return MeGlob.Glob.Server.SetMemIdToPublicSegment(sgtId, mIds)
    End Function

    ''' <summary>
    ''' Sends all three dirty flags with the current values so the server can choose which fields to
    ''' write. Ids not in SegmentList are ignored, and the flags are cleared only after the server
    ''' call returns.
    ''' </summary>
    Public Sub UpdateSegmentDetails(ByVal sgtId As Long)
        If SegmentList.ContainsKey(sgtId) Then
            Dim SgtToUpdate As Segment = SegmentList(sgtId)
            MeGlob.Glob.Server.SetPublicSegmentDetails(sgtId, False, SgtToUpdate.IsTitleCmtDscChanged, SgtToUpdate.IsFilterChanged, SgtToUpdate.IsSearchChanged, _
                                                   SgtToUpdate.Name, SgtToUpdate.Comment, SgtToUpdate.Description, SgtToUpdate.FilterId, SgtToUpdate.SearchId)
            SgtToUpdate.IsTitleCmtDscChanged = False
            SgtToUpdate.IsSearchChanged = False
            SgtToUpdate.IsFilterChanged = False
        End If
    End Sub

    Public Class SegmentFilter
        Public Id As Long
        Public Name As String = ""

        Public Sub New()

        End Sub
    End Class

    Public Class SegmentCollection
        Inherits Dictionary(Of Long, Segment)

    End Class

    ''' <summary>
    ''' After CreateTree this holds only the root segments; children are moved into their parent's
    ''' Segments.
    ''' </summary>
    Public Segments As New SegmentCollection
    ''' <summary>
    ''' Flat lookup of every loaded segment by Id; unlike Segments it is not changed by tree
    ''' building.
    ''' </summary>
    Public SegmentList As New SegmentCollection
    ''' <summary>
    ''' False while the background detail load runs; set true just before DetailsSet is raised.
    ''' </summary>
    Public DetailsReady As Boolean = False
    Public FilterList As New Hashtable
    Public SearchList As New Hashtable

    Public Sub Init()
        CreateSegmentList()
    End Sub

    ''' <summary>
    ''' XMLToList must run before CreateTree because the tree is built from the flat dictionaries.
    ''' SetDetails returns at once, so FilterList may not be ready when Init returns.
    ''' </summary>
    Private Sub CreateSegmentList()
        SearchList = GetSavedSearchList()
        Dim XmlList As String = GetXMLTreeFromSvr()
        XMLToList(XmlList)
        CreateTree()
        SetDetails()
    End Sub

    Private detailThread As System.Threading.Thread
    ''' <summary>
    ''' Any detail load still running is aborted before a fresh thread is created, so only the
    ''' latest load raises DetailsSet.
    ''' </summary>
    Private Sub SetDetailThread()
        If detailThread IsNot Nothing Then
            If detailThread.IsAlive Then
                detailThread.Abort()
            End If
            detailThread = Nothing
        End If
        detailThread = New System.Threading.Thread(AddressOf SetDetailsInThread)
    End Sub

    Private Sub SetDetails()
        SetDetailThread()
        detailThread.Start()
    End Sub

    ''' <summary>
    ''' Returns the Id of the first root found when enumerating Segments, or 0 when there are no
    ''' segments.
    ''' </summary>
    Private Function GetTopSegmentId() As Long
        For Each Sgmnt As Segment In Segments.Values
            Return Sgmnt.Id
        Next
        Return 0
    End Function

    ''' <summary>
    ''' FilterList is replaced only when the response has a "fltnet" table; otherwise the previous
    ''' filters are kept. Both lists then get a "None" entry at key 0, unless the server already
    ''' supplied an entry with that key.
    ''' </summary>
    Private Sub SetDetailsInThread()
        Dim details As String = GetSegmentDetails(GetTopSegmentId())
        Dim mng As New Manager(details)
        Dim Filter As SegmentFilter
        Dim srchObj As New IxsaLix.Types.Search.Object

        DetailsReady = False
        If mng.IsValid AndAlso mng.SetTable("fltnet") Then
            FilterList = New Hashtable
            While Not mng.EOF
                Filter = New SegmentFilter
                Filter.Id = mng.ValNum("filterid")
                Filter.Name = mng.ValStr("name")
                ' Hashtable.Add throws if two rows carry the same filter id.
                FilterList.Add(Filter.Id, Filter)
                mng.MoveNext()
            End While
        End If

        srchObj.id = 0
        srchObj.name = "None"
        If Not SearchList.ContainsKey(srchObj.id) Then
            SearchList.Add(srchObj.id, srchObj)
        End If
        Filter = New SegmentFilter
        Filter.Id = 0
        Filter.Name = "None"
        If Not FilterList.ContainsKey(Filter.Id) Then
            FilterList.Add(Filter.Id, Filter)
        End If
        DetailsReady = True
        ' Raised on the worker thread, so UI handlers must marshal back to the UI thread
        ' themselves.
        RaiseEvent DetailsSet()
    End Sub

    ''' <summary>
    ''' Removing before adding leaves exactly one subscription per event, even if this is called
    ''' twice for the same segment.
    ''' </summary>
    Private Sub SetSegmentHandlers(ByVal sgt As Segment)
        RemoveHandler sgt.TitleCmtDscChanged, AddressOf Segment_TitleCmtDscChanged
        RemoveHandler sgt.SearchChanged, AddressOf Segment_SearchChanged
        RemoveHandler sgt.FilterChanged, AddressOf Segment_FilterChanged
        AddHandler sgt.TitleCmtDscChanged, AddressOf Segment_TitleCmtDscChanged
        AddHandler sgt.SearchChanged, AddressOf Segment_SearchChanged
        AddHandler sgt.FilterChanged, AddressOf Segment_FilterChanged
    End Sub

    Private Sub Segment_TitleCmtDscChanged(ByVal sgt As Segment)
        UpdateSegmentDetails(sgt.Id)
    End Sub

    Private Sub Segment_SearchChanged(ByVal sgt As Segment)
        ' For an unknown id, Search keeps its previous object, but the new id is still sent to the
        ' server.
        If SearchList.ContainsKey(sgt.SearchId) Then
            sgt.Search = SearchList(sgt.SearchId)
        End If
        UpdateSegmentDetails(sgt.Id)
    End Sub

    Private Sub Segment_FilterChanged(ByVal sgt As Segment)
        If FilterList.ContainsKey(sgt.FilterId) Then
            sgt.Filter = FilterList(sgt.FilterId)
        End If
        UpdateSegmentDetails(sgt.Id)
    End Sub

    ''' <summary>
    ''' Both collections are replaced, and each XML row yields one Segment object shared by both. A
    ''' duplicate id makes Add throw.
    ''' </summary>
    Private Sub XMLToList(ByVal inXml As String)
        Dim XmlMng As New Manager(inXml)
        Dim Sgt As Segment
        Segments = New SegmentCollection
        SegmentList = New SegmentCollection

        If XmlMng.IsValid AndAlso XmlMng.SetTable("sgt") Then
            While Not XmlMng.EOF()
                Sgt = New Segment
                Sgt.Id = XmlMng.ValNum("id")
                Sgt.ParId = XmlMng.ValNum("parid")
                Sgt.Name = XmlMng.ValStr("txt")
                Sgt.Description = XmlMng.ValStr("dsc")
                Sgt.FamilyCount = XmlMng.ValNum("famcnt")
                Sgt.LastModUserId = XmlMng.ValNum("lmoduid")
                Sgt.LastModTime = XmlMng.ValDate("lmodtme")
                Sgt.Comment = XmlMng.ValStr("cmt")
                ' RecordChanges is still false here, so Search and Filter stay unresolved after
                ' loading.
                Sgt.SearchId = XmlMng.ValNum("srchId")
                Sgt.FilterId = XmlMng.ValNum("FilterId")
                Segments.Add(Sgt.Id, Sgt)
                SegmentList.Add(Sgt.Id, Sgt)
                SetSegmentHandlers(Sgt)
                ' Enabled only after every field is set, so loading a segment sends nothing to the
                ' server.
                Sgt.RecordChanges = True
                XmlMng.MoveNext()
            End While
        End If
    End Sub

    ''' <summary>
    ''' Repeats until a full pass over the roots moves no segment under a parent.
    ''' </summary>
    Private Sub CreateTree()
        Do While FindParent()
        Loop
    End Sub

    ''' <summary>
    ''' Moves at most one segment per call and then returns, because removing from Segments inside
    ''' the For Each would invalidate the enumerator. For example, with roots A(1), B(2, parent 1)
    ''' and C(3, parent 2), the first call moves B under A. The second call finds B inside A's
    ''' children and moves C under it, and the third call returns False.
    ''' </summary>
    Private Function FindParent() As Boolean
        For Each Seg As Segment In Segments.Values
            Dim oldParent As Segment = FindParent(Seg, Segments)
            If oldParent IsNot Nothing Then
                Segments.Remove(Seg.Id)
                Seg.Parent = oldParent
                oldParent.Segments.Add(Seg.Id, Seg)
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Depth-first search of sgtList and all descendants for the segment whose Id equals
    ''' inSgt.ParId. A match found in a child's subtree ends the loop on the next iteration, or is
    ''' returned if it came from the last element. Returns Nothing when there is no match.
    ''' </summary>
    Private Function FindParent(ByVal inSgt As Segment, ByVal sgtList As SegmentCollection) As Segment
        Dim Result As Segment = Nothing
        For Each Sgt As Segment In sgtList.Values
            If inSgt.ParId = Sgt.Id Then
                Result = Sgt
            End If
            If Result IsNot Nothing Then
                Exit For
            End If
            Result = FindParent(inSgt, Sgt.Segments)
        Next
        Return Result
    End Function
    Private Function GetSegmentDetails() As String
        Dim Response As String
        Response = MeGlob.Glob.Server.GetPublicSegmentDetails
        Return Response
    End Function
    Private Function GetSegmentDetails(ByVal id As Long) As String
        Dim Response As String
        Response = MeGlob.Glob.Server.GetPublicSegmentDetails(id)
        Return Response
    End Function
    Private Function GetXMLTreeFromSvr() As String
        Dim Response As String
        Response = MeGlob.Glob.Server.GetPublicSegmentList
        Return Response
    End Function
    ''' <summary>
    ''' Keeps only saved searches whose type is Shared_PublicSegment. A Nothing result from the
    ''' search provider becomes an empty table.
    ''' </summary>
    Public Function GetSavedSearchList() As Hashtable
        Dim BadSearchList As New ArrayList
        Dim Result As Hashtable
        Result = MeGlob.Glob.Search.GetSavedSearchList
        If Result Is Nothing Then
            Result = New Hashtable
        End If
        ' Keys are collected first and removed afterwards because a Hashtable cannot be modified
        ' while it is being enumerated.
        For Each Item As DictionaryEntry In Result
            Dim SrchObj As IxsaLix.Types.Search.Object = Item.Value
            If SrchObj.type <> IxsaLix.Types.Search.Location.Shared_PublicSegment Then
                BadSearchList.Add(Item.Key)
            End If
        Next
        For Each BadSrch As Long In BadSearchList
            If Result.ContainsKey(BadSrch) Then
                Result.Remove(BadSrch)
            End If
        Next
        Return Result
    End Function
#End Region
End Class
