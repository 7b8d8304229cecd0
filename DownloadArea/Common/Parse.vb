' Turns a free-text search condition into the structure kept in xmlSrch. CreateSrchXml collapses
' whitespace, and CrtSrch then rejects misplaced operators, "near" in local mode and unpaired
' quotes. It then walks the text with GetStr and cleans each token through ReplaceWildcard.
' Columns, operators, brackets, functions and values are written into xmlSrch in order. Messages
' come from the object handed to the constructor, and GetSource, Source and ToString return what
' xmlSrch built.
Imports System.Windows.Forms

Namespace Common
Public Class Parse

    Public Enum SearchType
        srchBool = 1
        srchEasy = 2
    End Enum
    ''' <summary>
    ''' Set when the condition contains "not"; CreateSrchXml clears it before each parse.
    ''' </summary>
    Public usingNot As Boolean
    Public xmlSrch As New xmlSearch
    Private stpWrdMsgDone As Boolean
    ''' <summary>
    ''' When True, RemoveSpecChar keeps "+" and, in remote mode, also "§" and "&amp;".
    ''' </summary>
    Public isAss As Boolean
    ''' <summary>
    ''' Set by FindQoute: False once an opening double quote has no closing partner.
    ''' </summary>
    Private dblQoute As Boolean
    Private isLcl As Boolean = True ' = IsLcl : lcl = local search paras; else remote
    ''' <summary>
    ''' Late-bound object; GetText calls its getTxt to fetch message texts by number.
    ''' </summary>
    Private lgMgr As Object

    Public Sub New(ByVal inIsLcl As Boolean, ByVal inLgObj As Object)
        isLcl = inIsLcl
        lgMgr = inLgObj
    End Sub

    Public Sub CreateXmlEty(ByVal etyNme As String)
        etyNme = LCase(etyNme)
        xmlSrch.CreateRootEntry(etyNme)
    End Sub

    ''' <summary>
    ''' Returns True only if the whole condition was accepted; otherwise errStr holds the message.
    ''' xmlSrch may already hold partial entries when this fails.
    ''' </summary>
    Public Function CreateSrchXml(ByVal txt As String, ByVal colName As String, ByVal srchType As SearchType, Optional ByVal cmpType As xmlSearch.compareType = xmlSearch.compareType.xsDefault, Optional ByVal ignoreStopWrd As Boolean = False, Optional ByRef errStr As String = "", Optional ByVal isOra As Boolean = False)
        usingNot = False
        CreateSrchXml = CrtSrch(preparseSrch(txt), colName, cmpType, ignoreStopWrd, errStr, isOra)
    End Function


    ''' <summary>
    ''' Example: "a" CR LF "  b " becomes "a b", so the tokenizer only ever meets single spaces.
    ''' </summary>
    Private Function preparseSrch(ByVal txt As String) As String

        Dim retStr As String
        retStr = txt
        retStr = Replace(retStr, vbCrLf, " ")
        retStr = Replace(retStr, Chr(13), " ")
        retStr = Replace(retStr, Chr(10), " ")

        While InStr(1, retStr, "  ") > 0
            retStr = Replace(retStr, "  ", " ")
        End While
        retStr = Trim(retStr)

        preparseSrch = retStr

    End Function


    Private Function CrtSrch(ByVal txt As String, ByVal colName As String, Optional ByVal cmpType As xmlSearch.compareType = xmlSearch.compareType.xsDefault, Optional ByVal ignoreStopWrd As Boolean = False, Optional ByRef errStr As String = "", Optional ByVal isOra As Boolean = False) As Boolean
        ' =========== Parser for a Boolean search =========================
        ' 1. Set a transformation for an operator
        ' 2. Process for not closed parenthesis (yet)

        Dim curLoc As Long
        Dim curStr As String = ""
        Dim curChr As String
        Dim curWrd As Long
        Dim clsDone As Boolean
        Dim inFct As Boolean                    'if a function is found (like near()), set to True
        Dim prvStr As String = ""
        Dim fctCnt As Long
        Dim hlpStr As String
        Dim lgStr As String
        Dim stpColl As Collection
        Dim stpWrd As New StoppWordList

        stpColl = New Collection

        hlpStr = Chr(13) & Chr(10)
        lgStr = Chr(10)

        ' With no explicit compare type, every value is added with xsLike.
        If cmpType = xmlSearch.compareType.xsDefault Then cmpType = xmlSearch.compareType.xsLike

        Dim ucTxt As String = LCase(txt)
        Dim outPar As Long

        ' Local conditions may not use "near" in any of these three spellings.
        If isLcl And (InStr(ucTxt, " near ") Or InStr(ucTxt, " near(") Or InStr(ucTxt, "near(")) > 0 Then
            errStr = CStr(GetText(378))
            CrtSrch = False
        ElseIf Right(ucTxt, 4) = " and" Or Right(ucTxt, 3) = " or" Or Right(ucTxt, 4) = " not" Then
            errStr = CStr(GetText(1798))
            CrtSrch = False
        Else
            ' Quotes must come in pairs; an odd count stops the parse with message 1799.
            FindQoute(txt, Chr(34))
            If dblQoute = False Then
                errStr = CStr(GetText(1799))
                ' Wrong usage of quotes
            Else
                ' outPar stays -1 only when the text has no "and", "or" or "not" token. In that
                ' case the main loop joins adjacent terms with an implied "and".
                outPar = -1
                Dim i As Long
                i = 1
                Do While i <= Len(ucTxt)
                    ' GetStr advances i by reference, so this loop ends once the whole text is
                    ' consumed.
                    curChr = GetStr(ucTxt, i)
                    If curChr = "and" Or curChr = "or" Or curChr = "not" Then outPar = 0
                Loop
                txt = Replace(txt, hlpStr, " ")
                txt = Replace(txt, lgStr, " ")
                txt = LCase(txt)

                curWrd = 0
                curLoc = 1
                xmlSrch.AddCol(colName, 0)

                Do While curLoc <= Len(txt)
                    clsDone = False
                    curStr = GetStr(txt, curLoc)
                    ' Single quotes are doubled first. RemoveSpecChar then turns them into spaces
                    ' unless the token is a "[]"-wrapped quoted phrase.
                    curStr = Replace(curStr, "'", "''")
                    If curStr <> "," Then curStr = ReplaceWildcard(curStr)

                    ' A condition may not start with an operator.
                    If curWrd = 0 And (curStr = "and" Or curStr = "or" Or curStr = "not") Then
                        errStr = CStr(GetText(1800))
                        CrtSrch = False
                        Exit Function
                    End If

                    ' Example: with outPar -1, "foo bar" becomes foo and bar. No "and" is added
                    ' before ")" or ",", or right after "(", "," or "near".
                    If curWrd <> 0 And outPar = -1 And curStr <> ")" And curStr <> "," And prvStr <> "(" And prvStr <> "," And prvStr <> "near" Then
                        xmlSrch.AddOp("and", curLoc)
                    End If
                    prvStr = curStr
                    curWrd = curWrd + 1

                    Select Case curStr
                        Case "("
                            ' Inside near() the brackets are counted, so the function closes only
                            ' when its own ")" brings the count back to zero.
                            If inFct = True Then
                                fctCnt = fctCnt + 1
                            End If
                            xmlSrch.AddBrk(curLoc)

                        Case ")"
                            clsDone = True
                            xmlSrch.CloseBrk()
                            If inFct = True Then
                                fctCnt = fctCnt - 1
                                If fctCnt = 0 Then
                                    xmlSrch.CloseFct()
                                    inFct = False
                                End If
                            End If

                        Case "and", "not", "or", ","
                            If curStr = "not" Then usingNot = True
                            xmlSrch.AddOp(curStr, curLoc)

                        Case "near"
                            inFct = True
                            xmlSrch.AddFct(curStr, curLoc)

                        Case Else
                            '------------------------------------------- version 1.4.1 -----------------------
                            clsDone = True

                            ' These three checks apply only to remote searches. Two-character
                            ' tokens with "*" are refused. A leading "*" is refused unless isOra
                            ' is set. Stopwords are refused outside a function unless
                            ' ignoreStopWrd is set.
                            If Not isLcl Then
                                If Len(curStr) = 2 And InStr(curStr, "*") >= 1 Then '0..* is not allowed, * alone is not allowed as well (133677)
                                    errStr = CStr(GetText(379) & CStr(" " & vbCrLf & "> " & curStr & " <")) ' do it with the string itself
                                    CrtSrch = False : Exit Function
                                End If
                                If Mid(curStr, 1, 1) = "*" And Not isOra Then
                                    errStr = CStr(GetText(380) & CStr(" " & vbCrLf & "> " & curStr & " <")) 'do it with the string itself
                                    CrtSrch = False : Exit Function
                                End If
                                'if stopWord and isFct, go away!
                                If ignoreStopWrd = False And stpWrd.IsStpWrd(curStr) = True And inFct = False Then
                                    ' The word '
                                    errStr = CStr(GetText(381) + curStr + GetText(382))
                                    ' | is a stopword; it is not allowed to be used in this search condition
                                    CrtSrch = False : Exit Function
                                End If
                            End If

                            xmlSrch.AddVal(curStr, curLoc, cmpType)
                    End Select
                Loop '----------- end of loop for a text value ----------

                xmlSrch.CloseCol()
                ' clsDone reflects only the last token: the text must end with a value or ")", not
                ' "(", "near" or an operator.
                If clsDone = False Then
                    ' Text  '
                    errStr = CStr(GetText(383) + curStr + GetText(384))
                    ' | is not allowed or not [)] parenthesis closed.
                    CrtSrch = False
                Else
                    CrtSrch = True
                End If
            End If
        End If
    End Function


    ''' <summary>
    ''' Reads one token starting at pos and leaves pos just after it. Example: "near(a,b)" yields
    ''' "near", "(", "a", ",", "b", ")". A word ends at a space or just before "(", ")" or ",", and
    ''' the next call returns that delimiter on its own.
    ''' </summary>
    Private Function GetStr(ByVal cond As String, ByRef pos As Integer) As String

        Dim retStr As String
        Dim tmpInt As Long
        retStr = ""

        ' skip spaces
        While Mid(cond, pos, 1) = " "
            pos = pos + 1
        End While

        ' In local mode a quoted phrase is wrapped in "[]" markers so that RemoveSpecChar leaves
        ' it untouched.
        If Mid(cond, pos, 1) = Chr(34) And isLcl Then
            tmpInt = InStr(pos + 1, cond, Chr(34))
            If tmpInt = 0 Then
                tmpInt = Len(cond)
            End If
            retStr = Mid(cond, pos + 1, tmpInt - pos - 1)
            retStr = "[]" & retStr & "[]"
            pos = tmpInt + 1

        ElseIf Mid(cond, pos, 1) = Chr(34) Then
            tmpInt = InStr(pos + 1, cond, Chr(34))
            If tmpInt = 0 Then
                tmpInt = Len(cond)
            End If
            retStr = Mid(cond, pos + 1, tmpInt - pos - 1)
            retStr = retStr
            pos = tmpInt + 1

        Else
            Dim j As Long
            For j = pos To Len(cond)
                Select Case Mid(cond, j, 1)
                    Case " "
                        retStr = Mid(cond, pos, j - pos)
                        retStr = Trim(retStr)
                        pos = j + 1
                        Return retStr
                    Case "(", ")", ","
                        If j = pos Then
                            retStr = Mid(cond, pos, 1)
                            pos = j + 1
                        Else
                            retStr = Mid(cond, pos, j - pos)
                            pos = j
                        End If
                        retStr = Trim(retStr)
                        Return retStr
                End Select
            Next
            ' No delimiter was found, so the rest of the text is the token and pos moves past the
            ' end.
            retStr = Trim(retStr)
            retStr = Mid(cond, pos)
            pos = j + 1
        End If

        GetStr = retStr
    End Function

    Private Function RemoveSpecChar(ByVal txt As String) As String

        ' Short texts make the Mid calls below raise an error, and the handler sends them straight
        ' to the character replacement. An empty string goes the same way.
        On Error GoTo p0

        If Mid(txt, 1, 2) = "[]" And Mid(txt, Len(txt) - 1, Len(txt)) = "[]" Then
            RemoveSpecChar = txt
            Exit Function
        End If

p0:
        txt = Replace(txt, ",", " ")
        txt = Replace(txt, "!", " ")
        ' Only remote searches also blank out "$" and "#", and "§" and "&" unless isAss is set.
        If Not isLcl Then
            If Not isAss Then
                txt = Replace(txt, "§", " ")
            End If
            txt = Replace(txt, "$", " ")
            If Not isAss Then
                txt = Replace(txt, "&", " ")
            End If
            txt = Replace(txt, "#", " ")
        End If
        txt = Replace(txt, "%", " ")
        txt = Replace(txt, "/", " ")
        txt = Replace(txt, "=", " ")
        txt = Replace(txt, "'", " ")
        txt = Replace(txt, "<", " ")
        txt = Replace(txt, ">", " ")
        txt = Replace(txt, "|", " ")
        txt = Replace(txt, ";", " ")
        txt = Replace(txt, ".", " ")
        txt = Replace(txt, ":", " ")
        txt = Replace(txt, "_", " ")
        If Not isAss Then
            txt = Replace(txt, "+", " ")
        End If

        RemoveSpecChar = txt
    End Function

    Public Function GetSource() As String
        GetSource = xmlSrch.GetSource
    End Function

    Public Sub SetSource(ByVal xmlSrc As String)
        xmlSrch.SetSource(xmlSrc)
    End Sub

    ''' <summary>
    ''' Special characters are blanked before "?" becomes "_". Example: "a_b?" gives "a b_", so only
    ''' a "?" ends up as "_".
    ''' </summary>
    Private Function ReplaceWildcard(ByRef txt As String) As String
        txt = RemoveSpecChar(txt)
        txt = Replace(txt, "?", "_")

        ReplaceWildcard = CType(txt, String)
    End Function

    ''' <summary>
    ''' Builds a warning listing every word in stpLst and asks Yes or No. A Yes is remembered in
    ''' stpWrdMsgDone, so later calls return True without asking again.
    ''' </summary>
    Private Function ChkForStpWords(ByVal stpLst As Collection) As Boolean
        Dim stpWrdTxt As String
        Dim i As Integer

        If stpLst.Count = 0 Or stpWrdMsgDone = True Then
            ChkForStpWords = True
            Exit Function
        End If
        stpWrdTxt = CStr(GetText(389) + vbCrLf)
        stpWrdTxt = stpWrdTxt + CStr("=> ")
        For i = 1 To stpLst.Count
            stpWrdTxt = CStr(stpWrdTxt + "'" + stpLst(i) + "', ")
        Next i
        stpWrdTxt = Mid(stpWrdTxt, 1, Len(stpWrdTxt) - 2) + Chr(13) + Chr(10)
        stpWrdTxt = stpWrdTxt + "Do you want to continue?"
        If MessageBox.Show(stpWrdTxt, "Warning", _
                    MessageBoxButtons.YesNo, MessageBoxIcon.Question) _
            = DialogResult.Yes Then
            stpWrdMsgDone = True
            ChkForStpWords = True
        Else
            ChkForStpWords = False
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Finds the first quote and its partner, then repeats on the text after the partner. Example:
    ''' "a" "b leaves one unmatched quote, so dblQoute ends False.
    ''' </summary>
    Private Function FindQoute(ByVal txt As String, ByVal qoute As String) As Boolean

        Dim loc As Integer
        Dim loc2 As Long

        dblQoute = True
        loc = InStr(txt, qoute)

        If loc = 0 Then
            dblQoute = True
            Exit Function
        Else
            loc2 = InStr(loc + 1, txt, qoute)

            If loc2 = 0 Then
                dblQoute = False
                Exit Function
            Else
                FindQoute(Mid(txt, CInt(loc2 + 1)), qoute)
                FindQoute = dblQoute
                Exit Function
            End If
        End If

    End Function


    Private Function GetText(ByVal inLgId As Long) As Object
        Return lgMgr.getTxt(inLgId)
    End Function


    Public ReadOnly Property Source() As String
        Get
            Source = GetSource()
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return GetSource()
    End Function

End Class
End Namespace
