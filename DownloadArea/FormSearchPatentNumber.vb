''' <summary>
''' Dialog of the patent number search: numbers one per line or separated by ; , or |, each
''' written as country code, number and kind code (e.g. EP1234567A1). After ShowDialog, isOK tells
''' whether to search patNoLst with searchOptions.
''' </summary>
Public Class FormSearchPatentNumber

    ''' <summary>
    ''' Flags sent to the server with the numbers; any flag makes the search an extended one
    ''' (execPatNoSearchOptExt).
    ''' </summary>
    <Flags()> Public Enum PatSearchOption
        none = 0
        ''' <summary>All members of the families of the numbers found.</summary>
        family = 1
    End Enum

    Private meIsOk As Boolean = False
    Private mePatNoLst As New ArrayList

    Public ReadOnly Property isOK As Boolean
        Get
            Return meIsOk
        End Get
    End Property

    ''' <summary>
    ''' The numbers entered, as PatentNumberParser.typePatNo.
    ''' </summary>
    Public ReadOnly Property patNoLst As ArrayList
        Get
            Return mePatNoLst
        End Get
    End Property

    Public ReadOnly Property searchOptions As PatSearchOption
        Get
            Return If(chkFamily.Checked, PatSearchOption.family, PatSearchOption.none)
        End Get
    End Property

    ''' <summary>
    ''' Shows the numbers and options of a number search condition (ConditionMaker.
    ''' CreatePatNoCondition, e.g. from the search history); Nothing or "" empties the dialog.
    ''' </summary>
    Public Sub SetCond(ByVal cond As String)
        Dim lines As New List(Of String)
        Dim opt As Long = 0
        If Not String.IsNullOrEmpty(cond) Then
            For Each p As PatentNumberParser.typePatNo In PatentNumberParser.GetMemIdListFromXml(cond)
                lines.Add(p.cc & p.docNo & p.kd)
            Next
            Dim x As New IxsaLix.Data.XML.Manager(cond)
            If x.IsValid AndAlso x.SetTable("patSearchinfo") AndAlso Not x.EOF Then opt = x.ValNum("searchOptions")
        End If
        txtPatNo.Text = String.Join(Environment.NewLine, lines)
        chkFamily.Checked = (opt And PatSearchOption.family) <> 0
    End Sub

    Private Shared ReadOnly patNoIcon As Icon = Icon.FromHandle(My.Resources.patNo.GetHicon)

    Private Sub FormSearchPatentNumber_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = patNoIcon
        Glob.LanguageManager.SetLanguage(Me)
    End Sub

    Private Sub FormSearchPatentNumber_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Visible Then
            meIsOk = False
            txtPatNo.Select()
        End If
    End Sub

    ''' <summary>
    ''' US and WO numbers are brought into the server's form (PatNoCorrection); a number that cannot
    ''' be corrected is searched as entered.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        mePatNoLst = PatentNumberParser.GetPatNoList(txtPatNo.Text)
        For i As Integer = 0 To mePatNoLst.Count - 1
            Dim p As PatentNumberParser.typePatNo = CType(mePatNoLst(i), PatentNumberParser.typePatNo)
            Try
                If PatNoCorrection.Correct(p.cc, p.docNo) Then mePatNoLst(i) = p
            Catch ex As Exception
                ' e.g. a WO number with letters: searched as entered
            End Try
        Next
        meIsOk = mePatNoLst.Count > 0
        DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
    End Sub
End Class
