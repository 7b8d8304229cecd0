Imports IxsaLix.Data.XML

''' <summary>
''' Member status bits (read, not relevant, ...) of one user, kept per member id. Changes made
''' through Item and Add(ids, stat) are sent by Upload; Add(.., onlySet:=True) and Subtract change
''' only the local copy, for states that came from the server.
''' Request (SBOMemStat): info{usrid, action} with action 1 + memlist[mid] to read, answered by
''' statList[memid, stat]; action 2 + statList[memid, stat] to write.
''' </summary>
Public Class ServerMemStat

    Private meUsrId As Long
    Private meSvr As SimpleInterface
    Private meStat As New Dictionary(Of Long, Long)
    Private meChanged As New List(Of Long)

    Public Sub New(ByVal usrId As Long, ByVal simpleItf As SimpleInterface)
        meUsrId = usrId
        meSvr = simpleItf
    End Sub

    ''' <summary>
    ''' An unknown member reads as 0. Setting marks the member for Upload.
    ''' </summary>
    Default Public Property Item(ByVal memId As Long) As Long
        Get
            If meStat.ContainsKey(memId) Then Return meStat(memId)
            Return 0
        End Get
        Set(ByVal value As Long)
            meStat(memId) = value
            If Not meChanged.Contains(memId) Then meChanged.Add(memId)
        End Set
    End Property

    Public Function ContainsKey(ByVal memId As Long) As Boolean
        Return meStat.ContainsKey(memId)
    End Function

    ''' <summary>
    ''' Gives every member the status stat, to be uploaded.
    ''' </summary>
    Public Sub Add(ByVal memIds() As Long, ByVal stat As Long)
        For Each memId As Long In memIds
            Item(memId) = stat
        Next
    End Sub

    ''' <summary>
    ''' Sets the bits of stat on the member (registering it when unknown). With onlySet the change
    ''' stays local and is not uploaded.
    ''' </summary>
    Public Sub Add(ByVal memId As Long, ByVal stat As Long, ByVal onlySet As Boolean)
        If onlySet Then
            meStat(memId) = Item(memId) Or stat
        Else
            Item(memId) = Item(memId) Or stat
        End If
    End Sub

    ''' <summary>
    ''' Clears the bits of stat on the local copy only.
    ''' </summary>
    Public Sub Subtract(ByVal memId As Long, ByVal stat As Long)
        If meStat.ContainsKey(memId) Then meStat(memId) = meStat(memId) And Not stat
    End Sub

    ''' <summary>
    ''' Reads the status of the members from the server. Members not in the answer keep what they
    ''' have; pending local changes are not overwritten.
    ''' </summary>
    Public Sub Download(ByVal memIds() As Long)
        Dim x As Manager = CreateXml(1)
        Dim res As String = ""
        x.AddTable("memlist") : x.AddField("mid")
        For Each memId As Long In memIds
            x.AddNew() : x.ValNum("mid") = memId
        Next
        If meSvr.ExecuteProcess(ServerObject.Type.SBOMemStat, x.Source, res) Then
            Dim r As New Manager(res)
            If r.IsValid AndAlso r.SetTable("statList") Then
                While Not r.EOF
                    If Not meChanged.Contains(r.ValNum("memid")) Then meStat(r.ValNum("memid")) = r.ValNum("stat")
                    r.MoveNext()
                End While
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sends the changed members; they stay marked when the server refuses.
    ''' </summary>
    Public Sub Upload()
        If meChanged.Count = 0 Then Return
        Dim ids() As Long = meChanged.ToArray()
        Dim x As Manager = CreateXml(2)
        x.AddTable("statList") : x.AddField("memid") : x.AddField("stat")
        For Each memId As Long In ids
            x.AddNew() : x.ValNum("memid") = memId : x.ValNum("stat") = meStat(memId)
        Next
        If meSvr.ExecuteProcess(ServerObject.Type.SBOMemStat, x.Source, "") Then
            For Each memId As Long In ids
                meChanged.Remove(memId)
            Next
        End If
    End Sub

    Private Function CreateXml(ByVal action As Integer) As Manager
        Dim x As New Manager()
        x.AddTable("info") : x.AddField("usrid") : x.AddField("action") : x.AddNew()
        x.ValNum("usrid") = meUsrId : x.ValNum("action") = action
        Return x
    End Function

End Class
