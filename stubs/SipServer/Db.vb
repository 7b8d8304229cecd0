' Stand-in for the patent server: its database, an in-memory SQLite database filled from SampleData.sql.

''' <summary>
''' One connection for the whole server; the dispatcher runs one request at a time. Values go in as
''' positional parameters (?).
''' </summary>
Public Module Db

    Private meCn As SqliteConnection

    Public Sub Load(sqlFile As String)
        meCn = New SqliteConnection("Data Source=:memory:")
        meCn.Open()
        Exec(IO.File.ReadAllText(sqlFile))
    End Sub

    Private Function Cmd(sql As String, args() As Object) As SqliteCommand
        Dim c As New SqliteCommand(sql, meCn)
        For Each a As Object In args
            c.Parameters.Add(New SqliteParameter() With {.Value = a})
        Next
        Return c
    End Function

    Public Function Exec(sql As String, ParamArray args() As Object) As Integer
        Using c = Cmd(sql, args)
            Return c.ExecuteNonQuery()
        End Using
    End Function

    ''' <summary>
    ''' Runs an INSERT and returns the new row id.
    ''' </summary>
    Public Function Insert(sql As String, ParamArray args() As Object) As Long
        Exec(sql, args)
        Return Num("SELECT last_insert_rowid()")
    End Function

    Public Function Rows(sql As String, ParamArray args() As Object) As List(Of Row)
        Dim res As New List(Of Row)
        Using c = Cmd(sql, args), rd = c.ExecuteReader()
            While rd.Read()
                Dim r As New Row()
                For i As Integer = 0 To rd.FieldCount - 1
                    r(rd.GetName(i)) = If(rd.IsDBNull(i), Nothing, rd.GetValue(i))
                Next
                res.Add(r)
            End While
        End Using
        Return res
    End Function

    ''' <summary>
    ''' The first row, or Nothing.
    ''' </summary>
    Public Function First(sql As String, ParamArray args() As Object) As Row
        Dim rs = Rows(sql, args)
        Return If(rs.Count > 0, rs(0), Nothing)
    End Function

    ''' <summary>
    ''' The first column of the first row as a number; 0 when there is none or it is NULL.
    ''' </summary>
    Public Function Num(sql As String, ParamArray args() As Object) As Long
        Using c = Cmd(sql, args)
            Dim v As Object = c.ExecuteScalar()
            Return If(v Is Nothing OrElse IsDBNull(v), 0, Row.ToNum(CStr(v)))
        End Using
    End Function

    ''' <summary>
    ''' The first column of every row as numbers.
    ''' </summary>
    Public Function Ids(sql As String, ParamArray args() As Object) As List(Of Long)
        Return Rows(sql, args).ConvertAll(Function(r) Row.ToNum(CStr(r.Values(0))))
    End Function

    ''' <summary>
    ''' The time stamp format of the protocol, yyyyMMddHHmmss.
    ''' </summary>
    Public Function Now14() As String
        Return DateTime.Now.ToString("yyyyMMddHHmmss")
    End Function

End Module
