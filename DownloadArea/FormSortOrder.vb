' Shows a modal dialog where the user orders the available sort fields and picks ascending or
' descending for each. Load fills the grid from ServerSortOrder.GetList, the up and down buttons
' move the selected row and renumber the position column, and OK calls ApplySettings before
' closing. ApplySettings pushes each row's key and direction to the result list's row sorter and
' uploads the same order to ServerSortOrder. ShowDialog returns the result stored by the OK or
' Cancel handler.
Imports IxsaLix.Controls

Public Class FormSortOrder

    Private mDialogResult As DialogResult = DialogResult.None

    Private Shared ReadOnly sortIcon As Icon = Icon.FromHandle(My.Resources.Resources.sort.GetHicon())

    ''' <summary>
    ''' Returns mDialogResult, not the base call's result, so closing the window without either
    ''' button yields None.
    ''' </summary>
    Public Overloads Function ShowDialog() As DialogResult
        MyBase.ShowDialog()

        Return mDialogResult
    End Function

    Private Sub FormSortOrder_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Icon = sortIcon

        Me.lstSortOrder.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
        Me.lstSortOrder.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        Me.lstSortOrder.Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable
        Me.lstSortOrder.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Me.lstSortOrder.Columns(2).SortMode = DataGridViewColumnSortMode.NotSortable
        Me.lstSortOrder.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        Me.lstSortOrder.MultiSelect = False

        Dim lServerList As SortFieldCollection = ServerSortOrder.GetList
        Dim lDdc As SipDropDownCell
        Dim lDdi As ToolStripItem

        For Each lField As SortField In lServerList
            ' In portable licence mode, fields with keys 100 and 101 get no row at all.
            If LicenceInfo.LicenceInfo.IsPortable And (lField.Key = 100 Or lField.Key = 101) Then
            Else
                ' Column 0 shows a 1-based position taken from the row count before the add, so
                ' the third row added shows "3".
                Me.lstSortOrder.Rows.Add(lField.Key, New Object() {(Me.lstSortOrder.Rows.Count + 1).ToString, lField.Text, ""})
            End If
        Next

        Dim lRow As SipViewRow
        For Each lRow In Me.lstSortOrder.Rows
            lDdc = CType(lRow.Cells(2), SipDropDownCell)

            lDdi = lDdc.Items.Add("Ascending")
            ' The item names "1" and "2" are what ApplySettings tests: "1" means ascending and any
            ' other name means descending.
            lDdi.Name = Convert.ToInt32(1).ToString
            lDdi = lDdc.Items.Add("Descending")
            lDdi.Name = Convert.ToInt32(2).ToString
            ' Items are looked up by name, so the stored direction's integer value must be 1 or 2
            ' to match an item.
            lDdc.SelectedItem = lDdc.Items(Convert.ToInt32(lServerList.FromColKey(CInt(lRow.Key)).Direction).ToString)
        Next
    End Sub

    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click
        Me.MoveRow(1)
    End Sub

    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click
        Me.MoveRow(-1)
    End Sub

    ''' <summary>
    ''' idx is an offset, not a position: -1 moves the selected row up one place and 1 moves it down
    ''' one.
    ''' </summary>
    Private Sub MoveRow(ByVal idx As Integer)
        Dim lRow As SipViewRow
        Dim lNewIdx As Integer

        If Me.lstSortOrder.SelectedRows.Count > 0 Then
            lRow = CType(Me.lstSortOrder.SelectedRows(0), SipViewRow)
            lNewIdx = lRow.Index + idx
            ' Moving the top row up gives -1 and moving the bottom row down gives Rows.Count, and
            ' both cases do nothing.
            If lNewIdx > -1 And lNewIdx < Me.lstSortOrder.Rows.Count Then
                Me.lstSortOrder.Rows.Remove(lRow)
                Me.lstSortOrder.Rows.Insert(lNewIdx, lRow)
                lRow.Selected = True

                ' After every move, all rows are renumbered from their new index, so position
                ' labels stay 1 to n with no gaps.
                For Each lRow In Me.lstSortOrder.RowsOrg
                    lRow.Cells(0).Value = (lRow.Index + 1).ToString
                Next
            End If
        End If
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.mDialogResult = DialogResult.OK

        Me.ApplySettings()

        ' Close, not Hide: on Mono a modal dialog ended by Hide leaves the window below disabled.
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.mDialogResult = DialogResult.Cancel

        Me.Close()
    End Sub

    Private Sub ApplySettings()
        Dim lServerSort As New SortFieldCollection
        Dim lField As SortField
        Dim lDdc As SipDropDownCell
        Dim lSortDirection As SortOrder

        ' Rows are walked from last to first, so with three rows the sorter receives keys in the
        ' order of rows 2, 1, 0.
        For lLoop As Integer = Me.lstSortOrder.RowsOrg.Count - 1 To 0 Step -1
            MeGlob.Glob.ResultList.RowSorter.AddSortCol2(Me.lstSortOrder.Rows.ItemByIndex(lLoop).Key)

            lDdc = CType(Me.lstSortOrder.Rows.ItemByIndex(lLoop).Cells(2), SipDropDownCell)
            lSortDirection = SortOrder.None
            ' SortOrder.None is always overwritten here, because every name other than "1" is
            ' treated as descending.
            If lDdc.SelectedItem.Name = "1" Then
                lSortDirection = SortOrder.Ascending
            Else
                lSortDirection = SortOrder.Descending
            End If

            MeGlob.Glob.ResultList.RowSorter.SetSortDirection(CInt(Me.lstSortOrder.Rows.ItemByIndex(lLoop).Key), lSortDirection)

            lField = New SortField
            lField.Key = CInt(Me.lstSortOrder.Rows.ItemByIndex(lLoop).Key)
            ' Pos stores the real row index, so the top row gets 0 even though it is added last.
            lField.Pos = lLoop
            lField.Direction = lSortDirection

            lServerSort.Add(lField)
        Next

        ServerSortOrder.Upload(lServerSort)
    End Sub
End Class
