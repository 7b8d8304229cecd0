' Stand-in for the patent server: document links (SBODocumentLink) - hyperlinks a network attaches to documents.

Public Module DocumentLinks

    ''' <summary>
    ''' SBODocumentLink: info{usrid, action, ...}. 0 the documents that have links (docIdinfo) and the users
    ''' who made or changed them; 1 all links of the network; 2 the links of docid; 3 adds one to docid
    ''' {title, href}; 4 updates linkid {title, href}; 5 deletes linkid and answers the links left on its document.
    ''' </summary>
    <Proc(ServerObject.Type.SBODocumentLink)>
    Public Function Run(r As Request) As String
        Dim u = r.User(), i = r.Item("info"), a As New Answer(), tree = u("treeid")
        Const LINKS As String = "SELECT id, docid, crusr, lmodusr, crtme, lmodtme, title, dest FROM doclink WHERE treeid=? "
        Dim act As Long = i.Num("action"), id As Long = i.Num("linkid")
        Select Case act
            Case 0
                a.Query("docIdinfo", "SELECT d.id docid, m.cc, d.docno, d.kd FROM doc d JOIN mem m ON m.id=d.memid WHERE d.id IN (SELECT docid FROM doclink WHERE treeid=?) ORDER BY 1", tree)
                Return a.Query("user", "SELECT id usrid, nme usrnme, prenme, lnme nme, email FROM usr WHERE id IN (SELECT crusr FROM doclink WHERE treeid=? UNION SELECT lmodusr FROM doclink WHERE treeid=?) ORDER BY 1", tree, tree).ToString()
            Case 1
                Return a.Query("DocumentLink", LINKS & "ORDER BY id", tree).ToString()
            Case 2
                Return a.Query("DocumentLink", LINKS & "AND docid=? ORDER BY id", tree, i.Num("docid")).ToString()
            Case 3
                If Db.Num("SELECT count(*) FROM doc WHERE id=?", i.Num("docid")) = 0 Then Throw New Refusal("Unknown document " & i.Num("docid") & ".")
                id = Db.Insert("INSERT INTO doclink(treeid, docid, crusr, lmodusr, crtme, lmodtme, title, dest) VALUES (?, ?, ?, ?, ?, ?, ?, ?)",
                               tree, i.Num("docid"), u("id"), u("id"), Db.Now14(), Db.Now14(), i.Str("title"), i.Str("href"))
                Return a.Query("DocumentLink", LINKS & "AND id=?", tree, id).ToString()
            Case 4, 5
                Dim docId As Long = Db.Num("SELECT docid FROM doclink WHERE id=? AND treeid=?", id, tree)
                If docId = 0 Then Throw New Refusal("Unknown link " & id & ".")
                If act = 5 Then
                    Db.Exec("DELETE FROM doclink WHERE id=?", id)
                    Return a.Query("DocumentLink", LINKS & "AND docid=? ORDER BY id", tree, docId).ToString()
                End If
                Db.Exec("UPDATE doclink SET title=?, dest=?, lmodusr=?, lmodtme=? WHERE id=?", i.Str("title"), i.Str("href"), u("id"), Db.Now14(), id)
                Return a.Query("DocumentLink", LINKS & "AND id=?", tree, id).ToString()
        End Select
        Throw New Refusal("Unknown action " & act & ".")
    End Function

End Module
