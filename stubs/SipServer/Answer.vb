' Stand-in for the patent server: writes an answer in the client's table XML (TagValue layout, no XML declaration).
Imports System.Security

Public Class Answer

    Private ReadOnly meSb As New StringBuilder("<SipRoot SipVersion=""1"">")
    Private meTab As String = Nothing

    ''' <summary>
    ''' Starts a table; the rows added next go into it.
    ''' </summary>
    Public Function Table(name As String) As Answer
        CloseTab()
        meTab = name
        meSb.Append("<" & name & " TabVersion=""1"">")
        Return Me
    End Function

    ''' <summary>
    ''' Adds a row from pairs of field name and value.
    ''' </summary>
    Public Function Add(ParamArray nameVal() As Object) As Answer
        meSb.Append("<Row>")
        For i As Integer = 0 To nameVal.Length - 2 Step 2
            Field(CStr(nameVal(i)), nameVal(i + 1))
        Next
        meSb.Append("</Row>")
        Return Me
    End Function

    Public Function AddRow(r As Row) As Answer
        meSb.Append("<Row>")
        For Each kv In r
            Field(kv.Key, kv.Value)
        Next
        meSb.Append("</Row>")
        Return Me
    End Function

    ''' <summary>
    ''' Adds a table holding the rows of a query; the fields are named by its columns.
    ''' </summary>
    Public Function Query(name As String, sql As String, ParamArray args() As Object) As Answer
        Table(name)
        For Each r In Db.Rows(sql, args)
            AddRow(r)
        Next
        Return Me
    End Function

    Private Sub Field(name As String, v As Object)
        Dim s As String
        If TypeOf v Is Boolean Then
            s = If(CBool(v), "true", "false")
        Else
            s = Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)
        End If
        meSb.Append("<" & name & ">" & SecurityElement.Escape(s) & "</" & name & ">")
    End Sub

    Private Sub CloseTab()
        If meTab IsNot Nothing Then meSb.Append("</" & meTab & ">")
        meTab = Nothing
    End Sub

    Public Overrides Function ToString() As String
        CloseTab()
        Return meSb.ToString() & "</SipRoot>"
    End Function

End Class
