Imports IxsaLix.Types
Imports SipServerComm

Namespace SipPatentView
''' <summary>
''' The detail view of one patent (FormPatentView): its data, texts, family and corporate
''' comment, with buttons to move on, mark it and put its applicants or inventors into the search.
''' </summary>
Public Class Itf

    Public Event ButtonClick(ByVal t As ButtonClickType, ByVal actPat As SipPatentMember)
    Public Event SearchButtonClick(ByVal t As ButtonClickType, ByVal lst As Dictionary(Of Long, String))
    Public Event PatentChange(ByVal p As SipPatentMember)

    Private ReadOnly meForm As FormPatentView
    Friend User As New User
    Friend ExtOptions As INavOptions.ExtendedInterface
    Friend Options As ServerUserOptions

    Public Sub New()
        meForm = New FormPatentView(Me)
    End Sub

    Public Sub Init(ByVal usr As User, ByVal extOptions As INavOptions.ExtendedInterface, ByVal options As ServerUserOptions)
        User = usr
        Me.ExtOptions = extOptions
        Me.Options = options
    End Sub

    Public ReadOnly Property Form As IxsaLix.Forms.SipSimpleForm
        Get
            Return meForm
        End Get
    End Property

    Public Sub Show(ByVal owner As Form)
        meForm.ShowForm(owner, True)
    End Sub

    ''' <summary>
    ''' Shows a patent as the result list reports it (PatentSelected): memId 0 shows kd as the text
    ''' instead. Its family, texts and comment are read from the server.
    ''' </summary>
    Public Sub ShowPatent(ByVal memId As Long, ByVal docId As Long, ByVal title As String, ByVal abst As String, ByVal applicant As String, ByVal inventor As String,
                          ByVal filed As Date, ByVal cc As String, ByVal docNo As String, ByVal kd As String, ByVal img As Image)
        Dim p As New SipPatentMember(memId, docId, cc, docNo, kd) With {.Title = title, .Abstract = abst, .Applicant = applicant, .Inventor = inventor, .Filed = filed}
        meForm.ShowPatent(p, img)
    End Sub

    ''' <summary>
    ''' Reads the comment status of the shown patent's family again.
    ''' </summary>
    Public Sub UpdateDocCmtStat()
        meForm.ShowCommentStatus()
    End Sub

    ''' <summary>
    ''' reload reads the family from the server again; either way the columns follow the result
    ''' list's column choice.
    ''' </summary>
    Public Sub UpdateFamilyTable(ByVal reload As Boolean)
        If reload Then meForm.LoadFamily()
        meForm.SetFamilyColumns()
    End Sub

    ''' <summary>
    ''' Reads the texts of the shown document again.
    ''' </summary>
    Public Sub UpdateFullText()
        meForm.LoadTexts()
    End Sub

    Public Sub UpdateNetComment(ByVal cmt As String)
        meForm.txtNetCmt.Text = cmt
    End Sub

    Friend Sub OnButton(ByVal t As ButtonClickType, ByVal p As SipPatentMember)
        RaiseEvent ButtonClick(t, p)
    End Sub

    Friend Sub OnSearchButton(ByVal t As ButtonClickType, ByVal lst As Dictionary(Of Long, String))
        RaiseEvent SearchButtonClick(t, lst)
    End Sub

    Friend Sub OnPatentChange(ByVal p As SipPatentMember)
        RaiseEvent PatentChange(p)
    End Sub

End Class
End Namespace
