Namespace Controls
''' <summary>
''' A grid row with a Long key and an optional sub text: a control (RichTextBox unless the grid's row
''' collection names another type) in a panel that the grid lays over the row below its cells.
''' </summary>
Public Class SipViewRow
    Inherits DataGridViewRow

    Private meKey As Long = 0
    Private meSubText As String = ""
    Protected meSubTextControl As Control = Nothing
    Protected meSubTextPanel As Panel = Nothing

    ''' <summary>
    ''' Changing the key of a row in a SipExtendedView re-registers it, so Rows(newKey) finds it.
    ''' </summary>
    Public Property Key() As Long
        Get
            Return meKey
        End Get
        Set(ByVal value As Long)
            meKey = value
            If TypeOf DataGridView Is SipExtendedView Then CType(DataGridView, SipExtendedView).Rows.Register(Me)
        End Set
    End Property

    Public Property SubText() As String
        Get
            Return meSubText
        End Get
        Set(ByVal value As String)
            meSubText = value
            If Not meSubTextControl Is Nothing Then meSubTextControl.Text = value
        End Set
    End Property

    ''' <summary>
    ''' False while no sub text control exists or it is no text box.
    ''' </summary>
    Public Function SubTextSelectionEquals(ByVal text As String) As Boolean
        Return TypeOf meSubTextControl Is TextBoxBase AndAlso CType(meSubTextControl, TextBoxBase).SelectedText = text
    End Function

    ''' <summary>
    ''' Called once after meSubTextControl and meSubTextPanel are created; it must put the control
    ''' into the panel.
    ''' </summary>
    Protected Overridable Sub OnCreateSubTextControl()
        meSubTextControl.Dock = DockStyle.Fill
        meSubTextPanel.Controls.Add(meSubTextControl)
    End Sub

    Protected Sub SetSubTextColor(ByVal c As Color)
        meSubTextControl.ForeColor = c
    End Sub

    Protected Sub SetSubTextScrollBars(ByVal s As RichTextBoxScrollBars)
        If TypeOf meSubTextControl Is RichTextBox Then CType(meSubTextControl, RichTextBox).ScrollBars = s
    End Sub

    ''' <summary>
    ''' Creates the sub text control of the grid's sub text type once, in the grid's font from the
    ''' start (Mono's text box layout fails on lines left in the default font when it changes later).
    ''' Text boxes become read-only and borderless; clicks on the control are passed to the grid
    ''' that holds the row at that time.
    ''' </summary>
    Friend Sub CreateSubText(ByVal grid As SipExtendedView)
        If Not meSubTextPanel Is Nothing Then Exit Sub
        meSubTextPanel = New Panel
        meSubTextControl = CType(Activator.CreateInstance(grid.Rows.SubTextControlType), Control)
        meSubTextControl.Font = grid.Font
        If TypeOf meSubTextControl Is TextBoxBase Then
            CType(meSubTextControl, TextBoxBase).ReadOnly = True
            CType(meSubTextControl, TextBoxBase).BorderStyle = BorderStyle.None
        End If
        meSubTextControl.Text = meSubText
        AddHandler meSubTextControl.MouseUp, AddressOf SubText_MouseUp
        AddHandler meSubTextControl.MouseDoubleClick, AddressOf SubText_MouseDoubleClick
        OnCreateSubTextControl()
    End Sub

    Private Sub SubText_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        If TypeOf DataGridView Is SipExtendedView Then CType(DataGridView, SipExtendedView).OnSubTextClick(Me, e, False)
    End Sub

    Private Sub SubText_MouseDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs)
        If TypeOf DataGridView Is SipExtendedView Then CType(DataGridView, SipExtendedView).OnSubTextClick(Me, e, True)
    End Sub

    ''' <summary>
    ''' Places the sub text panel on the grid at the given bounds, creating it first if needed.
    ''' </summary>
    Friend Sub ShowSubText(ByVal grid As SipExtendedView, ByVal bounds As Rectangle, ByVal backColor As Color, ByVal multiline As Boolean)
        CreateSubText(grid)
        If Not meSubTextPanel.Parent Is grid Then grid.Controls.Add(meSubTextPanel)
        meSubTextPanel.Bounds = bounds
        If meSubTextControl.BackColor <> backColor Then meSubTextControl.BackColor = backColor
        If TypeOf meSubTextControl Is TextBoxBase AndAlso CType(meSubTextControl, TextBoxBase).Multiline <> multiline Then
            CType(meSubTextControl, TextBoxBase).Multiline = multiline
        End If
        meSubTextPanel.Visible = True
    End Sub

    ''' <summary>
    ''' Hides the panel; a row that has left its grid also takes the panel off the grid.
    ''' </summary>
    Friend Sub HideSubText()
        If meSubTextPanel Is Nothing Then Exit Sub
        meSubTextPanel.Visible = False
        If DataGridView Is Nothing AndAlso Not meSubTextPanel.Parent Is Nothing Then meSubTextPanel.Parent.Controls.Remove(meSubTextPanel)
    End Sub

End Class
End Namespace
