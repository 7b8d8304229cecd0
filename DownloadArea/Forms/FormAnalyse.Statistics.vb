' Button clicks on the analysis form become chart requests. Each handler first creates the chart
' interface _sipAnalyse if it is missing, and copies it into MeGlob.Glob.Analyse only when that
' global slot is still empty. It then checks that there is data to analyse, through
' CheckResultList or a segment check. It reads the record scope with GetMemLst and the date basis
' with GetDateType, and takes year bounds from the numeric up-downs. An id array of Nothing means
' the whole server result table named by serverTabId; a filled array limits the analysis to those
' result-list ids. Family handlers pass False as the family/member flag and member handlers pass
' True, and failures end in a message box.
Imports IxsaLix.Types
Imports IxsaLix.Types.Analyse
Imports ChartCreator
Imports SipServerComm
Imports IxsaLix.Forms
Imports IxsaLix.Diagnostics

Namespace Forms
Partial Public Class FormAnalyse
    Inherits System.Windows.Forms.Form

#Region "Family Statistics"

    ''' <summary>
    ''' Unlike the other handlers, this one analyses the selected public segment rather than the
    ''' result list, so CheckResultList is not called.
    ''' </summary>
    Private Sub imgFamSegYear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles fam_imgFamSegYear.Click
        Try
            ' _sipAnalyse and MeGlob.Glob.Analyse are the same object only if the global slot was
            ' empty when this line first ran; if another part of the program filled it earlier,
            ' handlers that call Glob.Analyse use that other object.
            If _sipAnalyse Is Nothing Then _sipAnalyse = New ChartCreator.Itf(MeGlob.Glob.User)
            If MeGlob.Glob.Analyse Is Nothing Then MeGlob.Glob.Analyse = _sipAnalyse
            ' A segment id of -1 is treated as no selection: the user gets an error, the overview
            ' form is asked to show its public segments with (0, 0), and no analysis starts.
            If MeGlob.Glob.PubSgtPool.GetSelectedSegmentId = -1 Then
                Dim dlg As New DialogBox
                dlg.ShowError("Please select a Segment before starting a Analyse")
                MeGlob.Glob.FormOverView.ShowPublicSegments(0, 0)
                Return
            End If
            ' Both year bounds are converted to Int64 before the call; the final False flag and
            ' the date basis from comboDate complete the request.
            _sipAnalyse.CreateSegmentAnalyse(MeGlob.Glob.PubSgtPool.GetSelectedSegmentId, _
                                             Convert.ToInt64(fam_nudFromFamSegYear.Value), Convert.ToInt64(fam_nudToFamSegYear.Value), _
                                             False, GetDateType(), False)

        Catch ex As Exception
            ' Exceptions are only shown to the user here; they are not passed to ErrorReporting as
            ' in the top-EV handlers.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Requests a patents-per-year chart at family level, shown by the False flag;
    ''' mem_imgPatYear_Click makes the same call with True.
    ''' </summary>
    Private Sub imgPatYear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles fam_imgPatYear.Click
        Try
            If _sipAnalyse Is Nothing Then _sipAnalyse = New ChartCreator.Itf(MeGlob.Glob.User)
            If MeGlob.Glob.Analyse Is Nothing Then MeGlob.Glob.Analyse = _sipAnalyse
            If Not CheckResultList() Then Return
            If optAll.Checked = True Then
                _sipAnalyse.CreateTopPatentsPerYear(MeGlob.Glob.Search.serverTabId, Convert.ToInt64(fam_nudFromPatYear.Value), _
                                                    Convert.ToInt64(fam_nudToPatYear.Value), False, GetDateType(), Nothing)
            Else
                ' GetMemLst returns Nothing if none of its five options is checked, so this branch
                ' then behaves like the optAll branch.
                Dim defINT As Long()
                defINT = GetMemLst()
                _sipAnalyse.CreateTopPatentsPerYear(MeGlob.Glob.Search.serverTabId, Convert.ToInt64(fam_nudFromPatYear.Value), _
                                                    Convert.ToInt64(fam_nudToPatYear.Value), False, GetDateType(), defINT)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Builds an applicants-per-year chart for families, with the applicant mode taken from
    ''' fam_comboApplicantsPerYear.
    ''' </summary>
    Private Sub imgAppYear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles fam_imgAppYear.Click
        Try
            Dim analyse As ApplicantAnalise
            If _sipAnalyse Is Nothing Then _sipAnalyse = New ChartCreator.Itf(MeGlob.Glob.User)
            If MeGlob.Glob.Analyse Is Nothing Then MeGlob.Glob.Analyse = _sipAnalyse
            If Not CheckResultList() Then Return
            Dim defInt As Long() = Nothing
            ' defInt is filled before the branch below, but only the non-optAll call passes it on.
            If optAll.Checked <> True Then defInt = GetMemLst()
            ' Index 0 selects distinct applicants and index 1 normalized applicants; any other
            ' index, including -1 for no selection, leaves analyse at the enum's default value.
            If fam_comboApplicantsPerYear.SelectedIndex = 0 Then
                analyse = ApplicantAnalise.ShowApplDistinct
            ElseIf fam_comboApplicantsPerYear.SelectedIndex = 1 Then
                analyse = ApplicantAnalise.ShowApplNormalized
            End If
            If optAll.Checked = True Then
                ' The year bounds are converted to Int16 here, not Int64, so a value above 32767
                ' raises an OverflowException that the Catch below turns into a message box.
                MeGlob.Glob.Analyse.StartTopApplicantsPerYear(MeGlob.Glob.Search.serverTabId, Convert.ToInt16(fam_nudFromAppYear.Value), _
                                                              Convert.ToInt16(fam_nudToAppYear.Value), analyse, False, GetDateType(), Nothing)
            Else
                MeGlob.Glob.Analyse.StartTopApplicantsPerYear(MeGlob.Glob.Search.serverTabId, Convert.ToInt16(fam_nudFromAppYear.Value), _
                                                              Convert.ToInt16(fam_nudToAppYear.Value), analyse, False, GetDateType(), defInt)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Two routes are possible. When the intern-server conditions hold, the family ids are fetched
    ''' first and then sent to the user-server analysis. Otherwise the top-EV analysis runs directly
    ''' on the result table.
    ''' </summary>
    Private Sub imgTopEv_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles fam_imgTopEv.Click
        Try
            If _sipAnalyse Is Nothing Then _sipAnalyse = New ChartCreator.Itf(MeGlob.Glob.User)
            If MeGlob.Glob.Analyse Is Nothing Then MeGlob.Glob.Analyse = _sipAnalyse
            If Not CheckResultList() Then Return
            Dim defInt As Long() = Nothing
            If optAll.Checked <> True Then defInt = GetMemLst()
            ' Requires a non-empty InternServerOption that converts to something other than 1, and
            ' a services entry matching "127"; CInt on non-numeric text throws and lands in the
            ' Catch below.
            If Not String.IsNullOrEmpty(ServerUserOptions.UserOptions.InternServerOption) _
                AndAlso CInt(ServerUserOptions.UserOptions.InternServerOption) <> 1 _
                AndAlso (ServerUserOptions.UserOptions.InternServerServices.Contains(CStr(127))) Then
                Dim family() As Long
                If optAll.Checked = True Then
                    ' GetFam is given the user, the result table and the optional id restriction,
                    ' and returns the family ids that are passed on to StartTopEvUserServer.
                    family = MeGlob.Glob.Analyse.GetFam(MeGlob.Glob.User, MeGlob.Glob.Search.serverTabId, Nothing)
                Else
                    family = MeGlob.Glob.Analyse.GetFam(MeGlob.Glob.User, MeGlob.Glob.Search.serverTabId, defInt)
                End If

                ' A Nothing result from GetFam is the only failure signal checked on this route,
                ' and it is reported as a server error without starting anything.
                If family IsNot Nothing Then
                    MeGlob.Glob.Analyse.StartTopEvUserServer(MeGlob.Glob.User, MeGlob.Glob.Search.serverTabId, family)
                Else
                    Dim dlg As New DialogBox
                    dlg.ShowError("Server Error in Analyse")
                End If

            Else
                If optAll.Checked = True Then
                    ' On this route the date basis is fixed to Priority whatever comboDate shows,
                    ' the per-year flag is False and both year bounds are 0, so no year range
                    ' applies.
                    MeGlob.Glob.Analyse.StartTopEv(MeGlob.Glob.Search.serverTabId, MeGlob.Glob.User.TreeId, False, AnalyseDate.Priority, Nothing, 0, 0)
                Else
                    MeGlob.Glob.Analyse.StartTopEv(MeGlob.Glob.Search.serverTabId, MeGlob.Glob.User.TreeId, False, AnalyseDate.Priority, defInt, 0, 0)
                End If

            End If
        Catch ex As Exception
            ' Errors on this route are passed to ErrorReporting before the plain message box.
            ErrorReporting.ReportError(ex)
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Per-year form of imgTopEv_Click. It has the same two routes, but both pass the date type
    ''' from comboDate and the years from the fam_nud*EvYear controls.
    ''' </summary>
    Private Sub imgTopEvPerYear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles fam_imgTopEvPerYear.Click
        Try
            If _sipAnalyse Is Nothing Then _sipAnalyse = New ChartCreator.Itf(MeGlob.Glob.User)
            If MeGlob.Glob.Analyse Is Nothing Then MeGlob.Glob.Analyse = _sipAnalyse
            If Not CheckResultList() Then Return
            Dim defInt As Long() = Nothing
            If optAll.Checked <> True Then defInt = GetMemLst()
            ' InternServerOption is compared with 1 through implicit string-to-number conversion
            ' rather than CInt; non-numeric text still throws into the Catch.
            If Not String.IsNullOrEmpty(ServerUserOptions.UserOptions.InternServerOption) _
                AndAlso ServerUserOptions.UserOptions.InternServerOption <> 1 _
                AndAlso (ServerUserOptions.UserOptions.InternServerServices.Contains(CStr(127))) Then
                Dim famYears() As FamYear
                If optAll.Checked = True Then
                    ' GetFamYear takes the tree id, Int16 year bounds, the date basis and the
                    ' optional id restriction, and returns FamYear entries for the user-server
                    ' chart.
                    famYears = MeGlob.Glob.Analyse.GetFamYear(MeGlob.Glob.User, MeGlob.Glob.Search.serverTabId, MeGlob.Glob.User.TreeId, Convert.ToInt16( _
                    fam_nudFromEvYear.Value), Convert.ToInt16(fam_nudToEvYear.Value), GetDateType, Nothing)
                Else
                    famYears = MeGlob.Glob.Analyse.GetFamYear(MeGlob.Glob.User, MeGlob.Glob.Search.serverTabId, MeGlob.Glob.User.TreeId, Convert.ToInt16( _
                                                                        fam_nudFromEvYear.Value), Convert.ToInt16(fam_nudToEvYear.Value), GetDateType, defInt)
                End If
                ' As with GetFam, Nothing is treated as a server error and no chart is started.
                If famYears IsNot Nothing Then
                    MeGlob.Glob.Analyse.StartTopEvPerYearUserServer(MeGlob.Glob.User, MeGlob.Glob.Search.serverTabId, famYears)
                Else
                    Dim dlg As New DialogBox
                    dlg.ShowError("Server Error in Analyse")
                End If

            Else
                If optAll.Checked = True Then
                    ' True turns on per-year mode; here the year bounds are passed as Int64,
                    ' whereas the user-server route above uses Int16.
                    MeGlob.Glob.Analyse.StartTopEv(MeGlob.Glob.Search.serverTabId, MeGlob.Glob.User.TreeId, True, GetDateType, Nothing, Convert.ToInt64(fam_nudFromEvYear.Value), Convert.ToInt64(fam_nudToEvYear.Value))
                Else
                    MeGlob.Glob.Analyse.StartTopEv(MeGlob.Glob.Search.serverTabId, MeGlob.Glob.User.TreeId, True, GetDateType, defInt, Convert.ToInt64(fam_nudFromEvYear.Value), Convert.ToInt64(fam_nudToEvYear.Value))
                End If
            End If
        Catch ex As Exception
            ErrorReporting.ReportError(ex)
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Top legal-status chart at family level (False flag); mem_imgTopRs_Click makes the same call
    ''' with True.
    ''' </summary>
    Private Sub imgTopRs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles fam_imgTopRs.Click
        Try
            If _sipAnalyse Is Nothing Then _sipAnalyse = New ChartCreator.Itf(MeGlob.Glob.User)
            If MeGlob.Glob.Analyse Is Nothing Then MeGlob.Glob.Analyse = _sipAnalyse
            If Not CheckResultList() Then Return
            If optAll.Checked = True Then
                _sipAnalyse.CreateTopLegalStatus(MeGlob.Glob.Search.serverTabId, False, Nothing)
            Else
                Dim defInt As Long()
                defInt = GetMemLst()
                _sipAnalyse.CreateTopLegalStatus(MeGlob.Glob.Search.serverTabId, False, defInt)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

#Region "Members Statistics"

    ''' <summary>
    ''' Member-level countries-per-year chart; True is passed as the member flag to StartCcPerYear.
    ''' </summary>
    Private Sub mem_imgCntrYear_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mem_imgCntrYear.Click
        Try
            Dim analyse As CountryAnalise
            If _sipAnalyse Is Nothing Then _sipAnalyse = New ChartCreator.Itf(MeGlob.Glob.User)
            If MeGlob.Glob.Analyse Is Nothing Then MeGlob.Glob.Analyse = _sipAnalyse
            If Not CheckResultList() Then Return
            Dim defInt As Long() = Nothing
            If optAll.Checked <> True Then defInt = GetMemLst()
            ' Only index 0 sets analyse to distinct countries; any other index leaves it at the
            ' enum's default value.
            If mem_comboCountrysPerYear.SelectedIndex = 0 Then
                analyse = CountryAnalise.ShowCtryDistinct
            End If
            If optAll.Checked = True Then
                ' The year bounds use Int16 conversion here, so values outside the Int16 range
                ' raise OverflowException into the Catch.
                MeGlob.Glob.Analyse.StartCcPerYear(MeGlob.Glob.Search.serverTabId, Convert.ToInt16(mem_nudFromCntrYear.Value), Convert.ToInt16(mem_nudToCntrYear.Value), analyse, True, GetDateType(), Nothing)
            Else
                MeGlob.Glob.Analyse.StartCcPerYear(MeGlob.Glob.Search.serverTabId, Convert.ToInt16(mem_nudFromCntrYear.Value), Convert.ToInt16(mem_nudToCntrYear.Value), analyse, True, GetDateType(), defInt)
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Member-level top-countries chart over all years, with no year bounds, called directly on
    ''' _sipAnalyse.
    ''' </summary>
    Private Sub mem_imgCntrCake_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mem_imgCntrCake.Click
        Try
            Dim analyse As CountryAnalise
            If _sipAnalyse Is Nothing Then _sipAnalyse = New ChartCreator.Itf(MeGlob.Glob.User)
            If MeGlob.Glob.Analyse Is Nothing Then MeGlob.Glob.Analyse = _sipAnalyse
            If Not CheckResultList() Then Return
            ' As in mem_imgCntrYear_Click, only index 0 is mapped; other indexes keep the enum
            ' default.
            If mem_comboCountrys.SelectedIndex = 0 Then
                analyse = CountryAnalise.ShowCtryDistinct
            End If
            If optAll.Checked = True Then
                _sipAnalyse.CreateTopCountries(MeGlob.Glob.Search.serverTabId, analyse, True, Nothing)
            Else
                Dim defInt As Long()
                defInt = GetMemLst()
                _sipAnalyse.CreateTopCountries(MeGlob.Glob.Search.serverTabId, analyse, True, defInt)
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Member-level counterpart of imgPatYear_Click: same call with True and the mem_nud*PatYear
    ''' bounds.
    ''' </summary>
    Private Sub mem_imgPatYear_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mem_imgPatYear.Click
        Try
            If _sipAnalyse Is Nothing Then _sipAnalyse = New ChartCreator.Itf(MeGlob.Glob.User)
            If MeGlob.Glob.Analyse Is Nothing Then MeGlob.Glob.Analyse = _sipAnalyse
            If Not CheckResultList() Then Return
            If optAll.Checked = True Then
                _sipAnalyse.CreateTopPatentsPerYear(MeGlob.Glob.Search.serverTabId, Convert.ToInt64(mem_nudFromPatYear.Value), _
                                                    Convert.ToInt64(mem_nudToPatYear.Value), True, GetDateType(), Nothing)
            Else
                Dim defInt As Long()
                defInt = GetMemLst()
                _sipAnalyse.CreateTopPatentsPerYear(MeGlob.Glob.Search.serverTabId, Convert.ToInt64(mem_nudFromPatYear.Value), _
                                                    Convert.ToInt64(mem_nudToPatYear.Value), True, GetDateType(), defInt)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Member-level counterpart of imgAppYear_Click, reading mem_comboApplicantsPerYear and passing
    ''' True.
    ''' </summary>
    Private Sub mem_imgAppYear_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mem_imgAppYear.Click
        Try
            Dim analyse As ApplicantAnalise
            If _sipAnalyse Is Nothing Then _sipAnalyse = New ChartCreator.Itf(MeGlob.Glob.User)
            If MeGlob.Glob.Analyse Is Nothing Then MeGlob.Glob.Analyse = _sipAnalyse
            If Not CheckResultList() Then Return
            Dim defInt As Long() = Nothing
            If optAll.Checked <> True Then defInt = GetMemLst()
            ' Same mapping as the family handler: 0 is distinct, 1 is normalized, and anything
            ' else keeps the default.
            If mem_comboApplicantsPerYear.SelectedIndex = 0 Then
                analyse = ApplicantAnalise.ShowApplDistinct
            ElseIf mem_comboApplicantsPerYear.SelectedIndex = 1 Then
                analyse = ApplicantAnalise.ShowApplNormalized
            End If
            If optAll.Checked = True Then
                MeGlob.Glob.Analyse.StartTopApplicantsPerYear(MeGlob.Glob.Search.serverTabId, Convert.ToInt16(mem_nudFromAppYear.Value), _
                                                              Convert.ToInt16(mem_nudToAppYear.Value), analyse, True, GetDateType(), Nothing)
            Else
                MeGlob.Glob.Analyse.StartTopApplicantsPerYear(MeGlob.Glob.Search.serverTabId, Convert.ToInt16(mem_nudFromAppYear.Value), _
                                                              Convert.ToInt16(mem_nudToAppYear.Value), analyse, True, GetDateType(), defInt)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub mem_imgTopRs_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mem_imgTopRs.Click
        Try
            If _sipAnalyse Is Nothing Then _sipAnalyse = New ChartCreator.Itf(MeGlob.Glob.User)
            If MeGlob.Glob.Analyse Is Nothing Then MeGlob.Glob.Analyse = _sipAnalyse
            If Not CheckResultList() Then Return
            Dim defInt As Long() = Nothing
            ' defInt is computed up front, so in the non-optAll branch it is already filled, or
            ' Nothing if no scope option is checked.
            If optAll.Checked <> True Then defInt = GetMemLst()
            If optAll.Checked = True Then
                _sipAnalyse.CreateTopLegalStatus(MeGlob.Glob.Search.serverTabId, True, Nothing)
            Else
                _sipAnalyse.CreateTopLegalStatus(MeGlob.Glob.Search.serverTabId, True, defInt)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Family-level top-IPC-per-year chart. The first argument False selects families, and
    ''' serverTabId is passed last in this call's argument order.
    ''' </summary>
    Private Sub fam_imgTopClassYear_Click(ByVal sender As Object, ByVal e As EventArgs) Handles fam_imgTopClassYear.Click
        Try
            If _sipAnalyse Is Nothing Then _sipAnalyse = New ChartCreator.Itf(MeGlob.Glob.User)
            If MeGlob.Glob.Analyse Is Nothing Then MeGlob.Glob.Analyse = _sipAnalyse
            If Not CheckResultList() Then Return
            Dim defInt As Long() = Nothing
            Dim evaluate As Boolean
            If optAll.Checked <> True Then defInt = GetMemLst()
            ' Index 0 of the combo sets evaluate to True; every other index, including -1 for no
            ' selection, sets it to False.
            If fam_comboTopClassYear.SelectedIndex = 0 Then
                evaluate = True
            Else
                evaluate = False
            End If
            If optAll.Checked = True Then
                _sipAnalyse.CreateTopIpcPerYear(False, Convert.ToInt64(fam_nudFromTopClassYear.Value), Convert.ToInt64(fam_nudToTopClassYear.Value), evaluate, GetDateType(), Nothing, MeGlob.Glob.Search.serverTabId)
            Else
                _sipAnalyse.CreateTopIpcPerYear(False, Convert.ToInt64(fam_nudFromTopClassYear.Value), Convert.ToInt64(fam_nudToTopClassYear.Value), evaluate, GetDateType(), defInt, MeGlob.Glob.Search.serverTabId)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Family-level top-IPC chart without year bounds; evaluate follows the same index-0 rule as
    ''' fam_comboTopClassYear.
    ''' </summary>
    Private Sub fam_imgTopClass_Click(ByVal sender As Object, ByVal e As EventArgs) Handles fam_imgTopClass.Click
        Try
            If _sipAnalyse Is Nothing Then _sipAnalyse = New ChartCreator.Itf(MeGlob.Glob.User)
            If MeGlob.Glob.Analyse Is Nothing Then MeGlob.Glob.Analyse = _sipAnalyse
            If Not CheckResultList() Then Return
            Dim defInt As Long() = Nothing
            Dim evaluate As Boolean
            If optAll.Checked <> True Then defInt = GetMemLst()
            If fam_ComboTopClass.SelectedIndex = 0 Then
                evaluate = True
            Else
                evaluate = False
            End If
            If optAll.Checked = True Then
                _sipAnalyse.CreateTopIpc(False, evaluate, MeGlob.Glob.Search.serverTabId, Nothing)
            Else
                _sipAnalyse.CreateTopIpc(False, evaluate, MeGlob.Glob.Search.serverTabId, defInt)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Member-level form of fam_imgTopClassYear_Click: True as first argument, bounds from
    ''' mem_nud*TopClassYear.
    ''' </summary>
    Private Sub Mem_imgTopClassPerYear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mem_imgTopClassYear.Click
        Try
            If _sipAnalyse Is Nothing Then _sipAnalyse = New ChartCreator.Itf(MeGlob.Glob.User)
            If MeGlob.Glob.Analyse Is Nothing Then MeGlob.Glob.Analyse = _sipAnalyse
            If Not CheckResultList() Then Return
            Dim defInt As Long() = Nothing
            Dim evaluate As Boolean
            If optAll.Checked <> True Then defInt = GetMemLst()
            If mem_comboTopClassYear.SelectedIndex = 0 Then
                evaluate = True
            Else
                evaluate = False
            End If
            If optAll.Checked = True Then
                _sipAnalyse.CreateTopIpcPerYear(True, Convert.ToInt64(mem_nudFromTopClassYear.Value), Convert.ToInt64(mem_nudToTopClassYear.Value), evaluate, GetDateType(), Nothing, MeGlob.Glob.Search.serverTabId)
            Else
                _sipAnalyse.CreateTopIpcPerYear(True, Convert.ToInt64(mem_nudFromTopClassYear.Value), Convert.ToInt64(mem_nudToTopClassYear.Value), evaluate, GetDateType(), defInt, MeGlob.Glob.Search.serverTabId)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Member-level form of fam_imgTopClass_Click, reading mem_comboTopClass for evaluate.
    ''' </summary>
    Private Sub Mem_imgTopClass_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mem_imgTopClass.Click
        Try
            If _sipAnalyse Is Nothing Then _sipAnalyse = New ChartCreator.Itf(MeGlob.Glob.User)
            If MeGlob.Glob.Analyse Is Nothing Then MeGlob.Glob.Analyse = _sipAnalyse
            If Not CheckResultList() Then Return
            Dim defInt As Long() = Nothing
            Dim evaluate As Boolean
            If optAll.Checked <> True Then defInt = GetMemLst()
            If mem_comboTopClass.SelectedIndex = 0 Then
                evaluate = True
            Else
                evaluate = False
            End If
            If optAll.Checked = True Then
                _sipAnalyse.CreateTopIpc(True, evaluate, MeGlob.Glob.Search.serverTabId, Nothing)
            Else
                _sipAnalyse.CreateTopIpc(True, evaluate, MeGlob.Glob.Search.serverTabId, defInt)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Turns the scope option buttons into result-list ids. The first checked option wins in this
    ''' order: displayed, selected, read, not relevant, unread. optAll is not tested here, so
    ''' Nothing comes back when no listed option is checked, and callers then pass Nothing, which
    ''' means the whole table.
    ''' </summary>
    Private Function GetMemLst() As Long()
        Dim defInt As Long() = Nothing
        If optDisplayed.Checked Then
            defInt = MeGlob.Glob.ResultList.GetVisibleMemIds
        ElseIf optSelected.Checked Then
            defInt = MeGlob.Glob.ResultList.GetSelMemIds
        ElseIf optRead.Checked Then
            defInt = MeGlob.Glob.ResultList.GetReadMemIds
        ElseIf optNotRel.Checked Then
            defInt = MeGlob.Glob.ResultList.GetNotRelMemIds
        ElseIf optUnread.Checked Then
            defInt = MeGlob.Glob.ResultList.GetUnReadMemIds
        End If
        Return defInt
    End Function

    ''' <summary>
    ''' Maps comboDate to a date basis. For example, index 2 gives Publication and index 4 gives
    ''' Expire; an index outside 0 to 4, such as -1, returns the value from New AnalyseDate, the
    ''' enum's zero value.
    ''' </summary>
    Private Function GetDateType() As AnalyseDate
        Dim type As New AnalyseDate
        If (comboDate.SelectedIndex = 0) Then
            type = AnalyseDate.Priority
        ElseIf (comboDate.SelectedIndex = 1) Then
            type = AnalyseDate.Application
        ElseIf (comboDate.SelectedIndex = 2) Then
            type = AnalyseDate.Publication
        ElseIf (comboDate.SelectedIndex = 3) Then
            type = AnalyseDate.Registration
        ElseIf (comboDate.SelectedIndex = 4) Then
            type = AnalyseDate.Expire
        End If
        Return type
    End Function

    ''' <summary>
    ''' Both the Help button and the form's HelpRequested event (F1) open the same help entry.
    ''' </summary>
    Private Sub BtnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click, Me.HelpRequested
        Try
            HelpLink.OpenHelp("G_Lnk_Help_GraphAnalyse_")
        Catch ex As Exception
            ErrorReporting.ReportError(ex)
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Returns False and shows an error when the result list is empty, or when it has exactly one
    ''' row while serverTabId is 0. For example, 1 row with serverTabId 0 fails, 1 row with
    ''' serverTabId 5 passes, and 5 rows pass whatever serverTabId holds.
    ''' </summary>
    Private Function CheckResultList() As Boolean
        If MeGlob.Glob.ResultList.RowCount < 1 Then
            Dim dlg As New DialogBox
            dlg.ShowError("Please fill your ResultList before starting a Analyse")
            Return False
        End If
        If MeGlob.Glob.ResultList.RowCount = 1 Then
            If MeGlob.Glob.Search.serverTabId = 0 Then
                Dim dlg As New DialogBox
                dlg.ShowError("Please fill your ResultList before starting a Analyse")
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Loads a saved diagram file into the chart interface; nothing happens if the dialog is
    ''' cancelled.
    ''' </summary>
    Private Sub BtnOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOpen.Click
        Try
            OpenFileDialog1.Filter = "SIP-Diagramm | *.SiPDiag"
            If OpenFileDialog1.ShowDialog() <> DialogResult.OK Then Return
            Dim name = OpenFileDialog1.FileName
            ' The extension test uses String.Contains, which is case-sensitive, so a name whose
            ' extension differs only in letter case is skipped without a message; And evaluates
            ' both sides.
            If name <> "" And name.Contains(".SiPDiag") Then
                ' The interface is created here if missing, but unlike the analysis handlers this
                ' path does not copy it into MeGlob.Glob.Analyse.
                If _sipAnalyse Is Nothing Then _sipAnalyse = New ChartCreator.Itf(MeGlob.Glob.User)
                _sipAnalyse.Open(name)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
End Namespace
