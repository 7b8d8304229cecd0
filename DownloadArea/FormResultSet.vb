''' <summary>
''' Manages the user's saved result sets (Glob.ResultSet). Opening one raises ResultSelected; a set
''' can be renamed in its name cell (F2), deleted, shared with other users and dragged onto the
''' result list or out as a result file. The list is read from the server whenever the window shows.
''' </summary>
Public Class FormResultSet
    Public Event ResultSelected(ByVal result As TypeResult)

    Private Shared ReadOnly setIcon As Icon = Icon.FromHandle(My.Resources.set_2.GetHicon)

    Private Sub FormResultSet_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = setIcon
        Glob.LanguageManager.SetLanguage(Me)
    End Sub

    Private Sub FormResultSet_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Visible Then InitListAsync(0)
    End Sub

    ''' <summary>
    ''' Saves the server result table svrTabId under name as a new result set. An existing set of
    ''' that name is replaced only if the user agrees.
    ''' </summary>
    Public Sub MakeNewResult(ByVal svrTabId As Long, ByVal count As Long, ByVal name As String)
        Glob.ResultSet.AddNew(name, svrTabId, count)
    End Sub

    ''' <summary>
    ''' Reads the list from the server on a worker thread after delay milliseconds, then fills the
    ''' grid on the window's thread.
    ''' </summary>
    Public Sub InitListAsync(ByVal delay As Integer)
        Dim t As New System.Threading.Thread(AddressOf THREAD_InitList)
        t.Start(delay)
    End Sub

    Private Sub THREAD_InitList(ByVal delay As Object)
        Dim res() As TypeResult
        System.Threading.Thread.Sleep(CInt(delay))
        SyncLock Glob.ResultSet
            Glob.ResultSet.Init()
            res = Glob.ResultSet.Values.Cast(Of TypeResult).OrderBy(Function(r) r.Name).ToArray
        End SyncLock
        If IsHandleCreated AndAlso Not IsDisposed Then BeginInvoke(New IxsaLix.Handlers.OneParameterHandler(AddressOf INVOKE_FillList), New Object() {res})
    End Sub

    Private Sub INVOKE_FillList(ByVal res As Object)
        lstResults.Rows.Clear()
        For Each r As TypeResult In CType(res, TypeResult())
            lstResults.Rows.Add(r.Key, r.Name, r.count, r.owner, r.lMod)
        Next
    End Sub

    Private Function SelectedResult() As TypeResult
        If lstResults.CurrentRow Is Nothing Then Return Nothing
        Return Glob.ResultSet(CType(lstResults.CurrentRow, IxsaLix.Controls.SipViewRow).Key)
    End Function

    Private Sub OpenSelected()
        Dim r As TypeResult = SelectedResult()
        If r IsNot Nothing Then RaiseEvent ResultSelected(r)
    End Sub

    Private Sub btnOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOpen.Click
        OpenSelected()
    End Sub

    Private Sub lstResults_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles lstResults.CellDoubleClick
        If e.RowIndex >= 0 Then OpenSelected()
    End Sub

    ''' <summary>
    ''' The row goes only after the server has deleted the set.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim r As TypeResult = SelectedResult()
        If r Is Nothing Then Exit Sub
        With New IxsaLix.Forms.DialogBox
            .ShowYesNo(Glob(1223) & ": " & r.Name & "?")
            If .ClickedButton Is .Buttons.Yes AndAlso Glob.ResultSet.Remove(r.Key) Then lstResults.Rows.Remove(r.Key)
        End With
    End Sub

    ''' <summary>
    ''' The owner of a set may grant every access level; others get what their own level allows.
    ''' </summary>
    Private Sub btnPublish_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPublish.Click
        Dim r As TypeResult = SelectedResult()
        If r Is Nothing Then Exit Sub
        Using f As New FormPublishResultSet
            f.Show(Me, r.Key, r.owner = Glob.User.Name)
        End Using
    End Sub

    ''' <summary>
    ''' A rename the server refuses puts the old name back.
    ''' </summary>
    Private Sub lstResults_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles lstResults.CellEndEdit
        Dim row As IxsaLix.Controls.SipViewRow = lstResults.Rows.ItemByIndex(e.RowIndex)
        Dim newName As String = If(CStr(row.Cells(colName.Index).Value), "")
        If newName = Glob.ResultSet(row.Key).Name Then Exit Sub
        If Not Glob.ResultSet.Rename(newName, row.Key) Then row.Cells(colName.Index).Value = Glob.ResultSet(row.Key).Name
    End Sub

    ''' <summary>
    ''' Dropped on the result list the set is loaded (as when opened); elsewhere it arrives as a
    ''' result file.
    ''' </summary>
    Private Sub lstResults_PreDragDrop(ByRef data As Object, ByRef allowedEffects As DragDropEffects, ByVal control As Boolean, ByVal shift As Boolean, ByVal alt As Boolean) Handles lstResults.PreDragDrop
        Dim r As TypeResult = SelectedResult()
        If r Is Nothing Then
            data = Nothing
            Exit Sub
        End If
        Dim d As DataObject = CType(data, DataObject)
        d.SetData("resultName", r.Name)
        d.SetData("serverTabId", r.Key)
        d.SetData("resultCount", r.count)
        Glob.ResultSet.AddDataToDataObject(d, r)
    End Sub
End Class
