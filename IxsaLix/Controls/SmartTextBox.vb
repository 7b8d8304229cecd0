Namespace Controls
  ''' <summary>
  ''' While the user types, the word before the caret (back to a stop character) is offered for
  ''' completion: GetDropDownItems gives the suggestions, ShowDropDown lists them under the box,
  ''' and a chosen one replaces the word.
  ''' </summary>
  Public Class SmartTextBox
    Inherits SipFlatTextBox

    Protected dropDownList As New ContextMenuStrip With {.ShowImageMargin = False}
    Private meInserting As Boolean

    ''' <summary>
    ''' The suggestions for the word being typed; none here.
    ''' </summary>
    Protected Overridable Function GetDropDownItems(ByVal inText As Object) As String()
      Return New String() {}
    End Function

    Protected Overridable Sub ShowDropDown(ByVal inItemList() As String)
      dropDownList.Items.Clear()
      For Each s As String In inItemList
        dropDownList.Items.Add(s, Nothing, AddressOf Item_Click)
      Next
      dropDownList.Show(Me, New Point(0, Height))
    End Sub

    ''' <summary>
    ''' Parentheses and control characters (line breaks, tabs) end a word.
    ''' </summary>
    Protected Overridable Function IsStopChar(ByVal c As Char) As Boolean
      Return c = "("c OrElse c = ")"c OrElse Char.IsControl(c)
    End Function

    Private Function WordStart() As Integer
      Dim s As Integer = SelectionStart
      Do While s > 0 AndAlso Not IsStopChar(Text(s - 1))
        s -= 1
      Loop
      Return s
    End Function

    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
      MyBase.OnTextChanged(e)
      If meInserting OrElse Not ContainsFocus Then Return
      Dim s As Integer = WordStart()
      Dim items() As String = If(SelectionStart > s, GetDropDownItems(Text.Substring(s, SelectionStart - s)), New String() {})
      If items.Length > 0 Then
        ShowDropDown(items)
      Else
        dropDownList.Close()
      End If
    End Sub

    Private Sub Item_Click(ByVal sender As Object, ByVal e As EventArgs)
      Dim pos As Integer = SelectionStart, s As Integer = WordStart()
      SelectionStart = s
      SelectionLength = pos - s
      meInserting = True
      SelectedText = CType(sender, ToolStripItem).Text
      meInserting = False
      Focus()
    End Sub
  End Class
End Namespace
