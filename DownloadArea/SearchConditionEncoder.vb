' Turns stored search-history entries into readable text for display. GetConditionText dispatches
' on the entry's query type to a dedicated renderer. Structured searches are walked field by field
' in "pos" order and each condition is rendered through Glob.Search. Citation, patent-number and
' result-set-comparison entries are read from their XML tables through IxsaLix.Data.XML.Manager.
' Labels come from Glob.LanguageManager, and result-set numbers are resolved against
' Glob.SearchHistory.
Imports LngSelect

Imports System.Windows.Forms
Imports System.Xml

Public Class SearchConditionEncoder
    ''' <summary>
    ''' For a structured search, only the first criterion is shown, because True is always passed as
    ''' onlyFirstCriteria. A query type with no branch here yields an empty string.
    ''' </summary>
    Public Shared Function GetConditionText(shObj As SearchHistoryManager.SearchHistoryEntry, onlyFirst As Boolean, Optional [short] As Boolean = False) As String
        Dim rString As String = ""
        If shObj.type = SearchHistoryManager.SearchQueryType.cSearch Then
            rString = GetSearchString(shObj.searchObject, True, [short])
        ElseIf shObj.type = SearchHistoryManager.SearchQueryType.citation Then
            rString = GetCitationString(shObj.searchQuery)
        ElseIf shObj.type = SearchHistoryManager.SearchQueryType.patNo Then
            rString = GetPatNoString(shObj.searchQuery)
        ElseIf shObj.type = SearchHistoryManager.SearchQueryType.resultSetComp Then
            rString = GetResultCompare(shObj.searchQuery)
        End If
        ' Folds a Nothing result from any renderer into "", so callers can concatenate the result
        ' without checking it.
        If String.IsNullOrEmpty(rString) Then
            rString = ""
        End If
        Return rString


    End Function
    ''' <summary>
    ''' Reads the two server table ids and the compare operator from the "info" table. It maps each
    ''' table id to the display index of its history entry and returns text such as "&lt;label&gt;
    ''' No. 3 AND &lt;label&gt; No. 5". Invalid XML, or a missing or empty table, returns "".
    ''' </summary>
    Public Shared Function GetResultCompare(xmlStr As String) As String
        Dim x As New IxsaLix.Data.XML.Manager(xmlStr)
        Dim rStr As String = ""
        Dim sId1 As Integer = 0
        Dim sId2 As Integer = 0
        Dim comp As String = "and"
        Dim num1 As Integer = 0
        Dim num2 As Integer = 0
        If x.IsValid AndAlso x.SetTable("info") AndAlso Not x.EOF Then
            sId1 = x.ValNum("svrTab1")
            sId2 = x.ValNum("svrTab2")
            comp = x.ValStr("compare")
            ' If no history entry has a matching svrTabId, that number stays 0. If several entries
            ' match, the last one iterated wins.
            For Each s In Glob.SearchHistory.SHList.Values
                If s.svrTabId = sId1 Then
                    num1 = s.idx
                End If
                If s.svrTabId = sId2 Then
                    num2 = s.idx
                End If
            Next
            ' Drops the first and last character of the stored operator before uppercasing it, so
            ' a five-character value keeps only its middle three characters.
            comp = comp.Substring(1).Substring(0, comp.Length - 2)
            rStr = Glob.LanguageManager.GetTxt(842) + " No. " + num1.ToString + " " + comp.ToUpper + " " + Glob.LanguageManager.GetTxt(842) + " No. " + num2.ToString 'result set id 1
        End If
        Return rStr
    End Function
    ''' <summary>
    ''' Visits fields in ascending "pos" order and skips sub-search fields. Top-level criteria are
    ''' joined with "------" separator lines, and the criterion's operator is placed between
    ''' separators when it is set.
    ''' </summary>
    Public Shared Function GetSearchString(sObj As IxsaLix.Types.Search.Object, Optional onlyFirstCriteria As Boolean = False, Optional [short] As Boolean = False) As String
        Dim srtFields As IxsaLix.Collections.SortedList = New IxsaLix.Collections.SortedList(sObj.fields.Values, "pos", IxsaLix.Collections.SortedList.AttributeType.Auto)
        Dim itm As IxsaLix.Types.Search.Field = srtFields.First
        Dim rString As String = ""
        Dim criCount As Long = 0
        While Not itm Is Nothing
            ' The counter only grows for rendered criteria, so at most six are output: after the
            ' sixth, criCount is 6 and the loop stops.
            If criCount > 5 Then
                Exit While
            End If
            If Not itm.isSubSearch Then
                ' Returns the text of the first non-sub-search field without a trailing newline.
                If onlyFirstCriteria Then
                    rString = GetSrchString(itm.xmlCond, [short])
                    Exit While
                End If

                If criCount > 0 Then
                    rString += "------" + vbNewLine
                    If Not String.IsNullOrEmpty(itm.op) Then
                        rString += itm.op.ToUpper + vbNewLine
                        rString += "------" + vbNewLine
                    End If
                End If

                rString += GetSrchString(itm.xmlCond, [short]) + vbNewLine
                criCount += 1
            End If
            itm = srtFields.Next
        End While
        Return rString
    End Function

    ''' <summary>
    ''' Builds a one-line summary of criterion kinds, such as "&lt;full text&gt; AND &lt;IPC&gt;".
    ''' Sub-search fields are skipped, and a criterion without an operator is appended directly
    ''' after the previous name.
    ''' </summary>
    Public Shared Function GetSearchNames(sObj As IxsaLix.Types.Search.Object) As String
        Dim srtFields As IxsaLix.Collections.SortedList = New IxsaLix.Collections.SortedList(sObj.fields.Values, "pos", IxsaLix.Collections.SortedList.AttributeType.Auto)
        Dim itm As IxsaLix.Types.Search.Field = srtFields.First
        Dim rString As String = ""
        Dim criCount As Long = 0
        While Not itm Is Nothing
            If Not itm.isSubSearch Then
                If criCount > 0 And Not String.IsNullOrEmpty(itm.op) Then
                    rString += " " + itm.op.ToUpper + " "
                End If
                rString += GetSearchName(itm.xmlCond)
                criCount += 1
            End If
            itm = srtFields.Next
        End While
        Return rString
    End Function

    ''' <summary>
    ''' Maps the type code in the condition's root "val" attribute to a localized label. Unknown
    ''' codes and unparsable XML give "".
    ''' </summary>
    Private Shared Function GetSearchName(cond As String) As String
        Dim rStr As String = ""
        Dim stype = GetSearchType(cond)
        If stype = "ft" Then
            rStr = Glob.LanguageManager.GetTxt(326)
        ElseIf stype = "cc" Then
            rStr = Glob.LanguageManager.GetTxt(1544)
        ElseIf stype = "ass" Then
            rStr = Glob.LanguageManager.GetTxt(120)
        ElseIf stype = "inv" Then
            rStr = Glob.LanguageManager.GetTxt(828)
        ElseIf stype = "ipc" Then
            rStr = "IPC"
        ElseIf stype = "kd" Then
            rStr = Glob.LanguageManager.GetTxt(1770)
        ElseIf stype = "ls" Then
            rStr = Glob.LanguageManager.GetTxt(72)
        ElseIf stype = "pubdat" Then
            rStr = Glob.LanguageManager.GetTxt(1769)
        ElseIf stype = "filed" Then
            rStr = Glob.LanguageManager.GetTxt(1769)
        ElseIf stype = "priodat" Then
            rStr = Glob.LanguageManager.GetTxt(1769)
        ElseIf stype = "first" Then
            rStr = Glob.LanguageManager.GetTxt(1769)
        ElseIf stype = "fstgrantdat" Then
            rStr = Glob.LanguageManager.GetTxt(1769)
        ElseIf stype = "sgt" Then
            rStr = Glob.LanguageManager.GetTxt(1600)
        ElseIf stype = "resSet" Then
            rStr = Glob.LanguageManager.GetTxt(1774)
        ElseIf stype = "resSetComp" Then
            rStr = Glob.LanguageManager.GetTxt(1774)
        End If
        Return rStr
    End Function

    ''' <summary>
    ''' Returns three distinct outcomes: Nothing for invalid XML, an empty array when there is no
    ''' "selMemId" table, otherwise the "m" value of every row in order.
    ''' </summary>
    Public Shared Function GetMemIdList(cond As String) As Long()
        Dim mx As New IxsaLix.Data.XML.Manager(cond)
        Dim outList As List(Of Long) = New List(Of Long)
        If Not mx.IsValid Then
            Return Nothing
        End If
        If Not mx.SetTable("selMemId") Then
            Return New Long() {}
        End If
        While Not mx.EOF
            outList.Add(mx.ValNum("m"))
            mx.MoveNext()
        End While
        Return outList.ToArray

    End Function

    ''' <summary>
    ''' Returns the "val" attribute of the document's first node, or "" if the XML does not parse.
    ''' </summary>
    Private Shared Function GetSearchType(inXml As String) As String
        Dim myXmlSinDoc As Xml.XmlDocument = New Xml.XmlDocument
        Dim stype = ""
        If TryLoadXML(inXml, myXmlSinDoc) Then
            stype = myXmlSinDoc.FirstChild.Attributes("val").Value.ToString
        End If
        Return stype
    End Function

    ''' <summary>
    ''' Reports parse success instead of throwing, so callers can fall back to defaults.
    ''' </summary>
    Private Shared Function TryLoadXML(inXML As String, ByRef x As XmlDocument) As String
        Dim ok As Boolean = False
        Try
            x = New XmlDocument
            ' With no resolver, external resources referenced by the XML are not fetched while
            ' loading.
            x.XmlResolver = Nothing
            x.LoadXml(inXML)
            ok = True
        Catch ex As Exception
            ok = False
        End Try
        Return ok
    End Function

    Private Shared Function GetSrchString(cond As String, makeShort As Boolean) As String
        Dim rStr As String = ""
        rStr = Glob.Search.SearchToText(cond, makeShort)
        Return rStr
    End Function

    ''' <summary>
    ''' Reads the "col" children of the first node. Each one supplies a criterion text ("d1") and a
    ''' column code ("val"), and "op" children are ignored. Any exception during parsing or
    ''' attribute access returns "".
    ''' </summary>
    Public Shared Function GetFullText(cond As String, onlyCriteria As Boolean) As String
        Dim srcDoc As Xml.XmlDocument = New Xml.XmlDocument
        Dim comp As String = ""
        Dim cri As String = ""
        Dim colName As String = ""
        Dim fName As String = ""
        Try
            srcDoc.XmlResolver = Nothing
            srcDoc.LoadXml(cond)
            Dim cNode As Xml.XmlNode = srcDoc.FirstChild
            For Each node As Xml.XmlNode In cNode.ChildNodes
                If node.Name = "op" Then

                ElseIf node.Name = "col" Then
                    ' Overwritten on every "col" node, so the criterion shown is the last one.
                    cri = node.Attributes.GetNamedItem("d1").Value
                    colName = node.Attributes.GetNamedItem("val").Value
                    If Not onlyCriteria Then
                        If colName = "ntitle" Then
                            fName += ", Title"
                        ElseIf colName = "nabst" Then
                            fName += ", Abstract"
                        ElseIf colName = "nclm" Then
                            fName += ", Claims"
                        ElseIf colName = "ndsc" Then
                            fName += ", Description"
                        End If
                    End If
                End If
            Next
            ' For example, "ntitle" then "nclm" builds ", Title, Claims", which becomes "Title,
            ' Claims" after the leading comma and space are removed.
            If fName.Length > 0 Then
                fName = fName.Substring(1).Trim

            End If
            ' Criteria of 51 characters or more are cut to their first 45 characters plus " ... ".
            ' Criteria of up to 50 characters are kept whole.
            If cri.Length > 50 Then
                cri = cri.Substring(0, 45) + " ... "
            End If
            If onlyCriteria Then
                comp = "Full Text: " + cri
            Else
                comp = "Full Text: " + fName + comp + vbNewLine + "Serach Criteria: '" + cri + "'"
            End If
        Catch ex As Exception
            comp = ""
        End Try
        Return comp
    End Function

    ''' <summary>
    ''' Lists up to ten patent numbers from the "patlist" table, one "cc dn kd" line each. Invalid
    ''' XML gives "".
    ''' </summary>
    Public Shared Function GetPatNoString(cond As String) As String
        Dim mx As New IxsaLix.Data.XML.Manager(cond)
        Dim rStr As String = ""
        Dim idx As Long = 0
        If Not mx.IsValid Then
            Return rStr
        End If
        mx.SetTable("patlist")
        While Not mx.EOF
            idx += 1
            ' The eleventh row is not printed; "..." is appended instead to mark that more rows
            ' exist.
            If idx > 10 Then
                rStr += "..."
                Exit While
            End If
            rStr += mx.ValStr("cc") + " " + mx.ValStr("dn") + " " + mx.ValStr("kd") + vbNewLine
            mx.MoveNext()
        End While
        ' Trim removes the newline after the last line.
        Return rStr.Trim
    End Function

    ''' <summary>
    ''' Describes a citation search in blocks: citing and cited levels, then the selected-reference
    ''' and family flags, then one bullet per bit set in "selmask". Each block ends with a blank
    ''' line only if it produced output.
    ''' </summary>
    Public Shared Function GetCitationString(cond As String) As String
        Dim mx As New IxsaLix.Data.XML.Manager(cond)
        Dim rStr As String = ""
        Dim cIng As Boolean = False
        Dim cIed As Boolean = False
        Dim lvl1 As Long = 1
        Dim lvl2 As Long = 1
        Dim selm As Long = 0
        Dim fam As Boolean = False
        Dim sel As Boolean = False
        ' All values come from the first row of the "Par" table.
        mx.SetTable("Par")
        lvl1 = mx.ValNum("ordrCitation")
        lvl2 = mx.ValNum("ordrCited")
        selm = mx.ValNum("selmask")

        cIng = mx.ValBool("cition")
        cIed = mx.ValBool("cited")
        fam = mx.ValBool("fam")
        sel = mx.ValBool("sel")

        If cIng Then
            rStr += Glob.LanguageManager.GetTxt(976) + ": Level " + lvl1.ToString + vbNewLine
        End If
        If cIed Then
            rStr += Glob.LanguageManager.GetTxt(2136) + ": Level " + lvl2.ToString + vbNewLine
        End If
        If cIng Or cIed Then
            rStr += vbNewLine
        End If
        If sel Then
            rStr += Glob.LanguageManager.GetTxt(977) + vbNewLine 'Selected Reference
        End If
        If fam Then
            rStr += Glob.LanguageManager.GetTxt(159) + vbNewLine 'Family Members
        End If
        If sel Or fam Then
            rStr += vbNewLine
        End If
        ' Each of the bits 1, 2, 4, 8 and 16 is tested on its own. For example, selmask 5 sets
        ' bits 1 and 4, which output the PN and 2PR bullets.
        If (selm And 1) = 1 Then
            rStr += "- " + Glob.LanguageManager.GetTxt(979) + vbNewLine 'PN
        End If
        If (selm And 2) = 2 Then
            rStr += "- " + Glob.LanguageManager.GetTxt(980) + vbNewLine '1PR
        End If
        If (selm And 4) = 4 Then
            rStr += "- " + Glob.LanguageManager.GetTxt(981) + vbNewLine ' 2PR
        End If
        If (selm And 8) = 8 Then
            rStr += "- " + Glob.LanguageManager.GetTxt(982) + vbNewLine 'CC
        End If
        If (selm And 16) = 16 Then
            rStr += "- " + Glob.LanguageManager.GetTxt(983) + vbNewLine 'ALLCC
        End If
        Return rStr
    End Function

End Class
