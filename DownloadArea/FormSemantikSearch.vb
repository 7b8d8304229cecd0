' Provides a form where the user writes a search phrase in a syntax-highlighting editor, browses a
' grid of words with counts and scores, and sends the phrase to the server. Load creates the
' editor and places it in pnl, and the click and double-click handlers rely on it being there.
' Double-clicking a grid row appends that word to the phrase. The search button checks the phrase
' and passes it, with the selected member ids, to serverFunct. serverFunct packs them into XML and
' hands the server's reply to the global search reader.
Imports System.Windows.Forms
Imports ScintillaNET
Imports SearchArea

Public Class FormSemantikSearch
    ''' <summary>
    ''' Stays True until a word is appended by double-click, and decides whether the next word is
    ''' joined with " or ". Only Load sets it back to True.
    ''' </summary>
    Dim firstClick As Boolean
    Dim WithEvents ctrlPhrase As Scintilla
    Dim edit As New SyntaxHighlighting.Editor


    Private Sub FormSemantikSearch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        firstClick = True
        ' The editor is created at runtime, so ctrlPhrase is Nothing until Load has run.
        ctrlPhrase = edit.GetNewEditor()
        pnl.Controls.Add(ctrlPhrase)

    End Sub

    ''' <summary>
    ''' The three lists are parallel: index i of each makes up row i, so cntLst and scoreLst need at
    ''' least as many entries as lst. Each call adds another three columns to lstWords.
    ''' </summary>
    Public Sub buildLst(ByVal lst As List(Of String), _
                        ByVal cntLst As List(Of Long), _
                        ByVal scoreLst As List(Of Long))

        Dim countLst As Long
        Dim clmnCount, clmnWord, clmnScore As DataGridViewColumn

        countLst = lst.Count

        clmnWord = New DataGridViewTextBoxColumn
        clmnWord.Width = 45
        clmnWord.SortMode = DataGridViewColumnSortMode.Automatic
        clmnWord.HeaderText = "Word"
        clmnWord.Name = "clmWord"

        clmnCount = New DataGridViewTextBoxColumn
        clmnCount.SortMode = DataGridViewColumnSortMode.Automatic
        clmnCount.HeaderText = "Count"
        clmnCount.Name = "clmCount"

        clmnScore = New DataGridViewTextBoxColumn
        clmnScore.SortMode = DataGridViewColumnSortMode.Automatic
        clmnScore.HeaderText = "Score"
        clmnScore.Name = "clmScore"

        lstWords.Columns.Add(clmnWord)
        lstWords.Columns.Add(clmnCount)
        lstWords.Columns.Add(clmnScore)


        ' For example, lst = {"a","b"} with counts {3,1} and scores {10,4} gives the rows a/3/10
        ' and b/1/4.
        For i As Long = 0 To countLst - 1
            Dim Line As New IxsaLix.Controls.SipViewRow
            Dim cel As New DataGridViewTextBoxCell
            cel.Value = lst(i)
            Line.Cells.Add(cel)
            cel = New DataGridViewTextBoxCell
            cel.Value = cntLst(i)
            Line.Cells.Add(cel)
            cel = New DataGridViewTextBoxCell
            cel.Value = scoreLst(i)
            Line.Cells.Add(cel)

            lstWords.Rows.Add(i, Line)

        Next i

        ' Once rows exist, the word column stretches to take the remaining grid width.
        lstWords.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

    End Sub

    ''' <summary>
    ''' Builds three tables: par, holding one row with the user id and phrase; memLstCnt, holding
    ''' the id count; and memIds, holding one row per id. For memLst {7,9} that is memCnt 2 and two
    ''' id rows. Returns False if the server call fails; otherwise it returns True.
    ''' </summary>
    Public Function serverFunct(ByVal memLst() As Long, ByVal srchStr As String) As Boolean

        Dim result As String = ""
        Dim free As Boolean = True
        Dim ci As New SipServerComm.SimpleInterface

        Dim inpSource As IxsaLix.Data.XML.Manager
        Dim rtn As String = ""

        inpSource = New IxsaLix.Data.XML.Manager

        inpSource.AddTable("par")
        inpSource.AddField("svrtabid")
        inpSource.AddField("usrid")
        inpSource.AddField("searchStr")

        inpSource.AddNew()
        inpSource.Value("usrid") = MeGlob.Glob.User.Id.ToString
        inpSource.Value("searchStr") = srchStr

        inpSource.AddTable("memLstCnt")
        inpSource.AddField("memCnt")
        inpSource.AddNew()
        inpSource.Value("memCnt") = memLst.Count

        inpSource.AddTable("memIds")
        inpSource.AddField("id")

        For Each i As Long In memLst
            inpSource.AddNew()
            inpSource.Value("id") = i
        Next i

        rtn = inpSource.Source

        If ci.ExecuteProcess(SipServerComm.ServerObject.Type.SearchString, rtn, result) = False Then

            Return False

        End If


        MeGlob.Glob.Search.ReadSearchResult(result, True)

        Return free

    End Function

    Private Sub cmdStrtSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdStrtSearch.Click

        Dim errLine, errPos As Integer
        Dim errMsg As String
        Dim result As Boolean
        Dim retVar As Long
        Dim vbString As String = ""

        result = True
        errMsg = Nothing

        errPos = 0
        errLine = 0

        Dim opString As String = ""
        ' On failure, retVar receives a position that the Else branch below selects in the editor.
        If SipQueryParser.CheckSyntax(ctrlPhrase.Text, retVar, errMsg) = False Then
            MsgBox(errMsg)
        End If

        If SipQueryParser.CheckSyntax(ctrlPhrase.Text, retVar, errMsg) Then
            If Not FullTextOperatorChecker.CheckOperator(ctrlPhrase.Text, opString, errLine, errPos) Then
                ' errLine and errPos act as start and end offsets, so 4 and 9 would select five
                ' characters.
                ctrlPhrase.Selection.Start = errLine
                ctrlPhrase.Selection.Length = errPos - errLine
                ctrlPhrase.Focus()
                MsgBox(MeGlob.Glob(2396) & " (" & """ ... " & opString & " ... "")")
            End If
        Else
            ctrlPhrase.Selection.Start = retVar
            ctrlPhrase.Selection.Length = 1
            MsgBox(errMsg)
        End If
        vbString = ctrlPhrase.Text

        serverFunct(MeGlob.Glob.ResultList.GetSelMemIds(), vbString)

    End Sub

    Private Sub lstWords_CellMouseDoubleClick(ByVal sender As Object, _
                                              ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles lstWords.CellMouseDoubleClick

        ' A double-click on the column header has no row to take a word from.
        If e.RowIndex < 0 Then Exit Sub
        ' The first word is appended with no separator, and later ones are joined with " or ", so
        ' double-clicking "alpha" then "beta" in an empty editor gives "alpha or beta".
        If firstClick = True Then
            ctrlPhrase.Text = ctrlPhrase.Text & lstWords.Rows.Item(e.RowIndex).Cells(0).Value
            firstClick = False
        Else
            ctrlPhrase.Text = ctrlPhrase.Text & " " & "or " & lstWords.Rows.Item(e.RowIndex).Cells(0).Value

        End If


    End Sub
End Class
