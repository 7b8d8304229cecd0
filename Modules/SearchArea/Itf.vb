Imports System.Text.RegularExpressions
Imports System.Xml.Linq
Imports IxsaLix.Types

Namespace SearchArea
''' <summary>
''' The search area: the search dialog (FormSearch) with its events, checking and describing
''' searches, and the saved searches of the search database. Init names the user and the
''' databases; the last one given is also what FormOpenSaveSearch works on.
''' </summary>
Public Class Itf

    Public Event Closed(ByVal dialogResult As Boolean, ByVal searchInResult As Boolean)
    Public Event SearchPatNo(ByVal patNoList As ArrayList, ByVal searchOptions As Integer)

    ''' <summary>
    ''' One entry of the list SearchPatNo hands over.
    ''' </summary>
    Public Class PatentNumber
        Public cc As String = ""
        Public docno As String = ""
        Public kd As String = ""
    End Class

    Friend Shared CurrentUser As New User
    Friend Shared CurrentDbPath As String = ""
    Friend Shared CurrentPortfolio As String = ""

    Private meUser As New User
    Private meDbPath As String = ""
    Private meInavPath As String = ""
    Private meIsLocal As Boolean
    Private meOptions As SipServerComm.ServerUserOptions
    Private meForm As FormSearch

    Public Property ResultList As Special.ResultSetList
    Public Property FormResultSet As Form
    Public Property FormSearchHistory As Form
    Public Property FormSearchTree As Form
    Public Property FormSearchWord As Form
    ''' <summary>
    ''' The host's search history; kept for the dialog's owner.
    ''' </summary>
    Public Property SearchHistory As Object
    Public Property ServerTreeList As SipServerTree.Itf
    Public Property ParentForm As Form

    ''' <summary>
    ''' isLocal marks a search area of the local database; the user and the paths are kept.
    ''' </summary>
    Public Sub Init(ByVal isLocal As Boolean, ByVal usr As User, ByVal dbPath As String, ByVal inavPath As String)
        meIsLocal = isLocal
        meUser = usr
        meDbPath = dbPath
        meInavPath = inavPath
        CurrentUser = usr
        CurrentDbPath = dbPath
        CurrentPortfolio = inavPath
    End Sub

    Public Sub SetServerOptions(ByVal options As SipServerComm.ServerUserOptions)
        meOptions = options
    End Sub

    Friend ReadOnly Property Form As FormSearch
        Get
            If meForm Is Nothing Then meForm = New FormSearch(Me)
            Return meForm
        End Get
    End Property

#Region "Dialog"
    ''' <summary>
    ''' The search the dialog holds; setting one lists its criteria (Nothing empties the dialog).
    ''' </summary>
    Public Property SearchObject As Search.Object
        Get
            Return Form.BuildSearch()
        End Get
        Set(ByVal value As Search.Object)
            Form.Load(value)
        End Set
    End Property

    ''' <summary>
    ''' The words of the dialog's full-text criteria, comma-separated (phrases whole, without
    ''' operators and wildcards), for highlighting.
    ''' </summary>
    Public ReadOnly Property FullTextTerms As String
        Get
            If meForm Is Nothing Then Return ""
            Return String.Join(",", FullTextWords(SearchObject).Distinct)
        End Get
    End Property

    Private Shared Function FullTextWords(ByVal s As Search.Object) As IEnumerable(Of String)
        Dim res As New List(Of String)
        For Each f As Search.Field In s.fields.Values
            If f.isSubSearch Then
                res.AddRange(FullTextWords(f.subSearchObj))
            ElseIf XElement.Parse(f.xmlCond).@val = "ft" Then
                Dim brk As XElement = XElement.Parse(f.xmlCond)
                Dim text As String = String.Join(" ", brk.Elements("col").Select(Function(c) c.@d1).Concat(brk.Descendants("val").Select(Function(v) v.@val)))
                For Each m As Match In Regex.Matches(text, """[^""]+""|[^\s(),""]+")
                    Dim w As String = m.Value.Trim(""""c).Replace("*", "").Replace("?", "").Trim.ToLower
                    If w <> "" AndAlso Not {"and", "or", "not", "near"}.Contains(w) Then res.Add(w)
                Next
            End If
        Next
        Return res
    End Function

    Public ReadOnly Property Visible As Boolean
        Get
            Return meForm IsNot Nothing AndAlso meForm.Visible
        End Get
    End Property

    ''' <summary>
    ''' Shows the dialog beside owner; clearSearch empties it first, checkPublicSegments ticks the
    ''' search in the public segments.
    ''' </summary>
    Public Sub Show(ByVal owner As Form, ByVal clearSearch As Boolean, ByVal checkPublicSegments As Boolean, ByVal inavOpenPath As String)
        meInavPath = inavOpenPath
        If clearSearch Then Form.Clear()
        Form.chkSegments.Checked = checkPublicSegments
        Form.ShowForm(owner, True)
    End Sub

    Public Sub Close()
        If meForm IsNot Nothing Then meForm.Hide()
    End Sub

    Public Sub SelectAdvSearch()
        Form.tabs.SelectedTab = Form.pgAdvanced
    End Sub

    Friend Sub DialogClosed(ByVal ok As Boolean, ByVal inResult As Boolean)
        RaiseEvent Closed(ok, inResult)
    End Sub

    ''' <summary>
    ''' Numbers separated by ; , or line breaks, each country code, number and kind code
    ''' ("EP1234567A1", "EP 1234567", "1234567").
    ''' </summary>
    Friend Sub StartPatNoSearch(ByVal text As String)
        Dim lst As New ArrayList
        For Each entry As String In text.Split({";"c, ","c, ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
            Dim m As Match = Regex.Match(entry.Replace(" ", "").ToUpper, "^([A-Z]{2})?(.*?)([A-Z][0-9]?)?$")
            If m.Groups(2).Value <> "" Then lst.Add(New PatentNumber With {.cc = m.Groups(1).Value, .docno = m.Groups(2).Value, .kd = m.Groups(3).Value})
        Next
        If lst.Count > 0 Then RaiseEvent SearchPatNo(lst, 0)
    End Sub

    Friend Sub ShowForm(ByVal f As Form)
        If TypeOf f Is IxsaLix.Forms.SipSimpleForm Then
            CType(f, IxsaLix.Forms.SipSimpleForm).ShowForm(ParentForm, True)
        ElseIf f IsNot Nothing Then
            f.Show()
        End If
    End Sub

    ''' <summary>
    ''' Adds a criterion to the dialog's advanced page, joined by and.
    ''' </summary>
    Friend Sub AddCriterion(ByVal wrappedXml As String)
        SelectAdvSearch()
        Form.AddRow(New Search.Field With {.op = "and", .xmlCond = ContFinal.GetFieldXML(wrappedXml)})
    End Sub

    ''' <summary>
    ''' Applicants (id -> name): by id for applicantSearchId, else by name in the column the type
    ''' names.
    ''' </summary>
    Public Sub AddAppSearch(ByVal lst As Object, ByVal type As SBApplicant.AppSearchType)
        Dim d As IDictionary = CType(lst, IDictionary)
        If d Is Nothing OrElse d.Count = 0 Then Return
        If type = SBApplicant.AppSearchType.applicantSearchId Then
            Dim names As String = String.Concat(d.Keys.Cast(Of Object).Select(Function(k) k & "#" & CStr(d(k)) & "##"))
            AddCriterion(SBApplicant.CreateXml(type, String.Join(",", d.Keys.Cast(Of Object)), names, "", xmlSearch.compareType.xsIn, 0))
        Else
            AddCriterion(SBApplicant.CreateXml(type, "", "", String.Join(";", d.Values.Cast(Of Object)), xmlSearch.compareType.xsLike, 0))
        End If
    End Sub

    ''' <summary>
    ''' Classes by id, in the schemes ticked (IPC when none is).
    ''' </summary>
    Public Sub AddIPCSearch(ByVal ipcIds As Long(), Optional ByVal ecla As Boolean = False, Optional ByVal cpc As Boolean = False, Optional ByVal ico As Boolean = False, Optional ByVal ipc As Boolean = False, Optional ByVal smart As Boolean = False)
        If ipcIds.Length > 0 Then AddCriterion(SBIpc.CreateIdXml(ipcIds, ecla, cpc, ico, ipc, smart))
    End Sub

    Public Sub AddInvSearch(ByVal lst As Dictionary(Of Long, String))
        If lst.Count > 0 Then AddCriterion(SBInventor.CreateXml(lst.Values, 0))
    End Sub

    ''' <summary>
    ''' Adds the segment as a criterion and shows the dialog.
    ''' </summary>
    Friend Sub AddSegmentSearch(ByVal sgt As SipServerComm.SipServerSegment)
        AddCriterion(SBPublicSegment.CreateXml(sgt.Id.ToString, sgt.Id & "#" & sgt.Name & "##", 0))
        Form.ShowForm(ParentForm, True)
    End Sub
#End Region

#Region "Searches"
    ''' <summary>
    ''' True when the search has a criterion and every criterion, down through the sub-searches,
    ''' is a condition node with a field type whose full-text queries pass SipQueryParser and
    ''' FullTextOperatorChecker.
    ''' </summary>
    Public Function CheckSearch(ByVal sObj As Search.Object) As Boolean
        If sObj Is Nothing OrElse sObj.fields.Count = 0 Then Return False
        For Each f As Search.Field In sObj.fields.Values
            If f.isSubSearch Then
                If Not CheckSearch(f.subSearchObj) Then Return False
                Continue For
            End If
            Try
                Dim brk As XElement = XElement.Parse(f.xmlCond)
                If brk.@val = "" Then Return False
                For Each col As XElement In If(brk.@val = "ft", brk.Elements("col"), Enumerable.Empty(Of XElement))
                    If Not SipQueryParser.CheckSyntax(col.@d1, 0, "") OrElse Not FullTextOperatorChecker.CheckOperator(col.@d1, "", 0, 0) Then Return False
                Next
            Catch ex As Exception
                Return False
            End Try
        Next
        Return True
    End Function

    ''' <summary>
    ''' Puts the fields in pos order, drops empty criteria, sets the operators (none on the first,
    ''' and/or/not on the others, and when unknown) and links sub-searches to their parent.
    ''' </summary>
    Public Sub SetSObjValid(ByVal sObj As Search.Object)
        Dim fs() As Search.Field = sObj.fields.GetSortedList()
        sObj.fields.Clear()
        sObj.version = Search.Format.XML3
        For Each f As Search.Field In fs
            If Not f.isSubSearch AndAlso String.IsNullOrEmpty(f.xmlCond) Then Continue For
            f.op = If(sObj.fields.Count = 0, "", ValidOp(f.op))
            If f.isSubSearch Then
                f.subSearchObj.ParentSearch = sObj
                SetSObjValid(f.subSearchObj)
            End If
            sObj.fields(f.pos) = f
        Next
    End Sub

    Friend Shared Function ValidOp(ByVal op As String) As String
        op = If(op, "").Trim.ToLower
        Return If(op = "or" OrElse op = "not", op, "and")
    End Function

    ''' <summary>
    ''' One criterion as text, "Field: terms"; makeShort cuts it to 50 characters. "" for a
    ''' condition that is not one.
    ''' </summary>
    Public Function SearchToText(ByVal xml As String, ByVal makeShort As Boolean) As String
        Try
            Dim brk As XElement = XElement.Parse(xml)
            Dim txt As String = FieldName(brk.@val) & ": " & Describe(brk).Trim
            If brk.@val = "ft" AndAlso brk.Elements("col").Any(Function(c) c.@d1 IsNot Nothing) Then
                txt = FieldName("ft") & " (" & String.Join(", ", brk.Elements("col").Select(Function(c) FieldName(c.@val))) & "): " & brk.Element("col").@d1
            End If
            If makeShort AndAlso txt.Length > 50 Then txt = txt.Substring(0, 45) & " ..."
            Return txt
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Private Shared Function FieldName(ByVal type As String) As String
        Dim ids As New Dictionary(Of String, Long) From {{"ft", 326}, {"cc", 1544}, {"ass", 120}, {"inv", 828}, {"kd", 1770}, {"ls", 72}, {"pubdat", 2420},
            {"filed", 2419}, {"priodat", 2228}, {"first", 1862}, {"fstgrantdat", 190}, {"sgt", 1600}, {"resSet", 1774}, {"resSetComp", 842},
            {"ntitle", 71}, {"nabst", 81}, {"nclm", 2137}, {"ndsc", 65}}
        Dim name As String = If(ids.ContainsKey(type), LngSelect.LocalisationDb.GetLng(ids(type)), "")
        Return If(name = "", type.ToUpper, name)
    End Function

    ''' <summary>
    ''' The terms of a node: values and operators, names (…namelist, rstname) or lists of the
    ''' cols, dates as from - to, the columns of a full-text criterion.
    ''' </summary>
    Private Shared Function Describe(ByVal x As XElement) As String
        Dim sb As New System.Text.StringBuilder
        For Each n As XElement In x.Elements
            Select Case n.Name.LocalName
                Case "op" : sb.Append(" " & n.@val.ToUpper & " ")
                Case "val" : sb.Append(n.@val)
                Case "brk" : sb.Append("(" & Describe(n) & ")")
                Case "fct" : sb.Append(n.@val & "(" & Describe(n) & ")")
                Case "col"
                    Dim names As XAttribute = n.Attributes.FirstOrDefault(Function(a) a.Name.LocalName.EndsWith("namelist") OrElse a.Name.LocalName = "rstname")
                    Dim list As XAttribute = n.Attributes.FirstOrDefault(Function(a) a.Name.LocalName.EndsWith("lst") OrElse a.Name.LocalName = "rstset")
                    If n.@d1 IsNot Nothing AndAlso n.@d2 Is Nothing Then
                        sb.Append(n.@d1)
                    ElseIf n.@d1 IsNot Nothing Then
                        sb.Append(DateText(n.@d1) & " - " & DateText(n.@d2))
                    ElseIf names IsNot Nothing AndAlso names.Value <> "" Then
                        sb.Append(String.Join(", ", names.Value.Split({"##"}, StringSplitOptions.RemoveEmptyEntries).Select(Function(p) p.Substring(p.IndexOf("#"c) + 1))))
                    ElseIf list IsNot Nothing Then
                        sb.Append(list.Value)
                    End If
                    sb.Append(Describe(n))
            End Select
        Next
        Return sb.ToString
    End Function

    Private Shared Function DateText(ByVal d As String) As String
        Dim v As Date
        If Date.TryParseExact(d, "yyyyMMdd", Nothing, Globalization.DateTimeStyles.None, v) Then Return v.ToShortDateString
        Return "..."
    End Function

    ''' <summary>
    ''' The search as text: one line per criterion with the operator on a line between, sub-searches
    ''' in parentheses, indented.
    ''' </summary>
    Public Function CreateSearchReport(ByVal sObj As Search.Object) As String
        Dim lines As New List(Of String)
        For Each f As Search.Field In sObj.fields.GetSortedList()
            If lines.Count > 0 AndAlso f.op <> "" Then lines.Add(f.op.ToUpper)
            If f.isSubSearch Then
                lines.Add("(")
                lines.AddRange(CreateSearchReport(f.subSearchObj).Split({vbCrLf}, StringSplitOptions.None).Select(Function(l) "  " & l))
                lines.Add(")")
            Else
                lines.Add(SearchToText(f.xmlCond, False))
            End If
        Next
        Return String.Join(vbCrLf, lines)
    End Function

    ''' <summary>
    ''' The user's saved searches of the portfolio given to Init, id -> search; a type above 0
    ''' lists only the searches of that location.
    ''' </summary>
    Public Function GetSearchList(ByVal usr As User, ByVal dbPath As String, Optional ByVal type As Long = 0) As Hashtable
        Return New SearchStore(dbPath, meInavPath).List(usr.Id, If(type > 0, CInt(type), -1))
    End Function

    Public Function GetSearchObjectFromFile(ByVal path As String) As Search.Object
        Return New InGlobSearch.Itf().XmlToSearchObject(IO.File.ReadAllText(path.Replace("\"c, IO.Path.DirectorySeparatorChar)))
    End Function

    ''' <summary>
    ''' Saves the search for the user under its name; a search of the user with its id is replaced.
    ''' </summary>
    Public Sub SaveSearch(ByVal sObj As Search.Object)
        Call New SearchStore(meDbPath, meInavPath).Save(meUser.Id, sObj)
    End Sub

    ''' <summary>
    ''' Saves a search given as XML (InGlobSearch) under a new name.
    ''' </summary>
    Public Function SaveXMLSearch(ByVal xml As String, ByVal newName As String) As Boolean
        Dim s As Search.Object = New InGlobSearch.Itf().XmlToSearchObject(xml)
        If s Is Nothing OrElse newName.Trim = "" Then Return False
        s.name = newName.Trim
        SaveSearch(s)
        Return True
    End Function
#End Region

End Class
End Namespace
