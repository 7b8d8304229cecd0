' Stand-in for the patent server: additional fields (InAddFldNew) - a network's own fields with values per document.
Imports System.Xml

Public Module AdditionalFields

    Friend Const VALUES_SQL As String = "SELECT v.fldid id, v.value, v.docid docId, d.memid memId, v.usrid lModUserId, u.nme lModUserName, v.lmod lModTime " &
        "FROM addfldval v JOIN addfld f ON f.id=v.fldid JOIN doc d ON d.id=v.docid LEFT JOIN usr u ON u.id=v.usrid WHERE f.treeid=? "

    ''' <summary>
    ''' InAddFldNew: info{usrid, action, ...}. 17 the network's fields (FieldList); 1 these and the values
    ''' (FieldValues) of the documents in doclst[docid] or of the members in memlst[memid]; 3 sets docId's
    ''' fieldId to fieldVal ("" clears it); 18 the distinct values per field; 100 the members whose values
    ''' match a search term of the condition cond (memids); 19 appends the field values to csv, whose first
    ''' column is the document id.
    ''' </summary>
    <Proc(ServerObject.Type.InAddFldNew)>
    Public Function Run(r As Request) As String
        Dim u = r.User(), i = r.Item("info"), a As New Answer(), tree = u("treeid")
        Const FIELDS_SQL As String = "SELECT id, name FROM addfld WHERE treeid=? ORDER BY id"
        Select Case i.Num("action")
            Case 17
                Return a.Query("FieldList", FIELDS_SQL, tree).ToString()
            Case 1
                Dim docs As List(Of Long) = r.Rows("doclst").ConvertAll(Function(x) x.Num("docid"))
                For Each x In r.Rows("memlst")
                    docs.AddRange(Db.Ids("SELECT id FROM doc WHERE memid=?", x.Num("memid")))
                Next
                a.Query("FieldList", FIELDS_SQL, tree).Table("FieldValues")
                For Each d In docs
                    Db.Rows(VALUES_SQL & "AND v.docid=? ORDER BY v.fldid", tree, d).ForEach(Sub(x) a.AddRow(x))
                Next
                Return a.ToString()
            Case 3
                Dim fld As Long = i.Num("fieldId"), doc As Long = i.Num("docId")
                If Db.Num("SELECT count(*) FROM addfld WHERE id=? AND treeid=?", fld, tree) = 0 Then Throw New Refusal("Unknown field " & fld & ".")
                If Db.Num("SELECT count(*) FROM doc WHERE id=?", doc) = 0 Then Throw New Refusal("Unknown document " & doc & ".")
                Db.Exec("DELETE FROM addfldval WHERE fldid=? AND docid=?", fld, doc)
                If i.Str("fieldVal") <> "" Then Db.Exec("INSERT INTO addfldval VALUES (?, ?, ?, ?, ?)", fld, doc, i.Str("fieldVal"), u("id"), Db.Now14())
                Return a.Query("FieldValues", VALUES_SQL & "AND v.fldid=? AND v.docid=?", tree, fld, doc).ToString()
            Case 18
                Return a.Query("FieldDistinctVal", "SELECT DISTINCT v.fldid fldId, v.value val FROM addfldval v JOIN addfld f ON f.id=v.fldid WHERE f.treeid=? ORDER BY 1, 2", tree).ToString()
            Case 100
                ' The search terms are the val attributes of the condition's val nodes; * and ? are wildcards.
                Dim cond As New XmlDocument()
                cond.LoadXml("<c>" & i.Str("cond") & "</c>")
                a.Table("memids")
                For Each v As XmlElement In cond.GetElementsByTagName("val")
                    Dim term As String = v.GetAttribute("val").Replace("*", "%").Replace("?", "_")
                    For Each m In Db.Ids("SELECT DISTINCT d.memid FROM addfldval v JOIN addfld f ON f.id=v.fldid JOIN doc d ON d.id=v.docid WHERE f.treeid=? AND v.value LIKE ? ORDER BY 1", tree, term)
                        a.Add("mid", m)
                    Next
                Next
                Return a.ToString()
            Case 19
                Dim sep As String = i.Str("sep"), names = Db.Rows(FIELDS_SQL, tree)
                Dim sb As New StringBuilder(String.Join(sep, names.ConvertAll(Function(x) x.Str("name"))) & "§||||§")
                For Each line In i.Str("csv").Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                    Dim doc As Long = Row.ToNum(line.Split({sep}, StringSplitOptions.None)(0).Trim(""""c))
                    sb.Append(line)
                    For Each f In names
                        Dim v = Db.First("SELECT value FROM addfldval WHERE fldid=? AND docid=?", f("id"), doc)
                        sb.Append(sep & """" & If(v Is Nothing, "", v.Str("value").Replace("""", """""")) & """")
                    Next
                    sb.Append(vbLf)
                Next
                Return sb.ToString()
        End Select
        Throw New Refusal("Unknown action " & i.Num("action") & ".")
    End Function

End Module
