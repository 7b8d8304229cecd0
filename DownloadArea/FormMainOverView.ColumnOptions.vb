' Sets up the result list's columns from server-stored options and builds a checkable menu entry
' per column. InitColumnOptions gathers the visibility list, width list, local columns and
' additional fields, then hands them through Invoke to INVOKE_InitColumnOptions on the form's
' thread. That method applies ColumnVisible and ColumnWidth to each column and adds menu items
' through AddColMenuItem. A separate handler opens the applicant class dialog.
Imports SipServerComm
Imports LngSelect
Imports IxsaLix
Imports MeGlob

Partial Public Class FormMainOverView
    Inherits IxsaLix.Forms.SipSimpleForm

    Private Sub InitColumnOptions()

        Dim optLst() As ServerOptionList.SvrOpt = (New ServerOptionList(Glob.Server.Options, "ColumnVisibleList")).GetOptionList()
        Dim widthList() As ServerOptionList.SvrOpt = (New ServerOptionList(Glob.Server.Options, "ColumnWidthList")).GetOptionList()

        Dim lclCol As Generic.Dictionary(Of Long, String) = Glob.ResultList.GetColumnList()
        Dim addFldLst As AdditionalFieldList = Glob.Server.ExtendedItf.GetAddFieldList()
        ' All data is fetched before this call, so only the grid and menu updates run on the
        ' form's thread.
        Invoke(New IxsaLix.Handlers.FourParameterHandler(AddressOf INVOKE_InitColumnOptions), optLst, widthList, lclCol, addFldLst)
    End Sub

    Private Sub INVOKE_InitColumnOptions(ByVal optLst() As ServerOptionList.SvrOpt, ByVal widthList() As ServerOptionList.SvrOpt, ByVal lclCol As Generic.Dictionary(Of Long, String), ByVal addFldLst As AdditionalFieldList)

        Dim kvp As KeyValuePair(Of Long, String)
        For Each kvp In lclCol
            Glob.ResultList.SetColumnVisible(kvp.Key, ColumnVisible(kvp.Key, optLst))
            Glob.ResultList.SetColumnWidth(kvp.Key, ColumnWidth(kvp.Key, widthList))
            ' Every column gets its visibility and width, but only keys above zero get a menu
            ' item, so a key of 0 or below cannot be toggled from the menu.
            If kvp.Key > 0 Then
                AddColMenuItem(kvp.Key, kvp.Value, ColumnVisible(kvp.Key, optLst))
            End If
        Next

        'additional columns might be only available for a user with a treeid
        Dim addFld As AdditionalField

        ' Users with a tree id of 0 or less never get the additional columns or the separator.
        If Glob.User.TreeId > 0 Then
            ColumnsToolStripMenuItem.DropDownItems.Add(New System.Windows.Forms.ToolStripSeparator)

            ' Each additional field is added to the result list first, so the visibility and width
            ' calls have a column to act on.
            For Each addFld In addFldLst.Values
                Glob.ResultList.AddAdditionalColumn(addFld.Id, addFld.Name)
                Glob.ResultList.SetColumnVisible(addFld.Id, ColumnVisible(addFld.Id, optLst))
                Glob.ResultList.SetColumnWidth(addFld.Id, ColumnWidth(addFld.Id, widthList))

                AddColMenuItem(addFld.Id, addFld.Name, ColumnVisible(addFld.Id, optLst))
            Next
        End If
    End Sub

    Private Sub AddColMenuItem(ByVal key As Integer, ByVal name As String, ByVal isVisible As Boolean)
        Dim mniCol As LngSelect.LocalisedControls.ToolStripMenuItem = New LngSelect.LocalisedControls.ToolStripMenuItem(name)
        ' The integer key is stored as the item's text name, so the column can be identified from
        ' the menu item later.
        mniCol.Name = key
        ColumnsToolStripMenuItem.DropDownItems.Add(mniCol)
        ' The check style is registered before Checked is set.
        ViewToolStripMenuItem.SpecificItemCheckStyle.Add(mniCol, IxsaLix.Controls.SipContextMenu.CheckType.CheckButton)
        mniCol.Checked = isVisible


    End Sub

    Public Function ColumnVisible(ByVal colKey As Integer, ByVal optLst() As ServerOptionList.SvrOpt) As Boolean
        'zuerst die hauptspalten behandeln

        Dim ret As Integer = -999

        Dim opt As ServerOptionList.SvrOpt
        ' When several entries share a key, the last one wins, e.g. (5,0) then (5,1) gives 1,
        ' which makes the column visible.
        For Each opt In optLst
            If opt.Val1 = colKey Then ret = opt.Val2
        Next

        ' -999 means no entry was found: the family and application number columns then start
        ' hidden, and all others start visible.
        If ret = -999 Then
            If (colKey = glob.ResultList.GetColKey(glob.ResultList.idxFamSgt)) Or _
            (colKey = glob.ResultList.GetColKey(glob.ResultList.idxFamSgtUsr)) Or _
            (colKey = glob.ResultList.GetColKey(glob.ResultList.idxAppNo)) Then
                Return False
            End If
            Return True
        End If

        Return ret > 0

    End Function

    Public Function ColumnWidth(ByVal colKey As Integer, ByVal optLst() As ServerOptionList.SvrOpt) As Integer
        'zuerst die hauptspalten behandeln
        Dim opt As ServerOptionList.SvrOpt
        Dim ret As Integer = -1
        ' Same last-match rule as ColumnVisible; -1 is returned when no width is stored for the
        ' key.
        For Each opt In optLst
            If opt.Val1 = colKey Then ret = opt.Val2
        Next
        Return ret
    End Function

    Private Sub ApplClassToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ApplClassToolStripMenuItem.Click

        ' The user id is set on ApplicantClass.Glob before the dialog is built.
        ApplicantClass.Glob.SetUserId(Glob.User.Id)

        Dim applClassDlg As New ApplicantClass.ApplicantClassDialog(Glob.Search.serverTabId, -1L)
        applClassDlg.Show()

    End Sub

End Class
