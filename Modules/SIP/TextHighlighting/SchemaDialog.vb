Namespace SIP.TextHighlighting
''' <summary>
''' Edits a highlighting scheme: a list of its groups in their colours, a box for the words of a new
''' group (separated by commas), and buttons to add, recolour and remove groups.
''' </summary>
Public Class SchemaDialog
    Inherits Form

    ''' <summary>
    ''' This is the scheme being edited. Fill subscribes to its Changed event in the constructor.
    ''' </summary>
    Private meSchema As Schema
    ''' <summary>
    ''' Owner drawing lets DrawGroup paint each row in its group's colour.
    ''' </summary>
    Private meList As New ListBox With {.Dock = DockStyle.Fill, .DrawMode = DrawMode.OwnerDrawFixed, .ItemHeight = 18}
    Private meWords As New TextBox With {.Dock = DockStyle.Top}
    Private WithEvents meAdd As New Button With {.Text = "Add", .Dock = DockStyle.Left}
    Private WithEvents meColor As New Button With {.Text = "Colour", .Dock = DockStyle.Left}
    Private WithEvents meRemove As New Button With {.Text = "Remove", .Dock = DockStyle.Left}

    Public Sub New(ByVal schema As Schema)
        meSchema = schema
        Text = "Highlighting"
        Size = New Size(360, 360)
        Dim bar As New Panel With {.Dock = DockStyle.Bottom, .Height = 28}
        ' Left docking follows reverse z-order, so meAdd, added last, sits leftmost. The buttons
        ' read Add, Colour, Remove.
        bar.Controls.AddRange({meRemove, meColor, meAdd})
        Controls.AddRange({meList, meWords, bar})
        AddHandler meList.DrawItem, AddressOf DrawGroup
        AddHandler meSchema.Changed, AddressOf Fill
        Fill()
    End Sub

    Private Sub Fill()
        ' Changed may be raised on another thread, since Schema guards its list with locks.
        ' BeginInvoke moves the refill onto the form's thread.
        If InvokeRequired Then
            BeginInvoke(New MethodInvoker(AddressOf Fill))
            Return
        End If
        meList.Items.Clear()
        ' Groups returns a copy taken under the lock, so the list fills from a snapshot.
        meList.Items.AddRange(meSchema.Groups)
    End Sub

    Private Sub DrawGroup(ByVal sender As Object, ByVal e As DrawItemEventArgs)
        ' The index is -1 when an empty list box is drawn.
        If e.Index < 0 Then Return
        Dim g As SynonymGroup = CType(meList.Items(e.Index), SynonymGroup)
        Using b As New SolidBrush(g.Color)
            e.Graphics.FillRectangle(b, e.Bounds)
        End Using
        e.Graphics.DrawString(g.ToString, e.Font, Brushes.Black, e.Bounds.X + 2, e.Bounds.Y + 2)
        e.DrawFocusRectangle()
    End Sub

    Private Sub meAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles meAdd.Click
        ' Empty pieces are dropped by AddGroup. For example, "a, ,b" gives a group with the words
        ' "a" and "b". An empty box adds a group with no words.
        meSchema.AddGroup(meWords.Text.Split(","c).Select(Function(w) w.Trim()), False)
        meWords.Clear()
    End Sub

    Private Sub meColor_Click(ByVal sender As Object, ByVal e As EventArgs) Handles meColor.Click
        Dim g As SynonymGroup = TryCast(meList.SelectedItem, SynonymGroup)
        If g Is Nothing Then Return
        Using d As New ColorDialog With {.Color = g.Color}
            If d.ShowDialog(Me) = DialogResult.OK Then
                g.Color = d.Color
                ' The colour is changed on the group itself, so OnChanged is raised by hand. This
                ' raises Version and makes Fill and the highlighting boxes update.
                meSchema.OnChanged()
            End If
        End Using
    End Sub

    Private Sub meRemove_Click(ByVal sender As Object, ByVal e As EventArgs) Handles meRemove.Click
        Dim g As SynonymGroup = TryCast(meList.SelectedItem, SynonymGroup)
        If g IsNot Nothing Then meSchema.RemoveGroup(g)
    End Sub

    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        ' Closing by the user only hides the window, so Schema.ShowDialog can show the same
        ' instance again. Other close reasons close it normally.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
        MyBase.OnFormClosing(e)
    End Sub

End Class
End Namespace
