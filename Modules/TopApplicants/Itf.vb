Imports IxsaLix.Types
Imports SIPGraphicalAnalyse

Namespace TopApplicants
''' <summary>
''' The applicants of a result table with the number of families of each, in a window owned by the
''' given form.
''' </summary>
Public Class Itf

    Private meOwner As Form
    Private meForm As TopIpcClasses.TopListForm
    Private meUsr As User

    ''' <summary>
    ''' The applicants the user put into the search, by name variant id (atid) with their names.
    ''' </summary>
    Public Event AddToSearch(ByVal lst As Dictionary(Of Long, String))

    Public Sub New(ByVal owner As Form)
        meOwner = owner
    End Sub

    Public ReadOnly Property isVisible As Boolean
        Get
            Return meForm IsNot Nothing AndAlso Not meForm.IsDisposed AndAlso meForm.Visible
        End Get
    End Property

    ''' <summary>
    ''' Lists the applicants of a new result table.
    ''' </summary>
    Public Sub refreshLst(ByVal svrTabId As Long)
        If meUsr IsNot Nothing Then start(meUsr, svrTabId)
    End Sub

    Public Sub start(ByVal usr As User, ByVal svrTabId As Long)
        meUsr = usr
        Dim a As New Analysis With {.Kind = "app", .SvrTabId = svrTabId}
        Dim items As List(Of Analysis.Item) = a.Run(usr)
        If items Is Nothing Then
            Call (New IxsaLix.Forms.DialogBox).ShowError(a.Message)
            Return
        End If
        If meForm Is Nothing OrElse meForm.IsDisposed Then
            meForm = New TopIpcClasses.TopListForm("Applicant") With {.Text = "Top applicants"}
            AddHandler meForm.AddToSearch, Sub(l) RaiseEvent AddToSearch(l.ToDictionary(Function(i) i.Key, Function(i) i.Name))
        End If
        meForm.SetItems(items)
        If Not meForm.Visible Then meForm.Show(meOwner)
    End Sub

End Class
End Namespace
