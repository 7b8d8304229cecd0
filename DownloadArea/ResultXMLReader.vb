''' <summary>
''' Reads server result XML into the patent lists and into per-member text, image and status
''' collections. AddPatents fills memberList (member id to member) and patentList (family id, then
''' member id, to member) from the Result and Miss tables, giving each row a running rank. It then
''' runs InitStatList, InitDocComment, AddFieldValues, DocLinks and FamSgt in that order over those
''' members. AddClipping, AddTitle, AddAbstract, AddImage and AddDownloadedData store texts and
''' images per member id through AddFullTextToList and AddImageToList, which also set the matching
''' flag in memberDataStatList. Most loops check the ThreadAbortList for their own abort type and
''' return early, keeping whatever was added so far.
''' </summary>
Public Class ResultXMLReader

    ''' <summary>
    ''' rankCount is ByRef and continues from the caller's value, and each row raises it by one
    ''' before use. For example, starting at 0 with three Result rows gives ranks 1, 2 and 3, and a
    ''' following Miss row gets 4. rankMemIdList.Add throws on a rank that is already a key, so the
    ''' passed rankCount must be above every key it holds.
    ''' </summary>
    Public Shared Sub AddPatents(ByRef inObjXmlData As Object, ByRef patentList As PatentList, ByRef memberList As PatentMemberList, ByRef rankMemIdList As Dictionary(Of Long, Long), ByRef rankCount As Long, ByVal thAbortLst As ThreadAbortList)
        ' The Object is converted implicitly to a Manager; any other object type throws an
        ' InvalidCastException here.
        Dim x As IxsaLix.Data.XML.Manager = inObjXmlData
        Dim pat As New PatentMember

        If thAbortLst.Contains(ThreadAbortType.pat) Then
            Exit Sub
        End If

        ' SetTable selects the named table. The loop runs only when it returns True, reading one
        ' row per MoveNext until EOF.
        If x.SetTable("Result") Then
            Do Until x.EOF

                If thAbortLst.Contains(ThreadAbortType.pat) Then
                    Exit Sub
                End If

                rankCount += 1

                pat = New PatentMember
                pat.FamId = x.ValNum("famId")
                pat.MemId = x.ValNum("memId")
                pat.DocId = x.ValNum("docId")
                pat.AppCC = x.ValStr("CC")
                pat.AppNo = x.ValStr("muan")
                pat.CC = x.ValStr("CC")
                pat.DocNo = x.ValStr("DocNo")
                pat.KD = x.ValStr("KD")
                pat.Title = x.ValStr("muTitle")
                pat.StrFiled = x.ValStr("muFiled")
                pat.Applicant = x.ValStr("muAss")
                pat.Inventor = x.ValStr("muInv")
                pat.StrServerVersion = x.ValStr("muVSN")
                pat.LegalStatus = x.ValNum("murs")
                pat.AddStatus(PatentMember.MemberStatus.[New])
                pat.Rank = rankCount
                rankMemIdList.Add(rankCount, pat.MemId)

                ' Indexer assignment means a repeated memId replaces the earlier member. The
                ' second line needs patentList(pat.FamId) to give a member list for that family,
                ' or setting the member fails.
                memberList(pat.MemId) = pat
                patentList(pat.FamId)(pat.MemId) = pat


                x.MoveNext()
            Loop
        End If


        'Incorrect doc numbers
        If x.SetTable("Miss") Then
            Do Until x.EOF

                If thAbortLst.Contains(ThreadAbortType.pat) Then
                    Exit Sub
                End If


                rankCount += 1
                pat = New PatentMember
                ' Miss rows carry no server ids, so family, member and document ids come from
                ' three CreateKey calls plus rankCount, rankCount + 1 and rankCount + 2. Each row
                ' is flagged IsIncorrect and given empty or fixed text fields.
                pat.FamId = IxsaLix.Tools.UniqueKey.CreateKey + rankCount
                pat.MemId = IxsaLix.Tools.UniqueKey.CreateKey + rankCount + 1
                pat.DocId = IxsaLix.Tools.UniqueKey.CreateKey + rankCount + 2
                pat.CC = x.ValStr("CC")
                pat.DocNo = x.ValStr("dno").Trim
                pat.IsIncorrect = True
                pat.KD = ""
                pat.Title = ""
                pat.StrFiled = "17000101"
                pat.Applicant = ""
                pat.Inventor = ""
                pat.StrServerVersion = "17000101"
                pat.LegalStatus = 0
                pat.AddStatus(PatentMember.MemberStatus.[New])
                pat.Rank = rankCount
                rankMemIdList.Add(rankCount, pat.MemId)

                memberList(pat.MemId) = pat
                patentList(pat.FamId)(pat.MemId) = pat

                x.MoveNext()
            Loop
        End If


        If thAbortLst.Contains(ThreadAbortType.pat) Then
            Exit Sub
        End If

        ' Each of the following passes updates only members already in memberList or patentList,
        ' so they must run after both loops above.
        InitStatList(x, memberList, thAbortLst)

        If thAbortLst.Contains(ThreadAbortType.pat) Then
            Exit Sub
        End If

        InitDocComment(x, patentList, memberList, thAbortLst)

        ' There is no abort check before this call; AddFieldValues checks at its start and inside
        ' its loop.
        AddFieldValues(x, patentList, memberList, thAbortLst)

        If thAbortLst.Contains(ThreadAbortType.pat) Then
            Exit Sub
        End If

        DocLinks(x, patentList, memberList)

        If thAbortLst.Contains(ThreadAbortType.pat) Then
            Exit Sub
        End If

        FamSgt(x, patentList)

        If thAbortLst.Contains(ThreadAbortType.pat) Then
            Exit Sub
        End If

    End Sub


    ''' <summary>
    ''' For each InFamSgt row whose famId is in patentList, copies the lmod date and a User built
    ''' from usrid, usrNme, prenme and nme onto every member of that family. A later row for the
    ''' same family overwrites the values, and rows for unknown families are ignored.
    ''' </summary>
    Private Shared Sub FamSgt(ByVal x As IxsaLix.Data.XML.Manager, ByVal patentList As PatentList)

        Dim famId As Int64
        Dim tmp As PatentMemberList

        If x.SetTable("InFamSgt") Then
            Do Until x.EOF

                famId = x.ValNum("famId")

                If patentList.ContainsKey(famId) Then
                    tmp = patentList(famId)

                    For Each m As PatentMember In tmp.Values
                        m.SgtLmod = x.ValDate("lmod")
                        m.SgtLmodUsr = New IxsaLix.Types.User(x.ValNum("usrid"), x.ValStr("usrNme"))
                        m.SgtLmodUsr.PreName = x.ValStr("prenme")
                        m.SgtLmodUsr.SurName = x.ValStr("nme")
                    Next
                End If

                x.MoveNext()
            Loop
        End If


    End Sub

    ''' <summary>
    ''' Sets HasDocLinks on each member named by a memid in the DocumentLink table. Unknown ids are
    ''' skipped, and the flag is never cleared here.
    ''' </summary>
    Private Shared Sub DocLinks(ByVal x As IxsaLix.Data.XML.Manager, ByRef patentList As PatentList, ByRef memberList As PatentMemberList)

        If x.SetTable("DocumentLink") Then
            Do Until x.EOF

                If memberList.ContainsKey(x.ValNum("memid")) Then
                    memberList(x.ValNum("memid")).HasDocLinks = True
                End If

                x.MoveNext()
            Loop
        End If

    End Sub

    ''' <summary>
    ''' Takes additional field data from a server call through the intern proxy (by user id and the
    ''' document ids in memberList) when that proxy is in use, or otherwise from x. Each entry is
    ''' appended to the AddFldData of the member with its MemId; entries for other members are
    ''' dropped.
    ''' </summary>
    Private Shared Sub AddFieldValues(ByVal x As IxsaLix.Data.XML.Manager, ByRef patentList As PatentList, ByRef memberList As PatentMemberList, ByVal thAbortLst As ThreadAbortList)

        If thAbortLst.Contains(ThreadAbortType.pat) Then
            Exit Sub
        End If

        Dim infld As New SipServerComm.InAdditionalField(MeGlob.Glob.Server.SimpleItf)
        Dim fldList As SipServerComm.AdditionalFieldDataList

        fldList = infld.CreateFiledDataList(x)

        If MeGlob.Glob.Server.SimpleItf.UseInternProxy(SipServerComm.ServerObject.Type.inAdditionalfieldValue) Then
            fldList = infld.GetFieldData(DirectCast(MeGlob.Glob.User, IxsaLix.Types.KeyNameType).Id, memberList.GetDocIds, 0)
        Else
            fldList = infld.CreateFiledDataList(x)
        End If

        For Each actFld As SipServerComm.AdditionalFieldData In fldList
            If thAbortLst.Contains(ThreadAbortType.pat) Then
                Exit Sub
            End If
            If memberList.ContainsKey(actFld.MemId) Then
                memberList(actFld.MemId).AddFldData.Add(actFld)
            End If
            If thAbortLst.Contains(ThreadAbortType.pat) Then
                Exit Sub
            End If
        Next



    End Sub


    ''' <summary>
    ''' Builds the comment status list either from a second XML fetched through the intern proxy or
    ''' from x itself. For each DocCommentList row it sets the member's DocStatus, and raises the
    ''' family's FamMaxDocStatus when the row value is higher. Rows whose famId or statId is unknown
    ''' are skipped.
    ''' </summary>
    Private Shared Sub InitDocComment(ByVal x As IxsaLix.Data.XML.Manager, ByRef patentList As PatentList, ByRef memberList As PatentMemberList, ByVal thAbortLst As ThreadAbortList)

        Dim cmtMan As SipServerComm.ServerDocComment
        Dim cmtStatList As SipServerComm.DocCmtStatusList = Nothing
        Dim docId As Int64
        Dim famId As Int64
        Dim memId As Int64
        Dim statId As Int64
        Dim statVal As Int64
        Dim xm As IxsaLix.Data.XML.Manager = Nothing
        Dim xmldat As String


        If thAbortLst.Contains(ThreadAbortType.pat) Then
            Exit Sub
        End If

        If MeGlob.Glob.Server.SimpleItf.UseInternProxy(SipServerComm.ServerObject.Type.inDocComment) Then
            cmtMan = New SipServerComm.ServerDocComment(MeGlob.Glob.Server.SimpleItf)
            xmldat = cmtMan.GetCmtStatForResultList(memberList.GetDocIds, DirectCast(MeGlob.Glob.User, IxsaLix.Types.KeyNameType).Id)
            xm = New IxsaLix.Data.XML.Manager(xmldat)
            cmtStatList = SipServerComm.ServerDocComment.CreateCmtStatusListFromXML(xm)
        Else
            cmtStatList = SipServerComm.ServerDocComment.CreateCmtStatusListFromXML(x)
            ' xm is the same manager as x here, so the table selection below also changes x's
            ' current table.
            xm = x
        End If

        If xm.SetTable("DocCommentList") Then
            Do Until xm.EOF = True

                docId = 0
                famId = 0
                memId = 0
                statId = 0
                statVal = 0

                memId = xm.ValNum("memId")
                famId = xm.ValNum("famId")
                statId = xm.ValNum("statId")
                statVal = xm.ValNum("val")

                If thAbortLst.Contains(ThreadAbortType.pat) Then
                    Exit Sub
                End If

                If patentList.ContainsKey(famId) And cmtStatList.ContainsKey(statId) Then

                    With patentList(famId)

                        ' Example: with a family maximum whose Value is 2, a row with val 5 makes
                        ' that row's status the new maximum, while a row with val 1 leaves it as
                        ' it is.
                        If .FamMaxDocStatus.Value < statVal Then
                            .FamMaxDocStatus = cmtStatList(statId)
                        End If

                        If .ContainsKey(memId) Then
                            .Item(memId).DocStatus = cmtStatList(statId)
                        End If

                    End With

                End If

                If thAbortLst.Contains(ThreadAbortType.pat) Then
                    Exit Sub
                End If

                xm.MoveNext()
            Loop
        End If
    End Sub

    ''' <summary>
    ''' Adds each statList status to its member and reports it through AddMemStat. It then reports
    ''' status 0 for every member in memberList that had no statList row. That second pass runs only
    ''' when the statList table exists.
    ''' </summary>
    Private Shared Sub InitStatList(ByVal x As IxsaLix.Data.XML.Manager, ByRef memberList As PatentMemberList, ByVal thAbortLst As ThreadAbortList)

        ' sl records the member ids that received a status, so the second pass can find the
        ' members that had none.
        Dim sl As New List(Of Int64)
        Dim memId As Int64
        Dim stat As Int64

        If thAbortLst.Contains(ThreadAbortType.pat) Then
            Exit Sub
        End If

        If x.SetTable("statList") Then
            Do Until x.EOF


                If thAbortLst.Contains(ThreadAbortType.pat) Then
                    Exit Sub
                End If

                memId = x.ValNum("memId")
                stat = x.ValNum("stat")

                If memberList.ContainsKey(memId) Then
                    sl.Add(memId)
                    ' A member with several statList rows gets AddStatus and AddMemStat once per
                    ' row.
                    memberList(memId).AddStatus(stat)
                    MeGlob.Glob.Server.AddMemStat(memId, stat, True)
                End If

                x.MoveNext()
            Loop

            For Each ml As Int64 In memberList.Keys
                If thAbortLst.Contains(ThreadAbortType.pat) Then
                    Exit Sub
                End If
                If Not sl.Contains(ml) Then
                    MeGlob.Glob.Server.AddMemStat(ml, 0, True)
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Stores the text of each occurence row as the clipping (code 3) of its memid. It stops at the
    ''' next check once a clip abort is listed.
    ''' </summary>
    Public Shared Sub AddClipping(ByRef inObjXmlData As Object, ByRef clippingList As Dictionary(Of Long, String), ByRef memberDataStatList As MemberDataStatusList, ByVal thAbortLst As ThreadAbortList)
        Dim x As IxsaLix.Data.XML.Manager = inObjXmlData
        Dim lst_memid As Int64 = 0
        Dim lst_ft As String = ""

        If x.SetTable("occurence") Then
            Do Until x.EOF

                If thAbortLst.Contains(ThreadAbortType.clip) Then
                    Exit Sub
                End If

                AddFullTextToList(x.ValNum("memid"), x.ValStr("txt"), 3, clippingList, memberDataStatList)

                If thAbortLst.Contains(ThreadAbortType.clip) Then
                    Exit Sub
                End If

                x.MoveNext()
            Loop
        End If

    End Sub

    ''' <summary>
    ''' Stores the text of each Title row as the title (code 1) of its memid, stopping on a tit
    ''' abort.
    ''' </summary>
    Public Shared Sub AddTitle(ByRef inObjXmlData As Object, ByRef titleList As Dictionary(Of Long, String), ByRef memberDataStatList As MemberDataStatusList, ByVal thAbortLst As ThreadAbortList)
        Dim x As IxsaLix.Data.XML.Manager = inObjXmlData
        Dim lst_memid As Int64 = 0
        Dim lst_ft As String = ""

        If x.SetTable("Title") Then
            Do Until x.EOF
                If thAbortLst.Contains(ThreadAbortType.tit) Then
                    Exit Sub
                End If
                AddFullTextToList(x.ValNum("memid"), x.ValStr("title"), 1, titleList, memberDataStatList)
                If thAbortLst.Contains(ThreadAbortType.tit) Then
                    Exit Sub
                End If
                x.MoveNext()
            Loop
        End If

    End Sub

    ''' <summary>
    ''' Stores the text of each Abstract row as the abstract (code 2) of its memid, stopping on an
    ''' abst abort.
    ''' </summary>
    Public Shared Sub AddAbstract(ByRef inObjXmlData As Object, ByRef abstractList As Dictionary(Of Long, String), ByRef memberDataStatList As MemberDataStatusList, ByVal thAbortLst As ThreadAbortList)
        Dim x As IxsaLix.Data.XML.Manager = inObjXmlData
        Dim lst_memid As Int64 = 0
        Dim lst_ft As String = ""

        If x.SetTable("Abstract") Then
            Do Until x.EOF

                If thAbortLst.Contains(ThreadAbortType.abst) Then
                    Exit Sub
                End If

                AddFullTextToList(x.ValNum("memid"), x.ValStr("abst"), 2, abstractList, memberDataStatList)

                If thAbortLst.Contains(ThreadAbortType.abst) Then
                    Exit Sub
                End If

                x.MoveNext()
            Loop
        End If

    End Sub

    ''' <summary>
    ''' Decodes the base64 image text of each Images row and stores it per memid. Because
    ''' AddImageToList keeps the first image stored for a member, a second row for the same memid is
    ''' dropped.
    ''' </summary>
    Public Shared Sub AddImage(ByRef inObjXmlData As Object, ByRef imageList As Dictionary(Of Long, Image), ByRef memberDataStatList As MemberDataStatusList, ByVal thAbortLst As ThreadAbortList)
        Dim x As IxsaLix.Data.XML.Manager = inObjXmlData
        Dim img As Image = Nothing

        If x.SetTable("Images") Then
            Do Until x.EOF

                If thAbortLst.Contains(ThreadAbortType.img) Then
                    Exit Sub
                End If

                img = ResultListImage.ImageFromBase64(x.ValStr("image"))
                AddImageToList(x.ValNum("memid"), img, imageList, memberDataStatList)

                If thAbortLst.Contains(ThreadAbortType.img) Then
                    Exit Sub
                End If

                x.MoveNext()
            Loop
        End If

    End Sub


    ''' <summary>
    ''' Whitespace-only text is ignored, leaving any earlier entry and flag unchanged; a Nothing
    ''' text throws at Trim. Otherwise XML tags are stripped and the text replaces any earlier text
    ''' for memId. memberDataStatList(memId) must yield an entry for the flag to be set. A code
    ''' outside 1 to 4 sets no flag.
    ''' </summary>
    Private Shared Sub AddFullTextToList(ByVal memId As Int64, ByVal ft As String, ByVal t As Int64, ByVal ftList As Dictionary(Of Long, String), ByRef memberDataStatList As MemberDataStatusList)
        '1 = title     ,2 = abstract, 3 = clipping, 4 = family comment

        If ft.Trim.Length = 0 Then
            Exit Sub
        End If

        ft = IxsaLix.Data.XML.EntityConverter.RemoveXMLTags(ft)
        ' Each $ becomes an RTF paragraph break; for example, a$b is stored as a\par b.
        ft = ft.Replace("$", "\par ")
        ' Removing first lets a repeated memId replace its text, where Dictionary.Add alone would
        ' throw.
        If ftList.ContainsKey(memId) Then
            ftList.Remove(memId)
        End If

        ftList.Add(memId, ft)

        If t = 1 Then
            memberDataStatList(memId).Title = True
        ElseIf t = 2 Then
            memberDataStatList(memId).Abstract = True
        ElseIf t = 3 Then
            memberDataStatList(memId).Clipping = True
        ElseIf t = 4 Then
            memberDataStatList(memId).FamCmt = True
        End If

    End Sub

    ''' <summary>
    ''' Unlike texts, an image already stored for memId is kept and the new one is dropped, but the
    ''' Image flag is set either way.
    ''' </summary>
    Private Shared Sub AddImageToList(ByVal memId As Int64, ByVal img As Image, ByVal imageList As Dictionary(Of Long, Image), ByRef memberDataStatList As MemberDataStatusList)
        If imageList.ContainsKey(memId) = False Then
            imageList.Add(memId, img)
        End If
        memberDataStatList(memId).Image = True
    End Sub

    ''' <summary>
    ''' For each downloaded document, tests each flag of its Parameter on its own. When a flag is
    ''' set and Values holds an entry under it, the image, title, abstract or family comment is
    ''' stored through the shared helpers. A flag without a value is skipped.
    ''' </summary>
    Public Shared Sub AddDownloadedData(ByVal dd() As DocDataDownload.Document, ByVal imageList As Dictionary(Of Long, Image), ByRef titleList As Dictionary(Of Long, String), ByRef abstractList As Dictionary(Of Long, String), ByRef famCmtList As Dictionary(Of Long, String), ByRef memberDataStatList As MemberDataStatusList)

        Dim isTitle As Boolean
        Dim isAbst As Boolean
        Dim isFmcmt As Boolean
        Dim isImg As Boolean

        Dim ffe As DocDataDownload.FullTextValue
        Dim ptr As DocDataDownload.DownloadParameter
        Dim img As DocDataDownload.ImageValue
        Dim cv As DocDataDownload.CommentValue
        Dim dopt As DocDataDownload.DownloadParameter

        For Each ddd As DocDataDownload.Document In dd

            ' Bitwise test: a Parameter of Title Or Image sets isTitle and isImg and leaves isAbst
            ' and isFmcmt False.
            isTitle = ((ddd.Parameter And DocDataDownload.DownloadParameter.Title) = DocDataDownload.DownloadParameter.Title)
            isAbst = ((ddd.Parameter And DocDataDownload.DownloadParameter.Abstract) = DocDataDownload.DownloadParameter.Abstract)
            isFmcmt = ((ddd.Parameter And DocDataDownload.DownloadParameter.FamilyCmt) = DocDataDownload.DownloadParameter.FamilyCmt)
            isImg = ((ddd.Parameter And DocDataDownload.DownloadParameter.Image) = DocDataDownload.DownloadParameter.Image)

            If isImg = True Then
                If ddd.Values.ContainsKey(DocDataDownload.DownloadParameter.Image) Then
                    img = ddd.Values(DocDataDownload.DownloadParameter.Image)
                    AddImageToList(ddd.MemId, img.Image, imageList, memberDataStatList)
                End If
            End If

            If isTitle = True Then
                ' When both Title and Abstract are flagged, the title is stored here and the
                ' abstract of that document is read in its own step below.
                ptr = DocDataDownload.DownloadParameter.Title

                If ddd.Values.ContainsKey(ptr) Then
                    ffe = ddd.Values(ptr)
                    AddFullTextToList(ddd.MemId, ffe.Text, 1, titleList, memberDataStatList)

                End If

            End If

            If isAbst = True Then
                ptr = DocDataDownload.DownloadParameter.Abstract
                If ddd.Values.ContainsKey(ptr) Then
                    ffe = ddd.Values(ptr)
                    AddFullTextToList(ddd.MemId, ffe.Text, 2, abstractList, memberDataStatList)
                End If
            End If

            If isFmcmt = True Then
                dopt = DocDataDownload.DownloadParameter.FamilyCmt
                If ddd.Values.ContainsKey(dopt) Then
                    cv = ddd.Values(dopt)
                    ' Family comments use code 4, which sets the FamCmt flag.
                    AddFullTextToList(ddd.MemId, cv.Comment, 4, famCmtList, memberDataStatList)
                End If
            End If

        Next
    End Sub


End Class
