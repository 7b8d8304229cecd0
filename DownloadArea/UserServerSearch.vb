' Resolves user-server criteria inside a search tree. Both methods of UserServerSearch walk fields
' recursively into sub-searches and look for "doccmt", "netcmt" or "addfldpub" in each field's XML
' condition. ContainsInternCriteria asks the server interface whether such a type uses the intern
' proxy; ExecuteUserSearch runs the matching server search and swaps the condition for one listing
' the returned member ids. WordListParser decodes a length-prefixed word list.
Imports IxsaLix.Types
Imports IxsaLix.Types.Search

Public Class UserServerSearch
    ''' <summary>
    ''' Depth-first, returning True at the first matching leaf. The later keyword tests overwrite
    ''' tp, so a condition containing both "doccmt" and "addfldpub" counts as AllAddField. tp starts
    ''' at the enum's zero value, and the tp &gt; 0 test skips fields that matched no keyword.
    ''' </summary>
    Function ContainsInternCriteria(ByVal sObj As IxsaLix.Types.Search.Object) As Boolean
        For Each f As IxsaLix.Types.Search.Field In sObj.fields.Values
            If f.isSubSearch Then
                If ContainsInternCriteria(f.subSearchObj) Then
                    Return True
                End If
            Else
                Dim tp As SipServerComm.ServerObject.Type = Nothing
                If f.xmlCond.ToLower.Contains("doccmt") Then tp = SipServerComm.ServerObject.Type.AllDocCmt
                If f.xmlCond.ToLower.Contains("netcmt") Then tp = SipServerComm.ServerObject.Type.NetCmt
                If f.xmlCond.ToLower.Contains("addfldpub") Then tp = SipServerComm.ServerObject.Type.AllAddField

                If tp > 0 Then
                    If GLOB.Server.SimpleItf.UseInternProxy(tp) Then
                        Return True
                    End If
                End If

            End If
        Next

        Return False

    End Function


    ''' <summary>
    ''' Rewrites field conditions in place and makes one server call per matching field. Here the
    ''' ElseIf chain gives "doccmt" precedence over the other keywords, which is the reverse of
    ''' ContainsInternCriteria.
    ''' </summary>
    Public Sub ExecuteUserSearch(ByRef sObj As IxsaLix.Types.Search.Object)
        For Each f As IxsaLix.Types.Search.Field In sObj.fields.Values
            If f.isSubSearch Then
                ExecuteUserSearch(f.subSearchObj)
            Else
                Dim tmp As String = ""
                If f.xmlCond.ToLower.Contains("doccmt") Then
                    tmp = New SipServerComm.ServerDocComment(GLOB.Server.SimpleItf).ExecuteDocCmtSearch(f.xmlCond, GLOB.User.Id)
                ElseIf f.xmlCond.ToLower.Contains("netcmt") Then
                    tmp = New SipServerComm.ServerFamComment(GLOB.Server.SimpleItf).ExecuteFamCmtSearch(f.xmlCond, GLOB.User.Id)
                ElseIf f.xmlCond.ToLower.Contains("addfldpub") Then
                    tmp = New SipServerComm.InAdditionalField(GLOB.Server.SimpleItf).ExecuteAddFldSearch(f.xmlCond, GLOB.User.Id)
                End If

                ' An empty server result keeps the original condition.
                If tmp.Length > 0 Then f.xmlCond = ReplaceSearch(f.xmlCond, tmp)

            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds a single "memlst" In-condition from the "mid" column of the result's "memids" table
    ''' and carries over the original wholefam value. Rows with mid 5 and 9 build ",5,9", which is
    ''' trimmed to "5,9". An invalid result or a missing table yields an empty list.
    ''' </summary>
    Private Function ReplaceSearch(ByVal xmlCond As String, ByVal usrSvrSrchResult As String) As String
        Dim mgr As New IxsaLix.Data.XML.Manager(usrSvrSrchResult)


        Dim xmlPrs As New Common.Parse(False, GLOB.LanguageManager)
        Dim sb As New System.Text.StringBuilder
        xmlPrs.CreateXmlEty("Cnd")
        xmlPrs.xmlSrch.AddBrk(0, "memlst")

        xmlPrs.xmlSrch.AddCol("memlst", 0, xmlSearch.compareType.xsIn)
        If mgr.IsValid AndAlso mgr.SetTable("memids") Then
            Do While Not mgr.EOF
                sb.Append("," & CStr(mgr.ValStr("mid")))
                mgr.MoveNext()
            Loop
        End If
        xmlPrs.xmlSrch.AddMoreAttribute("memlst", sb.ToString.Trim().Trim(CType(",", Char)))

        xmlPrs.xmlSrch.AddMoreAttribute("wholefam", GetWholeFam(xmlCond))

        xmlPrs.xmlSrch.CloseCol()
        xmlPrs.xmlSrch.CloseBrk()

        Dim xdoc As New System.Xml.XmlDocument
        xdoc.LoadXml(xmlPrs.GetSource)
        ' Only the markup two levels below the document's first node is returned, and that becomes
        ' the field's new xmlCond.
        Return (xdoc.FirstChild.FirstChild.InnerXml)

    End Function


    ''' <summary>
    ''' Reads wholefam from the first node's first child. Malformed XML, a missing attribute or a
    ''' non-integer value all give 0.
    ''' </summary>
    Private Function GetWholeFam(ByVal xmlCond As String) As Integer
        Try
            Dim xdoc As New System.Xml.XmlDocument
            xdoc.LoadXml(xmlCond)
            Return (Convert.ToInt32(xdoc.FirstChild.FirstChild.Attributes("wholefam").Value))
        Catch ex As System.Exception
            Return (0)
        End Try
    End Function
End Class

Public Class WordListParser
    Public Shared Function GetWordlist(ByRef inStrWordList As String) As String()
        Dim outCount As Long
        Return (GetWordlist(inStrWordList, outCount))
    End Function
    ''' <summary>
    ''' Format: word count, "###", then for each word its length in one or two digits followed by
    ''' its characters. "2###3abc2de" sets the next length position to 4; "3" is read there, so the
    ''' next position is 4+1+3=8 and "abc" fills slot 0; "2" at 8 moves it to 11 and "de" fills slot
    ''' 1. Empty input, no count before "###", a non-numeric or zero count, a bad length or too many
    ''' words all return Nothing with outCount 0.
    ''' </summary>
    Public Shared Function GetWordlist(ByRef inStrWordList As String, ByRef outCount As Long) As String()

        If inStrWordList.Trim.Length = 0 Then outCount = 0 : Return (Nothing)

        Dim lenPos As Long = inStrWordList.IndexOf("###")
        If lenPos < 1 Then outCount = 0 : Return (Nothing)

        Dim lenPart As String = inStrWordList.Substring(0, lenPos)
        Dim StrLen, CurStrLenPos As Long
        If Not IsNumeric(lenPart) Then outCount = 0 : Return (Nothing)
        StrLen = CLng(lenPart)

        Dim inChar() As Char = inStrWordList.ToCharArray
        Dim workChar As String

        CurStrLenPos = lenPos + 3
        Dim idx As Long = -1


        If StrLen = 0 Then outCount = 0 : Return (Nothing)
        ReDim GetWordlist(StrLen - 1)

        For n As Integer = lenPos + 3 To inChar.Length - 1
            If CurStrLenPos = n Then
                ' A digit right after a length digit is read as a two-digit length, so a word
                ' shorter than ten characters cannot start with a digit.
                workChar = If(n + 1 < inChar.Length, inChar(n + 1).ToString, "")
                If IsNumeric(workChar) Then
                    workChar = inChar(n).ToString & inChar(n + 1).ToString
                    n += 1
                Else : workChar = inChar(n).ToString
                End If
                If IsNumeric(workChar) Then
                    Dim StrLenLen As Long = CLng(workChar)
                    CurStrLenPos += workChar.Length + StrLenLen
                    idx += 1
                Else : GetWordlist = Nothing : Exit For
                End If
            Else
                If idx > StrLen - 1 Then GetWordlist = Nothing : Exit For
                If n > inChar.Length - 1 Then GetWordlist = Nothing : Exit For
                ' CStr of an unfilled slot gives "", so the first character starts the word; slots
                ' for missing or zero-length words stay Nothing.
                GetWordlist.SetValue(CStr(GetWordlist.GetValue(idx)) & inChar(n).ToString, idx)
            End If

        Next
        If GetWordlist IsNot Nothing Then
            ' Reports the declared count, not the number of slots actually filled.
            outCount = StrLen
        Else : outCount = 0
        End If

        Return (GetWordlist)


    End Function

End Class
