' Builds ready-made Search.[Object] queries for two cases: a result set limited to one calendar
' year with optional country and applicant conditions, and a public segment with an optional year.
' Each condition is produced as XML by a SearchArea builder and trimmed by FldXml. CreateField
' then wraps it, and it is stored in the fields Hashtable under a fixed position key.
Option Explicit On


Imports SipServerTree
Imports IxsaLix.Types
Public Class AnaliseToSearch

    ''' <summary>
    ''' Keys 0 to 3 are fixed per condition, so skipped conditions leave gaps: cc = 0 with atId = 5
    ''' gives keys 0, 1 and 3. The period runs from 1 January to 31 December of year, and a year
    ''' outside 1 to 9999 makes the DateTime constructor throw.
    ''' </summary>
    Public Shared Function RstYearCCApp(ByVal rstId As Long, ByVal cc As Integer, ByVal atId As Long, ByVal year As Long, ByVal dteColName As String) As Search.[Object]
        Dim dteFrom, dteTo As DateTime
        Dim srch As New Search.[Object]()
        dteFrom = New DateTime(CInt(year), 1, 1)
        dteTo = New DateTime(CInt(year), 12, 31)
        CType(srch.fields, Hashtable).Add(0, CreateField(0, "and", FldXml(SearchArea.SBTMPResultSet.CreateXml(rstId, MeGlob.Glob.SearchHistory.GetTabNameFromSvrTab(rstId), 0))))
        CType(srch.fields, Hashtable).Add(1, CreateField(1, "and", FldXml(SearchArea.SBPeriod.CreateXml(dteColName, SearchArea.xmlSearch.compareType.xsBetween, dteFrom, dteTo, 0))))
        If cc > 0 Then
            CType(srch.fields, Hashtable).Add(2, CreateField(2, "and", FldXml(SearchArea.SBCountry.CreateXml(rstId, cc.ToString(), 0))))
        End If
        If atId > 0 Then
            Dim assCls As New ApplicantClass.SipAssCls()
            Dim assLst As String = ""
            Dim assNames As String = ""
            assCls.GetAssLstFromAtId(atId, assLst, assNames)
            CType(srch.fields, Hashtable).Add(3, CreateField(3, "and", FldXml(SearchArea.SBApplicant.CreateXml(4, assLst, assNames, "", 7, 0))))
        End If
        Return srch
    End Function

    Public Shared Function SgtYear(ByVal sgtId As Long, ByVal year As Long) As Search.[Object]
        Dim srch As New Search.[Object]()
        ' If the pool has no segment for sgtId, the name stays empty, so the label for id 12
        ' becomes "12###" instead of "12#Name##".
        Dim sgt As SipServerComm.SipServerSegment = MeGlob.Glob.PubSgtPool.GetSegment(sgtId)
        Dim sgtName As String = ""
        If Not sgt Is Nothing Then
            sgtName = sgt.Name
        End If
        CType(srch.fields, Hashtable).Add(1, CreateField(1, "and", FldXml(SearchArea.SBPublicSegment.CreateXml(sgtId.ToString(), sgtId.ToString() & "#" & sgtName & "##", 0))))
        If year > 0 Then
            Dim dteFrom As New DateTime(CInt(year), 1, 1)
            Dim dteTo As New DateTime(CInt(year), 12, 31)
            CType(srch.fields, Hashtable).Add(2, CreateField(2, "and", FldXml(SearchArea.SBPeriod.CreateXml("priodat", SearchArea.xmlSearch.compareType.xsBetween, dteFrom, dteTo, 0))))
        End If
        Return srch
    End Function

    Private Shared Function CreateField(ByVal pos As Long, ByVal op As String, ByVal xml As String) As Search.Field
        Dim fld As New Search.Field()
        fld.pos = pos
        fld.op = "and"
        fld.xmlCond = xml
        fld.isSubSearch = False
        Return fld
    End Function

    ''' <summary>
    ''' Drops the two outermost element levels: for &lt;a&gt;&lt;b&gt;X&lt;/b&gt;&lt;/a&gt; it
    ''' returns X. With XmlResolver cleared, no external resources are fetched while loading.
    ''' </summary>
    Private Shared Function FldXml(ByVal xml As String) As String
        Dim doc As New System.Xml.XmlDocument()
        doc.XmlResolver = Nothing
        doc.LoadXml(xml)
        Return doc.FirstChild.FirstChild.InnerXml
    End Function

End Class
