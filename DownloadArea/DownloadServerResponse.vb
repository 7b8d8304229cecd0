''' <summary>
''' Holds the family and member counts, balance and member ids from one server download request.
''' </summary>
Public Class DownloadServerResponse
  Public FamCount As Integer = 0
  Public MemCount As Integer = 0
  Public Balance As Integer = 0

  Public MemList() As Long = {}
End Class
