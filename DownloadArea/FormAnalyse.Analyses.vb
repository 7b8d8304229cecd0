Imports SearchArea
Imports SIPGraphicalAnalyse

Partial Public Class FormAnalyse
    Inherits System.Windows.Forms.Form

#Region "TopApplicantsAnalyse"

    ''' <summary>
    ''' Starts the top-applicants-per-year analysis over the year range set in nudFromAppYear and
    ''' nudToAppYear.
    ''' </summary>
    Private Sub imgAppYear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgAppYear.Click
        ' grpclAnalyse must be a WithEvents field because the Handles clauses below use it, so
        ' assigning it here also connects those search handlers.
        If grpclAnalyse Is Nothing Then
            grpclAnalyse = New SIPGraphicalAnalyse.Itf(Me)
        End If

        ' If another caller has already set Glob.grphcAnalyse, the analysis runs on that instance,
        ' and only events from this form's own grpclAnalyse reach the handlers below.
        If Glob.grphcAnalyse Is Nothing Then
            Glob.grphcAnalyse = grpclAnalyse
        End If

        ' A list with zero or one row shows the error and starts nothing. Two or more rows passes
        ' the check.
        If Glob.ResultList.RowCount < 2 Then
            Dim Diabox As New IxsaLix.Forms.DialogBox
            Diabox.ShowError("Please fill your ResultList before starting a Analyse")
            Exit Sub
        End If

        ' The "all" option passes no id list, so only the user and server table id identify the
        ' data. The other options pass the visible, selected, read, not-relevant or unread member
        ' ids. If no option is checked, no analysis starts.
        If optAll.Checked Then
            Glob.grphcAnalyse.StartTopApplicantsPerYear(Glob.User, Glob.Search.serverTabId, nudFromAppYear.Value, nudToAppYear.Value)
        ElseIf optDisplayed.Checked Then
            Glob.grphcAnalyse.StartTopApplicantsPerYear(Glob.User, Glob.Search.serverTabId, nudFromAppYear.Value, nudToAppYear.Value, Glob.ResultList.GetVisibleMemIds)
        ElseIf optSelected.Checked Then
            Glob.grphcAnalyse.StartTopApplicantsPerYear(Glob.User, Glob.Search.serverTabId, nudFromAppYear.Value, nudToAppYear.Value, Glob.ResultList.GetSelMemIds)
        ElseIf optRead.Checked Then
            Glob.grphcAnalyse.StartTopApplicantsPerYear(Glob.User, Glob.Search.serverTabId, nudFromAppYear.Value, nudToAppYear.Value, Glob.ResultList.GetReadMemIds)
        ElseIf optNotRel.Checked Then
            Glob.grphcAnalyse.StartTopApplicantsPerYear(Glob.User, Glob.Search.serverTabId, nudFromAppYear.Value, nudToAppYear.Value, Glob.ResultList.GetNotRelMemIds)
        ElseIf optUnread.Checked Then
            Glob.grphcAnalyse.StartTopApplicantsPerYear(Glob.User, Glob.Search.serverTabId, nudFromAppYear.Value, nudToAppYear.Value, Glob.ResultList.GetUnReadMemIds)
        End If

    End Sub
#End Region

#Region "TopEvAnalyse"
    ''' <summary>
    ''' Starts the top-evaluation analysis without a year split, using the user's tree id and the
    ''' search's maximum result count.
    ''' </summary>
    Private Sub imgTopEv_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgTopEv.Click
        If grpclAnalyse Is Nothing Then
            grpclAnalyse = New SIPGraphicalAnalyse.Itf(Me)
        End If

        If Glob.grphcAnalyse Is Nothing Then
            Glob.grphcAnalyse = grpclAnalyse
        End If

        If Glob.ResultList.RowCount < 2 Then
            Dim Diabox As New IxsaLix.Forms.DialogBox
            Diabox.ShowError("Please fill your ResultList before starting a Analyse")
            Exit Sub
        End If

        ' False and year bounds of 0 and 0 are what distinguish this call from
        ' imgTopEvPerYear_Click, which passes True with the chosen range. The id list, when
        ' present, goes before the two year arguments.
        If optAll.Checked Then
            Glob.grphcAnalyse.StartTopEv(Glob.User, Glob.Search.serverTabId, Glob.User.TreeId, Glob.Search.resultMaxCount, False, 0, 0)
        ElseIf optDisplayed.Checked Then
            Glob.grphcAnalyse.StartTopEv(Glob.User, Glob.Search.serverTabId, Glob.User.TreeId, Glob.Search.resultMaxCount, False, Glob.ResultList.GetVisibleMemIds, 0, 0)
        ElseIf optSelected.Checked Then
            Glob.grphcAnalyse.StartTopEv(Glob.User, Glob.Search.serverTabId, Glob.User.TreeId, Glob.Search.resultMaxCount, False, Glob.ResultList.GetSelMemIds, 0, 0)
        ElseIf optRead.Checked Then
            Glob.grphcAnalyse.StartTopEv(Glob.User, Glob.Search.serverTabId, Glob.User.TreeId, Glob.Search.resultMaxCount, False, Glob.ResultList.GetReadMemIds, 0, 0)
        ElseIf optNotRel.Checked Then
            Glob.grphcAnalyse.StartTopEv(Glob.User, Glob.Search.serverTabId, Glob.User.TreeId, Glob.Search.resultMaxCount, False, Glob.ResultList.GetNotRelMemIds, 0, 0)
        ElseIf optUnread.Checked Then
            Glob.grphcAnalyse.StartTopEv(Glob.User, Glob.Search.serverTabId, Glob.User.TreeId, Glob.Search.resultMaxCount, False, Glob.ResultList.GetUnReadMemIds, 0, 0)
        End If

    End Sub

    ''' <summary>
    ''' Same flow as imgTopEv_Click, but it requests the per-year variant over the range set in
    ''' nudFromEvYear and nudToEvYear.
    ''' </summary>
    Private Sub imgTopEvPerYear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgTopEvPerYear.Click
        If grpclAnalyse Is Nothing Then
            grpclAnalyse = New SIPGraphicalAnalyse.Itf(Me)
        End If

        If Glob.grphcAnalyse Is Nothing Then
            Glob.grphcAnalyse = grpclAnalyse
        End If

        If Glob.ResultList.RowCount < 2 Then
            Dim Diabox As New IxsaLix.Forms.DialogBox
            Diabox.ShowError("Please fill your ResultList before starting a Analyse")
            Exit Sub
        End If

        If optAll.Checked Then
            Glob.grphcAnalyse.StartTopEv(Glob.User, Glob.Search.serverTabId, Glob.User.TreeId, Glob.Search.resultMaxCount, True, nudFromEvYear.Value, nudToEvYear.Value)
        ElseIf optDisplayed.Checked Then
            Glob.grphcAnalyse.StartTopEv(Glob.User, Glob.Search.serverTabId, Glob.User.TreeId, Glob.Search.resultMaxCount, True, Glob.ResultList.GetVisibleMemIds, nudFromEvYear.Value, nudToEvYear.Value)
        ElseIf optSelected.Checked Then
            Glob.grphcAnalyse.StartTopEv(Glob.User, Glob.Search.serverTabId, Glob.User.TreeId, Glob.Search.resultMaxCount, True, Glob.ResultList.GetSelMemIds, nudFromEvYear.Value, nudToEvYear.Value)
        ElseIf optRead.Checked Then
            Glob.grphcAnalyse.StartTopEv(Glob.User, Glob.Search.serverTabId, Glob.User.TreeId, Glob.Search.resultMaxCount, True, Glob.ResultList.GetReadMemIds, nudFromEvYear.Value, nudToEvYear.Value)
        ElseIf optNotRel.Checked Then
            Glob.grphcAnalyse.StartTopEv(Glob.User, Glob.Search.serverTabId, Glob.User.TreeId, Glob.Search.resultMaxCount, True, Glob.ResultList.GetNotRelMemIds, nudFromEvYear.Value, nudToEvYear.Value)
        ElseIf optUnread.Checked Then
            Glob.grphcAnalyse.StartTopEv(Glob.User, Glob.Search.serverTabId, Glob.User.TreeId, Glob.Search.resultMaxCount, True, Glob.ResultList.GetUnReadMemIds, nudFromEvYear.Value, nudToEvYear.Value)
        End If

    End Sub
#End Region

#Region "ReportingStageAnalyse"

    ''' <summary>
    ''' Starts the reporting-stage analysis. Like the applicant analysis, it needs only the user,
    ''' the server table id and an optional member-id list.
    ''' </summary>
    Private Sub imgTopRs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgTopRs.Click
        If grpclAnalyse Is Nothing Then
            grpclAnalyse = New SIPGraphicalAnalyse.Itf(Me)
        End If

        If Glob.grphcAnalyse Is Nothing Then
            Glob.grphcAnalyse = grpclAnalyse
        End If

        If Glob.ResultList.RowCount < 2 Then
            Dim Diabox As New IxsaLix.Forms.DialogBox
            Diabox.ShowError("Please fill your ResultList before starting a Analyse")
            Exit Sub
        End If

        If optAll.Checked Then
            Glob.grphcAnalyse.StartTopRs(Glob.User, Glob.Search.serverTabId)
        ElseIf optDisplayed.Checked Then
            Glob.grphcAnalyse.StartTopRs(Glob.User, Glob.Search.serverTabId, Glob.ResultList.GetVisibleMemIds)
        ElseIf optSelected.Checked Then
            Glob.grphcAnalyse.StartTopRs(Glob.User, Glob.Search.serverTabId, Glob.ResultList.GetSelMemIds)
        ElseIf optRead.Checked Then
            Glob.grphcAnalyse.StartTopRs(Glob.User, Glob.Search.serverTabId, Glob.ResultList.GetReadMemIds)
        ElseIf optNotRel.Checked Then
            Glob.grphcAnalyse.StartTopRs(Glob.User, Glob.Search.serverTabId, Glob.ResultList.GetNotRelMemIds)
        ElseIf optUnread.Checked Then
            Glob.grphcAnalyse.StartTopRs(Glob.User, Glob.Search.serverTabId, Glob.ResultList.GetUnReadMemIds)
        End If

    End Sub
#End Region

#Region "GraphicalAnalyseSearchEvents"

    ''' <summary>
    ''' Handles a country-code-per-year pick by searching the given server table for that code and
    ''' year. The applicant argument is 0, and the date field is passed as "filed".
    ''' </summary>
    Private Sub performCcYearSearch(ByVal ccId As Integer, ByVal year As Short, ByVal svrTabId As Long) Handles grpclAnalyse.ccPerYearSearch
        Glob.Search.RunStdSearch(AnaliseToSearch.RstYearCCApp(svrTabId, ccId, 0, year, "filed"))
    End Sub

    ''' <summary>
    ''' A segment pick without a year passes 0 as the year. The per-year handler below passes the
    ''' chosen year into the same builder instead.
    ''' </summary>
    Private Sub performSegmentSearch(ByVal segmId As Integer) Handles grpclAnalyse.segmentSearch
        Glob.Search.RunStdSearch(AnaliseToSearch.SgtYear(segmId, 0))
    End Sub

    Private Sub performSegmentYearSearch(ByVal segmId As Integer, ByVal year As Short) Handles grpclAnalyse.segmentPerYearSearch
        Glob.Search.RunStdSearch(AnaliseToSearch.SgtYear(segmId, year))
    End Sub

    ''' <summary>
    ''' Both the country code and the applicant id are 0, so the search is limited only by year on
    ''' "priodat" within the given server table.
    ''' </summary>
    Private Sub performMemPerYearSearch(ByVal year As Short, ByVal svrTabId As Long) Handles grpclAnalyse.memPerYearSearch
        Glob.Search.RunStdSearch(AnaliseToSearch.RstYearCCApp(svrTabId, 0, 0, year, "priodat"))
    End Sub

    ''' <summary>
    ''' Differs from performMemPerYearSearch only by passing the chosen applicant id in place of 0.
    ''' </summary>
    Private Sub performAppPerYearSearch(ByVal atId As Long, ByVal year As Short, ByVal svrTabId As Long) Handles grpclAnalyse.appPerYearSearch
        Glob.Search.RunStdSearch(AnaliseToSearch.RstYearCCApp(svrTabId, 0, atId, year, "priodat"))
    End Sub

    Private Sub performRsSearch(ByVal rs As String, ByVal svrTabId As Long) Handles grpclAnalyse.rsSearch
    End Sub

    Private Sub performEvalSearch(ByVal eval As String, ByVal svrTabId As Long) Handles grpclAnalyse.evalSearch
    End Sub

    Private Sub performEvalPerYearSearch(ByVal eval As String, ByVal year As Short, ByVal svrTabId As Long) Handles grpclAnalyse.evalPerYearSearch
    End Sub

#End Region
End Class
