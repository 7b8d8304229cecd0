' Stand-in for the patent server: document data for the viewer and the exports (SBODocData) and the pages of the original document as images (SBODocPages), drawn from the document's texts.
Imports System.Drawing

Public Module DocumentData

    ''' <summary>
    ''' SBODocData: info{usrid} + doclist[did]*. Answers docdata[did, memid, famid, cc, docno, kd, pubdat,
    ''' title, titlelg, abst, abstlg, clm, clmlg, dsc, dsclg, ass, inv, ipc, sgts]* for the known documents:
    ''' applicants and inventors joined with "; ", IPC classes with ", ", sgts the segments of the user's
    ''' network that hold the family (ids joined with ",").
    ''' </summary>
    <Proc(ServerObject.Type.SBODocData)>
    Public Function Data(r As Request) As String
        Dim u = r.User(), a As Answer = New Answer().Table("docdata")
        For Each x In r.Rows("doclist")
            Dim d = Db.First("SELECT d.id did, m.id memid, m.famid, m.cc, d.docno, d.kd, d.pubdat, f.title, d.lg titlelg, f.abst, d.lg abstlg, f.clm, d.lg clmlg, f.dsc, d.lg dsclg, " &
                "(SELECT group_concat(a.name, '; ') FROM famass y JOIN ass a ON a.id=y.assid WHERE y.famid=m.famid) ass, " &
                "(SELECT group_concat(i.name, '; ') FROM faminv y JOIN inv i ON i.id=y.invid WHERE y.famid=m.famid) inv, " &
                "(SELECT group_concat(code, ', ') FROM cls WHERE famid=m.famid AND typ='IPC') ipc, " &
                "(SELECT group_concat(DISTINCT y.sgtid) FROM famsgt y JOIN sgt g ON g.id=y.sgtid WHERE y.famid=m.famid AND g.treeid=?) sgts " &
                "FROM doc d JOIN mem m ON m.id=d.memid JOIN fam f ON f.id=m.famid WHERE d.id=?", u("treeid"), x.Num("did"))
            If d IsNot Nothing Then a.AddRow(d)
        Next
        Return a.ToString()
    End Function

    Private Const LINE_LEN As Integer = 78, PAGE_LINES As Integer = 56

    ''' <summary>
    ''' SBODocPages (published documents, for any caller): info{cc, docno, kd, page}; without kd the latest publication of that number.
    ''' page -1 answers doc{did, cc, docno, kd, pages, figure}; page n answers page{no, png} with the page
    ''' as a base64 PNG. Page 0 is the front page (bibliographic data and abstract, the figure page);
    ''' the claims and the description follow, PAGE_LINES lines of LINE_LEN characters a page.
    ''' </summary>
    <Proc(ServerObject.Type.SBODocPages)>
    Public Function Pages(r As Request) As String
        Dim i = r.Item("info")
        Dim d = Db.First("SELECT d.id, m.cc, d.docno, d.kd, d.pubdat, m.appno, m.filed, f.title, f.abst, f.clm, f.dsc, " &
            "(SELECT group_concat(a.name, '; ') FROM famass y JOIN ass a ON a.id=y.assid WHERE y.famid=m.famid) ass, " &
            "(SELECT group_concat(code, ', ') FROM cls WHERE famid=m.famid AND typ='IPC') ipc " &
            "FROM doc d JOIN mem m ON m.id=d.memid JOIN fam f ON f.id=m.famid WHERE upper(m.cc)=upper(?) AND d.docno=? AND (?='' OR upper(d.kd)=upper(?)) ORDER BY d.pubdat DESC",
            i.Str("cc"), i.Str("docno"), i.Str("kd"), i.Str("kd"))
        If d Is Nothing Then Throw New Refusal("Document not found.")
        Dim front As New List(Of String)(Wrap(d.Str("cc") & " " & d.Str("docno") & " " & d.Str("kd") & "    " & d.Str("pubdat")))
        front.AddRange({"", "Application: " & d.Str("appno") & " of " & d.Str("filed")})
        front.AddRange(Wrap("Applicant: " & d.Str("ass")))
        front.AddRange(Wrap("IPC: " & d.Str("ipc")))
        front.Add("")
        front.AddRange(Wrap(d.Str("title")))
        front.Add("")
        front.AddRange(Wrap(d.Str("abst")))
        Dim body As New List(Of String)(Wrap("Claims"))
        body.AddRange(Wrap(d.Str("clm")))
        body.AddRange({"", "Description"})
        body.AddRange(Wrap(d.Str("dsc")))
        Dim cnt As Integer = 1 + (body.Count + PAGE_LINES - 1) \ PAGE_LINES
        Dim no As Long = If(i.ContainsKey("page"), i.Num("page"), -1)
        Dim a As New Answer()
        If no < 0 Then Return a.Table("doc").Add("did", d("id"), "cc", d("cc"), "docno", d("docno"), "kd", d("kd"), "pages", cnt, "figure", 0).ToString()
        If no >= cnt Then Throw New Refusal("Page " & no & " not found.")
        Dim lines As List(Of String) = If(no = 0, front, body.Skip(CInt(no - 1) * PAGE_LINES).Take(PAGE_LINES).ToList())
        Return a.Table("page").Add("no", no, "png", Draw(lines)).ToString()
    End Function

    ''' <summary>
    ''' The words of a text in lines of at most LINE_LEN characters (a longer word stays whole).
    ''' </summary>
    Private Function Wrap(txt As String) As List(Of String)
        Dim res As New List(Of String), line As String = ""
        For Each w In txt.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
            If line.Length > 0 AndAlso line.Length + 1 + w.Length > LINE_LEN Then res.Add(line) : line = ""
            line &= If(line.Length > 0, " ", "") & w
        Next
        If line.Length > 0 Then res.Add(line)
        Return res
    End Function

    Private Function Draw(lines As List(Of String)) As String
        Using bmp As New Bitmap(595, 842), g As Graphics = Graphics.FromImage(bmp), f As New Font(FontFamily.GenericMonospace, 9), ms As New IO.MemoryStream()
            g.Clear(Color.White)
            For n As Integer = 0 To lines.Count - 1
                g.DrawString(lines(n), f, Brushes.Black, 30, 40 + n * 13)
            Next
            bmp.Save(ms, Imaging.ImageFormat.Png)
            Return Convert.ToBase64String(ms.ToArray())
        End Using
    End Function

End Module
