' A dialog collects citation search options: two direction checkboxes, a depth level for each
' direction, a bit mask of citation-source checkboxes, an optional family checkbox and a
' selection-scope choice, all exposed as read/write properties. Callers set the properties, call
' ShowDialog, then read isOk and the properties afterwards. isOk is cleared each time the form
' becomes visible and set only by the OK button. Both close buttons only end the dialog, so the
' controls keep their values for reading.
Imports LngSelect
Imports IxsaLix.Forms

Public Class FormSearchCitation
    Inherits SipSimpleForm

    Public Sub New()
        Windows.Forms.Application.EnableVisualStyles()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Shadows applies only when called through a FormSearchCitation reference. Both branches set
    ''' visibility because the same instance can be shown again with the opposite argument.
    ''' </summary>
    Public Shadows Sub ShowDialog(Optional ByVal disableSelection As Boolean = False)
        If disableSelection Then
            Me.btnSelection.Visible = False
            Me.chkPatFam.Visible = False
        Else
            Me.btnSelection.Visible = True
            Me.chkPatFam.Visible = True
        End If

        MyBase.ShowDialog()

    End Sub
    ''' <summary>
    ''' Built once and shared by every instance of the form.
    ''' </summary>
    Private Shared ReadOnly citationsIcon As Icon = Icon.FromHandle(My.Resources.Citations.GetHicon)

    Private Sub frmCitationSearch_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Me.Icon = citationsIcon
        MeGlob.Glob.LanguageManager.SetLanguage(Me)

        InitDropDownItems()
    End Sub

    ''' <summary>
    ''' Clearing first stops a repeated Load from adding duplicate entries. The level combos get
    ''' keys 1 to 5, and the selection button gets keys 2 and 1.
    ''' </summary>
    Private Sub InitDropDownItems()
        Me.cmbLvl1.Items.Clear()
        Me.cmbLvl2.Items.Clear()
        Me.btnSelection.Items.Clear()

        For iLoop As Integer = 1 To 5
            Me.cmbLvl1.Items.Add(iLoop.ToString()).Name = iLoop.ToString()
            Me.cmbLvl2.Items.Add(iLoop.ToString()).Name = iLoop.ToString()
        Next

        Me.cmbLvl1.SelectedKey = 1
        Me.cmbLvl2.SelectedKey = 1

        Me.btnSelection.Items.Add(MeGlob.Glob.LanguageManager.GetTxt(2376)).Name = "2"
        Me.btnSelection.Items.Add(MeGlob.Glob.LanguageManager.GetTxt(2377)).Name = "1"
        ' The default is key 2, so OnlySel reads True until it is changed.
        Me.btnSelection.SelectedKey = 2

    End Sub
    Property Cited() As Boolean
        Get
            Return Me.chkCited.Checked
        End Get
        Set(value As Boolean)
            Me.chkCited.Checked = value
        End Set
    End Property

    Property CitedBy() As Boolean
        Get
            Return Me.chkCitedBy.Checked
        End Get
        Set(value As Boolean)
            Me.chkCitedBy.Checked = value
        End Set
    End Property

    Property WithFam() As Boolean
        Get
            Return Me.chkPatFam.Checked
        End Get
        Set(value As Boolean)
            Me.chkPatFam.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' Key 2 reads True. Key 1, or any other key, reads False. The setter maps True to key 2 and
    ''' False to key 1.
    ''' </summary>
    Property OnlySel() As Boolean
        Get
            If Me.btnSelection.SelectedKey = 1 Then
                Return Not True
            ElseIf Me.btnSelection.SelectedKey = 2 Then
                Return Not False
            End If
            Return Not True
        End Get
        Set(value As Boolean)
            If value = True Then
                Me.btnSelection.SelectedKey = 2
            Else
                Me.btnSelection.SelectedKey = 1
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter sums one bit per checked box. For example, chkSrchRpt and chkRevealByOpp checked
    ''' give 1 + 8 = 9.
    ''' </summary>
    Property SelMask() As Integer
        Get
            Dim myMask As Integer = 0

            If Me.chkSrchRpt.Checked = True Then
                myMask += 1
            End If
            If Me.chkCitedByApp.Checked = True Then
                myMask += 2
            End If
            If Me.chkRevealByExam.Checked = True Then
                myMask += 4
            End If
            If Me.chkRevealByOpp.Checked = True Then
                myMask += 8
            End If
            If Me.chkArticcle115.Checked = True Then
                myMask += 16
            End If

            Return myMask
        End Get
        Set(value As Integer)
            If (value And 1) = 1 Then
                Me.chkSrchRpt.Checked = True
            Else
                Me.chkSrchRpt.Checked = False
            End If
            If (value And 2) = 2 Then
                Me.chkCitedByApp.Checked = True
            Else
                Me.chkCitedByApp.Checked = False
            End If
            If (value And 4) = 4 Then
                Me.chkRevealByExam.Checked = True
            Else
                Me.chkRevealByExam.Checked = False
            End If
            If (value And 8) = 8 Then
                Me.chkRevealByOpp.Checked = True
            Else
                Me.chkRevealByOpp.Checked = False
            End If
            If (value And 16) = 16 Then
                Me.chkArticcle115.Checked = True
            Else
                Me.chkArticcle115.Checked = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Holds a key from 1 to 5, as filled in by InitDropDownItems.
    ''' </summary>
    Property OrdrCited() As Integer
        Get
            Return Me.cmbLvl1.SelectedKey
        End Get
        Set(value As Integer)
            Me.cmbLvl1.SelectedKey = value
        End Set
    End Property

    Property OrdrCitedBy() As Integer
        Get
            Return Me.cmbLvl2.SelectedKey
        End Get
        Set(value As Integer)
            Me.cmbLvl2.SelectedKey = value
        End Set
    End Property

    ''' <summary>
    ''' Read by the caller after the dialog ends. It is True only if OK was the last button pressed
    ''' since the form was shown.
    ''' </summary>
    Public isOk As Boolean = False

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.isOk = True
        ' Closing ends the modal ShowDialog; a modal form is only hidden, not disposed. (Mono
        ' enables the owner again only when the dialog closes, not when it hides.)
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.isOk = False
        Me.Close()
    End Sub

    Private Sub frmCitationSearch_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Shown modeless, closing is cancelled and the form only hidden, so the controls stay alive
        ' for the caller to read. Closing with the title bar counts as Cancel, because isOk was reset
        ' on show.
        If Modal Then Return
        e.Cancel = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Resetting on show keeps a previous OK from carrying over into a reused instance.
    ''' </summary>
    Private Sub FormSearchCitation_VisibleChanged(sender As Object, e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible = True Then
            Me.isOk = False
        End If
    End Sub
End Class
