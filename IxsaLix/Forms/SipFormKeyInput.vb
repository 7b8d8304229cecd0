Namespace Forms
  ''' <summary>
  ''' The key combinations a form listens for. Forms that share one instance all report the
  ''' combinations registered on it, whichever of them had the key.
  ''' </summary>
  Public Class SipFormKeyInput
    Public Event KeyCombinationPressed(ByVal k As KeyCombination)

    Private meList As New List(Of KeyCombination)

    Public Class KeyCombination
      Public ReadOnly Property Modifier As Keys
      Public ReadOnly Property Key As Keys

      Sub New(ByVal modifier As Keys, ByVal key As Keys)
        Me.Modifier = modifier
        Me.Key = key
      End Sub
    End Class

    Public Sub Add(ByVal k As KeyCombination)
      meList.Add(k)
    End Sub

    ''' <summary>
    ''' Raises KeyCombinationPressed for the first registered combination whose modifiers and key
    ''' equal keyData, and tells whether there was one.
    ''' </summary>
    Public Function Input(ByVal keyData As Keys) As Boolean
      For Each k As KeyCombination In meList
        If k.Modifier = (keyData And Keys.Modifiers) AndAlso k.Key = (keyData And Keys.KeyCode) Then
          RaiseEvent KeyCombinationPressed(k)
          Return True
        End If
      Next
      Return False
    End Function
  End Class
End Namespace
