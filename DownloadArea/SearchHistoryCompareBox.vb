' Text box with auto-completion that lets the user combine result sets by name with and, or, not
' and parentheses. CreateSearchObject turns the typed text into a nested search object.
' PrepareText first replaces every known result-set or history name with a numbered "#n#"
' placeholder, longest name first. CreateItemList then splits the text into tokens and keeps only
' parentheses, operators and known placeholders. InitItems must run before typing so the
' suggestion list is filled.
Imports LngSelect
Imports SearchArea

Public Class SearchHistoryCompareBox
    Inherits IxsaLix.Controls.SmartTextBox
    ''' <summary>
    ''' Result-set names offered as suggestions; it is filled only by InitItems.
    ''' </summary>
    Dim mDropDownList As List(Of String) = New List(Of String)
    Public Sub New()
         
    End Sub

    ''' <summary>
    ''' Only result sets with pms greater than -1 are offered, and their names are trimmed.
    ''' </summary>
    Public Sub InitItems()
        mDropDownList.Clear()
        Dim tmpRset As TypeResult
        For Each tmpRset In Glob.ResultSet
            If tmpRset.pms > -1 Then
                mDropDownList.Add(tmpRset.Name.Trim)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Case-insensitive prefix match against the current word, in list order, keeping each name's
    ''' original casing.
    ''' </summary>
    Protected Overrides Function GetDropDownItems(inText As Object) As String()
        Dim rList As List(Of String) = New List(Of String)
        For Each tmp In mDropDownList
            If (tmp.Trim.ToLower.StartsWith(inText.Trim.Tolower)) Then
                rList.Add(tmp)
            End If
        Next
        Return rList.ToArray
    End Function

    Protected Overrides Sub ShowDropDown(inItemList() As String)
        MyBase.ShowDropDown(inItemList)
        ' Invoke runs the selection on the thread that owns the list, so the first suggestion is
        ' highlighted once the list is shown.
        Me.dropDownList.Invoke(New IxsaLix.Handlers.NoParameterHandler(AddressOf INVOKE_SelectFirstItem))
    End Sub

    Private Sub INVOKE_SelectFirstItem()
        If Me.dropDownList.Items.Count > 0 Then
            Me.dropDownList.Items.Item(0).Select()
        End If
    End Sub
    ''' <summary>
    ''' Space counts as a stop character in addition to the base ones, so completion starts afresh
    ''' for each word.
    ''' </summary>
    Protected Overrides Function IsStopChar(c As Char) As Boolean
        If c = " "c Then
            Return True
        End If
        Return MyBase.IsStopChar(c)
    End Function
    ''' <summary>
    ''' Walks the tokens while keeping rObj as the current nesting level. sortID is shared by all
    ''' levels, so field positions are unique and rise in token order.
    ''' </summary>
    Public Function CreateSearchObject() As IxsaLix.Types.Search.Object
        Dim potNameList As Dictionary(Of Long, TypeResult) = New Dictionary(Of Long, TypeResult)

        Dim potKeyList() As String = CreateItemList(potNameList)
        Dim lastOp As Boolean = False
        Dim strOp As String = ""
        Dim rObj As IxsaLix.Types.Search.Object = New IxsaLix.Types.Search.Object
        Dim sortID As Integer = 0

        For Each keyWord In potKeyList
            keyWord = keyWord.Trim.ToLower

            If keyWord.Length = 0 Then
                Continue For
            End If

            ' An opening parenthesis adds a sub-search field that carries the pending operator,
            ' then descends into the new object.
            If keyWord.Equals("(") Then
                Dim tmpObj As New IxsaLix.Types.Search.Object
                Dim tmpFld As New IxsaLix.Types.Search.Field
                tmpFld.isSubSearch = True
                tmpFld.subSearchObj = tmpObj
                tmpFld.op = strOp
                tmpObj.ParentSearch = rObj

                sortID += 1
                tmpFld.pos = sortID

                rObj.fields.Add(sortID, tmpFld)
                rObj = tmpObj
            Else
                ' A closing parenthesis at top level has no parent and is ignored.
                If keyWord.Equals(")") Then
                    If Not rObj.ParentSearch Is Nothing Then
                        rObj = rObj.ParentSearch
                    End If
                Else
                    Dim isOp As Boolean = keyWord.Equals("and") Or keyWord.Equals("not") Or keyWord.Equals("or")
                    If isOp Then
                    Else
                        'only add keyword if is are no "and" key word before (fist key word)
                        If Not lastOp Then
                            ' Two operands with no operator between them are joined with an
                            ' implicit "and". For example, "#1# #2#" gives the second field the
                            ' operator "and".
                            strOp = "and"
                        End If
                        ' The first field of each object gets no operator, including the first
                        ' field inside a parenthesis.
                        If rObj.fields.Count = 0 Then
                            strOp = ""
                        End If
                        Dim cleanKey As String = keyWord.Replace("#", "")
                        If IsNumeric(cleanKey) Then
                            ' The "#" signs are stripped, and the remaining number is the
                            ' placeholder index assigned by ReplaceNames.
                            Dim tmpResult As TypeResult = potNameList(System.Convert.ToInt32(cleanKey))
                            If Not tmpResult Is Nothing Then
                                Dim tmpFld As New IxsaLix.Types.Search.Field
                                sortID += 1
                                tmpFld.op = strOp
                                tmpFld.pos = sortID
                                tmpFld.isSubSearch = False
                                ' Ids that are present in Glob.ResultSet get permanent result-set
                                ' XML. Others, such as history entries, get temporary result-set
                                ' XML; both are then wrapped by ContFinal.GetFieldXML.
                                If Glob.ResultSet.ContainsKey(System.Convert.ToInt64(tmpResult.Id)) Then
                                    tmpFld.xmlCond = SBResultSet.CreateResultXml(tmpResult.Id, tmpResult.Name)
                                Else
                                    tmpFld.xmlCond = SBTMPResultSet.CreateResultXml(tmpResult.Id, tmpResult.Name)
                                End If
                                tmpFld.xmlCond = ContFinal.GetFieldXML(tmpFld.xmlCond)
                                rObj.fields.Add(sortID, tmpFld)
                            End If
                        End If
                    End If
                    If isOp Then
                        strOp = keyWord
                    End If
                    lastOp = isOp
                End If
            End If
        Next
        Return rObj
    End Function

    ''' <summary>
    ''' Fills outList through PrepareText and returns the token list for CreateSearchObject. Words
    ''' that are neither operators, parentheses nor known placeholders are dropped.
    ''' </summary>
    Private Function CreateItemList(ByRef outList As Dictionary(Of Long, TypeResult)) As String()
        Dim prepedString As String = PrepareText(MyBase.Text.Trim.ToLower, outList)
        ' Padding parentheses with spaces makes "(#1#" split into "(" and "#1#".
        Dim kSplitt() As String = prepedString.Replace("(", " ( ").Replace(")", " ) ").Split(" "c)
        Dim outLst As List(Of String) = New List(Of String)
        For Each ks In kSplitt
            ks = ks.Trim.Tolower
            If ks.Length = 0 Then
                Continue For
            End If
            If ks.Equals("(") Or ks.Equals(")") Then
                outLst.Add(ks)
            Else
                'operator
                Dim isOp As Boolean = ks.Equals("and") Or ks.Equals("not") Or ks.Equals("or")
                If isOp Then
                    outLst.Add(ks)
                Else
                    'only add keyword if is are no "and" key word before (fist key word)
                    Dim cleanKey As String = ks.Replace("#", "")
                    If IsNumeric(cleanKey) Then
                        Dim potKey As Long = System.Convert.ToInt32(cleanKey)
                        If outList.ContainsKey(potKey) Then
                            Dim tmpResult As TypeResult = outList(potKey)
                            If Not tmpResult Is Nothing Then
                                outLst.Add(ks)
                            End If
                        End If
                    End If
                End If
            End If
        Next

        Return outLst.ToArray
    End Function

    ''' <summary>
    ''' Replaces result-set names first, then history entries named "R" plus their index. idx
    ''' carries across both passes, so placeholder numbers never repeat.
    ''' </summary>
    Private Function PrepareText(inText As String, ByRef outList As Dictionary(Of Long, TypeResult)) As String
        Dim tmpItmList As List(Of TypeResult) = New List(Of TypeResult)

        Dim idx As Long = 0

        Dim itm As TypeResult
        For Each itm In Glob.ResultSet
            tmpItmList.Add(itm)
        Next

        Call DoPrepareText(inText, idx, tmpItmList, outList)
        tmpItmList.Clear()

        Dim sh As SearchHistoryManager.SearchHistoryEntry
        For Each sh In Glob.SearchHistory.SHList.Values
            tmpItmList.Add(New TypeResult(sh.svrTabId, "R" + sh.idx.ToString))
        Next
        Call DoPrepareText(inText, idx, tmpItmList, outList)

        Return inText
    End Function

    ''' <summary>
    ''' Repeatedly takes the longest remaining name until the list is empty, so a long name is
    ''' replaced before a shorter name contained in it can match inside it. For example, "r12"
    ''' becomes "#1#" before "r1" is tried.
    ''' </summary>
    Private Sub DoPrepareText(ByRef inText As String, ByRef idx As Long, rLst As List(Of TypeResult), ByRef outList As Dictionary(Of Long, TypeResult))
 
nextShift:
        Dim biggest As Integer = 0
        Dim firstItm As TypeResult = Nothing
        Dim itm As TypeResult
        For Each itm In rLst
            ' ">=" means that, among names of equal length, the last one in the list is chosen.
            If itm.Name.Length >= biggest Then
                firstItm = itm
                biggest = firstItm.Name.Length
            End If
        Next
        If Not firstItm Is Nothing Then
            Call ReplaceNames(firstItm, inText, idx, outList)
            rLst.Remove(firstItm)
        End If
        If rLst.Count <> 0 Then
            GoTo nextShift
        End If
    End Sub
    ''' <summary>
    ''' Matches the trimmed, lowercased name against the already-lowercased text. Nothing changes,
    ''' and idx is not advanced, when the name is absent.
    ''' </summary>
    Private Sub ReplaceNames(r As TypeResult, ByRef inText As String, ByRef idx As Long, ByRef outList As Dictionary(Of Long, TypeResult))
        Dim tmpKey As String = r.Name.Trim.ToLower
        ' Every occurrence of each name is replaced by the same placeholder.
        Dim foundPos As Integer = inText.IndexOf(tmpKey)
        If foundPos > -1 Then
            Dim pre As String = ""
            Dim post As String = ""
            If foundPos > 0 Then
                pre = inText.Substring(0, foundPos)
            End If
            post = inText.Substring(foundPos + tmpKey.Trim.ToLower.Length)
            idx = idx + 1
            ' Keeps the text before the first match and places "#idx#" at the match.
            inText = pre + "#" + idx.ToString + "#" + post.Replace(tmpKey, "#" + idx.ToString + "#")

            ' Records which result each placeholder number stands for, for later lookup in
            ' CreateItemList and CreateSearchObject.
            outList.Add(idx, r)

        End If
    End Sub

End Class
