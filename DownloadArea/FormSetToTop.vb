''' <summary>
''' Lets the user choose countries from the local CountryCode table and arrange them in an ordered
''' top list, then saves that order to the server option "SetToTopList". On load, LoadCountries
''' fills countryList from the database and topList from the saved option entries. The two grids are
''' then filled, with countries already in the top list kept hidden on the left. Buttons and drag
''' and drop move rows between the grids or reorder the top list, always through RemoveRows,
''' InsertRows, SetRowsVisible and SetSelection. OK saves the top list in grid order through
''' SetTopList and sets isOk.
''' </summary>
Public Class FormSetToTop
    Inherits IxsaLix.Forms.SipSimpleForm

    ''' <summary>
    ''' One country: database id, code, display text, and a position that holds the id for
    ''' countryList entries and the saved order for topList entries.
    ''' </summary>
    Private Structure TypeCountry
        Dim ccId As Long
        Dim cc As String
        Dim text As String
        Dim pos As Long
    End Structure

    ''' <summary>
    ''' True only after OK, which saves the list first; Cancel sets it False and closing by other
    ''' means leaves it as it was.
    ''' </summary>
    Public isOk As Boolean
    ''' <summary>
    ''' Keyed by country code; SetTopList looks rows up here by the text of their first cell, and a
    ''' duplicate code in the table makes Hashtable.Add throw while loading.
    ''' </summary>
    Private countryList As New Hashtable
    ''' <summary>
    ''' Keyed by saved position, so two saved entries with the same position make Hashtable.Add
    ''' throw while loading.
    ''' </summary>
    Private topList As New Hashtable
    ''' <summary>
    ''' Highest saved position after loading; InsertRows raises it by one for each copied row, so it
    ''' only grows during the session.
    ''' </summary>
    Private topListMaxId As Long
    Private topListCanDrag As Boolean

    ''' <summary>
    ''' Rows selected when a drag starts in each grid, captured by the PreDragDrop handlers and read
    ''' by the drop handlers.
    ''' </summary>
    Private topListSelRows As GridRowManager
    Private ccListSelRows As GridRowManager

    Private Shared ReadOnly setToTopIcon As Icon = Icon.FromHandle(My.Resources.setToTop.GetHicon)

    Private Sub frmSetToTop_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Icon = setToTopIcon
        MeGlob.Glob.LanguageManager.SetLanguage(Me)
        LoadCountries()
        FillCCList()
        FillTopList()
        ' The left grid is sorted on its first column here and again after every drop, so moved or
        ' unhidden rows return to sorted order.
        ctrlCCList.Sort(ctrlCCList.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
    End Sub

    Private Sub FillCCList()
        Dim c As TypeCountry
        For Each el In countryList.Values
            c = CType(el, TypeCountry)
            ctrlCCList.Rows.Add(c.pos, c.cc, c.text)
            ' Countries already in the top list stay in the grid but hidden, so SetRowsVisible can
            ' show them again when they leave the top list.
            If IsInTopList(c.cc) Then ctrlCCList.Rows(c.pos).Visible = False
        Next el
    End Sub

    ''' <summary>
    ''' Linear scan with a case-sensitive code comparison, since topList is keyed by position rather
    ''' than code.
    ''' </summary>
    Private Function IsInTopList(ByVal cc As String) As Boolean
        Dim c As TypeCountry
        For Each s In topList.Values
            c = CType(s, TypeCountry)
            If c.cc.Equals(cc) Then Return True
        Next s
        Return False
    End Function

    ''' <summary>
    ''' Adds saved entries in position order. Positions 0 to the highest saved position are
    ''' scanned, so a gap left by a missing country skips no entry.
    ''' </summary>
    Private Sub FillTopList()
        Dim row As TypeCountry
        ' Each position scans every entry, so the cost is positions times entries.
        For x = 0 To topListMaxId
            For Each s In topList.Values
                row = CType(s, TypeCountry)
                If x = row.pos Then ctrlTopList.Rows.Add(row.pos, row.cc, row.text)
            Next s
        Next x
    End Sub

    Private Sub LoadCountries()
        Dim c As TypeCountry
        ' Saved entries come from this option list; Val1 is matched against a country id and Val2
        ' is taken as that country's position.
        Dim sl As New SipServerComm.ServerOptionList(MeGlob.Glob.Server.Options, "SetToTopList")
        Dim res As IxsaLix.Data.Database.RecordSet
        Dim startList As SipServerComm.ServerOptionList.SvrOpt()
        startList = sl.GetOptionList()
        Dim cx As New IxsaLix.Data.Database.Connector
        ' If the connection fails, both tables stay empty and both grids open empty.
        If cx.Connect(MeGlob.Glob.Options.ConstDbPath) Then
            res = cx.GetRecordSet("Select * from CountryCode order by cc")
            If Not res Is Nothing Then
                While (res.ReadNext)
                    c = New TypeCountry
                    c.ccId = res.ValNum("ccid")
                    c.cc = res.ValStr("cc")
                    c.text = res.ValStr("text")
                    ' Plain country entries use their id as position; only topList entries get a
                    ' saved position.
                    c.pos = res.ValNum("ccid")
                    countryList.Add(c.cc, c)
                    For Each ni As SipServerComm.ServerOptionList.SvrOpt In startList
                        If ni.Val1 = c.ccId Then
                            If topListMaxId < ni.Val2 Then topListMaxId = ni.Val2
                            Dim n As New TypeCountry
                            n.ccId = c.ccId
                            n.cc = c.cc
                            n.text = c.text
                            n.pos = ni.Val2
                            topList.Add(n.pos, n)
                            ' Only the first option matching this id is used, so a country enters
                            ' topList at most once.
                            Exit For
                        End If
                    Next ni

                End While
                res.Close()
            End If

            cx.Close()
        End If
    End Sub

    ''' <summary>
    ''' Late bound: any grid with ClearSelection and any enumerable set of rows works; the previous
    ''' selection is cleared before the given rows are selected.
    ''' </summary>
    Private Sub SetSelection(ByVal ctrl As Object, ByVal rows As Object)
        ctrl.ClearSelection()
        Dim r As DataGridViewRow
        For Each r In rows
            r.Selected = True
        Next r
    End Sub

    Private Sub RemoveRows(ByVal rows As DataGridViewRowCollection, ByVal rowsToDel As Object)
        Dim r As DataGridViewRow
        For Each r In rowsToDel
            rows.Remove(r)
        Next r
    End Sub

    ''' <summary>
    ''' Inserts the given rows one after another from pos and returns them in order, or Nothing on
    ''' any exception. Without makeCopy the same row objects are reinserted, so callers remove them
    ''' first; with makeCopy each source row yields a new row numbered by the next topListMaxId,
    ''' which is then moved to pos.
    ''' </summary>
    Private Function InsertRows(ByVal ctrl As IxsaLix.Controls.SipExtendedView, ByVal rowsToInsert As GridRowManager, ByVal pos As Integer, Optional ByVal makeCopy As Boolean = False) As ArrayList
        Try
            Dim rows As New ArrayList
            Dim newRow As DataGridViewRow
            Dim r As DataGridViewRow

            Dim i As Long
            For i = 0 To rowsToInsert.Rows.Count - 1
                r = rowsToInsert.Rows(i)
                If makeCopy Then
                    topListMaxId += 1
                    ctrl.Rows.Add(topListMaxId, r.Cells(0).Value, r.Cells(1).Value)
                    newRow = ctrlTopList.Rows(topListMaxId)
                    ctrl.Rows.Remove(newRow)
                    ctrl.Rows.Insert(pos, newRow)
                    rows.Add(newRow)
                    pos += 1
                Else
                    ctrl.Rows.Insert(pos, r)
                    rows.Add(r)
                    pos += 1
                End If
            Next i
            Return rows
        Catch ex As Exception
            Dim s As String = ex.Message
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Compares first-cell text, ignoring case, for every pair of rows and returns each grid row it
    ''' changed, including those changed before an exception.
    ''' </summary>
    Private Function SetRowsVisible(ByVal rows As DataGridViewRowCollection, ByVal rowsToSet As Object, ByVal isVisible As Boolean) As ArrayList
        Dim foundRows As New ArrayList
        Try
            Dim r1 As DataGridViewRow
            Dim r2 As DataGridViewRow
            For Each r1 In rowsToSet
                For Each r2 In rows
                    If r2.Cells(0).Value.ToString.ToLower.Equals(r1.Cells(0).Value.ToString.ToLower) Then
                        r2.Visible = isVisible
                        foundRows.Add(r2)
                    End If
                Next r2
            Next r1
            Return foundRows
        Catch ex As Exception
            Dim s As String = ex.Message
            Return foundRows
        End Try
    End Function

    ''' <summary>
    ''' Starts from the function's default of 0, so an empty collection yields 0.
    ''' </summary>
    Private Function GetHighestIndex(ByVal rows As Object) As Integer
        Dim r As Object
        For Each r In rows
            If r.Index > GetHighestIndex Then GetHighestIndex = r.Index
        Next r
    End Function

    Private Function GetLowestIndex(ByVal rows As Object) As Integer
        ' An empty collection yields Integer.MaxValue, which makes btnUp's check pass only when
        ' rows are selected.
        GetLowestIndex = Integer.MaxValue
        Dim r As Object
        For Each r In rows
            If r.Index < GetLowestIndex Then GetLowestIndex = r.Index
        Next r
    End Function

    ''' <summary>
    ''' Returns -1 when the point lies on no row; the drop handler treats that as the end of the
    ''' list.
    ''' </summary>
    Private Function GetRowPosFromPoint(ByVal x As Integer, ByVal y As Integer) As Integer
        Dim res As DataGridView.HitTestInfo
        res = ctrlTopList.HitTest(x, y)
        Return res.RowIndex
    End Function

#Region "DragDrop1"
    Private Sub ctrlOrgTopList_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ctrlTopList.DragDrop
        Try
            Dim p As Point
            Dim pos As Integer
            Try
                p = ctrlTopList.PointToClient(New Point(e.X, e.Y))
                pos = GetRowPosFromPoint(p.X, p.Y)
                If e.Data.GetDataPresent("sender") Then
                    If e.Data.GetData("sender").ToString.ToLower.Equals("ctrlorgtoplist") Then
                        ' Counts still include the dragged rows here. With 10 rows and 2 dragged,
                        ' a drop on row 9 clamps pos to 8; after removal 8 rows remain, so
                        ' insertion at 8 appends them.
                        If pos > ctrlTopList.Rows.Count - topListSelRows.Rows.Count Then pos = ctrlTopList.Rows.Count - topListSelRows.Rows.Count
                        If pos = -1 Then pos = ctrlTopList.Rows.Count - topListSelRows.Rows.Count
                        RemoveRows(ctrlTopList.RowsOrg, topListSelRows.Rows.Values)
                        InsertRows(ctrlTopList, topListSelRows, pos)
                        SetSelection(ctrlTopList, topListSelRows.Rows.Values)
                    ElseIf e.Data.GetData("sender").ToString.ToLower.Equals("ctrlorgcclist") Then
                        ' Rows from the left grid are copied in at the drop row, or appended when
                        ' the drop hits no row.
                        If pos = -1 Then pos = ctrlTopList.Rows.Count
                        SetRowsVisible(ctrlCCList.RowsOrg, ccListSelRows.Rows.Values, False)
                        SetSelection(ctrlTopList, InsertRows(ctrlTopList, ccListSelRows, pos, True))
                        ctrlCCList.ClearSelection()
                    End If
                End If
            Catch ex As Exception
                Dim s As String = ex.Message
            End Try
        Finally
            ' Runs even when the drop failed or came from an unknown source.
            ctrlCCList.Sort(ctrlCCList.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
        End Try
    End Sub

    Private Sub btnTop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTop.Click
        If ctrlTopList.SelectedRows.Count > 0 Then
            Dim selRows As DataGridViewSelectedRowCollection = ctrlTopList.SelectedRows
            Dim rm As New GridRowManager(ctrlTopList.SelectedRows)

            RemoveRows(ctrlTopList.RowsOrg, selRows)
            InsertRows(ctrlTopList, rm, 0)
            SetSelection(ctrlTopList, selRows)
        End If
    End Sub

    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click
        Dim rm As New GridRowManager(ctrlTopList.SelectedRows)
        Dim selRows As DataGridViewSelectedRowCollection = ctrlTopList.SelectedRows
        Dim rm2 As New GridRowManager(ctrlTopList.SelectedRows)
        ' With rows 3 and 4 selected, the lowest index is 3, so they are removed and reinserted at
        ' 2 and 3; a selection already at row 0 does not move.
        Dim lI As Integer = GetLowestIndex(ctrlTopList.SelectedRows)
        If ctrlTopList.SelectedRows.Count > 0 AndAlso lI > 0 Then
            Dim pos As Integer = lI - 1
            RemoveRows(ctrlTopList.RowsOrg, selRows)
            InsertRows(ctrlTopList, rm2, pos)
            SetSelection(ctrlTopList, selRows)
        End If
    End Sub

    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click
        Dim selRows As DataGridViewSelectedRowCollection = ctrlTopList.SelectedRows
        Dim rm As New GridRowManager(ctrlTopList.SelectedRows)
        Dim hI As Integer = GetHighestIndex(ctrlTopList.SelectedRows)
        If ctrlTopList.SelectedRows.Count > 0 AndAlso hI < ctrlTopList.Rows.Count - 1 Then
            ' With rows 3 and 4 selected among 10, pos is 4 - 2 + 2 = 4; after removal 8 rows
            ' remain, so they land at 4 and 5, one step down.
            Dim pos As Integer = hI - ctrlTopList.SelectedRows.Count + 2
            RemoveRows(ctrlTopList.RowsOrg, selRows)
            InsertRows(ctrlTopList, rm, pos)
            SetSelection(ctrlTopList, selRows)
        End If
    End Sub

    Private Sub btnBottom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBottom.Click
        If ctrlTopList.SelectedRows.Count > 0 Then
            Dim selRows As DataGridViewSelectedRowCollection = ctrlTopList.SelectedRows
            Dim rm As New GridRowManager(ctrlTopList.SelectedRows)

            RemoveRows(ctrlTopList.RowsOrg, selRows)
            ' The count is read after removal, so the rows are appended at the end.
            InsertRows(ctrlTopList, rm, ctrlTopList.Rows.Count)
            SetSelection(ctrlTopList, selRows)
        End If
    End Sub

    Private Sub btnRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRight.Click
        SetRowsVisible(ctrlCCList.RowsOrg, ctrlCCList.SelectedRows, False)
        ' Left rows are hidden, not removed, and copies are appended to the top list and selected.
        SetSelection(ctrlTopList, InsertRows(ctrlTopList, New GridRowManager(ctrlCCList.SelectedRows), ctrlTopList.Rows.Count, True))
        ctrlCCList.ClearSelection()
    End Sub

    Private Sub btnLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLeft.Click
        ' Left rows whose first cell matches a selected top row are shown and selected before the
        ' top rows are removed.
        SetSelection(ctrlCCList, SetRowsVisible(ctrlCCList.RowsOrg, ctrlTopList.SelectedRows, True))
        RemoveRows(ctrlTopList.RowsOrg, ctrlTopList.SelectedRows)
        ctrlTopList.ClearSelection()
    End Sub

    ''' <summary>
    ''' A drop on the left grid that started in the top list uses the rows captured at that drag
    ''' start. They are shown again on the left and removed from the top list.
    ''' </summary>
    Private Sub ctrlOrgCCList_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ctrlCCList.DragDrop
        Try
            If e.Data.GetDataPresent("sender") AndAlso e.Data.GetData("sender").ToString.ToLower.Equals("ctrlorgtoplist") Then
                SetRowsVisible(ctrlCCList.RowsOrg, topListSelRows.Rows.Values, True)
                RemoveRows(ctrlTopList.RowsOrg, topListSelRows.Rows.Values)
            End If
        Catch ex As Exception
            Dim s As String = ex.Message
        Finally
            ctrlCCList.Sort(ctrlCCList.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
        End Try
    End Sub

    Private Sub ctrlOrgTopList_PreDragDrop(ByRef data As Object, ByRef allowedEffects As System.Windows.Forms.DragDropEffects, ByVal control As Boolean, ByVal shift As Boolean, ByVal alt As Boolean) Handles ctrlTopList.PreDragDrop
        ' Tags the drag data with its source so the drop handlers can tell a reorder from a
        ' transfer.
        data.SetData("sender", "ctrlorgtoplist")
        topListSelRows = New GridRowManager(ctrlTopList.SelectedRows)
    End Sub

    Private Sub ctrlOrgTopList_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ctrlTopList.DragEnter
        ' Any effect is accepted; the drop handlers decide what happens from the "sender" tag.
        e.Effect = DragDropEffects.All
    End Sub

    Private Sub ctrlOrgCCList_PreDragDrop(ByRef data As Object, ByRef allowedEffects As System.Windows.Forms.DragDropEffects, ByVal control As Boolean, ByVal shift As Boolean, ByVal alt As Boolean) Handles ctrlCCList.PreDragDrop
        data.SetData("sender", "ctrlorgcclist")
        ccListSelRows = New GridRowManager(ctrlCCList.SelectedRows)
    End Sub

    Private Sub ctrlOrgCCList_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ctrlCCList.DragEnter
        e.Effect = DragDropEffects.All
    End Sub
#End Region

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        isOk = False
        Close()
    End Sub

    ''' <summary>
    ''' Closing leaves isOk unchanged and ends a modal ShowDialog (Mono enables the owner again only
    ''' when the dialog closes, not when it hides). Shown modeless, it only hides the form: if the
    ''' same instance is shown again, Load does not run again, so the grids keep their last state,
    ''' including edits made before Cancel.
    ''' </summary>
    Private Sub frmSetToTop_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If Modal Then Return
        e.Cancel = True
        Hide()
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        isOk = True
        SetTopList()
        Close()
    End Sub

    Private Sub SetTopList()
        ' The option is cleared before rebuilding, so entries from the last save do not remain.
        MeGlob.Glob.Server.Options.ValStr("SetToTopList") = ""
        Dim l As New SipServerComm.ServerOptionList(MeGlob.Glob.Server.Options, "SetToTopList")
        Dim r As IxsaLix.Controls.SipViewRow
        Dim c As TypeCountry
        For i = 0 To ctrlTopList.Rows.Count - 1
            r = ctrlTopList.Rows.ItemByIndex(i)
            ' The first cell's text must be a key of countryList for the country id to be found.
            c = CType(countryList(CType(r, DataGridViewRow).Cells(0).Value.ToString), TypeCountry)
            ' The grid index becomes the saved position, so saved positions run from 0 to the row
            ' count minus one without gaps.
            l.AddOption(CInt(c.ccId), i)
        Next
    End Sub
End Class
