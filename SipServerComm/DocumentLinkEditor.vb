' Builds XML requests for document-link actions, sends them through SimpleInterface to the
' document-link server object, and turns the replies into DocumentLink objects bound to this
' editor. Every request carries the user id, so CheckUsrId must pass first, which means UserId has
' to be a positive number before any call. Document numbers and users are cached in two
' dictionaries. GetDetails refills both in full from one details request, and GetCCDocnoKD and
' GetUser fall back to it on a cache miss.
Imports SipServerComm.CommunicationTyp
Imports SipServerComm.ServerObject.Type
Imports IxsaLix.Data.XML

Public Class DocumentLinkEditor
    ''' <summary>
    ''' CreateXML sends the numeric value of each member in the action field, so renumbering a
    ''' member changes the request the server receives.
    ''' </summary>
    Protected Enum Action
        GetLinkDetails = 0
        ViewAllLinks = 1
        ViewLinksForDocument = 2
        AddLink = 3
        UpdateLink = 4
        DeleteLink = 5
        ViewLinksForFamily = 6
    End Enum

    Protected m_svr As SimpleInterface
    Protected m_userId As Int32

    Protected m_docNoDict As Dictionary(Of Integer, String)
    Protected m_userDict As Dictionary(Of Int64, SipUser)

    Public Sub New(simpleItf As SimpleInterface, usrId As Int32)
        m_svr = simpleItf
        m_userId = usrId
        m_docNoDict = New Dictionary(Of Integer, String)
        m_userDict = New Dictionary(Of Int64, SipUser)
    End Sub

    ''' <summary>
    ''' m_userId stays 0 here, so UserId must be set before any request or CheckUsrId throws.
    ''' </summary>
    Public Sub New()
        m_svr = New SimpleInterface()
        m_docNoDict = New Dictionary(Of Integer, String)
        m_userDict = New Dictionary(Of Int64, SipUser)
    End Sub

    Public Property UserId
        Get
            Return m_userId
        End Get
        Set(value)
            ' The value is stored before the check, so a zero or negative id stays in place even
            ' when the setter throws.
            m_userId = value
            CheckUsrId()
        End Set
    End Property

    Public Function GetDocumentLinks() As DocumentLink()
        Dim reqXML As String
        Dim resXML As String
        Dim retId As Int64

        CheckUsrId()
        reqXML = CreateXML(m_userId, Action.ViewAllLinks)
        resXML = ""
        m_svr.ExecuteProcess(SBODocumentLink, reqXML, resXML, retId)
        Return ParseXML(resXML)
    End Function

    Public Function GetDocumentLinks(ByVal docId As Int32) As DocumentLink()
        Dim reqXML As String
        Dim resXML As String
        Dim retId As Int64

        CheckUsrId()
        reqXML = CreateXML(m_userId, Action.ViewLinksForDocument, docId:=docId)
        resXML = ""
        m_svr.ExecuteProcess(SBODocumentLink, reqXML, resXML, retId)
        Return ParseXML(resXML)
    End Function

    Public Function CreateDocumentLink(docid As Integer, title As String, href As String) As DocumentLink
        Dim reqXML As String
        Dim resXML As String
        Dim retId As Int64
        Dim links As DocumentLink()

        CheckUsrId()
        ' Lengths are checked before any request is sent, with the same limits as the DocumentLink
        ' setters.
        If title.Length > 1000 Then Throw New ArgumentException("title cannot be > 1000 B")
        If href.Length > 2000 Then Throw New ArgumentException("link-target cannot be > 2000 B")

        reqXML = CreateXML(m_userId, Action.AddLink, docId:=docid, title:=title, href:=href)
        resXML = ""
        m_svr.ExecuteProcess(SBODocumentLink, reqXML, resXML, retId)
        links = ParseXML(resXML)
        ' The reply must hold exactly one DocumentLink row, the created one; zero rows or several
        ' rows raise the generic exception.
        If links.Length = 1 Then
            Return links(0)
        Else
            Throw New Exception("An Unknown Error occoured while creating a document link.")
        End If
    End Function

    Public Function UpdateLink(link As DocumentLink) As DocumentLink()
        Dim reqXML As String
        Dim resXML As String
        Dim retId As Int64

        CheckUsrId()
        ' CreateXML drops the document id for this action, so only the link id, title and target
        ' are sent.
        reqXML = CreateXML(m_userId, Action.UpdateLink, link.LinkId, link.DocId, link.Title, link.Link)
        resXML = ""
        m_svr.ExecuteProcess(SBODocumentLink, reqXML, resXML, retId)
        Return ParseXML(resXML)
    End Function

    Public Sub DeleteLink(link As DocumentLink)
        Dim reqXML As String
        Dim resXML As String
        Dim retId As Int64

        CheckUsrId()
        reqXML = CreateXML(m_userId, Action.DeleteLink, link.LinkId)
        resXML = ""
        ' The reply is not read here; DocumentLink.Delete clears its id and editor once this
        ' returns.
        m_svr.ExecuteProcess(SBODocumentLink, reqXML, resXML, retId)
    End Sub

    Public Function GetCCDocnoKD(docId As Integer) As String
        ' On a miss, GetDetails replaces both caches; an id that is still absent is stored as an
        ' empty string, so the next lookup is answered from the cache without another request.
        If m_docNoDict.ContainsKey(docId) Then Return m_docNoDict(docId)
        GetDetails()
        If Not m_docNoDict.ContainsKey(docId) Then m_docNoDict.Add(docId, "")
        Return m_docNoDict(docId)
    End Function

    Public Function GetUser(usrid As Int64) As SipUser
        If m_userDict.ContainsKey(usrid) Then Return m_userDict(usrid)
        GetDetails()
        ' An unknown user becomes an empty SipUser and is cached in the same way as an empty
        ' document number.
        If Not m_userDict.ContainsKey(usrid) Then m_userDict.Add(usrid, New SipUser())
        Return m_userDict(usrid)
    End Function

    Public Sub GetDetails()
        Dim reqXML As String
        Dim resXML As String
        Dim retId As Int64

        CheckUsrId()
        reqXML = CreateXML(m_userId, Action.GetLinkDetails)
        resXML = ""
        m_svr.ExecuteProcess(SBODocumentLink, reqXML, resXML, retId)
        ParseDetails(resXML)
    End Sub

    Protected Sub ParseDetails(xml As String)
        Dim xmlMgr As New Manager(xml)

        If xmlMgr.IsValid Then
            xmlMgr.SetTable("docIdinfo")
            ' Both dictionaries are recreated only when the reply is valid; an invalid reply
            ' leaves the old caches in place. Dictionary.Add throws on a repeated docid or usrid.
            m_docNoDict = New Dictionary(Of Integer, String)
            While Not xmlMgr.EOF
                Dim docno, kd, cc, fullno As String
                Dim docid As Integer

                docid = xmlMgr.ValNum("docid")
                cc = xmlMgr.ValStr("cc")
                docno = xmlMgr.ValStr("docno")
                kd = xmlMgr.ValStr("kd")
                ' Example: cc "AB", docno "123" and kd "X" give "AB 123 X".
                fullno = cc + " " + docno + " " + kd
                m_docNoDict.Add(docid, fullno)
                xmlMgr.MoveNext()
            End While

            xmlMgr.SetTable("user")
            m_userDict = New Dictionary(Of Int64, SipUser)
            While Not xmlMgr.EOF
                Dim usr As SipUser
                usr = New SipUser
                usr.ID = xmlMgr.ValNum("usrid")
                usr.UserName = xmlMgr.ValStr("usrnme")
                usr.PreName = xmlMgr.ValStr("prenme")
                usr.LastName = xmlMgr.ValStr("nme")
                usr.EMail = xmlMgr.ValStr("email")
                m_userDict.Add(usr.ID, usr)
                xmlMgr.MoveNext()
            End While
        End If
    End Sub

    ''' <summary>
    ''' The fields added depend on the action: UpdateLink sends usrid, action 4, title, href and
    ''' linkid; DeleteLink sends usrid, action 5 and linkid; ViewAllLinks and GetLinkDetails send
    ''' only usrid and action. Unused optional arguments keep their defaults of -1 and empty strings
    ''' but are not written.
    ''' </summary>
    Protected Shared Function CreateXML(usrId As Int32, act As Action, Optional linkId As Int32 = -1, Optional docId As Int32 = -1, Optional title As String = "", Optional href As String = "") As String
        Dim xmlMgr As New Manager()

        xmlMgr.AddTable("info")
        xmlMgr.AddField("usrid")
        xmlMgr.AddField("action")
        If act = Action.ViewLinksForDocument Or act = DocumentLinkEditor.Action.AddLink Then
            xmlMgr.AddField("docid")
        End If
        If act = DocumentLinkEditor.Action.AddLink Or act = DocumentLinkEditor.Action.UpdateLink Then
            xmlMgr.AddField("title")
            xmlMgr.AddField("href")
        End If
        If act = DocumentLinkEditor.Action.DeleteLink Or act = DocumentLinkEditor.Action.UpdateLink Then
            xmlMgr.AddField("linkid")
        End If

        ' Values are written into the single new row under the same conditions as the field list
        ' above, so the two blocks must stay in step.
        xmlMgr.AddNew()
        xmlMgr.ValStr("usrid") = usrId.ToString()
        xmlMgr.ValStr("action") = CInt(act).ToString()
        If act = Action.ViewLinksForDocument Or act = DocumentLinkEditor.Action.AddLink Then
            xmlMgr.ValStr("docid") = docId.ToString()
        End If
        If act = DocumentLinkEditor.Action.AddLink Or act = DocumentLinkEditor.Action.UpdateLink Then
            xmlMgr.ValStr("title") = title.ToString()
            xmlMgr.ValStr("href") = href.ToString()
        End If
        If act = DocumentLinkEditor.Action.DeleteLink Or act = DocumentLinkEditor.Action.UpdateLink Then
            xmlMgr.ValStr("linkid") = linkId.ToString()
        End If

        Return xmlMgr.Source
    End Function

    Protected Function ParseXML(xmlResult As String) As DocumentLink()
        Dim linkList As List(Of DocumentLink)
        Dim xmlMgr As Manager

        linkList = New List(Of DocumentLink)()
        xmlMgr = New Manager(xmlResult)
        ' An invalid reply gives an empty array rather than an error.
        If xmlMgr.IsValid Then
            xmlMgr.SetTable("DocumentLink")
            While Not xmlMgr.EOF
                Dim id, docId As Integer
                Dim crusr, lastmodusr As Int64
                Dim crdate, lastmoddate As Date
                id = xmlMgr.ValNum("id")
                docId = xmlMgr.ValNum("docid")
                crusr = xmlMgr.ValNum("crusr")
                lastmodusr = xmlMgr.ValNum("lmodusr")
                crdate = xmlMgr.ValDate("crtme")
                lastmoddate = xmlMgr.ValDate("lmodtme")
                Dim link As DocumentLink
                ' Title and Link are set through their properties, so their length limits apply
                ' here, and a server title over 1000 characters throws.
                link = New DocumentLink(id, Me, crusr, lastmodusr, crdate, lastmoddate)
                link.DocId = docId
                link.Title = xmlMgr.ValStr("title")
                link.Link = xmlMgr.ValStr("dest")
                linkList.Add(link)
                xmlMgr.MoveNext()
            End While
        End If
        Return linkList.ToArray()
    End Function

    Protected Sub CheckUsrId()
        If m_userId <= 0 Then
            Throw New InvalidOperationException("Invalid UserId " & m_userId.ToString() & " (UserId not set?)")
        End If
    End Sub
End Class
