Imports SipServerComm
Imports L = LngSelect.LocalisedControls

Namespace DocumentLinkBrowser
''' <summary>
''' The hyperlinks attached to a document (DocumentLinkEditor): open, add, edit and delete them.
''' One window per user; LinkListChanged tells how many links the document has after a change.
''' </summary>
Public Class FormDocumentLinkBrowser
    Inherits IxsaLix.Forms.SipSimpleForm

    Public Event LinkListChanged(ByVal docId As Long, ByVal cnt As Integer)

    ''' <summary>
    ''' Keeps one window per user id. GetInstance makes a new one when the id has none or its window
    ''' has been disposed, so closing and disposing a window only drops that entry's form.
    ''' </summary>
    Private Shared ReadOnly meInstances As New Dictionary(Of Long, FormDocumentLinkBrowser)
    Private ReadOnly meEditor As DocumentLinkEditor
    ''' <summary>
    ''' The document whose links are listed. ShowLinks sets it, and EditLink and Changed read it, so
    ''' ShowLinks must run before links are created or the list is refreshed.
    ''' </summary>
    Private meDocId As Integer
    Friend ReadOnly grdLinks As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False,
        .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}

    Public Shared Function GetInstance(ByVal usrId As Long) As FormDocumentLinkBrowser
        If Not meInstances.ContainsKey(usrId) OrElse meInstances(usrId).IsDisposed Then meInstances(usrId) = New FormDocumentLinkBrowser(usrId)
        Return meInstances(usrId)
    End Function

    Private Sub New(ByVal usrId As Long)
        meEditor = New DocumentLinkEditor(New SimpleInterface, CInt(usrId))
        DoNotUnloadOnClose = True
        ClientSize = New Size(560, 300)
        For Each c As String In {"Title", "Link", "Modified", "User"}
            grdLinks.Columns.Add("col" & c, c)
        Next
        ' A double-click on a row opens the selected link, the same as the Open button.
        AddHandler grdLinks.CellDoubleClick, Sub() OpenLink()
        Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .AutoSize = True}
        Dim texts() As String = {"Open", "New", "Edit", "Delete"}
        ' The handlers match texts by index. "New" calls EditLink with Nothing, and "Edit" does
        ' nothing unless a row is selected.
        Dim acts() As EventHandler = {Sub() OpenLink(), Sub() EditLink(Nothing), Sub() If Current IsNot Nothing Then EditLink(Current), Sub() DeleteLink()}
        For i As Integer = 0 To texts.Length - 1
            Dim b As New Button With {.Text = texts(i), .AutoSize = True}
            AddHandler b.Click, acts(i)
            bar.Controls.Add(b)
        Next
        Controls.Add(grdLinks)
        Controls.Add(bar)
    End Sub

    ''' <summary>
    ''' Lists the links of the document.
    ''' </summary>
    Public Sub ShowLinks(ByVal docId As Integer)
        meDocId = docId
        grdLinks.Rows.Clear()
        Dim links() As DocumentLink = meEditor.GetDocumentLinks(docId)
        For Each l As DocumentLink In links
            ' The row's Tag holds the DocumentLink itself, so Current, Edit and Delete work on the
            ' object without looking it up again.
            grdLinks.Rows(grdLinks.Rows.Add(l.Title, l.Link, l.LastModDate, l.GetLastModUser().UserName)).Tag = l
        Next
        Text = meEditor.GetCCDocnoKD(docId)
    End Sub

    Private ReadOnly Property Current As DocumentLink
        Get
            ' MultiSelect is off, so at most one row is selected. The link comes back from that
            ' row's Tag.
            Return If(grdLinks.SelectedRows.Count = 0, Nothing, CType(grdLinks.SelectedRows(0).Tag, DocumentLink))
        End Get
    End Property

    Private Sub OpenLink()
        If Current Is Nothing Then Return
        Try
            ' Hands the target to the shell, which opens it with the program registered for it. A
            ' failure, such as a malformed target, shows its message instead of throwing.
            Process.Start(Current.Link)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Asks for title and target (one line each) of a new link, or of the one given.
    ''' </summary>
    Private Sub EditLink(ByVal link As DocumentLink)
        Dim inp As New IxsaLix.Forms.SipInputForm(If(link Is Nothing, "" & vbCrLf & "http://", link.Title & vbCrLf & link.Link)) With {.Text = "Title / Link"}
        If inp.ShowDialog(Me) <> DialogResult.OK Then Return
        Dim parts() As String = inp.InputText.Split({vbCrLf, vbLf}, 2, StringSplitOptions.None)
        ' Without a second line or with a blank target nothing is saved and no event is raised.
        If parts.Length < 2 OrElse parts(1).Trim = "" Then Return
        If link Is Nothing Then
            meEditor.CreateDocumentLink(meDocId, parts(0).Trim, parts(1).Trim)
        Else
            link.Title = parts(0).Trim
            link.Link = parts(1).Trim
            link.Update()
        End If
        ' Runs only after a create or update, so the grid and the event reflect the server's
        ' state.
        Changed()
    End Sub

    Private Sub DeleteLink()
        If Current Is Nothing Then Return
        Current.Delete()
        Changed()
    End Sub

    ''' <summary>
    ''' Reloads from the server and reports the row count. AllowUserToAddRows is off, so the count
    ''' holds only real links.
    ''' </summary>
    Private Sub Changed()
        ShowLinks(meDocId)
        RaiseEvent LinkListChanged(meDocId, grdLinks.Rows.Count)
    End Sub

End Class
End Namespace
