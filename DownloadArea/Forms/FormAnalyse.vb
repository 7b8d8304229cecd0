' Windows Forms dialog that sets chart options and starts analyses of the current search result
' through one lazily created ChartCreator.Itf. On load it fills the option combos with localised
' texts and sets default year ranges. Each chart button creates the shared _sipAnalyse on first
' use and publishes it to MeGlob.Glob.Analyse if that slot is empty. It then checks its
' precondition and starts a chart over the whole result table, or over the publication numbers
' from GetMemLst when optAll is unchecked. Closing the form clears the global form reference and
' disposes and clears the global analysis object.
Option Strict Off
Option Explicit On

Imports IxsaLix.Diagnostics
Imports IxsaLix.Types.Analyse

Namespace Forms
Partial Public Class FormAnalyse
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Me.Text = LngSelect.LocalisationDb.GetLng(50)
    End Sub

    Private Sub FormAnalyse_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Clearing the global form reference first means other code no longer finds this form
            ' while the analysis object is being disposed.
            MeGlob.Glob.FrmAnalyse = Nothing
            If Not MeGlob.Glob.Analyse Is Nothing Then
                MeGlob.Glob.Analyse.Dispose()
            End If
        Catch ex As Exception
            ErrorReporting.ReportError(ex)
        Finally
            ' Because this runs in Finally, the global slot is emptied even when Dispose throws,
            ' so the next chart click publishes a fresh analysis object instead of a disposed one.
            MeGlob.Glob.Analyse = Nothing
        End Try
    End Sub

    Private Sub FormAnalyse_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.fam_comboCountrysPerYear.Items.Add(LngSelect.LocalisationDb.GetLng(2745)) 'Just Country Codes
        Me.fam_comboCountrysPerYear.Items.Add(LngSelect.LocalisationDb.GetLng(2746)) 'All Publications
        ' The chart handlers map index 0 to CountryAnalise.JustCountrys and index 1 to
        ' CountryAnalise.AllCountry, so the order of these Add calls decides which analysis each
        ' entry starts.
        Me.fam_comboCountrysPerYear.SelectedIndex = 0

        Me.fam_comboCountrys.Items.Add(LngSelect.LocalisationDb.GetLng(2745)) 'Just Country Codes
        Me.fam_comboCountrys.Items.Add(LngSelect.LocalisationDb.GetLng(2746)) 'All Publications
        Me.fam_comboCountrys.SelectedIndex = 0

        Me.fam_comboApplicantsPerYear.Items.Add(LngSelect.LocalisationDb.GetLng(2747)) 'All Applicants
        Me.fam_comboApplicantsPerYear.Items.Add(LngSelect.LocalisationDb.GetLng(2748)) 'Top Applicants
        Me.fam_comboApplicantsPerYear.SelectedIndex = 0

        Me.fam_comboTopClassYear.Items.Add("IPC")
        Me.fam_comboTopClassYear.Items.Add("CPC")
        Me.fam_comboTopClassYear.SelectedIndex = 0

        Me.fam_ComboTopClass.Items.Add("IPC")
        Me.fam_ComboTopClass.Items.Add("CPC")
        Me.fam_ComboTopClass.SelectedIndex = 0

        ' The member-side country combos get only the first option, so their only possible
        ' selection is index 0.
        Me.mem_comboCountrys.Items.Add(LngSelect.LocalisationDb.GetLng(2745)) 'Just Country Codes
        Me.mem_comboCountrys.SelectedIndex = 0

        Me.mem_comboCountrysPerYear.Items.Add(LngSelect.LocalisationDb.GetLng(2745)) 'Just Country Codes
        Me.mem_comboCountrysPerYear.SelectedIndex = 0

        Me.mem_comboApplicantsPerYear.Items.Add(LngSelect.LocalisationDb.GetLng(2747)) 'All Applicants
        Me.mem_comboApplicantsPerYear.Items.Add(LngSelect.LocalisationDb.GetLng(2748)) 'Top Applicants
        Me.mem_comboApplicantsPerYear.SelectedIndex = 0

        Me.mem_comboTopClassYear.Items.Add("IPC")
        Me.mem_comboTopClassYear.Items.Add("CPC")
        Me.mem_comboTopClassYear.SelectedIndex = 0

        Me.mem_comboTopClass.Items.Add("IPC")
        Me.mem_comboTopClass.Items.Add("CPC")
        Me.mem_comboTopClass.SelectedIndex = 0

        Me.comboDate.Items.Add(LngSelect.LocalisationDb.GetLng(2419)) 'filing date
        Me.comboDate.Items.Add(LngSelect.LocalisationDb.GetLng(2420)) 'Publication Date
        Me.comboDate.Items.Add(LngSelect.LocalisationDb.GetLng(2228)) 'Priority Date
        Me.comboDate.Items.Add(LngSelect.LocalisationDb.GetLng(190)) 'Grant Date
        Me.comboDate.Items.Add(LngSelect.LocalisationDb.GetLng(1862))
        ' Index 3 preselects the fourth entry added above, the one commented as grant date.
        Me.comboDate.SelectedIndex = 3

        Dim stDate As Date
        ' The default end year lies 18 months plus one year in the past. If now is in month 3 of
        ' year Y, 18 months back gives month 9 of Y-2, and one more year gives Y-3, so the range
        ' is Y-23 to Y-3. In month 9 of Y, the end year is Y-2.
        stDate = DateAdd(DateInterval.Month, -18, Date.Now)
        stDate = DateAdd(DateInterval.Year, -1, stDate)

        Dim currYear As Integer = stDate.Year
        Dim fromYear As Integer = currYear - 20
        ' NumericUpDown throws if a Value lies outside its Minimum and Maximum, so these
        ' assignments rely on the designer ranges covering both computed years.
        fam_nudFromCntrYear.Value = fromYear
        fam_nudFromFamSegYear.Value = fromYear
        fam_nudFromPatYear.Value = fromYear
        fam_nudFromAppYear.Value = fromYear
        fam_nudFromEvYear.Value = fromYear
        fam_nudFromTopClassYear.Value = fromYear

        mem_nudFromCntrYear.Value = fromYear
        mem_nudFromPatYear.Value = fromYear
        mem_nudFromAppYear.Value = fromYear
        mem_nudFromTopClassYear.Value = fromYear

        fam_nudToCntrYear.Value = currYear
        fam_nudToFamSegYear.Value = currYear
        fam_nudToPatYear.Value = currYear
        fam_nudToAppYear.Value = currYear
        fam_nudToEvYear.Value = currYear
        fam_nudToTopClassYear.Value = currYear

        mem_nudToCntrYear.Value = currYear
        mem_nudToPatYear.Value = currYear
        mem_nudToAppYear.Value = currYear
        mem_nudToTopClassYear.Value = currYear

        btnHelp.Text = "?"
        ' This Font constructor builds a bold copy of the button's current font instead of
        ' changing the shared one.
        btnHelp.Font = New Font(btnHelp.Font, FontStyle.Bold)
        btnHelp.ForeColor = System.Drawing.Color.Blue
        btnHelp.ToolTip = LngSelect.LocalisationDb.GetLng(2511)
        btnHelp.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.SimpleButtonHelp

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        Try
            ' Close raises FormClosing, so the global cleanup above also runs for this button.
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try


    End Sub

    Private Sub imgCntrYear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fam_imgCntrYear.Click

        Try
            ' Created on the first click of any chart button with the current user, then reused by
            ' every later click on this form.
            If _sipAnalyse Is Nothing Then
                _sipAnalyse = New ChartCreator.Itf(MeGlob.Glob.User)
            End If

            ' An analysis object already in the global slot is kept. The country-per-year handler
            ' calls through the global, which is _sipAnalyse only if the slot was empty here.
            If MeGlob.Glob.Analyse Is Nothing Then
                MeGlob.Glob.Analyse = _sipAnalyse
            End If

            ' When CheckResultList returns False, no chart is started.
            If CheckResultList() = False Then
                Exit Sub
            End If
            ' Stays Nothing when optAll is checked; that branch calls the overload without a
            ' publication list.
            Dim selPUBNRList() As Long = Nothing
            Dim selCntrAnalyse As CountryAnalise

            If optAll.Checked = False Then
                selPUBNRList = GetMemLst()
            End If

            If fam_comboCountrysPerYear.SelectedIndex = 0 Then
                selCntrAnalyse = CountryAnalise.JustCountrys
            ElseIf fam_comboCountrysPerYear.SelectedIndex = 1 Then
                selCntrAnalyse = CountryAnalise.AllCountry
            ElseIf fam_comboCountrysPerYear.SelectedIndex = 2 Then
                selCntrAnalyse = CountryAnalise.CategoryAnalyseCountry
            End If

            If optAll.Checked = True Then
                ' Convert.ToInt16 turns the Decimal Value of each year box into the Short the call
                ' takes. The third-to-last argument is passed as False and the date basis comes
                ' from GetDateType.
                MeGlob.Glob.Analyse.StartCcPerYear(MeGlob.Glob.Search.serverTabId, System.Convert.ToInt16(fam_nudFromCntrYear.Value), System.Convert.ToInt16(fam_nudToCntrYear.Value), selCntrAnalyse, False, GetDateType)
            Else
                MeGlob.Glob.Analyse.StartCcPerYear(MeGlob.Glob.Search.serverTabId, System.Convert.ToInt16(fam_nudFromCntrYear.Value), System.Convert.ToInt16(fam_nudToCntrYear.Value), selCntrAnalyse, False, GetDateType, selPUBNRList)
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try


    End Sub

    Private Sub imgCntrCake_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fam_imgCntrCake.Click

        Try

            If _sipAnalyse Is Nothing Then
                _sipAnalyse = New ChartCreator.Itf(MeGlob.Glob.User)
            End If

            If MeGlob.Glob.Analyse Is Nothing Then
                MeGlob.Glob.Analyse = _sipAnalyse
            End If

            If CheckResultList() = False Then
                Exit Sub
            End If

            Dim selCntrAnalyse As CountryAnalise

            If fam_comboCountrys.SelectedIndex = 0 Then
                selCntrAnalyse = CountryAnalise.JustCountrys
            ElseIf fam_comboCountrys.SelectedIndex = 1 Then
                selCntrAnalyse = CountryAnalise.AllCountry
            ElseIf fam_comboCountrys.SelectedIndex = 2 Then
                selCntrAnalyse = CountryAnalise.CategoryAnalyseCountry
            End If

            If optAll.Checked = True Then
                ' Unlike the per-year handler, this one calls _sipAnalyse directly, even if
                ' MeGlob.Glob.Analyse holds a different object.
                _sipAnalyse.CreateTopCountries(MeGlob.Glob.Search.serverTabId, selCntrAnalyse, False)
            Else
                Dim selPUBNRList() As Long = Nothing
                ' The member list is fetched only in selection mode, and each click fetches it
                ' again.
                selPUBNRList = GetMemLst()
                _sipAnalyse.CreateTopCountries(MeGlob.Glob.Search.serverTabId, selCntrAnalyse, False, selPUBNRList)
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try


    End Sub

    Private Sub imgFamSeg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fam_imgFamSeg.Click

        Try
            If _sipAnalyse Is Nothing Then
                _sipAnalyse = New ChartCreator.Itf(MeGlob.Glob.User)
            End If

            If MeGlob.Glob.Analyse Is Nothing Then
                MeGlob.Glob.Analyse = _sipAnalyse
            End If

            ' A value of -1 means no segment is selected. The user gets an error and the segment
            ' overview is opened so one can be chosen, and nothing is started.
            If MeGlob.Glob.PubSgtPool.GetSelectedSegmentId = -1 Then
                Dim dlgb As New IxsaLix.Forms.DialogBox
                dlgb.ShowError("Please select a Segment before starting a Analyse")

                MeGlob.Glob.FormOverView.ShowPublicSegments(0, 0)
                Exit Sub
            End If


            ' This and the pie handler differ only in the final Boolean, False here and True
            ' there. The zero arguments and AnalyseDate.Undefiniert are fixed, so the form's year
            ' boxes and date combo do not affect segment charts.
            _sipAnalyse.CreateSegmentAnalyse(MeGlob.Glob.PubSgtPool.GetSelectedSegmentId, 0, 0, True, AnalyseDate.Undefiniert, False)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub imgFamSegPie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fam_imgFamSegPie.Click

        Try
            If _sipAnalyse Is Nothing Then
                _sipAnalyse = New ChartCreator.Itf(MeGlob.Glob.User)
            End If

            If MeGlob.Glob.Analyse Is Nothing Then
                MeGlob.Glob.Analyse = _sipAnalyse
            End If

            If MeGlob.Glob.PubSgtPool.GetSelectedSegmentId = -1 Then
                Dim dlgb As New IxsaLix.Forms.DialogBox
                dlgb.ShowError("Please select a Segment before starting a Analyse")

                MeGlob.Glob.FormOverView.ShowPublicSegments(0, 0)
                Exit Sub
            End If

            _sipAnalyse.CreateSegmentAnalyse(MeGlob.Glob.PubSgtPool.GetSelectedSegmentId, 0, 0, True, AnalyseDate.Undefiniert, True)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Holds the per-form analysis object shared by all chart handlers. The close handler disposes
    ''' MeGlob.Glob.Analyse, which is this same object whenever a handler published it.
    ''' </summary>
    Private WithEvents _sipAnalyse As ChartCreator.Itf


End Class

End Namespace
