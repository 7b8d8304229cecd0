' Stand-in for the patent server: the texts of one document (SBOFullText) for SipServerComm's FullTextLoader.

Public Module FullText

    ''' <summary>
    ''' SBOFullText: info{docid}. Answers fulltext{title, titlelng, abst, abstlng, clm, clmlng, dsc, dsclng}
    ''' from the document's family, each text in the document's language; no row for an unknown document.
    ''' </summary>
    <Proc(ServerObject.Type.SBOFullText)>
    Public Function Texts(r As Request) As String
        Return New Answer().Query("fulltext", "SELECT f.title, d.lg titlelng, f.abst, d.lg abstlng, f.clm, d.lg clmlng, f.dsc, d.lg dsclng " &
            "FROM doc d JOIN mem m ON m.id=d.memid JOIN fam f ON f.id=m.famid WHERE d.id=?", r.Item("info").Num("docid")).ToString()
    End Function

End Module
