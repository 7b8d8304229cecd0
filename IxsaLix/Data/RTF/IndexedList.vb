Namespace Data.RTF
  ''' <summary>
  ''' Keys are the 1-based insertion positions; an Element added gets its key as Index.
  ''' </summary>
  Public Class IndexedList(Of T)
    Inherits Dictionary(Of Integer, T)

    Public Overloads Sub Add(ByVal item As T)
      Dim e As Element = TryCast(item, Element)
      If e IsNot Nothing Then e.meIndex = Count + 1
      MyBase.Add(Count + 1, item)
    End Sub

    Friend Function GetRtf() As String
      Dim sb As New System.Text.StringBuilder
      For Each v As T In Values
        sb.Append(DirectCast(CObj(v), Element).GetRtf())
      Next
      Return sb.ToString
    End Function
  End Class
End Namespace
