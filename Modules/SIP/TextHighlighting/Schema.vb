Namespace SIP.TextHighlighting
''' <summary>
''' The highlighting scheme: groups of words, each marked in its colour. Changed is raised after each
''' change; Version counts them.
''' </summary>
Public Class Schema

    Private Shared ReadOnly mePalette As Color() = {Color.Yellow, Color.LightGreen, Color.LightSkyBlue, Color.Orange, Color.Pink, Color.Aquamarine, Color.Khaki, Color.Plum}

    Public Shared ReadOnly Property [Default] As New Schema

    Private meGroups As New List(Of SynonymGroup)
    Private meDialog As SchemaDialog
    Private meVersion As Integer

    Public Event Changed()

    Public ReadOnly Property Groups As SynonymGroup()
        Get
            SyncLock meGroups
                Return meGroups.ToArray()
            End SyncLock
        End Get
    End Property

    Public ReadOnly Property Version As Integer
        Get
            Return meVersion
        End Get
    End Property

    ''' <summary>
    ''' Adds a group in the next colour of the palette.
    ''' </summary>
    Public Function AddGroup(ByVal words As IEnumerable(Of String), ByVal fromSearch As Boolean) As SynonymGroup
        Dim g As New SynonymGroup With {.FromSearch = fromSearch}
        g.Words.AddRange(words.Where(Function(w) w.Trim.Length > 0))
        SyncLock meGroups
            g.Color = mePalette(meGroups.Count Mod mePalette.Length)
            meGroups.Add(g)
        End SyncLock
        OnChanged()
        Return g
    End Function

    Public Sub RemoveGroup(ByVal g As SynonymGroup)
        SyncLock meGroups
            meGroups.Remove(g)
        End SyncLock
        OnChanged()
    End Sub

    ''' <summary>
    ''' Marks the words of a search (kept until the next RemoveSynonymsFromSearch).
    ''' </summary>
    Public Sub AddSynonymGroup(ByVal words As String())
        AddGroup(words, True)
    End Sub

    Public Sub RemoveSynonymsFromSearch()
        SyncLock meGroups
            meGroups.RemoveAll(Function(g) g.FromSearch)
        End SyncLock
        OnChanged()
    End Sub

    Friend Sub OnChanged()
        Threading.Interlocked.Increment(meVersion)
        RaiseEvent Changed()
    End Sub

    ''' <summary>
    ''' Shows the window that edits the scheme, modal or owned by owner.
    ''' </summary>
    Public Sub ShowDialog(ByVal modal As Boolean, ByVal owner As Form)
        If meDialog Is Nothing OrElse meDialog.IsDisposed Then meDialog = New SchemaDialog(Me)
        If modal Then
            meDialog.ShowDialog(owner)
        ElseIf Not meDialog.Visible Then
            meDialog.Show(owner)
        End If
    End Sub

    Public Sub HideDialog()
        If meDialog IsNot Nothing AndAlso Not meDialog.IsDisposed Then meDialog.Hide()
    End Sub

End Class
End Namespace
