' Holds a list of downloadable documents, each identified by a member id and carrying version
' dates. Equals compares two lists by their ids only, ignoring order.
Imports IxsaLix.Data.Database


Public Class DownloadMemberList
    Inherits List(Of DownloadMember)
    Public ActiveFlag As Boolean = False
    Public IsNetLoad As Boolean = False
    Public IsUpdate As Boolean = False

    ''' <summary>
    ''' Compares the ids as multisets. Example: {1,2} against {2,1} is True, while {1,1} against
    ''' {1,2} is False, because the second 1 cannot be removed from the other list.
    ''' </summary>
    Public Function Equals(ByRef inLst As DownloadMemberList) As Boolean
        Equals = True
        If Me.Count <> inLst.Count Then Return False
        Dim t1 As List(Of Long) = Me.ToMemList()
        Dim t2 As List(Of Long) = inLst.ToMemList()

        For Each mem As DownloadMember In Me
            If t1.Contains(mem.MemId) Then t1.Remove(mem.MemId)
            If t2.Contains(mem.MemId) Then t2.Remove(mem.MemId)
        Next

        If t1.Count > 0 Or t2.Count > 0 Then Return False
        Return Equals
    End Function
    Public Function ToMemList() As List(Of Long)
        ToMemList = New List(Of Long)
        For Each mem As DownloadMember In Me
            ToMemList.Add(mem.MemId)
        Next

    End Function
    ''' <summary>
    ''' Wraps each id in a DownloadMember with default version dates.
    ''' </summary>
    Public Shared Function FromLongArray(ByVal inLst() As Long) As DownloadMemberList
        FromLongArray = New DownloadMemberList
        For Each Id As Long In inLst
            FromLongArray.Add(New DownloadMember(Id))
        Next
    End Function

End Class
''' <summary>
''' The constructors chain to each other, so every overload starts from the default field values.
''' </summary>
Public Class DownloadMember
    Public MemId As Long = 0
    Public Version As New MemDate
    Public FreeLsUpdate As Boolean = False
    Public LegStatVersion As New MemDate
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal inMemId As Long)
        Me.New()
        MemId = inMemId
    End Sub
    Public Sub New(ByVal inMemId As Long, ByVal inVersion As MemDate)
        Me.New(inMemId)
        Version = inVersion
    End Sub


    ''' <summary>
    ''' Wraps a date. A new instance holds the Never sentinel until a real date is given.
    ''' </summary>
    Public Class MemDate
        Public Shared ReadOnly Property Never As Date
            Get
                Return New DateTime(1899, 1, 1)
            End Get
        End Property
        Public [Date] As Date = MemDate.Never
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal inDate As Date)
            MyBase.New()
            [Date] = inDate
        End Sub

    End Class
End Class
