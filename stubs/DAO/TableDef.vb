' Stand-in for the TableDef of Microsoft's DAO object library, which can't be had here.

''' <summary>
''' A table to link: Connect names the source file (";Database=path", a pwd part is not needed for
''' SQLite), SourceTableName its table.
''' </summary>
Public Class TableDef

    Private meName As String

    Friend Sub New(ByVal name As String)
        meName = name
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return meName
        End Get
    End Property

    Public Property Connect As String = ""
    Public Property SourceTableName As String = ""

End Class
