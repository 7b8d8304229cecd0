Imports IxsaLix.Types
Imports SIPGraphicalAnalyse

Namespace TopIpcClasses
''' <summary>
''' The IPC or CPC subclasses of a result table (or of chosen members of it) with the number of
''' families in each, in a window owned by the given form.
''' </summary>
Public Class Itf

    Private meOwner As Form
    Private meForm As TopListForm
    Private meUsr As User
    Private meKind As String

    ''' <summary>
    ''' The classes the user put into the search (ids of the class terms), in the scheme listed.
    ''' </summary>
    Public Event AddToSearch(ByVal ipcIds As Long(), ByVal ecla As Boolean, ByVal cpc As Boolean, ByVal ico As Boolean, ByVal ipc As Boolean, ByVal smart As Boolean)

    Public Sub New(ByVal owner As Form)
        meOwner = owner
    End Sub

    Public ReadOnly Property isVisible As Boolean
        Get
            Return meForm IsNot Nothing AndAlso Not meForm.IsDisposed AndAlso meForm.Visible
        End Get
    End Property

    Public Sub createIpcLst(ByVal usr As User, ByVal svrTabId As Long, Optional ByVal ids As Long() = Nothing)
        Create(usr, "ipc", svrTabId, ids)
    End Sub

    Public Sub createCpcLst(ByVal usr As User, ByVal svrTabId As Long, Optional ByVal ids As Long() = Nothing)
        Create(usr, "cpc", svrTabId, ids)
    End Sub

    ''' <summary>
    ''' Lists the classes of a new result table, of the kind listed last.
    ''' </summary>
    Public Sub refreshLst(ByVal svrTabId As Long)
        If meUsr IsNot Nothing Then Create(meUsr, meKind, svrTabId, Nothing)
    End Sub

    Private Sub Create(ByVal usr As User, ByVal kind As String, ByVal svrTabId As Long, ByVal ids As Long())
        meUsr = usr
        meKind = kind
        Dim a As New Analysis With {.Kind = kind, .SvrTabId = svrTabId, .MemIds = ids}
        Dim items As List(Of Analysis.Item) = a.Run(usr)
        If items Is Nothing Then
            Call (New IxsaLix.Forms.DialogBox).ShowError(a.Message)
            Return
        End If
        If meForm Is Nothing OrElse meForm.IsDisposed Then
            meForm = New TopListForm(kind.ToUpper() & " class")
            AddHandler meForm.AddToSearch, Sub(l) RaiseEvent AddToSearch(l.Select(Function(i) i.Key).ToArray(), False, meKind = "cpc", False, meKind = "ipc", False)
        End If
        meForm.Text = "Top " & kind.ToUpper()
        meForm.SetItems(items)
        If Not meForm.Visible Then meForm.Show(meOwner)
    End Sub

End Class
End Namespace
