' Builds the XML condition strings sent to the search server. CreateStdCondition joins the stored
' conditions of a search object's fields in sorted order, with operator elements between them, and
' then swaps reversed publication-date bounds through CorrectDateComparisonOrder. The result-set,
' nested and public-segment builders each write one bracket holding one column with a Common.Parse
' writer; through GetFieldXML they can drop the outer wrapper to give a fragment for embedding.
' The patent-number and compare builders instead fill table rows of an XML manager.
' AppenResultSetField adds a result-set restriction to a search object as a new field after all
' existing positions.
Imports SipServerComm
Imports IxsaLix.Types

Public Class ConditionMaker

    ''' <summary>
    ''' Same as the two-argument overload, with the Search/cnd wrapper included.
    ''' </summary>
    Public Shared Function CreateStdCondition(ByVal sObj As Search.Object) As String
        Return CreateStdCondition(sObj, True)
    End Function

    ''' <summary>
    ''' Sub-search fields are skipped. The idx counter counts only the emitted fields, so the
    ''' operator is left off only for the first emitted field.
    ''' </summary>
    Public Shared Function CreateStdCondition(ByVal sObj As Search.Object, ByVal withRootNode As Boolean) As String
        ' Example: sorted fields A, B (a sub-search) and C with op "and" give A's condition, then
        ' an op element with val 'and', then C's condition. B is skipped and A's own operator is
        ' never written.
        Dim tCond As String = ""
        Dim arrFields() As Search.Field = sObj.fields.GetSortedList()
        Dim idx As Integer = 0
        For Each tField As Search.Field In arrFields
            If Not tField.isSubSearch Then
                idx += 1
                If idx = 1 Then
                    tCond &= tField.xmlCond
                Else
                    tCond &= GetOperatorXML(tField.op) & tField.xmlCond
                End If
            End If
        Next
        If withRootNode Then
            tCond = "<Search><cnd>" & tCond & "</cnd></Search>"
        End If
        ' Runs on wrapped and unwrapped output alike; the date check expects the two-level
        ' wrapper, so XML that does not parse comes back unchanged.
        tCond = CorrectDateComparisonOrder(tCond)
        Return tCond
    End Function

    Public Shared Function CorrectDateComparisonOrder(ByVal inXML As String) As String
        Dim xmlDoc As New Xml.XmlDocument()
        ' Setting the input as the result first means the original string is returned when nothing
        ' is swapped or when any step throws, since the exception is swallowed.
        CorrectDateComparisonOrder = inXML

        Try
            xmlDoc.LoadXml(inXML)
            ' With the wrapper from CreateStdCondition this is the cnd element, whose children are
            ' the field conditions.
            Dim rootNode As Xml.XmlNode = xmlDoc.FirstChild.FirstChild


            For Each tNode As System.Xml.XmlNode In rootNode.ChildNodes
                Dim attVal As Xml.XmlAttribute = tNode.Attributes.GetNamedItem("val")
                If Not attVal Is Nothing Then
                    ' Only publication-date nodes are checked, matched case-insensitively; their
                    ' bounds sit on the node's first child.
                    If attVal.Value.ToString.ToLower = "pubdat" Then

                        Dim firstChild As Xml.XmlNode = tNode.FirstChild
                        If Not firstChild Is Nothing Then
                            Dim attD1 As Xml.XmlAttribute = firstChild.Attributes.GetNamedItem("d1")
                            Dim attD2 As Xml.XmlAttribute = firstChild.Attributes.GetNamedItem("d2")
                            If Not (attD1 Is Nothing Or attD2 Is Nothing) Then
                                Dim d1 As String = attD1.Value.ToString
                                Dim d2 As String = attD2.Value.ToString
                                If IsNumeric(d1) And IsNumeric(d2) Then
                                    ' Swaps only when both bounds are positive and the first is
                                    ' larger: d1=20, d2=10 becomes d1=10, d2=20. A bound of 0
                                    ' leaves the pair as is.
                                    If ((Convert.ToInt32(d1) > 0 And Convert.ToInt32(d2) > 0) And Convert.ToInt32(d1) > Convert.ToInt32(d2)) Then
                                        attD1.Value = d2
                                        attD2.Value = d1
                                        ' The reserialised document is returned only after a swap;
                                        ' otherwise the caller gets its own string back unchanged.
                                        CorrectDateComparisonOrder = xmlDoc.OuterXml
                                    End If
                                End If
                            End If
                        End If

                    End If
                End If
            Next

        Catch ex As Exception

        End Try
    End Function

    Private Shared Function GetOperatorXML(ByVal inOp As String) As String
        ' An empty or missing operator gives no element, so two conditions are joined directly.
        If Not String.IsNullOrEmpty(inOp) Then
            Return "<op val='" & inOp & "' idx='0' pos='0' cmp='0' />"
        Else
            Return ""
        End If
    End Function

    Public Shared Function CreatePatNoCondition(ByVal inPatNoList As ArrayList) As String
        Return CreatePatNoCondition(inPatNoList, 0)
    End Function

    ''' <summary>
    ''' Writes a patSearchinfo table with one row holding searchOptions (0 from the one-argument
    ''' overload) and a patlist table with one row per list entry. Entries are read late-bound, so
    ''' each must expose cc, docno and kd. An empty list gives the patlist table with no rows.
    ''' </summary>
    Public Shared Function CreatePatNoCondition(ByVal inPatNoList As ArrayList, ByVal searchOptions As Int32) As String
        Dim xmlMng As New IxsaLix.Data.XML.Manager
        xmlMng.AddTable("patSearchinfo")
        xmlMng.AddField("searchOptions")
        xmlMng.AddNew()
        xmlMng.ValNum("searchOptions") = searchOptions

        xmlMng.AddTable("patlist")
        xmlMng.AddField("cc")
        xmlMng.AddField("dn")
        xmlMng.AddField("kd")
        For Each tObj As Object In inPatNoList
            xmlMng.AddNew()
            xmlMng.Value("cc") = tObj.cc
            xmlMng.Value("dn") = tObj.docno
            xmlMng.Value("kd") = tObj.kd
        Next
        Return xmlMng.Source
    End Function

    ''' <summary>
    ''' Builds a resSet bracket with an In comparison on resultset, the ids in rstsetlst and
    ''' rstsetfamlst fixed at 0; with noTopNode the wrapper is removed so the bracket can be
    ''' embedded in another condition.
    ''' </summary>
    Public Shared Function CreateStdResultSetCondition(ByVal idList As String, Optional ByVal noTopNode As Boolean = False) As String
        Dim SearchXML As New Common.Parse(0, MeGlob.Glob.LanguageManager)
        SearchXML.CreateXmlEty("Cnd")

        SearchXML.xmlSrch.AddBrk(0, "resSet")
        SearchXML.xmlSrch.AddCol("resultset", 0, xmlSearch.compareType.xsIn)
        SearchXML.xmlSrch.AddMoreAttribute("rstsetlst", idList.ToString())
        SearchXML.xmlSrch.AddMoreAttribute("rstsetfamlst", "0")

        SearchXML.xmlSrch.CloseCol()
        SearchXML.xmlSrch.CloseBrk()
        If noTopNode Then
            Return GetFieldXML(SearchXML.GetSource)
        Else
            Return SearchXML.GetSource
        End If
    End Function
    Public Shared Function CreateResultSetCondition(ByVal idList As String, Optional ByVal noTopNode As Boolean = False) As String

        ' noTopNode is passed on explicitly, so this method's default of False applies, not
        ' CreateNestedField's default.
        Return CreateNestedField(idList, noTopNode)

    End Function

    Public Shared Function CreateCompareRstCondition(ByVal rst1 As TypeResult, ByVal rst2 As TypeResult, ByVal op As String) As String
        Dim SearchXML As New Common.Parse(0, MeGlob.Glob.LanguageManager)


        Dim mng As New IxsaLix.Data.XML.Manager
        mng.AddTable("info")
        mng.AddField("usrId")
        mng.AddField("svrtab1")
        mng.AddField("svrtab2")
        mng.AddField("svrCreateUser1")
        mng.AddField("svrCreateUser2")
        mng.AddField("compare")
        mng.AddNew()
        mng.ValNum("usrId") = MeGlob.Glob.User.Id
        ' Both results are cast to KeyType to read their server table keys, which are sent
        ' together with each result's creator id.
        mng.ValNum("svrtab1") = CType(rst1, IxsaLix.Types.KeyType).Key
        mng.ValNum("svrtab2") = CType(rst2, IxsaLix.Types.KeyType).Key
        mng.ValNum("svrCreateUser1") = rst1.createUser
        mng.ValNum("svrCreateUser2") = rst2.createUser
        ' The operator sits between the letters A and B; for example op "x" gives "AxB".
        mng.Value("compare") = "A" & op & "B"

        Return mng.Source
    End Function

    Private Shared Function CreateNestedField(ByVal id As String, Optional ByVal noTopNode As Boolean = True) As String
        Dim SearchXML As New Common.Parse(0, MeGlob.Glob.LanguageManager)
        SearchXML.CreateXmlEty("Cnd")

        SearchXML.xmlSrch.AddBrk(0, "nsts")
        SearchXML.xmlSrch.AddCol("nsts", 0, xmlSearch.compareType.xsDefault)
        SearchXML.xmlSrch.AddMoreAttribute("nstslst", id.ToString())
        SearchXML.xmlSrch.CloseCol()
        SearchXML.xmlSrch.CloseBrk()

        If noTopNode Then
            Return GetFieldXML(SearchXML.GetSource)
        Else
            Return SearchXML.GetSource
        End If
    End Function

    Public Shared Function CreatePublicSegmentCondition(ByVal sgtId As Int64, ByVal sgtName As String, Optional ByVal noTopNode As Boolean = True) As String
        Dim SearchXML As New Common.Parse(0, MeGlob.Glob.LanguageManager)
        SearchXML.CreateXmlEty("Cnd")

        SearchXML.xmlSrch.AddBrk(0, "sgt")
        SearchXML.xmlSrch.AddCol("insgt", 0, xmlSearch.compareType.xsIn)
        SearchXML.xmlSrch.AddMoreAttribute("sgtlst", sgtId.ToString)
        ' The name list has the form id#name##; id 42 with name Pumps gives 42#Pumps##.
        SearchXML.xmlSrch.AddMoreAttribute("sgtnamelist", sgtId.ToString & "#" & sgtName & "##")
        SearchXML.xmlSrch.CloseCol()
        SearchXML.xmlSrch.CloseBrk()

        If noTopNode Then
            Return GetFieldXML(SearchXML.GetSource)
        Else
            Return SearchXML.GetSource
        End If
    End Function

    ''' <summary>
    ''' Strips two element levels: returns the inner XML of the first child of the document's first
    ''' node.
    ''' </summary>
    Private Shared Function GetFieldXML(ByVal inXML As String) As String
        Dim xmlDoc As New Xml.XmlDocument()
        xmlDoc.LoadXml(inXML)
        GetFieldXML = xmlDoc.FirstChild.FirstChild.InnerXml
    End Function

    ''' <summary>
    ''' The new field goes after the highest existing pos and is joined with "and"; with no fields
    ''' maxPos stays 0 and the field gets pos 1, which is also its key in sObj.fields.
    ''' </summary>
    Public Shared Sub AppenResultSetField(ByVal rstId As Int64, ByVal sObj As Search.Object)
        Dim newField As New Search.Field()
        Dim maxPos As Int32 = 0
        For Each uField As Search.Field In sObj.fields.Values
            If uField.pos > maxPos Then
                maxPos = uField.pos
            End If
        Next
        newField.op = "and"
        newField.pos = maxPos + 1
        newField.xmlCond = SearchArea.SBTMPResultSet.CreateResultXml(rstId, "")
        newField.xmlCond = SearchArea.ContFinal.GetFieldXML(newField.xmlCond)
        sObj.fields.Add(newField.pos, newField)
    End Sub

End Class
