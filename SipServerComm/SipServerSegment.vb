' Holds one segment of the server tree: its Id and parent ParId, Pms, name, description, comment,
' family count, last-change user and time, linked filter and search ids, and four flags. Clone
' copies each field listed here into a new instance. Every field is a Long, Boolean, DateTime or
' String, so the copy shares no mutable state with the original.
Partial Public Class SipServerSegment
    ' Base segment info

    Public Id As Long
    Public ParId As Long

    Public Pms As Long

    Public Name As String
    Public FamilyCount As Long
    Public LastModUserId As Long
    Public LastModTime As DateTime
    Public Comment As String
    Public Description As String
    Public FilterId As Long
    Public SearchId As Long

    Public IsObservated As Boolean
    Public IsGarbageCollector As Boolean
    Public IsTopLevel As Boolean
    Public IsMyFolder As Boolean

    Public Sub New()
    End Sub

    Public Sub New(ByVal inId As Long, ByVal inParId As Long, ByVal inName As String, ByVal inDescription As String)
        Id = inId : ParId = inParId : Name = inName : Description = inDescription
    End Sub

    Public Function Clone() As SipServerSegment
        Dim newSeg As New SipServerSegment
        newSeg.Id = Id
        newSeg.ParId = ParId
        newSeg.Pms = Pms
        newSeg.Name = Name

        newSeg.Description = Description
        newSeg.FamilyCount = FamilyCount
        newSeg.LastModUserId = LastModUserId
        newSeg.LastModTime = LastModTime
        newSeg.Comment = Comment
        newSeg.SearchId = SearchId
        newSeg.FilterId = FilterId
        newSeg.IsGarbageCollector = IsGarbageCollector
        newSeg.IsObservated = IsObservated
        newSeg.IsMyFolder = IsMyFolder
        newSeg.IsTopLevel = IsTopLevel
        Return newSeg
    End Function
End Class
