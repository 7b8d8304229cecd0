''' <summary>
''' Extends KeyNameType with last-modified strings, an owner, counts and flags. Both constructors
''' set the string fields to empty text and createUser to zero, and Key is another name for the
''' inherited Id, so writing either changes the other.
''' </summary>
Public Class TypeResult
    Inherits IxsaLix.Types.KeyNameType
    Public lMod As String
    Public lModSvr As String
    Public owner As String
    Public count As Long
    Public pubCount As Long
    Public pms As Long
    Public obs As Boolean
    Public hasPublications As Boolean
    Public createUser As Long
    Sub New()
        lMod = ""
        lModSvr = ""
        owner = ""
        createUser = 0
    End Sub

    Sub New(ByVal inId As Long, ByVal inName As String)
        lMod = ""
        lModSvr = ""
        owner = ""
        createUser = 0

        Me.Id = inId
        Me.Name = inName
    End Sub

    Property Key As Long
        Get
            Return Me.Id
        End Get
        Set(ByVal value As Long)
            Me.Id = value
        End Set
    End Property

End Class
