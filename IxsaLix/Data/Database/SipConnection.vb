Imports System.Text.RegularExpressions

Namespace Data.Database
''' <summary>
''' Kinds of database connection and the rule that tells an Oracle connection string
''' ("user/password@db") from a database file path.
''' </summary>
Public Class SipConnection

    Public Enum ConnectionType
        SQLite
        MySQL
    End Enum

    ''' <summary>
    ''' True, with user, password and database filled in, when inPath has the form
    ''' user/password@db. File paths and ":memory:" never match; the outputs then stay as they are.
    ''' </summary>
    Public Shared Function GetOraPar(ByVal inPath As String, ByRef outUser As String, ByRef outPw As String, ByRef outDb As String) As Boolean
        Dim vMatch As Match = Regex.Match(If(inPath, ""), "^\s*([^/@\\:]+)/([^@]*)@(.+)$")
        If Not vMatch.Success Then Return False
        outUser = vMatch.Groups(1).Value.Trim
        outPw = vMatch.Groups(2).Value
        outDb = vMatch.Groups(3).Value.Trim
        Return True
    End Function

    Public Shared Function IsOraConnection(ByVal inPath As String) As Boolean
        Return GetOraPar(inPath, "", "", "")
    End Function

End Class
End Namespace
