''' <summary>
''' Lists the user's saved search history sessions. To open, a session is chosen and its id comes
''' back as selectedId; to save, a name is typed or taken from a listed session and comes back as
''' selectedName. Sessions can also be renamed (F2) and deleted here.
''' </summary>
Public Class FormOpenSaveSearchHistory

    Public Enum OpenSaveSHType
        open
        save
    End Enum

    Private meType As OpenSaveSHType
    Private meIsOk As Boolean = False

    Public Sub New(ByVal type As OpenSaveSHType)
        InitializeComponent()
        meType = type
        txtName.Visible = (type = OpenSaveSHType.save)
        btnOk.LngId = If(type = OpenSaveSHType.open, 13, 1509)
    End Sub

    Public ReadOnly Property IsOk As Boolean
        Get
            Return meIsOk
        End Get
    End Property

    ''' <summary>
    ''' The chosen session; 0 when none is chosen.
    ''' </summary>
    Public ReadOnly Property selectedId As Long
        Get
            If lstSessions.CurrentRow Is Nothing Then Return 0
            Return CType(lstSessions.CurrentRow, IxsaLix.Controls.SipViewRow).Key
        End Get
    End Property

    Public ReadOnly Property selectedName As String
        Get
            Return txtName.Text.Trim
        End Get
    End Property

    Private Shared ReadOnly historyIcon As Icon = Icon.FromHandle(My.Resources.history.GetHicon)

    Private Sub FormOpenSaveSearchHistory_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = historyIcon
        Glob.LanguageManager.SetLanguage(Me)
        FillList()
    End Sub

    ''' <summary>
    ''' Saved sessions only; the active one is what is open now.
    ''' </summary>
    Private Sub FillList()
        lstSessions.Rows.Clear()
        Glob.SearchHistory.GetSessionList()
        For Each s As KeyValuePair(Of Long, String()) In Glob.SearchHistory.SessionList
            If s.Value(1) = "0" Then lstSessions.Rows.Add(s.Key, s.Value(0))
        Next
    End Sub

    Private Sub lstSessions_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSessions.SelectionChanged
        If meType = OpenSaveSHType.save AndAlso lstSessions.CurrentRow IsNot Nothing Then
            txtName.Text = CStr(lstSessions.CurrentRow.Cells(colName.Index).Value)
        End If
    End Sub

    Private Sub lstSessions_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles lstSessions.CellDoubleClick
        If e.RowIndex >= 0 Then btnOk_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Closes only with a session chosen (open) or a name given (save).
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        If meType = OpenSaveSHType.open Then
            meIsOk = selectedId <> 0
        Else
            meIsOk = selectedName.Length > 0
        End If
        If meIsOk Then DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        If selectedId = 0 Then Exit Sub
        With New IxsaLix.Forms.DialogBox
            .ShowYesNo(Glob(1223) & ": " & CStr(lstSessions.CurrentRow.Cells(colName.Index).Value) & "?")
            If .ClickedButton Is .Buttons.Yes Then
                Glob.SearchHistory.RemoveSession(selectedId)
                FillList()
            End If
        End With
    End Sub

    ''' <summary>
    ''' A rename the server refuses, or an empty name, puts the old name back.
    ''' </summary>
    Private Sub lstSessions_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles lstSessions.CellEndEdit
        Dim row As IxsaLix.Controls.SipViewRow = lstSessions.Rows.ItemByIndex(e.RowIndex)
        Dim newName As String = If(CStr(row.Cells(colName.Index).Value), "").Trim
        Dim oldName As String = Glob.SearchHistory.GetSessionFromId(row.Key)(0)
        If newName = oldName Then Exit Sub
        If newName.Length > 0 AndAlso Glob.SearchHistory.RenameSession(row.Key, newName) Then
            Glob.SearchHistory.GetSessionList()
        Else
            row.Cells(colName.Index).Value = oldName
        End If
    End Sub
End Class
