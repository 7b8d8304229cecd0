' Builds a white, full-size start page with a fixed-width central column: a title, a text with
' links, a two-column table, and a "don't show" checkbox at the bottom. Link and help clicks
' either open dialogs and forms through glob or open a URL. That URL is read from
' glob.Server.Options under a key plus "_" plus the current language. InitGUI must run before any
' resize or show, because PerformResize does nothing while pnlMainContent is Nothing. Which links
' appear depends on the portable licence and, for portable use, on whether the user's search is
' active.
Imports IxsaLix.Types
Imports IxsaLix.Handlers
Imports base = IxsaLix.Controls
Imports SipServerComm
Imports IxsaLix.Controls

Public Class DownloadAreaStartPage
    Inherits Panel

#Region "Propertys"
    Private pnlMainContent As Panel

    Private lblTopTitle As Label
    ''' <summary>
    ''' Only its link-click event is used; every link in this text opens the same help option key.
    ''' </summary>
    Private WithEvents lblTopText As base.SipFlatTextBox

    Private WithEvents lblTipp As base.SipFlatTextBox

    Private tblContent As TableLayoutPanel
    Private pnlContentLeft As Panel
    Private pnlContentRight As Panel
    Private WithEvents lnkSearch As SipStartPageLink
    Private WithEvents lnkNetworkSearch As SipStartPageLink
    Private WithEvents lnkPatNoSearch As SipStartPageLink
    Private WithEvents lnkLastResult As SipStartPageLink
    Private WithEvents lnkHistory As SipStartPageLink
    Private WithEvents lnkSavedSearch As SipStartPageLink
    Private WithEvents lnkSavedResult As SipStartPageLink
    Private WithEvents lnkLegalStatusMntr As SipStartPageLink
    Private WithEvents lnkPublicSegments As SipStartPageLink
    Private WithEvents lnkManual As SipStartPageLink
    Private WithEvents lnkHelp As SipStartPageLink
    Private WithEvents chkDontShow As CheckBox

    Public Event HideDone()
    Private imgTipp As Image

    ''' <summary>
    ''' Stays False while the controls are built, so setting chkDontShow.Checked from the stored
    ''' option does not write that option back through CheckedChanged.
    ''' </summary>
    Private guiReady As Boolean = False
#End Region

    Public Sub New(ByVal inImageList As ImageList)
        InitGUI()
    End Sub
    ''' <summary>
    ''' Creates the window handle before centering the column, then makes the page visible; any
    ''' error is shown in a message box prefixed with "Error-Id: 44".
    ''' </summary>
    Public Overloads Sub Show()
        Try
            DoCreateHandle()
            PerformResize()
            Visible = True
        Catch ex As Exception
            MsgBox("Error-Id: 44" & ex.Message)
        End Try
    End Sub

    Private Sub DoCreateHandle()
        Try
            If IsHandleCreated = False Then CreateHandle()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Hides through Invoke so the change runs on the thread that owns the handle; the handle is
    ''' created first because Invoke needs one. Calling it while the page is already hidden does
    ''' nothing and raises no HideDone.
    ''' </summary>
    Public Overloads Sub Hide()
        Try
            If Visible Then
                If IsHandleCreated = False Then Me.DoCreateHandle()
                Invoke(New OneParameterHandler(AddressOf HideMe), False)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' HideDone is raised only after Visible has been changed, so listeners see the page as hidden.
    ''' </summary>
    Private Sub HideMe(ByVal IsVisible As Boolean)
        Visible = IsVisible
        RaiseEvent HideDone()
    End Sub

    Private Sub lblTopText_SipLinkClicked(ByVal l As SipFlatTextBox.Link) Handles lblTopText.SipLinkClicked
        NavigateURL(glob.Server.Options.ValStr(String.Concat("G_Lnk_Help_Search4ip_", glob.LanguageManager.InavLanguage)))
    End Sub

    Private Sub lnkResearch_LinkClicked(ByVal sender As SipStartPageLink) Handles lnkSearch.LinkClicked, lnkNetworkSearch.LinkClicked
        ' Both search links open the same dialog; the last argument is True only when the
        ' network-search link was clicked.
        glob.Search.OpenSearchDialog(False, Nothing, sender Is lnkNetworkSearch)
    End Sub

    Private Sub lnkPatNoSearch_LinkClicked(ByVal sender As SipStartPageLink) Handles lnkPatNoSearch.LinkClicked
        glob.Search.OpenPatNoDialog(Nothing)
    End Sub

    Private Sub lnkHistory_LinkClicked(ByVal sender As SipStartPageLink) Handles lnkHistory.LinkClicked
        glob.FormSearchHistory.ShowForm(glob.FormOverView, True)
    End Sub

    Private Sub lnkSavedSearch_LinkClicked(ByVal sender As SipStartPageLink) Handles lnkSavedSearch.LinkClicked
        glob.Search.OpenSearchExplorer()
    End Sub

    Private Sub lnkSavedResult_LinkClicked(ByVal sender As SipStartPageLink) Handles lnkSavedResult.LinkClicked
        glob.FormResSet.ShowForm(Nothing, True)
    End Sub

    Private Sub lnkSegment_LinkClicked(ByVal sender As SipStartPageLink) Handles lnkPublicSegments.LinkClicked
        glob.FormOverView.ShowPublicSegments(0L, 0)
    End Sub

    Private Sub lnkLastResult_LinkClicked(ByVal sender As SipStartPageLink) Handles lnkLastResult.LinkClicked
        ' The page is hidden before the last history entry is selected, so the result is not shown
        ' behind the start page.
        Me.Hide()
        glob.SearchHistory.SelectLast()
    End Sub

    Private Sub lblTipp_SipLinkClicked(ByVal l As SipFlatTextBox.Link) Handles lblTipp.SipLinkClicked
        NavigateURL(glob.Server.Options.ValStr(String.Concat(l.Key, "_", glob.LanguageManager.InavLanguage)))
    End Sub

    Private Sub HelpLink_HelpClicked(ByVal sender As SipStartPageLink) Handles lnkSearch.HelpClicked, lnkNetworkSearch.HelpClicked, _
            lnkPatNoSearch.HelpClicked, lnkLastResult.HelpClicked, lnkHistory.HelpClicked, lnkSavedSearch.HelpClicked, lnkSavedResult.HelpClicked, _
            lnkLegalStatusMntr.HelpClicked, lnkPublicSegments.HelpClicked
        ' Uses the link's key unchanged, for example "G_Lnk_Help_History" becomes
        ' "G_Lnk_Help_History_" followed by the language.
        NavigateURL(glob.Server.Options.ValStr(String.Concat(sender.LinkKey, "_", glob.LanguageManager.InavLanguage)))
    End Sub

    Private Sub Link_LinkClicked(ByVal sender As SipStartPageLink) Handles lnkManual.LinkClicked, lnkHelp.LinkClicked, lnkLegalStatusMntr.LinkClicked
        Dim url As String = ""

        ' The legal-status link reads its URL from the help key with "_Help" removed.
        ' "G_Lnk_Help_FamLegStatMtr" becomes "G_Lnk_FamLegStatMtr_" plus the language, and the
        ' URL's {USR} and {MEMID} placeholders are then filled with the user name and "0".
        If sender Is lnkLegalStatusMntr Then
            url = glob.Server.Options.ValStr(String.Concat(sender.LinkKey.Replace("_Help", ""), "_", glob.LanguageManager.InavLanguage))

            url = url.Replace("{USR}", glob.User.Name.ToString)
            url = url.Replace("{MEMID}", "0")
        Else
            url = glob.Server.Options.ValStr(String.Concat(sender.LinkKey, "_", glob.LanguageManager.InavLanguage))
        End If

        NavigateURL(url)
    End Sub

    Private Sub NavigateURL(ByVal inUrl As String)
        Try
            ' Process.Start hands the string to the shell, which opens it with the default
            ' program; any failure only shows its message.
            Process.Start(inUrl)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub DownloadAreaStartPage_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        PerformResize()
    End Sub

    Private Sub PerformResize()
        If pnlMainContent IsNot Nothing Then
            ' Centers the 800-pixel column horizontally. With a page width of 1000 this gives x =
            ' 500 - 400 = 100. With a width of 700, x = -50, so Left keeps its previous value and
            ' the column is not pushed off the left edge.
            Dim x As Integer = Me.Width / 2 - pnlMainContent.Width / 2
            If x > 0 Then pnlMainContent.Left = x
            pnlMainContent.Height = Me.Height
        End If
    End Sub

    Private Sub chkDontShow_CheckedChanged(sender As Object, e As EventArgs) Handles chkDontShow.CheckedChanged
        ' Before guiReady is set, a change comes from loading the stored option and must not be
        ' saved again.
        If guiReady Then glob.Options.DontShowStartPageOnStart = chkDontShow.Checked
    End Sub

#Region "Init GUI"
    ''' <summary>
    ''' Controls docked to the same edge are laid out starting from the last one added. Because of
    ''' that, the parts are added in reverse of their visual order: checkbox area at the bottom,
    ''' then the table, the top text and finally the title, which ends up at the very top.
    ''' </summary>
    Private Sub InitGUI()
        guiReady = False
        imgTipp = My.Resources.TippImage_Question
        Me.BackColor = Color.White
        Me.Dock = DockStyle.Fill

        InitMainPanel()

        InitDontShowCheckBox()
        AddSpacePanel(30)

        InitContentTable()
        AddSpacePanel(25)

        InitTopText()
        AddSpacePanel(30)

        InitTopTitle()
        AddSpacePanel(25)
        guiReady = True
    End Sub


    Private Sub InitMainPanel()
        pnlMainContent = New Panel
        pnlMainContent.Top = 0
        ' The width is fixed; only the height and the left position follow the page, in
        ' PerformResize.
        pnlMainContent.Width = 800
        Me.Controls.Add(pnlMainContent)

    End Sub

    Private Sub InitTopTitle()
        lblTopTitle = New Label()

        ' The title and top text come from different glob entries depending on the portable
        ' licence.
        lblTopTitle.Text = IIf(IsPortable, glob(2541), glob(2543))
        lblTopTitle.Font = New Font("Verdana", 18, FontStyle.Bold)
        lblTopTitle.Size = New Size(50, 40)
        lblTopTitle.Dock = DockStyle.Top
        lblTopTitle.TextAlign = ContentAlignment.MiddleLeft

        pnlMainContent.Controls.Add(lblTopTitle)
    End Sub

    Private Sub InitTopText()
        lblTopText = New base.SipFlatTextBox()

        lblTopText.Font = New Font("Verdana", 11, FontStyle.Regular)
        lblTopText.Size = New Size(100, 100)
        lblTopText.Dock = DockStyle.Top
        lblTopText.BorderColor = Color.White
        lblTopText.BackColor = Color.White
        lblTopText.Cursor = Cursors.Arrow
        lblTopText.ReadOnly = True
        lblTopText.ContextMenuStrip = Nothing

        lblTopText.ParseTextWithLinks(IIf(IsPortable, glob(2542), glob(2544)))

        pnlMainContent.Controls.Add(lblTopText)
    End Sub

    Private Sub InitContentTable()

        tblContent = New TableLayoutPanel
        tblContent.Name = "tblContent"
        tblContent.Size = New Size(1000, 1000)
        tblContent.Dock = DockStyle.Top
        ' Two equal 50% columns in one row: links go in the left cell (0,0) and the tip in the
        ' right cell (1,0).
        tblContent.ColumnCount = 2
        tblContent.RowCount = 1
        tblContent.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50))
        tblContent.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50))
        tblContent.RowStyles.Add(New RowStyle(SizeType.Percent, 50))

        pnlMainContent.Controls.Add(tblContent)

        InitLeftPanel()
        InitRightPanel()
    End Sub

    Private Sub InitLeftPanel()
        pnlContentLeft = New Panel
        pnlContentLeft.Size = New Size(1000, 1000)
        pnlContentLeft.BackColor = Color.Transparent
        pnlContentLeft.Dock = DockStyle.Fill
        pnlContentLeft.AutoSize = True

        AddLinks()

        tblContent.Controls.Add(pnlContentLeft, 0, 0)
    End Sub

    Private Sub InitRightPanel()
        pnlContentRight = New Panel
        pnlContentRight.Size = New Size(1000, 1000)
        pnlContentRight.BackColor = Color.Transparent
        pnlContentRight.Dock = DockStyle.Fill

        Dim pnlSpace As New Panel
        Dim pnlTippCont As New Panel

        pnlTippCont.Dock = DockStyle.Fill
        pnlSpace.Dock = DockStyle.Left
        pnlSpace.Width = 30

        ' The fill panel is added before the 30-pixel left spacer, so the spacer is docked first
        ' and the tip content fills the width that is left.
        pnlContentRight.Controls.Add(pnlTippCont)
        pnlContentRight.Controls.Add(pnlSpace)

        InitTippImage(pnlTippCont)

        tblContent.Controls.Add(pnlContentRight, 1, 0)
    End Sub

    Private Sub InitTippImage(ByVal cont As Panel)
        Dim picBox = New PictureBox()
        Dim pnlImg As New Panel

        pnlImg.Size = New Size(150, 110)
        pnlImg.Dock = DockStyle.Top
        picBox.Dock = DockStyle.Left
        picBox.Size = New Size(150, 110)
        picBox.SizeMode = PictureBoxSizeMode.Zoom
        picBox.Image = imgTipp

        lblTipp = New base.SipFlatTextBox()
        lblTipp.Size = New Size(50, 80)
        lblTipp.Font = New Font("Verdana", 11, FontStyle.Regular)
        lblTipp.Dock = DockStyle.Top
        lblTipp.BorderColor = Color.White
        lblTipp.BackColor = Color.White
        lblTipp.Cursor = Cursors.Arrow
        lblTipp.ContextMenuStrip = Nothing
        lblTipp.ParseTextWithLinks(glob(2545))

        pnlImg.Controls.Add(picBox)

        ' Added in reverse: pnlImg docks at the top, then the 30-pixel spacer, then the tip text
        ' below it.
        cont.Controls.Add(lblTipp)
        cont.Controls.Add(GetSpacePanel(30))
        cont.Controls.Add(pnlImg)
    End Sub

    Private Sub AddLinks()
        Dim ctrl As Control() = CreateLinks()

        ' Adding in reverse with top docking puts ctrl(0) highest on screen, each link with a
        ' 10-pixel spacer above it.
        For i As Integer = ctrl.Length - 1 To 0 Step -1
            pnlContentLeft.Controls.Add(ctrl(i))
            pnlContentLeft.Controls.Add(GetSpacePanel(10))
        Next
    End Sub

    Private Function CreateLinks() As Control()
        ' All eleven links are created every time, so their handler fields are never Nothing, even
        ' for links not placed on the page.
        lnkNetworkSearch = New SipStartPageLink(glob(2551), "G_Lnk_Help_Search")
        lnkSearch = New SipStartPageLink(IIf(IsPortable, glob(2552), glob(2548)), "G_Lnk_Help_Search")
        lnkPublicSegments = New SipStartPageLink(glob(2507), "G_Lnk_Help_Segments")
        lnkPatNoSearch = New SipStartPageLink(glob(2404), "G_Lnk_Help_PatNoSearch")
        lnkLastResult = New SipStartPageLink(glob(2515), "G_Lnk_Help_LastResult")
        lnkHistory = New SipStartPageLink(glob(2255), "G_Lnk_Help_History")
        lnkSavedSearch = New SipStartPageLink(glob(2504), "G_Lnk_Help_SavedSearches")
        lnkSavedResult = New SipStartPageLink(glob(2505), "G_Lnk_Help_SavedResultLists")
        lnkLegalStatusMntr = New SipStartPageLink(glob(2506), "G_Lnk_Help_FamLegStatMtr")
        lnkManual = New SipStartPageLink(glob(2553), "G_Lnk_Help_ManualPDF", False)
        lnkHelp = New SipStartPageLink(glob(2549), "G_Lnk_Help_OnlineHelp", False)


        ' Portable licences show segments, network search, (plain search only while the search is
        ' active), manual and help. Other licences show the full research list without the network
        ' search or the manual.
        If IsPortable() Then
            If IsSearchActive() Then
                Return New Control() {lnkPublicSegments, lnkNetworkSearch, lnkSearch, lnkManual, lnkHelp}
            Else
                Return New Control() {lnkPublicSegments, lnkNetworkSearch, lnkManual, lnkHelp}
            End If
        Else
            Return New Control() {lnkSearch, lnkPatNoSearch, lnkLastResult, lnkHistory, lnkSavedSearch, lnkSavedResult, _
                                        lnkLegalStatusMntr, lnkPublicSegments, lnkHelp}
        End If
    End Function

    Private Sub InitDontShowCheckBox()
        chkDontShow = New CheckBox()
        chkDontShow.Dock = DockStyle.Bottom
        chkDontShow.Font = New Font(FontFamily.GenericSansSerif, 12, FontStyle.Bold)
        chkDontShow.Text = glob(2546)
        ' Set while guiReady is False, so the resulting CheckedChanged does not save anything.
        chkDontShow.Checked = glob.Options.DontShowStartPageOnStart

        Dim lblDontShow As New System.Windows.Forms.Label()
        lblDontShow.Dock = DockStyle.Bottom
        lblDontShow.Font = New Font(FontFamily.GenericSansSerif, 12, FontStyle.Regular)
        lblDontShow.Text = glob(2547)

        ' Bottom-docked controls stack upward from the last one added. The 30-pixel spacer lies at
        ' the very bottom, the explanatory label above it, and the checkbox above the label.
        pnlMainContent.Controls.Add(chkDontShow)
        pnlMainContent.Controls.Add(lblDontShow)
        pnlMainContent.Controls.Add(GetSpacePanel(30, DockStyle.Bottom))
    End Sub
#End Region

#Region "Helper"

    Private Sub AddSpacePanel(ByVal h As Integer)
        pnlMainContent.Controls.Add(GetSpacePanel(h))
    End Sub

    ''' <summary>
    ''' Get empty panel with defined height
    ''' </summary>
    ''' <param name="h">pannel height</param>
    Private Function GetSpacePanel(ByVal h As Integer) As Control
        Return GetSpacePanel(h, DockStyle.Top)
    End Function

    ''' <summary>
    ''' Get empty panel with defined height
    ''' </summary>
    ''' <param name="h">pannel height</param>
    ''' <param name="d">pannel dock style</param>
    Private Function GetSpacePanel(ByVal h As Integer, ByVal d As DockStyle) As Control
        ' An empty Label is used as the spacer; only its height and dock style matter.
        Dim pnl As New Label()

        pnl.Dock = d
        pnl.Height = h

        Return pnl
    End Function

    Private Function IsPortable() As Boolean
        Return LicenceInfo.LicenceInfo.IsPortable
    End Function

    Private Function IsSearchActive() As Boolean
        ' Both conditions must hold, and the validity date must be at least one day ahead of now.
        ' A search that expires within the next 24 hours already counts as inactive.
        Return glob.User.SearchActive And glob.User.SearchValid >= Date.Now.AddDays(1)
    End Function
#End Region

End Class
