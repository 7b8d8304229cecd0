''' <summary>
''' List of ThreadAbortType that ignores adding an entry already present and removing one that is
''' absent.
''' </summary>
Public Class ThreadAbortList
  Inherits List(Of ThreadAbortType)
  Public Overloads Sub Add(ByVal t As ThreadAbortType)
    If Not Contains(t) Then
      MyBase.Add(t)
    End If
  End Sub
  Public Overloads Sub Remove(ByVal t As ThreadAbortType)
    If Contains(t) Then
      MyBase.Remove(t)
    End If
  End Sub
End Class
