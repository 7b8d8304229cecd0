Imports IxsaLix.Types
Imports SipServerComm

Namespace SipServerTree
''' <summary>
''' The pool of segment trees: the user's public segments from the server (ids from 100000000 on)
''' and the local segments of the portable database, shown in tree windows keyed by a number
''' (1 the plain tree, 2 and up assign trees). The segments a patent belongs to are marked in
''' every tree.
''' </summary>
Public Class Itf

    Private ReadOnly meUser As User
    Private ReadOnly meExtOptions As INavOptions.ExtendedInterface
    Private ReadOnly meTrees As New SortedDictionary(Of Long, FormServerTreeView)
    Private meSegments As Dictionary(Of Long, SipServerSegment)
    Friend ReadOnly Marked As New HashSet(Of Long)
    Friend Locked As Boolean
    Friend ReadOnly Search As SearchArea.Itf

    Public Sub New(ByVal usr As User, ByVal options As ServerUserOptions, ByVal extOptions As INavOptions.ExtendedInterface, ByVal searchObject As SearchArea.Itf)
        meUser = usr
        meExtOptions = extOptions
        Search = searchObject
    End Sub

    Friend ReadOnly Property User As User
        Get
            Return meUser
        End Get
    End Property

    ''' <summary>
    ''' All segments by id, read on first use: the server's tree and the portable database's.
    ''' </summary>
    Friend ReadOnly Property Segments As Dictionary(Of Long, SipServerSegment)
        Get
            If meSegments Is Nothing Then
                meSegments = New SipServerTreeSegment(New SimpleInterface).GetSegmentList(meUser.Id)
                For Each s As SipServerSegment In LocalSegments()
                    meSegments(s.Id) = s
                Next
            End If
            Return meSegments
        End Get
    End Property

    ''' <summary>
    ''' The segments of the portable database (SgtTerm in SgtHry, below 100000000) with their
    ''' family counts; none without a portable database.
    ''' </summary>
    Private Function LocalSegments() As List(Of SipServerSegment)
        Dim res As New List(Of SipServerSegment)
        Dim path As String = If(meExtOptions Is Nothing, "", meExtOptions.InavPortableDbPath)
        Dim db As New IxsaLix.Data.Database.Connector
        If path = "" OrElse Not db.Connect(path) Then Return res
        Dim rs = db.GetRecordSet("SELECT t.Id, h.ParId, t.Txt, (SELECT count(DISTINCT f.FamId) FROM FamSgt f WHERE f.SgtId = t.Id) AS FamCnt FROM SgtTerm t JOIN SgtHry h ON h.Id = t.Id WHERE t.Id < 100000000")
        While rs.ReadNext()
            res.Add(New SipServerSegment(rs.ValNum("Id"), rs.ValNum("ParId"), rs.ValStr("Txt"), "") With {.FamilyCount = rs.ValNum("FamCnt"), .Pms = 15})
        End While
        db.Close()
        Return res
    End Function

    ''' <summary>
    ''' The tree window of that key; Nothing when there is none.
    ''' </summary>
    Public ReadOnly Property Tree(ByVal key As Long) As FormServerTreeView
        Get
            Return If(meTrees.ContainsKey(key), meTrees(key), Nothing)
        End Get
    End Property

    Public Function ContainsTree(ByVal key As Integer) As Boolean
        Return meTrees.ContainsKey(key)
    End Function

    Public Sub CreateTree(ByVal isAssign As Boolean, ByVal key As Integer)
        Dim t As New FormServerTreeView(Me, isAssign)
        AddHandler t.FormClosed, Sub() meTrees.Remove(key)
        meTrees(key) = t
        t.Fill()
    End Sub

    Public ReadOnly Property GetTreeKeys As Long()
        Get
            Return meTrees.Keys.ToArray
        End Get
    End Property

    ''' <summary>
    ''' The segment selected in the first tree (by key) that has one; -1 when none has.
    ''' </summary>
    Public ReadOnly Property GetSelectedSegmentId As Integer
        Get
            Dim t = meTrees.Values.FirstOrDefault(Function(x) x.SelectedId > 0)
            Return If(t Is Nothing, -1, CInt(t.SelectedId))
        End Get
    End Property

    Public Function GetSegment(ByVal sgtId As Long) As SipServerSegment
        Return If(Segments.ContainsKey(sgtId), Segments(sgtId), Nothing)
    End Function

    Public Function GetSegmentTitle(ByVal sgtId As Long) As String
        Dim s As SipServerSegment = GetSegment(sgtId)
        Return If(s Is Nothing, "", s.Name)
    End Function

    Public Function GetVisibleFormCount() As Integer
        Return meTrees.Values.Where(Function(t) t.Visible).Count()
    End Function

    Public Sub AddSegmentSelection(ByVal sgtIds As Long())
        SyncLock Marked
            Marked.UnionWith(sgtIds)
        End SyncLock
        ShowMarks()
    End Sub

    Public Sub RemSegmentSelection(ByVal sgtIds As Long())
        SyncLock Marked
            Marked.ExceptWith(sgtIds)
        End SyncLock
        ShowMarks()
    End Sub

    ''' <summary>
    ''' Marks exactly these segments (those of the patent shown); may be called from any thread.
    ''' </summary>
    Public Sub SetSegmentSelection(ByVal sgtIds As Long())
        SyncLock Marked
            Marked.Clear()
        End SyncLock
        AddSegmentSelection(sgtIds)
    End Sub

    Private Sub ShowMarks()
        For Each t As FormServerTreeView In meTrees.Values.ToArray
            t.ShowMarks()
        Next
    End Sub

    ''' <summary>
    ''' While locked, clicks on segments are ignored (a segment is being loaded).
    ''' </summary>
    Public Sub LockSegmentClick(ByVal locked As Boolean)
        Me.Locked = locked
    End Sub

    ''' <summary>
    ''' Reads one segment again (a server segment from the server, a local one with the portable
    ''' database) and shows it anew in every tree.
    ''' </summary>
    Public Sub UpdateSegment(ByVal sgtId As Long)
        Dim s As SipServerSegment
        If sgtId >= 100000000 Then
            s = New SipServerTreeSegment(New SimpleInterface).GetSingleSegment(meUser.Id, sgtId, False)
        Else
            s = LocalSegments().FirstOrDefault(Function(x) x.Id = sgtId)
        End If
        If s Is Nothing OrElse s.Id <> sgtId Then Return
        Segments(sgtId) = s
        For Each t As FormServerTreeView In meTrees.Values
            t.UpdateNode(s)
        Next
    End Sub

    ''' <summary>
    ''' Reads all segments again (e.g. after another portable database was opened) and refills the
    ''' trees.
    ''' </summary>
    Public Sub Refresh()
        meSegments = Nothing
        For Each t As FormServerTreeView In meTrees.Values
            t.Fill()
        Next
    End Sub

    ''' <summary>
    ''' A criterion on all public segments of the server (the network search).
    ''' </summary>
    Friend Function GetAllSegmentsXml() As String
        Dim sgts = Segments.Values.Where(Function(s) s.Id >= 100000000).ToList
        Return SearchArea.SBPublicSegment.CreateXml(String.Join(",", sgts.Select(Function(s) s.Id)), String.Concat(sgts.Select(Function(s) s.Id & "#" & s.Name & "##")), 0)
    End Function

End Class
End Namespace
