Namespace Data.RTF
  ''' <summary>
  ''' Rows of cells; column widths are in twips and the n-th cell of a row lies in the n-th column.
  ''' </summary>
  Public Class Table
    Inherits Element

    Public ReadOnly Property Columns As New IndexedList(Of Column)
    Public ReadOnly Property Rows As New IndexedList(Of Row)

    Public Class Column
      Public ReadOnly Property Width As Integer
      Sub New(ByVal width As Integer)
        Me.Width = width
      End Sub
    End Class

    Public Class Row
      Public ReadOnly Property Cells As New IndexedList(Of Cell)
      ''' <summary>
      ''' Minimum height in twips; 0 lets the row fit its content.
      ''' </summary>
      Public Property Height As Integer
    End Class

    ''' <summary>
    ''' The content is an Element, an array of Elements, or anything else as its text.
    ''' </summary>
    Public Class Cell
      Public ReadOnly Property Elements As New IndexedList(Of Element)
      Sub New(ByVal content As Object)
        If TypeOf content Is Element Then
          Elements.Add(CType(content, Element))
        ElseIf TypeOf content Is IEnumerable(Of Element) Then
          For Each e As Element In CType(content, IEnumerable(Of Element))
            Elements.Add(e)
          Next
        Else
          Elements.Add(New Text(CStr(content)))
        End If
      End Sub
    End Class

    Friend Overrides Function GetRtf() As String
      Dim sb As New System.Text.StringBuilder
      For Each r As Row In Rows.Values
        sb.Append("\trowd\trgaph108")
        If r.Height > 0 Then sb.Append("\trrh" & r.Height)
        Dim x As Integer = 0
        For Each c As Column In Columns.Values
          x += c.Width
          sb.Append("\cellx" & x)
        Next
        For Each c As Cell In r.Cells.Values
          sb.Append("\pard\intbl " & c.Elements.GetRtf() & "\cell ")
        Next
        sb.Append("\row ")
      Next
      Return sb.Append("\pard ").ToString
    End Function
  End Class
End Namespace
