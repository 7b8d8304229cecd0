' A tool window that asks a server for words matching a search term and lists them one per line.
' Enter, the search button or ShowExecute all lead to ExecuteSearch, which checks the term, aborts
' any running search thread and starts a new one. That worker disables the input controls, queries
' the server, parses the XML reply and hands the word list and count back to the UI thread through
' BeginInvoke. Transparency and result-limit settings are loaded from Glob.Options and saved back,
' and a context-menu entry copies the selected lines joined with " OR ".
Imports System.Threading
Imports System.Text
Imports IxsaLix.Data.XML
Imports IxsaLix.Controls
Imports IxsaLix.Controls.Constants
Imports IxsaLix.Forms.SipSimpleForm
Imports IxsaLix.Controls.StandardContextMenu
Imports LngSelect

Public Class FormSearchWordList
    ''' <summary>
    ''' Default result limit, used when the limit option is off or no positive limit is stored;
    ''' counts at or above it are shown in the title as "&gt; " plus this value.
    ''' </summary>
    Private Const WORD_SEARCH_LIMIT As Long = 250000
    Private searchTh As Threading.Thread
    ''' <summary>
    ''' Becomes True only at the end of Load, so the optLimit value assigned during loading is not
    ''' written back to the options.
    ''' </summary>
    Private initDone As Boolean = False

    ''' <summary>
    ''' Shows the form first, then searches at once only when a non-blank term is given; otherwise
    ''' the window opens without searching.
    ''' </summary>
    Public Sub ShowExecute(ByVal owner As Windows.Forms.Form, ByVal inSearchWord As String)
        ShowForm(owner, True)
        If Not inSearchWord Is Nothing AndAlso inSearchWord.Trim.Length <> 0 Then
            txtSearchWord.Text = inSearchWord
            ExecuteSearch()
        End If
    End Sub


    Private Shared ReadOnly loupeIcon As Icon = Icon.FromHandle(My.Resources.loupe_2.GetHicon)

    'Events
    Private Sub FormSearchWordList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Icon = loupeIcon

        btnOptions.Items.Add(optHalfTransparent)
        btnOptions.Items.Add(optLimitText)
        btnOptions.Items.Add(optLimit)
        Glob.LanguageManager.SetLanguage(Me)

        optLimit.Value = WORD_SEARCH_LIMIT
        ' A stored limit is used only when positive, so zero or a negative stored value keeps the
        ' default.
        If Glob.Options.OptionInt("SearchWordListLimit") > 0 Then optLimit.Value = Glob.Options.OptionInt("SearchWordListLimit")
        optHalfTransparent.Checked = Glob.Options.OptionBool("SearchWordListHalfTrans")
        optLimitText.Checked = Glob.Options.OptionBool("SearchWordListLimitEnabled")
        SetLimitEnabled(optLimitText.Checked)
        InitMenu()
        initDone = True

    End Sub
    Private Sub InitMenu()
        With CType(txtWordList.ContextMenuStrip, StandardContextMenu)
            ' The new item is placed directly after Copy and carries the id 1000001, which
            ' MENU_ItemClicked matches against the clicked item's Name.
            .InsertItem("Copy and split with 'OR'", 1000001, .GetItemIndex(ItemType.copy) + 1)
            AddHandler .ItemClicked, AddressOf MENU_ItemClicked
        End With
    End Sub
    Private Sub MENU_ItemClicked(ByVal sender As System.Object, ByVal srcCtrl As System.Windows.Forms.Control, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs)
        Try
            ' Acts only for the custom item and only when the selection holds more than
            ' whitespace; other menu items pass through untouched.
            If IsNumeric(e.ClickedItem.Name) AndAlso Convert.ToInt32(e.ClickedItem.Name) = 1000001 AndAlso txtWordList.SelectedText.Trim.Length > 0 Then
                ' Lines are split on line feed alone; a trailing carriage return is removed by
                ' Trim, so "cat\r\n\r\ndog" becomes "cat OR dog" and blank lines are skipped.
                Dim dummyStrArray() As String = txtWordList.SelectedText.Split(Chr(10))

                Dim i As Integer = 0
                Dim sb As New System.Text.StringBuilder
                For Each si As String In dummyStrArray
                    If si.Trim.Length > 0 Then
                        If i > 0 Then
                            sb.Append(" OR ")
                        End If
                        sb.Append(si.Trim)
                        i += 1
                    End If
                Next

                If sb.Length > 0 Then
                    Clipboard.SetText(sb.ToString.Trim)
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Copy", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
    Private Sub btnOptions_CheckClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles btnOptions.CheckClicked
        If sender Is optLimitText Then
            SetLimitEnabled(optLimitText.Checked)
        End If
    End Sub
    Private Sub optLimit_ValueChanged(ByVal sender As Object, ByVal newVal As Long) Handles optLimit.ValueChanged
        ' Skips saving while Load is still assigning the initial value.
        If initDone Then
            Glob.Options.OptionInt("SearchWordListLimit") = newVal
        End If
    End Sub
    Private Sub SetLimitEnabled(ByVal val As Boolean)
        Glob.Options.OptionBool("SearchWordListLimitEnabled") = val
        optLimit.Enabled = val
    End Sub
    Private Sub Me_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.Opacity = 1
    End Sub
    Private Sub Me_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        ' The window fades to 0.3 opacity while inactive if the option is checked, and Activated
        ' restores full opacity; the option is saved on every deactivation.
        If optHalfTransparent.Checked Then Me.Opacity = 0.3
        Glob.Options.OptionBool("SearchWordListHalfTrans") = optHalfTransparent.Checked
    End Sub
    Private Sub txtSearchWord_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearchWord.KeyDown
        If e.KeyCode = Keys.Enter Then
            ExecuteSearch()
        End If
    End Sub
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        ExecuteSearch()
    End Sub

    'Methodes
    Private Sub ExecuteSearch()
        Dim doSearch As Boolean = False
        ' A term passes if every character has a code from 65 to 122; otherwise it needs more than
        ' two such characters, so "ab*" is rejected and "abc*" is accepted.
        If Not ContainsSpecialChar(txtSearchWord.Text) Then
            doSearch = True
        ElseIf GetCharCount(txtSearchWord.Text) > 2 Then
            doSearch = True
        End If
        If doSearch Then
            If Not searchTh Is Nothing Then
                ' Only one search runs at a time; a still-running earlier search is aborted before
                ' the new thread starts.
                If searchTh.IsAlive Then searchTh.Abort()
                searchTh = Nothing
            End If
            txtWordList.Text = Glob.LanguageManager.GetTxt(2297)
            searchTh = New Threading.Thread(New ParameterizedThreadStart(AddressOf ExecuteSearchInThread))
            searchTh.Start(txtSearchWord.Text)
        Else
            MessageBox.Show(Glob(2326), "Invalid search parameter", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
        End If
    End Sub
    Private Sub ExecuteSearchInThread(ByVal strSrchWord As Object)
        Dim xmlM As New Manager

        Dim strRes As String = Nothing
        Dim cDia As Long
        Dim strWordList As String = ""
        Dim arrWordList() As String = Nothing

        Dim searchWord As String = CStr(strSrchWord)

        txtSearchWord.BeginInvoke(New SetCtrlEnabledHandler(AddressOf SetCtrlEnabled), txtSearchWord, False)
        btnSearch.BeginInvoke(New SetCtrlEnabledHandler(AddressOf SetCtrlEnabled), btnSearch, False)
        ' Runs on the worker thread; the limit sent is the user's value when the limit option is
        ' checked, otherwise WORD_SEARCH_LIMIT.
        strRes = Glob.Server.GetWordListFromSvr(searchWord, If(optLimitText.Checked, optLimit.Value, WORD_SEARCH_LIMIT))

        ' Controls are re-enabled as soon as the server replies, before parsing.
        txtSearchWord.BeginInvoke(New SetCtrlEnabledHandler(AddressOf SetCtrlEnabled), txtSearchWord, True)
        btnSearch.BeginInvoke(New SetCtrlEnabledHandler(AddressOf SetCtrlEnabled), btnSearch, True)

        xmlM.Source = strRes

        ' If the reply is not valid XML or lacks a WordList table, arrWordList stays Nothing and
        ' cDia stays 0, giving "No words found." and a count of 0.
        If xmlM.IsValid AndAlso xmlM.SetTable("WordList") Then
            strWordList = xmlM.Value("wordResult")

            If strWordList.Trim.Length > 0 Then
                ' cDia, which starts at 0, is passed to the parser and is the value later shown as
                ' the count in the title.
                arrWordList = WordListParser.GetWordlist(strWordList, cDia)
            End If

        End If
        ' Results are written through BeginInvoke because the text box belongs to the UI thread.
        txtWordList.BeginInvoke(New SetWordListTextHandler(AddressOf SetWordListText), arrWordList, searchWord)

        Me.BeginInvoke(New SetWordCountHandler(AddressOf SetWordCount), cDia)


    End Sub
    Private Delegate Sub SetCtrlEnabledHandler(ByVal ctrl As Control, ByVal isEnabled As Boolean)
    Private Sub SetCtrlEnabled(ByVal ctrl As Control, ByVal isEnabled As Boolean)
        ctrl.Enabled = isEnabled
    End Sub
    Private Delegate Sub SetWordListTextHandler(ByRef inStrWordList() As String, ByVal inSearchWord As String)
    Private Sub SetWordListText(ByRef inStrWordList() As String, ByVal inSearchWord As String)
        Dim t1 As String = ""
        If Not inStrWordList Is Nothing Then
            txtWordList.Text = String.Join(Environment.NewLine, inStrWordList)
        Else
            txtWordList.Text = "No words found."
        End If

    End Sub
    ''' <summary>
    ''' Fills the grid with one row per entry, holding its zero-based index and its text.
    ''' </summary>
    Private Sub SetRows(ByVal inRows() As String)
        lstWordList.Rows.Clear()
        For l As Integer = 0 To inRows.Length - 1
            lstWordList.Rows.Add(l, inRows(l))
        Next
    End Sub
    Private Delegate Sub SetWordCountHandler(ByVal inCount As Long)
    Private Sub SetWordCount(ByVal inCount As Long)
        ' Single-digit counts are shown plainly because "{0:0,0}" would pad them to two digits, so
        ' 5 would read "05"; larger counts get group separators.
        If inCount.ToString.Length > 1 Then
            If inCount >= WORD_SEARCH_LIMIT Then
                Me.Text = Glob.LanguageManager.GetTxt(1050) & ": > " & String.Format("{0:0,0}", WORD_SEARCH_LIMIT)
            Else
                Me.Text = Glob.LanguageManager.GetTxt(1050) & ": " & String.Format("{0:0,0}", inCount)
            End If
        Else
            Me.Text = Glob.LanguageManager.GetTxt(1050) & ": " & inCount.ToString
        End If
    End Sub
    ''' <summary>
    ''' Returns True at the first character whose code is outside 65 to 122; a null string or an
    ''' exception gives False.
    ''' </summary>
    Private Function ContainsSpecialChar(ByVal inStr As String) As Boolean
        Try
            If Not inStr Is Nothing Then
                Dim c() As Char = inStr.ToCharArray
                Dim chk As String = ""
                For l As Integer = 0 To c.Length - 1
                    If (Not ((Asc(c(l)) > 64) And (Asc(c(l)) < 123))) Then
                        Return True
                    End If
                Next
                Return False
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Counts the characters whose codes fall from 65 to 122, the same range ContainsSpecialChar
    ''' uses; null or an exception gives 0.
    ''' </summary>
    Private Function GetCharCount(ByVal inStr As String) As Long
        Try
            If Not inStr Is Nothing Then
                Dim c() As Char = inStr.ToCharArray
                Dim chk As String = ""
                For l As Integer = 0 To c.Length - 1
                    If Asc(c(l)) > 64 And Asc(c(l)) < 123 Then
                        chk &= c(l).ToString
                    End If
                Next
                Return chk.Length
            End If
            Return 0
        Catch ex As Exception
            Return 0
        End Try

    End Function

End Class
