' Lets the user see and change which other users a result set is shared with, and at what
' permission level. Show loads the share list from the server and then opens the form modally.
' Each row's drop-down sends its selection straight back to the server. A placeholder row keyed
' -99 lets users with write permission type a name to add someone. After an edit, that row is
' rebuilt on the UI thread by a short-lived background thread, and a lock-guarded closed flag
' stops the rebuild from being posted once closing starts.
Imports IxsaLix.Constants
Imports IxsaLix.Types
Imports SipServerComm.ServerObject
Imports IxsaLix.Data.XML
Imports IxsaLix.Controls
Imports System.Threading

Public Class FormPublishResultSet

    Private resultId As Long
    ''' <summary>
    ''' When True, the current user is given level 4 whatever the server returns.
    ''' </summary>
    Private isOwner As Boolean = False
    ''' <summary>
    ''' FormClosing writes this and SetEmptyRowInThread reads it, both under closeLock.
    ''' </summary>
    Private isClosed As Boolean = False
    Private ReadOnly closeLock As New Object()

    Private Shared ReadOnly publishIcon As System.Drawing.Icon = System.Drawing.Icon.FromHandle(My.Resources.set_2.GetHicon)

    Private Sub FormPublishResultSet_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SyncLock closeLock
            isClosed = True
        End SyncLock
    End Sub

    ''' <summary>
    ''' The grid is filled before ShowDialog so the rows exist when the modal loop starts; the call
    ''' blocks until the form closes.
    ''' </summary>
    Public Sub Show(ByVal frmParent As Form, ByVal resId As Long, ByVal inIsOwner As Boolean)
        isClosed = False
        resultId = resId
        isOwner = inIsOwner
        lstOrgUsrLst.Rows.Clear()
        InitList()
        Me.ShowDialog(frmParent)
    End Sub

    Private Sub FormPublishResultSet_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Icon = publishIcon
        MeGlob.Glob.LanguageManager.SetLanguage(Me)
    End Sub

    Private Sub InitList()
        Dim usrIdentTbl As Hashtable
        Dim usrIdentPms As Long
        Dim usrIdentPmsAct As Long
        Dim usrList As User()

        usrIdentTbl = Nothing
        usrList = ServerUserChecker.GetResultPubUser(resultId, MeGlob.Glob.User.Id, usrIdentTbl)

        If isOwner Then
            usrIdentPmsAct = 4
        Else
            If usrIdentTbl(MeGlob.Glob.User.Id) Is Nothing Then
                usrIdentPmsAct = 0
            Else
                usrIdentPmsAct = CLng(usrIdentTbl(MeGlob.Glob.User.Id))
                If usrIdentPmsAct = 0 Then
                    usrIdentPmsAct = 4
                ElseIf usrIdentPmsAct < 0 Then
                    usrIdentPmsAct = 0
                End If
            End If
        End If

        For curUsrIdx As Integer = 0 To usrList.Length - 1
            ' The current user is skipped, so they never get a row for editing their own level.
            If Not usrList(curUsrIdx).Id = MeGlob.Glob.User.Id Then
                If usrIdentTbl(usrList(curUsrIdx).Id) Is Nothing Then
                    usrIdentPms = 0
                Else
                    usrIdentPms = CLng(usrIdentTbl(usrList(curUsrIdx).Id))
                    If usrIdentPms = 0 Then
                        usrIdentPms = 4
                    ElseIf usrIdentPms < 0 Then
                        usrIdentPms = 0
                    End If
                End If
                AddRow(usrList(curUsrIdx), usrIdentPms, usrIdentPmsAct)
            End If
        Next

        ' Only a normalised level of 2 or 4 gets the placeholder row for adding users.
        If usrIdentPmsAct > 1 Then
            SetEmptyRow()
        End If
    End Sub

    Private Sub AddRow(ByVal tUsr As User, ByVal pms As Long, ByVal actUserPms As Long)
        Dim ddc As SipDropDownCell
        Dim ii As Long
        Dim mnuItm As ToolStripMenuItem

        ii = -1
        ' Rows are keyed by user id, which CellEndEdit uses to detect duplicates and
        ' DropDownCell_ItemSelected passes on as the target user.
        lstOrgUsrLst.Rows.Add(tUsr.Id, New Object() {tUsr.Name, tUsr.SurName, tUsr.PreName, tUsr.Company, "pms"})

        ddc = CType(lstOrgUsrLst.Rows.Item(tUsr.Id).Cells("colPms"), SipDropDownCell)
        ' Level 4 shows a fixed text that cannot be changed; other levels get write/read/none
        ' items whose Name holds the numeric level, so the matching item can be preselected.
        If pms = 4 Then
            ddc.Value = MeGlob.Glob.LanguageManager.GetTxt(1057)
            ddc.ReadOnly = True
        Else
            ddc.Items.Add("write").Name = "2"
            ddc.Items.Add("read").Name = "1"
            ddc.Items.Add("<none>").Name = "0"
            For Each mnuItm In ddc.Items
                If mnuItm.Name.Equals(pms.ToString) Then
                    ddc.SelectItem(mnuItm)
                End If
            Next

            ' Users below write level can see other members' levels but cannot change them.
            If actUserPms < 2 Then
                ddc.ReadOnly = True
            End If
        End If

        AddHandler ddc.ItemSelected, AddressOf Me.DropDownCell_ItemSelected
    End Sub

    Private Sub SetEmptyRow()
        Dim ddc As SipDropDownCell
        Dim ii As Long
        Dim oRow As DataGridViewRow

        ' Removing any existing -99 row first keeps a single placeholder and moves it below a
        ' newly added user row.
        oRow = lstOrgUsrLst.Rows.Item(-99)
        ii = -1
        If Not oRow Is Nothing Then
            lstOrgUsrLst.Rows.Remove(oRow)
        End If
        lstOrgUsrLst.Rows.Add(-99, New Object() {"<" & MeGlob.Glob.LanguageManager.GetTxt(2322) & ">", "", "", "", ""}, "")
        ddc = CType(lstOrgUsrLst.Rows.Item(-99).Cells("colPms"), SipDropDownCell)
        ddc.ReadOnly = True
    End Sub

    Private Sub DropDownCell_ItemSelected(ByVal sender As Object, ByVal key As Long)
        SetRstPms(resultId, lstOrgUsrLst.Rows.ItemByIndex(sender.OwningRow.Index).Key, key)
    End Sub

    Private Sub SetRstPms(ByVal rstId As Long, ByVal usrId As Long, ByVal pms As Long)
        Dim xtbMng As IxsaLix.Data.XML.Manager
        Dim retCode As String = ""
        xtbMng = New IxsaLix.Data.XML.Manager

        ' InitList reads a stored 0 as level 4, so "none" is sent as -1, which InitList reads back
        ' as 0.
        If pms = 0 Then
            pms = -1
        End If

        xtbMng.AddTable("rstpub")
        xtbMng.AddField("rstid")
        xtbMng.AddField("usrid")
        xtbMng.AddField("prm")

        xtbMng.AddNew()
        xtbMng.ValNum("rstid") = rstId
        xtbMng.ValNum("usrid") = usrId
        xtbMng.ValNum("prm") = pms
        MeGlob.Glob.Server.ExecuteProcess(SipServerComm.ServerObject.Type.CHANGE_RST_PMS, xtbMng.Source, retCode, False)
    End Sub

    Private Sub AddUser(ByVal newUserId As Long)
        Dim xtbMng As IxsaLix.Data.XML.Manager
        Dim retCode As String = ""
        xtbMng = New IxsaLix.Data.XML.Manager

        xtbMng.AddTable("rstpub")
        xtbMng.AddField("srcusrid")
        xtbMng.AddField("tarusrid")

        xtbMng.AddNew()
        xtbMng.ValNum("srcusrid") = MeGlob.Glob.User.Id
        xtbMng.ValNum("tarusrid") = newUserId
        MeGlob.Glob.Server.ExecuteProcess(SipServerComm.ServerObject.Type.ADD_RST_USER, xtbMng.Source, retCode, False)
    End Sub

    Private Sub lstOrgUsrLst_CancelRowEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.QuestionEventArgs) Handles lstOrgUsrLst.CancelRowEdit

    End Sub

    ''' <summary>
    ''' Clicking the placeholder row clears its name cell and opens it for editing; header clicks
    ''' report row -1 and are ignored.
    ''' </summary>
    Private Sub lstOrgUsrLst_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles lstOrgUsrLst.CellClick
        Dim oRow As DataGridViewRow
        Dim lId As Long

        If e.RowIndex > -1 Then
            lId = lstOrgUsrLst.Rows.ItemByIndex(e.RowIndex).Key
            oRow = Nothing
            If lId = -99 Then
                oRow = lstOrgUsrLst.Rows.Item(-99)
                If Not oRow Is Nothing Then
                    oRow.Cells("colUsrNme").Value = ""
                    oRow.Cells("colUsrNme").Selected = True
                    lstOrgUsrLst.BeginEdit(False)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The typed name is looked up on the server. The first match is added with level none and an
    ''' editable drop-down, then registered on the server, unless it is the current user or is
    ''' already listed. Empty input just cancels the edit.
    ''' </summary>
    Private Sub lstOrgUsrLst_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles lstOrgUsrLst.CellEndEdit
        Dim dgvc As DataGridViewCell
        Dim usrName As String
        Dim newUsrArr As User()
        dgvc = lstOrgUsrLst.Rows.ItemByIndex(e.RowIndex).Cells(e.ColumnIndex)

        usrName = dgvc.Value.ToString.Trim
        If usrName.Length > 0 Then
            newUsrArr = ServerUserChecker.GetExistingUsers(New String() {usrName})
            If Not newUsrArr Is Nothing AndAlso newUsrArr.Length Then
                If newUsrArr(0).Id <> MeGlob.Glob.User.Id AndAlso lstOrgUsrLst.Rows.Item(newUsrArr(0).Id) Is Nothing Then
                    AddRow(newUsrArr(0), 0, 2)
                    AddUser(newUsrArr(0).Id)
                End If
            End If
        Else
            lstOrgUsrLst.CancelEdit()
        End If
        ' The placeholder rebuild goes through SetEmptyRowDelayed, so the rows are not replaced
        ' while the grid is still finishing this edit.
        SetEmptyRowDelayed()
    End Sub

    Private Sub SetEmptyRowDelayed()
        Dim setEmptyTh As New Thread(AddressOf SetEmptyRowInThread)
        setEmptyTh.Start()
    End Sub

    ''' <summary>
    ''' After the 10 ms sleep, BeginInvoke runs SetEmptyRow on the UI thread. Holding closeLock
    ''' across the check and the post keeps FormClosing from setting isClosed between them.
    ''' </summary>
    Private Sub SetEmptyRowInThread()
        Thread.Sleep(10)
        SyncLock closeLock
            If Not isClosed Then
                lstOrgUsrLst.BeginInvoke(New SetEmptyRowDelegate(AddressOf Me.SetEmptyRow))
            End If
        End SyncLock
    End Sub

    Private Delegate Sub SetEmptyRowDelegate()

    Private Sub lstOrgUsrLst_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstOrgUsrLst.KeyDown
        ' Escape abandons the current cell edit.
        If e.KeyCode = Keys.Escape Then
            lstOrgUsrLst.CancelEdit()
        End If
    End Sub
End Class
