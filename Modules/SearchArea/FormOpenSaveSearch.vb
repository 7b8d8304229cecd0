Imports IxsaLix.Types
Imports L = LngSelect.LocalisedControls

Namespace SearchArea
''' <summary>
''' The saved searches of the user and portfolio last given to SearchArea.Itf.Init: open one in
''' the search dialog, run it at once, rename or delete it.
''' </summary>
Public Class FormOpenSaveSearch
    Inherits IxsaLix.Forms.SipSimpleForm

    ''' <summary>
    ''' Travels with SearchSelected so the receiver can tell opening in the dialog from running at
    ''' once.
    ''' </summary>
    Public Enum SearchSelectType
        ''' <summary>open in the search dialog</summary>
        advSearch
        ''' <summary>run it</summary>
        stdSearch
    End Enum

    Public Enum ShowType
        ''' <summary>choose a saved search</summary>
        selSearch
    End Enum

    Public Event SearchSelected(ByVal sObj As Search.Object, ByVal t As SearchSelectType)

    ''' <summary>
    ''' Single full-row selection keeps Current to one search; each row's Tag holds its
    ''' Search.Object.
    ''' </summary>
    Friend ReadOnly lstSearch As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .ReadOnly = True, .RowHeadersVisible = False,
        .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    ''' <summary>
    ''' A field, unlike the other buttons, because SetExecuteButtonVisible toggles it later.
    ''' </summary>
    Private ReadOnly btnExecute As New L.Button With {.LngId = 305, .AutoSize = True}
    Private meLocation As Search.Location

    Public Sub New()
        Text = LngSelect.LocalisationDb.GetLng(2504)
        DoNotUnloadOnClose = True
        ClientSize = New Size(460, 320)
        lstSearch.Columns.Add("colName", "Name")
        lstSearch.Columns.Add("colLocation", "Location")
        lstSearch.Columns.Add("colText", "Criteria")
        ' A double-click on a cell acts like the open button.
        AddHandler lstSearch.CellDoubleClick, Sub(s, e) Selected(SearchSelectType.advSearch)
        Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .AutoSize = True}
        Dim btnOpen As New L.Button With {.LngId = 13, .AutoSize = True}, btnRename As New Button With {.Text = "Rename", .AutoSize = True},
            btnDelete As New L.Button With {.LngId = 1223, .AutoSize = True}, btnClose As New L.Button With {.LngId = 1999, .AutoSize = True}
        AddHandler btnOpen.Click, Sub() Selected(SearchSelectType.advSearch)
        AddHandler btnExecute.Click, Sub() Selected(SearchSelectType.stdSearch)
        AddHandler btnRename.Click, AddressOf Rename_Click
        AddHandler btnDelete.Click, AddressOf Delete_Click
        ' Close only hides the form, so it can be shown and filled again by Init.
        AddHandler btnClose.Click, Sub() Hide()
        bar.Controls.AddRange(New Control() {btnOpen, btnExecute, btnRename, btnDelete, btnClose})
        Controls.Add(lstSearch)
        Controls.Add(bar)
    End Sub

    Public Property ShowLocation As Boolean
        Get
            Return lstSearch.Columns("colLocation").Visible
        End Get
        Set(ByVal value As Boolean)
            lstSearch.Columns("colLocation").Visible = value
        End Set
    End Property

    Public Sub SetExecuteButtonVisible(ByVal visible As Boolean)
        btnExecute.Visible = visible
    End Sub

    Private ReadOnly Property Store As SearchStore
        Get
            ' Built anew on each use from Itf's current database path and portfolio, so it follows
            ' whatever Itf.Init set last.
            Return New SearchStore(Itf.CurrentDbPath, Itf.CurrentPortfolio)
        End Get
    End Property

    ''' <summary>
    ''' Lists the saved searches of that location.
    ''' </summary>
    Public Sub Init(ByVal type As ShowType, ByVal location As Search.Location)
        ' Remembered so Rename and Delete can list the same location again.
        meLocation = location
        lstSearch.Rows.Clear()
        Dim area As New Itf
        For Each s As Search.Object In Store.List(Itf.CurrentUser.Id, location).Values.Cast(Of Search.Object).OrderBy(Function(x) x.name)
            ' Rows are sorted by name; line breaks in the report become spaces so the criteria fit
            ' one row, and the new row's index is used to set its Tag.
            lstSearch.Rows(lstSearch.Rows.Add(s.name, s.type.ToString, area.CreateSearchReport(s).Replace(vbCrLf, " "))).Tag = s
        Next
    End Sub

    Private ReadOnly Property Current As Search.Object
        Get
            ' Nothing when no row is selected; Selected, Rename and Delete then do nothing.
            If lstSearch.SelectedRows.Count = 0 Then Return Nothing
            Return CType(lstSearch.SelectedRows(0).Tag, Search.Object)
        End Get
    End Property

    Private Sub Selected(ByVal t As SearchSelectType)
        If Current IsNot Nothing Then RaiseEvent SearchSelected(Current, t)
    End Sub

    Private Sub Rename_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Current Is Nothing Then Return
        Dim inp As New IxsaLix.Forms.SipInputForm(Current.name)
        ' A cancelled dialog or a blank name leaves the search unchanged; the name is stored
        ' trimmed.
        If inp.ShowDialog(Me) = DialogResult.OK AndAlso inp.InputText.Trim <> "" Then
            Current.name = inp.InputText.Trim
            Store.Save(Itf.CurrentUser.Id, Current)
            ' Relisting rebuilds every row, so the rename shows in sorted order.
            Init(ShowType.selSearch, meLocation)
        End If
    End Sub

    Private Sub Delete_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Current Is Nothing Then Return
        ' Deletes by id without asking, then relists the same location.
        Store.Delete(Itf.CurrentUser.Id, Current.id)
        Init(ShowType.selSearch, meLocation)
    End Sub

End Class
End Namespace
