' Lets the user start chart analyses over the current result list or the selected segment, within
' year ranges set on the form. Each chart button creates this form's chart object on first use and
' puts it in Glob.grphcAnalyse only if that slot is empty, so every request goes through the
' shared object. Each button then checks its precondition and calls one Start method on the shared
' object. The option buttons decide which member ids from the result list narrow the result-list
' charts. Loading fills every year box with a default window, and closing disposes the shared
' chart object.
Imports IxsaLix.Forms
Imports SipImageDownload.Download
Imports SipImageDownload.Upload
Imports SipImageDownload
Imports InCmt
Partial Public Class FormAnalyse
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Created lazily by the first chart button and passed this form as owner. Requests are made
    ''' through Glob.grphcAnalyse, which holds this instance only if the slot was empty when it was
    ''' created.
    ''' </summary>
    Dim WithEvents grpclAnalyse As SIPGraphicalAnalyse.Itf

    ''' <summary>
    ''' Clears the shared form reference so the next open builds a new dialog, and disposes and clears
    ''' the shared chart object, whose chart windows this dialog owns, so the next dialog shares its
    ''' own. Errors are swallowed so the dialog still closes if dispose fails.
    ''' </summary>
    Private Sub FormAnalyse_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            Glob.frmAnalyse = Nothing
            If Not Glob.grphcAnalyse Is Nothing Then
                Glob.grphcAnalyse.dispose()
                Glob.grphcAnalyse = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub FormAnalyse_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim dtmDate As Date = Nothing
        Dim intImgLowrange As Int32
        Dim intImgRange As Int32 = 0


        ' Applies the current language to the form's controls before the help button's own text
        ' and tooltip are set below.
        Call Glob.LanguageManager.SetLanguage(Me)

        ' Moves back 18 months and then one more year, so the upper year is two or three years
        ' before now. In month 7 or later of year Y it becomes Y−2. In month 6 or earlier it
        ' becomes Y−3, because the 18-month step already crosses into Y−2.
        dtmDate = DateAdd(DateInterval.Month, -18, Date.Now)
        dtmDate = DateAdd(DateInterval.Year, -1, dtmDate)
        intImgRange = dtmDate.Year

        ' The lower bound is 20 years below the upper one, so with an upper year of Y−2 every
        ' range spans Y−22 to Y−2, which is 21 years. Setting a NumericUpDown Value outside its
        ' Minimum/Maximum throws, so the designer ranges must include both years.
        intImgLowrange = intImgRange - 20
        nudFromCntrYear.Value = intImgLowrange
        nudFromFamSegYear.Value = intImgLowrange
        nudFromPatYear.Value = intImgLowrange
        nudFromAppYear.Value = intImgLowrange
        nudFromEvYear.Value = intImgLowrange
        nudFromPrioCc.Value = intImgLowrange
        nudFromNamedCc.Value = intImgLowrange

        nudToCntrYear.Value = intImgRange
        nudToFamSegYear.Value = intImgRange
        nudToPatYear.Value = intImgRange
        nudToAppYear.Value = intImgRange
        nudToEvYear.Value = intImgRange
        nudToPrioCc.Value = intImgRange
        nudToNamedCc.Value = intImgRange

        ' Styled after SetLanguage so these settings are not overwritten. The tooltip text comes
        ' from Glob's indexed lookup.
        btnHelp.Text = "?"
        btnHelp.Font = New Font(btnHelp.Font, FontStyle.Bold)
        btnHelp.ForeColor = Color.Blue

        btnHelp.ToolTip = Glob(2511)
        btnHelp.ButtonStyle = IxsaLix.Controls.SipSimpleButton.SipSimpleButtonStyle.HelpButton
    End Sub


    ''' <summary>
    ''' Closing raises FormClosing, which disposes the shared chart object and clears it from Glob.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Country-count-per-year chart over the result list, using the country year boxes as bounds.
    ''' </summary>
    Private Sub imgCntrYear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgCntrYear.Click
        ' The object is created even if the check below fails, so a failed attempt still leaves it
        ' in place for later clicks.
        If grpclAnalyse Is Nothing Then
            grpclAnalyse = New SIPGraphicalAnalyse.Itf(Me)

        End If
        ' An object already in Glob is kept rather than replaced by this form's own instance.
        If Glob.grphcAnalyse Is Nothing Then
            Glob.grphcAnalyse = grpclAnalyse
        End If
        ' Fewer than two rows (including an empty list) stops with an error dialog before any
        ' chart request is made.
        If Glob.ResultList.RowCount < 2 Then
            Dim DiB1 As New DialogBox
            DiB1.ShowError("Please fill your ResultList before starting a Analyse")
            Return
        End If
        ' Only the first checked option is used. If none is checked, nothing is started and no
        ' message is shown. optAll passes no id list, and each other option passes the ids its
        ' ResultList getter returns.
        If optAll.Checked Then
            Call Glob.grphcAnalyse.StartCcPerYear(Glob.User, Glob.Search.serverTabId, nudFromCntrYear.Value, nudToCntrYear.Value)
        ElseIf optDisplayed.Checked Then
            Call Glob.grphcAnalyse.StartCcPerYear(Glob.User, Glob.Search.serverTabId, nudFromCntrYear.Value, nudToCntrYear.Value, Glob.ResultList.GetVisibleMemIds)
        ElseIf optSelected.Checked Then
            Call Glob.grphcAnalyse.StartCcPerYear(Glob.User, Glob.Search.serverTabId, nudFromCntrYear.Value, nudToCntrYear.Value, Glob.ResultList.GetSelMemIds)
        ElseIf optRead.Checked Then
            Call Glob.grphcAnalyse.StartCcPerYear(Glob.User, Glob.Search.serverTabId, nudFromCntrYear.Value, nudToCntrYear.Value, Glob.ResultList.GetReadMemIds)
        ElseIf optNotRel.Checked Then
            Call Glob.grphcAnalyse.StartCcPerYear(Glob.User, Glob.Search.serverTabId, nudFromCntrYear.Value, nudToCntrYear.Value, Glob.ResultList.GetNotRelMemIds)
        ElseIf optUnRead.Checked Then
            Call Glob.grphcAnalyse.StartCcPerYear(Glob.User, Glob.Search.serverTabId, nudFromCntrYear.Value, nudToCntrYear.Value, Glob.ResultList.GetUnReadMemIds)
        End If
    End Sub

    ''' <summary>
    ''' Same flow as imgCntrYear_Click, but calls StartPrioCcPerYear with the PrioCc year boxes.
    ''' </summary>
    Private Sub imgPrioCc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgPrioCc.Click
        If grpclAnalyse Is Nothing Then
            grpclAnalyse = New SIPGraphicalAnalyse.Itf(Me)

        End If
        If Glob.grphcAnalyse Is Nothing Then
            Glob.grphcAnalyse = grpclAnalyse
        End If
        ' Needs at least two result rows, as for the other result-list charts.
        If Glob.ResultList.RowCount < 2 Then
            Dim DiB1 As New DialogBox
            DiB1.ShowError("Please fill your ResultList before starting a Analyse")
            Return
        End If
        If optAll.Checked Then
            Call Glob.grphcAnalyse.StartPrioCcPerYear(Glob.User, Glob.Search.serverTabId, nudFromPrioCc.Value, nudToPrioCc.Value)
        ElseIf optDisplayed.Checked Then
            Call Glob.grphcAnalyse.StartPrioCcPerYear(Glob.User, Glob.Search.serverTabId, nudFromPrioCc.Value, nudToPrioCc.Value, Glob.ResultList.GetVisibleMemIds)
        ElseIf optSelected.Checked Then
            Call Glob.grphcAnalyse.StartPrioCcPerYear(Glob.User, Glob.Search.serverTabId, nudFromPrioCc.Value, nudToPrioCc.Value, Glob.ResultList.GetSelMemIds)
        ElseIf optRead.Checked Then
            Call Glob.grphcAnalyse.StartPrioCcPerYear(Glob.User, Glob.Search.serverTabId, nudFromPrioCc.Value, nudToPrioCc.Value, Glob.ResultList.GetReadMemIds)
        ElseIf optNotRel.Checked Then
            Call Glob.grphcAnalyse.StartPrioCcPerYear(Glob.User, Glob.Search.serverTabId, nudFromPrioCc.Value, nudToPrioCc.Value, Glob.ResultList.GetNotRelMemIds)
        ElseIf optUnRead.Checked Then
            Call Glob.grphcAnalyse.StartPrioCcPerYear(Glob.User, Glob.Search.serverTabId, nudFromPrioCc.Value, nudToPrioCc.Value, Glob.ResultList.GetUnReadMemIds)
        End If
    End Sub

    ''' <summary>
    ''' Same flow as imgCntrYear_Click, but calls StartNamedCcPerYear with the NamedCc year boxes.
    ''' </summary>
    Private Sub imgNamedCc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgNamedCc.Click
        If grpclAnalyse Is Nothing Then
            grpclAnalyse = New SIPGraphicalAnalyse.Itf(Me)

        End If
        If Glob.grphcAnalyse Is Nothing Then
            Glob.grphcAnalyse = grpclAnalyse
        End If
        If Glob.ResultList.RowCount < 2 Then
            Dim DiB1 As New DialogBox
            DiB1.ShowError("Please fill your ResultList before starting a Analyse")
            Return
        End If
        If optAll.Checked Then
            Call Glob.grphcAnalyse.StartNamedCcPerYear(Glob.User, Glob.Search.serverTabId, nudFromNamedCc.Value, nudToNamedCc.Value)
        ElseIf optDisplayed.Checked Then
            Call Glob.grphcAnalyse.StartNamedCcPerYear(Glob.User, Glob.Search.serverTabId, nudFromNamedCc.Value, nudToNamedCc.Value, Glob.ResultList.GetVisibleMemIds)
        ElseIf optSelected.Checked Then
            Call Glob.grphcAnalyse.StartNamedCcPerYear(Glob.User, Glob.Search.serverTabId, nudFromNamedCc.Value, nudToNamedCc.Value, Glob.ResultList.GetSelMemIds)
        ElseIf optRead.Checked Then
            Call Glob.grphcAnalyse.StartNamedCcPerYear(Glob.User, Glob.Search.serverTabId, nudFromNamedCc.Value, nudToNamedCc.Value, Glob.ResultList.GetReadMemIds)
        ElseIf optNotRel.Checked Then
            Call Glob.grphcAnalyse.StartNamedCcPerYear(Glob.User, Glob.Search.serverTabId, nudFromNamedCc.Value, nudToNamedCc.Value, Glob.ResultList.GetNotRelMemIds)
        ElseIf optUnRead.Checked Then
            Call Glob.grphcAnalyse.StartNamedCcPerYear(Glob.User, Glob.Search.serverTabId, nudFromNamedCc.Value, nudToNamedCc.Value, Glob.ResultList.GetUnReadMemIds)
        End If
    End Sub

    ''' <summary>
    ''' Segment chart without a year range: passes 0 for both year bounds and True as the fifth
    ''' argument. It depends on the selection in segment tree 1, not on the result list or the
    ''' option buttons.
    ''' </summary>
    Private Sub imgFamSeg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgFamSeg.Click
        If grpclAnalyse Is Nothing Then
            grpclAnalyse = New SIPGraphicalAnalyse.Itf(Me)

        End If
        If Glob.grphcAnalyse Is Nothing Then
            Glob.grphcAnalyse = grpclAnalyse
        End If
        ' A missing tree and a tree with no selection (SelectedId 0) both show the same error. The
        ' order matters: Tree(1) must exist before SelectedId is read.
        If Glob.PubSgtPool.Tree(1) Is Nothing Then
            Dim DiB1 As New DialogBox
            DiB1.ShowError("Please select a Segment before starting a Analyse")
            Return
        End If
        If Glob.PubSgtPool.Tree(1).SelectedId = 0 Then
            Dim DiB1 As New DialogBox
            DiB1.ShowError("Please select a Segment before starting a Analyse")
            Return
        End If
        Call Glob.grphcAnalyse.StartTopSegments(Glob.PubSgtPool.Tree(1).SelectedId, Glob.User, 0, 0, True)
    End Sub

    ''' <summary>
    ''' Identical to imgFamSeg_Click except for the extra trailing True passed to StartTopSegments.
    ''' </summary>
    Private Sub imgFamSegPie_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgFamSegPie.Click
        If grpclAnalyse Is Nothing Then
            grpclAnalyse = New SIPGraphicalAnalyse.Itf(Me)

        End If
        If Glob.grphcAnalyse Is Nothing Then
            Glob.grphcAnalyse = grpclAnalyse
        End If
        ' Same two-step segment check as imgFamSeg_Click, in the same order.
        If Glob.PubSgtPool.Tree(1) Is Nothing Then
            Dim DiB1 As New DialogBox
            DiB1.ShowError("Please select a Segment before starting a Analyse")
            Return
        End If
        If Glob.PubSgtPool.Tree(1).SelectedId = 0 Then
            Dim DiB1 As New DialogBox
            DiB1.ShowError("Please select a Segment before starting a Analyse")
            Return
        End If
        Call Glob.grphcAnalyse.StartTopSegments(Glob.PubSgtPool.Tree(1).SelectedId, Glob.User, 0, 0, True, True)
    End Sub

    ''' <summary>
    ''' Segment chart limited to the FamSeg year boxes. It passes no trailing flags, unlike the two
    ''' segment charts above, which pass 0/0 years and True.
    ''' </summary>
    Private Sub imgFamSegYear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgFamSegYear.Click
        If grpclAnalyse Is Nothing Then
            grpclAnalyse = New SIPGraphicalAnalyse.Itf(Me)

        End If
        If Glob.grphcAnalyse Is Nothing Then
            Glob.grphcAnalyse = grpclAnalyse
        End If

        ' The tree must exist before SelectedId is read, and a SelectedId of 0 is treated as no
        ' selection.
        If Glob.PubSgtPool.Tree(1) Is Nothing Then
            Dim DiB1 As New DialogBox
            DiB1.ShowError("Please select a Segment before starting a Analyse")
            Return
        End If
        If Glob.PubSgtPool.Tree(1).SelectedId = 0 Then
            Dim DiB1 As New DialogBox
            DiB1.ShowError("Please select a Segment before starting a Analyse")
            Return
        End If

        Call Glob.grphcAnalyse.StartTopSegments(Glob.PubSgtPool.Tree(1).SelectedId, Glob.User, nudFromFamSegYear.Value, nudToFamSegYear.Value)
    End Sub

    ''' <summary>
    ''' Top-patents-per-year chart over the result list, using the PatYear boxes as bounds.
    ''' </summary>
    Private Sub imgPatYear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgPatYear.Click
        If grpclAnalyse Is Nothing Then
            grpclAnalyse = New SIPGraphicalAnalyse.Itf(Me)

        End If
        If Glob.grphcAnalyse Is Nothing Then
            Glob.grphcAnalyse = grpclAnalyse
        End If
        ' Same two-row minimum as the other result-list charts. The chart object has already been
        ' created and shared by this point, even if the check fails.
        If Glob.ResultList.RowCount < 2 Then
            Dim DiB1 As New DialogBox
            DiB1.ShowError("Please fill your ResultList before starting a Analyse")
            Return
        End If
        ' The option chain matches the other result-list charts: optAll sends no id list, and if
        ' no option is checked nothing is started.
        If optAll.Checked Then
            Call Glob.grphcAnalyse.StartTopPatentsPerYear(Glob.User, Glob.Search.serverTabId, nudFromPatYear.Value, nudToPatYear.Value)
        ElseIf optDisplayed.Checked Then
            Call Glob.grphcAnalyse.StartTopPatentsPerYear(Glob.User, Glob.Search.serverTabId, nudFromPatYear.Value, nudToPatYear.Value, Glob.ResultList.GetVisibleMemIds)
        ElseIf optSelected.Checked Then
            Call Glob.grphcAnalyse.StartTopPatentsPerYear(Glob.User, Glob.Search.serverTabId, nudFromPatYear.Value, nudToPatYear.Value, Glob.ResultList.GetSelMemIds)
        ElseIf optRead.Checked Then
            Call Glob.grphcAnalyse.StartTopPatentsPerYear(Glob.User, Glob.Search.serverTabId, nudFromPatYear.Value, nudToPatYear.Value, Glob.ResultList.GetReadMemIds)
        ElseIf optNotRel.Checked Then
            Call Glob.grphcAnalyse.StartTopPatentsPerYear(Glob.User, Glob.Search.serverTabId, nudFromPatYear.Value, nudToPatYear.Value, Glob.ResultList.GetNotRelMemIds)
        ElseIf optUnRead.Checked Then
            Call Glob.grphcAnalyse.StartTopPatentsPerYear(Glob.User, Glob.Search.serverTabId, nudFromPatYear.Value, nudToPatYear.Value, Glob.ResultList.GetUnReadMemIds)
        End If

    End Sub
End Class
