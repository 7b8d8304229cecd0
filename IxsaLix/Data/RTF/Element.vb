Namespace Data.RTF
  ''' <summary>
  ''' A part of a document or table cell. Index is its 1-based position in the list it was last
  ''' added to.
  ''' </summary>
  Public MustInherit Class Element
    Friend meIndex As Integer

    Public Property Bold As Boolean

    Public ReadOnly Property Index As Integer
      Get
        Return meIndex
      End Get
    End Property

    Friend MustOverride Function GetRtf() As String
  End Class
End Namespace
