' Describes one sortable column by index, key and caption; Pos stays -1 and Direction Ascending
' until assigned.
Imports System.Windows.Forms
Public Class SortField
  Public Idx As Int32 = 0
  Public Key As Int32 = 0
  Public Text As String = ""
  Public Pos As Int32 = -1
  Public Direction As SortOrder = SortOrder.Ascending
  Sub New()
  End Sub
  Public Sub New(ByVal inIdx As Int32, ByVal inKey As Int32, ByVal inText As String)
    Idx = inIdx
    Key = inKey
    Text = inText
  End Sub
End Class
