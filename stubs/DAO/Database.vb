' Stand-in for the Database of Microsoft's DAO object library, which can't be had here.
Imports IxsaLix.Data.Database

''' <summary>
''' An open database file and its table definitions.
''' </summary>
Public Class Database

    Private meCn As New Connector
    Private meTableDefs As TableDefs

    Friend Sub New(ByVal path As String)
        Dim ex As Exception = Nothing
        If Not meCn.Connect(path, ex) Then Throw If(ex, New IO.IOException("Cannot open " & path))
        meTableDefs = New TableDefs(meCn)
    End Sub

    Public ReadOnly Property TableDefs As TableDefs
        Get
            Return meTableDefs
        End Get
    End Property

    ''' <summary>
    ''' A new table definition, made a table by TableDefs.Append.
    ''' </summary>
    Public Function CreateTableDef(ByVal name As String) As TableDef
        Return New TableDef(name)
    End Function

    Public Sub Close()
        meCn.Close()
    End Sub

End Class
