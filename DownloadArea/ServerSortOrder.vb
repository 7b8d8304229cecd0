' Loads and saves the user's sort-column settings as one server option string. GetList merges the
' stored list with the columns the result list currently offers, and Upload writes a collection
' back into the option and sends the options to the server.
Imports SipServerComm
Public Class ServerSortOrder
  Public Shared Function GetList() As SortFieldCollection
    Dim res As New SortFieldCollection
    ' get server list of column keys sequence ordered by direction pos
    Dim sList As SortFieldCollection = StringToList(CType(MeGlob.Glob.Server.Options, ServerOptions).ValStr("ColumnSortDirection"))
    Dim fullColLst As SortFieldCollection = MeGlob.Glob.ResultList.GetSortFields
    ' remove not displayed columns
    Dim lst As New IxsaLix.Collections.SortedList(sList, "Pos", IxsaLix.Collections.SortedList.AttributeType.aInteger)
    Dim sf As SortField = lst.First
    While sf IsNot Nothing
      ' Stored entries whose key is not among the current columns are dropped; matching columns
      ' take the stored Pos and Direction.
      Dim s As SortField = fullColLst.FromColKey(sf.Key)
      If s IsNot Nothing Then
        s.Pos = sf.Pos
        s.Direction = sf.Direction
        res.Add(s)
      End If
      sf = lst.Next
    End While
    ' Columns with no stored entry follow, keeping their own Pos and Direction.
    For Each s As SortField In fullColLst
      If sList.FromColKey(s.Key) Is Nothing Then
        res.Add(s)
      End If
    Next
    Return res
  End Function
  Public Shared Sub Upload(ByVal colLst As SortFieldCollection)
    CType(MeGlob.Glob.Server.Options, ServerOptions).ValStr("ColumnSortDirection") = ListToString(colLst)
    CType(MeGlob.Glob.Server.Options, ServerOptions).Upload()
  End Sub
  Private Shared Function ListToString(ByVal colLst As SortFieldCollection) As String
    Dim s As String = ""
    For Each i As SortField In colLst
      ' Each field becomes "key,pos,direction;", e.g. key 4 at Pos 1 with Descending gives
      ' "4,1,2;", since Descending is 2 in SortOrder.
      s &= i.Key.ToString & "," & i.Pos.ToString & "," & CInt(i.Direction).ToString & ";"
    Next
    Return s
  End Function
  Private Shared Function StringToList(ByVal str As String) As SortFieldCollection
    Dim res As New SortFieldCollection
    If str.Length > 0 Then
      Try
        Dim a() As String = str.Split(";")
        For Each s As String In a
          ' Skips the empty piece left after the trailing semicolon.
          If s.Length > 0 Then
            Dim b() As String = s.Split(",")
            Dim i As New SortField
            i.Key = Convert.ToInt32(b(0))
            i.Pos = Convert.ToInt32(b(1))
            i.Direction = Convert.ToInt32(b(2))
            res.Add(i)
          End If
        Next
      Catch ex As Exception
        ' One malformed entry, such as fewer than three parts or non-numeric text, discards the
        ' whole list instead of keeping the good entries.
        res = New SortFieldCollection()
      End Try
    End If
    Return res
  End Function
End Class
