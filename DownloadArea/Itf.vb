' Serves as the surface through which a host application drives the download area. It fills the
' shared Glob state with the current user, licence flags, paths and a set of forms and managers.
' It then offers search, upload, citation, patent download and full-text download on top of that
' state. Init must run first: it sets initDone, and until it has succeeded SearchCitation,
' ShowDialog and UploadMember throw SipNotInitializedException. DownloadMem and DownloadFullText
' each put a new progress form and dialog into the instance fields, and the Action handler reads
' those fields back while the download runs.
Imports VB = Microsoft.VisualBasic
Imports DownloadArea.MeGlob

Public Class Itf
    ''' <summary>
    ''' Hold the progress form and dialog of the most recent download. SetMemListToDownload reads
    ''' the form's IsNetLoad, IsUpdate and ForceDownload flags back from here, so these must be
    ''' assigned before the dialog starts downloading.
    ''' </summary>
    Private dwnldProgressForm As FormDownloadProgress = Nothing
    Private dwnldProgressDialog As DownloadProgressDialog = Nothing
    ''' <summary>
    ''' Becomes True only when Init gets through its Try block without an exception; CheckInitDone
    ''' guards the dialog-showing entry points on it.
    ''' </summary>
    Private initDone As Boolean = False

    Public Sub New()
    End Sub

    Public Sub SetInavHandle(ByVal inHandle As Integer)
        Glob.INavForm.SetHandle(inHandle)
    End Sub

    ''' <summary>
    ''' Builds a user from flat arguments, so a host that passes plain values can still supply one.
    ''' Besides filling the object, it sets one licence flag on the shared LicenceInfo according to
    ''' licType.
    ''' </summary>
    Public Function CreateUserObject(ByVal inUserId As Long, _
                                      ByVal inName As String, _
                                      ByVal inPreName As String, _
                                      ByVal inSurName As String, _
                                      ByVal inEmail As String, _
                                      ByVal inPassword As String, _
                                      ByVal inTreeId As Long, _
                                      ByVal inSuperAdmin As Long, _
                                      ByVal licType As Integer) As Object
        Dim usrObj As IxsaLix.Types.User = New IxsaLix.Types.User
        With usrObj
            .Id = inUserId
            .Name = inName
            .PreName = inPreName
            .SurName = inSurName
            .Email = inEmail
            .PW = inPassword
            .TreeId = inTreeId
            .License = licType
            ' The single-line If chain sets one flag per call: 4 gives standard, 16 professional,
            ' 32 premium and 1024 portable. Any other value, for example 8, falls through to
            ' IsViewer.
            If licType = 4 Then LicenceInfo.LicenceInfo.IsStandard = True Else If licType = 16 Then LicenceInfo.LicenceInfo.IsProfessional = True Else If licType = 32 Then LicenceInfo.LicenceInfo.IsPremium = True Else If licType = 1024 Then LicenceInfo.LicenceInfo.IsPortable = True Else LicenceInfo.LicenceInfo.IsViewer = True

            ' Any positive value counts as super admin; zero or a negative value does not.
            If inSuperAdmin > 0 Then .IsSuperAdmin = True Else .IsSuperAdmin = False
        End With

        Return usrObj
    End Function
    Public Sub InitUser(ByVal inUserId As Long, _
                        ByVal inName As String, _
                        ByVal inPreName As String, _
                        ByVal inSurName As String, _
                        ByVal inEmail As String, _
                        ByVal inPassword As String, _
                        ByVal inTreeId As Long, _
                        ByVal inSuperAdmin As Long, _
                        ByVal licType As Integer)
        ' Stores the built user globally. Init must afterwards be called with userSet True,
        ' otherwise it replaces this user with its own inUser argument.
        Glob.User = CreateUserObject(inUserId, inName, inPreName, inSurName, inEmail, inPassword, inTreeId, inSuperAdmin, licType)
    End Sub

    Public Sub InitLicense(ByVal srch As Boolean, _
       ByVal dwnld As Boolean, _
       ByVal lsDwnld As Boolean, _
       ByVal srchValid As DateTime, _
       ByVal dwnldValid As DateTime, _
       ByVal lsValid As DateTime)
        ' Copies the search, download and legal-status switches and their validity dates onto
        ' whatever Glob.User holds, so InitUser or Init must have set the user first.
        Glob.User.DownloadActive = dwnld
        Glob.User.SearchActive = srch
        Glob.User.LSActive = lsDwnld
        Glob.User.DownloadValid = dwnldValid
        Glob.User.SearchValid = srchValid
        Glob.User.LSValid = lsValid
    End Sub

    Public Property InavOpenPath() As String
        Get
            Return Glob.InavOpenPath
        End Get
        Set(ByVal value As String)
            Glob.InavOpenPath = value
        End Set
    End Property

    Public Property OrgDatabasePath() As String
        Get
            Return Glob.OrgDatabasePath
        End Get
        Set(ByVal value As String)
            Glob.OrgDatabasePath = value
        End Set
    End Property

    ''' <summary>
    ''' Sets up everything the other entry points depend on. With userSet True, a Glob.User set
    ''' earlier through InitUser is kept and inUser is ignored for the global. Only the steps inside
    ''' the Try are guarded: an exception there is logged and leaves initDone False.
    ''' </summary>
    Public Sub Init(ByVal inUser As IxsaLix.Types.User, _
                    ByVal inInavOpenPath As String, _
                    ByVal inOrgDatabasePath As String, _
                    ByVal imgDownloader As Object, _
                    Optional ByVal userSet As Boolean = False)
        Dim iSimpl As New INavOptions.SimpleInterface
        Dim logEn As Boolean = False
        ' Options are created first, because the temp path and the install path are read from
        ' Glob.Options further down.
        Glob.Options = New SipInavOptions
        If Not userSet Then Glob.User = inUser


        ' &H400 is the same 1024 value that CreateUserObject treats as portable. With this bit
        ' set, the query parser is switched off and logging is read from an option instead of an
        ' init parameter. For example, License 1028 has the bit set and License 32 does not.
        If (Glob.User.License And &H400) = &H400 Then
            SIP.TextHighlighting.TextWCSearcher.TryUseSipQParser = False
            logEn = iSimpl.OptionBool("logging")
        Else
            SIP.TextHighlighting.TextWCSearcher.TryUseSipQParser = True
            logEn = iSimpl.InitParamBool("logging")
        End If

        ' Ensures the temp directory exists before log output is pointed at a directory.
        DeleteTempPath()
        IxsaLix.Diagnostics.Log.Active = logEn
        ' This branch tests the shared LicenceInfo flag set in CreateUserObject, not the License
        ' bit tested above. Portable runs log into the temp directory object's path; all others
        ' log into the configured temp path.
        If LicenceInfo.LicenceInfo.IsPortable Then
            IxsaLix.Diagnostics.Log.LogDirectory = (New INavOptions.TempDirectory()).Directory
        Else
            IxsaLix.Diagnostics.Log.LogDirectory = Glob.Options.TempPath
        End If

        IxsaLix.Diagnostics.Log.Write("DownloadArea::Init start")
        Try

            If LicenceInfo.LicenceInfo.IsPortable Then
                ' Portable runs read the language database from the application's base directory.
                Glob.LanguageManager.SetLanguageDatabasePath(System.AppDomain.CurrentDomain.BaseDirectory & "\Lng.db")
                SipServerComm.SipNetworkLogo.Logo.Init(inUser)
            End If

            Glob.InavInstallDir = Glob.Options.InavInstallPath
            ' Joined by plain concatenation, so InavInstallPath needs a trailing separator to give
            ' a valid icon path.
            Glob.InavShortCutIconPath = Glob.InavInstallDir + "Icons\SipLink.ico"
            Glob.InavOpenPath = inInavOpenPath
            Glob.OrgDatabasePath = inOrgDatabasePath
            ' Every form and manager is created here, before InitInternServerOptions and
            ' InitOtherComponent read Glob.Server, Glob.Search and Glob.SipPatView.
            Glob.PatentSelection = New DownloadArea.MyPatentListManager()
            Glob.FormOverView = New DownloadArea.FormMainOverView()
            Glob.FormSearchWord = New DownloadArea.FormSearchWordList()
            Glob.FormSearchHistory = New DownloadArea.FormSearchHistoryView()
            Glob.FormResSet = New DownloadArea.FormResultSet()
            Glob.FormSearchTree = New DownloadArea.FormSearchTreeView()
            Glob.FormPatentNumber = New DownloadArea.FormSearchPatentNumber()
            Glob.FormCitation = New DownloadArea.FormSearchCitation()
            Glob.SipPatView = New SipPatentView.Itf()
            Glob.Server = New DownloadArea.ServerCommunicator()
            Glob.ResultSet = New DownloadArea.ServerResultSet()
            Glob.DocComment = New CommentHistory.Itf()
            Glob.Search = New DownloadArea.SearchManager()
            Glob.OriginalPatentDownloader = New DownloadArea.DownloadOriginalPatent()
            Glob.DragDrop = New DragDropManager()
            Glob.CSVDownload = New DownloadArea.CSVDownloader()
            ' The image downloader object from the host is handed over only after the downloader
            ' that receives it exists.
            Glob.OriginalPatentDownloader.SetComObject(imgDownloader)
            Glob.DocLinkBrowser = DocumentLinkBrowser.FormDocumentLinkBrowser.GetInstance(Glob.User.Id)

            InitInternServerOptions()

            ' Creating the handle gives Invoke a window to marshal to. InitOtherComponent then
            ' runs on the overview form's thread, and an exception it raises still reaches the
            ' Catch below.
            Glob.FormOverView.CreateHandle()
            Glob.FormOverView.Invoke(New IxsaLix.Handlers.NoParameterHandler(AddressOf InitOtherComponent))

            initDone = True
            IxsaLix.Diagnostics.Log.Write("DownloadArea::Init done")
        Catch ex As Exception
            IxsaLix.Diagnostics.Log.Write("DownloadArea::Init error: " & ex.Message)
            initDone = False
        End Try
    End Sub

    Private Sub InitOtherComponent()
        ' Builds the server tree pool from the user, server options and search object. It then
        ' links the pool back into that search object so both share one pool, and finally
        ' initialises the patent view with the same options.
        Glob.PubSgtPool = New SipServerTree.Itf(Glob.User, Glob.Server.Options, Glob.Options.ExtendedInterface, Glob.Search.SearchObject)
        Glob.Search.SearchObject.ServerTreeList = Glob.PubSgtPool
        Glob.SipPatView.Init(Glob.User, Glob.Options.ExtendedInterface, Glob.Server.Options)
    End Sub

    ''' <summary>
    ''' The first character of the option string selects the server type, and the text from index 2
    ''' on is the argument. '2' gives a user server with that argument. '3' gives a local server
    ''' only when the argument names an existing file, for example '3 data.db' checks 'data.db'. An
    ''' empty string gives none, and any other leading character sets no type. The server object and
    ''' the user are set afterwards in every case.
    ''' </summary>
    Public Shared Sub InitInternServerOptions()
        Dim internServerOptionString As String = Glob.Server.Options.InternServerOption

        If internServerOptionString.Length = 0 Then
            Glob.Server.SimpleItf.SetInternServerOptions(SipServerComm.InternServerType.NONE, "")
        Else
            If internServerOptionString.StartsWith("2") Then
                Glob.Server.SimpleItf.SetInternServerOptions(SipServerComm.InternServerType.SIP_USER_SERVER, internServerOptionString.Substring(2).Trim)
            ElseIf internServerOptionString.StartsWith("3") Then
                If CheckFileExists(internServerOptionString.Substring(2).Trim()) Then

                    Glob.Server.SimpleItf.SetInternServerOptions(SipServerComm.InternServerType.LOCAL_SERVER, internServerOptionString.Substring(2).Trim)
                Else
                    Glob.Server.SimpleItf.SetInternServerOptions(SipServerComm.InternServerType.NONE, "")
                End If
            End If
        End If
        Glob.Server.SimpleItf.SetInternServerObject(New SipUserServer.Itf())
        Glob.Server.SimpleItf.SetUserInfo(Glob.User)
    End Sub

    Private Shared Function CheckFileExists(ByVal f As String) As Boolean
        ' A missing file is reported in a message box that names it, so the user can correct the
        ' options, and the caller falls back to no intern server.
        If (IO.File.Exists(f)) Then
            Return True
        Else
            MsgBox("The file '" & f & "' does not exist, please check your options.")
            Return False
        End If
    End Function

    Private Sub DeleteTempPath()
        ' Makes sure the temp directory exists; Init calls this before it chooses the log
        ' directory.
        Dim tmpDir As New INavOptions.TempDirectory()
        tmpDir.CreateDirectory()
    End Sub

    Public Function SearchCitation(ByVal inMemLst As Object, ByVal isLclSearch As Boolean, ByVal withFam As Boolean) As Boolean
        ' Passes the members as an ArrayList and the local-search and family flags through the
        ' overview form's fields, then opens it in citation-search mode; the form's dialog result
        ' is returned.
        CheckInitDone()
        Glob.FormOverView.memberToUpload = GetArrayListFromVB6Collection(inMemLst)
        Glob.FormOverView.lclSearchActive = isLclSearch
        Glob.FormOverView.citationWithFam = withFam
        Return Glob.FormOverView.ShowDialog(GlobalDeclarations.OverViewShowType.citationSearch)
    End Function

    Public ReadOnly Property LocalSearchActivated() As Boolean
        Get
            ' Reflects what the last overview dialog set; ShowDialog clears it before opening the
            ' form.
            Return Glob.LocalSearchActivated
        End Get
    End Property

    Public Function ShowDialog() As Boolean
        CheckInitDone()
        ' Cleared before the form opens, so LocalSearchActivated afterwards reflects only this
        ' dialog. If the form throws, ret keeps its default False.
        Glob.LocalSearchActivated = False

        Dim ret As Boolean
        Try
            ret = Glob.FormOverView.ShowDialog()
        Catch ex As Exception

        End Try
        Return ret

    End Function

    Private Sub CheckInitDone()
        If Not initDone Then Throw New IxsaLix.Exceptions.SipNotInitializedException
    End Sub

    Public Function UploadMember(ByVal inMemLst As Object) As Boolean
        CheckInitDone()
        ' Same hand-over as SearchCitation, but the form opens in upload mode with only the member
        ' list.
        Glob.FormOverView.memberToUpload = GetArrayListFromVB6Collection(inMemLst)
        Return Glob.FormOverView.ShowDialog(GlobalDeclarations.OverViewShowType.uploadMember)
    End Function

    ''' <summary>
    ''' Stores the family option, builds a new progress form and dialog, and starts a patent
    ''' download with an empty member list. The real list is supplied later through the SHOW_BALANCE
    ''' action. The result is the count of loaded member ids, for example 12 loaded ids gives 12, or
    ''' -1 when the download failed.
    ''' </summary>
    Public Function DownloadMem(ByVal isNetLoad As Boolean, Optional ByVal forceDwnld As Boolean = False, Optional ByVal upd As Boolean = False, Optional ByVal withFamily As Boolean = False) As Long
        Glob.Options.OptionBool("FamDwnldActive") = withFamily

        dwnldProgressForm = New FormDownloadProgress()
        dwnldProgressDialog = New DownloadProgressDialog(dwnldProgressForm)
        ' Removing before adding keeps at most one subscription of this handler on the dialog.
        RemoveHandler dwnldProgressDialog.Action, AddressOf DownloadProgress_Action
        AddHandler dwnldProgressDialog.Action, AddressOf DownloadProgress_Action

        dwnldProgressForm.IsNetLoad = isNetLoad
        dwnldProgressForm.IsUpdate = upd
        dwnldProgressForm.ForceDownload = forceDwnld
        dwnldProgressForm.Width = 400
        dwnldProgressForm.Height = 330
        dwnldProgressForm.StartPosition = FormStartPosition.CenterParent

        ' Download the patents
        Dim memList As New DownloadMemberList
        memList.IsUpdate = upd
        memList.IsNetLoad = isNetLoad
        dwnldProgressDialog.DownloadPatents(memList, _
                                            New DownloadMemberList(), _
                                            True)

        If dwnldProgressDialog.DownloadMemSuccess Then
            DownloadMem = dwnldProgressDialog.LoadedMemIds.Length
        Else
            DownloadMem = -1
        End If

    End Function

    'Action handler
    'Since it is not known which patents have to be downloaded,
    'this can only be done after the download to Tmp.db. So
    'when the Dialog asks for a list with patents to download,
    'this list must bet set here.
    Private Sub DownloadProgress_Action(ByVal t As DownloadProgressDialog.ActionType, ByRef memIds As Long())
        ' Only SHOW_BALANCE triggers work. memIds is left untouched, because the list reaches the
        ' dialog through SetDownloadLists instead.
        If t = DownloadProgressDialog.ActionType.SHOW_BALANCE Then
            SetMemListToDownload()
        End If
    End Sub

    'setListToDownload. Checks all available
    'members of the actual updated Mem.db if they are available in
    'Tmp.db. If not, the family members have to be downloaded.
    Private Sub SetMemListToDownload()
        ' Runs inside the dialog's Action event, between the download into Tmp.db and the member
        ' download, and reads its flags from dwnldProgressForm.
        Dim dbCon As New IxsaLix.Data.Database.Connector()
        Dim rs As IxsaLix.Data.Database.RecordSet = Nothing
        Dim dwnldList As New DownloadMemberList
        Dim dwnldMem As DownloadMember
        Dim dbP As New INavOptions.Registry()
        Dim dbFl As String, memDate As Date
        Dim fileKey As String = "TmpFileDb"

        dwnldList.IsNetLoad = dwnldProgressForm.IsNetLoad
        dwnldList.IsUpdate = dwnldProgressForm.IsUpdate

        dbCon.Connect(Glob.InavOpenPath)
        dbFl = dbP.GetAppDataPath
        ' Tmp.db from the application data path is attached under the alias TmpFileDb, so that one
        ' query can join its UpdMem table with the Mem table of the open database.
        dbCon.AttachDb(Glob.InavOpenPath, dbFl & "\Tmp.db", fileKey)
        ' The left join keeps every UpdMem row; members missing from Mem come back with null vsn
        ' and vsnLegStat.
        Dim sqlStr As String = "SELECT UpdMem.MemId, Mem.vsn, Mem.vsnLegStat " & _
            "FROM " & fileKey & ".UpdMem " & _
            "LEFT JOIN Mem ON UpdMem.MemId = Mem.MemId"


        If Methods.GetRecordset(dbCon, sqlStr, rs) Then
            While rs.ReadNext
                dwnldMem = New DownloadMember(rs.ValNum("MemId"))
                memDate = rs.ValDate("vsnLegStat")
                ' A legal-status version later than the Never marker allows a free legal-status
                ' update for this member.
                dwnldMem.FreeLsUpdate = memDate > DownloadMember.MemDate.Never

                ' Forced downloads add the member without setting any version. Otherwise the
                ' versions depend on LegStatActive.
                If dwnldProgressForm.ForceDownload Then
                    dwnldList.Add(dwnldMem)
                Else
                    ' With legal status active, both Version and LegStatVersion come from
                    ' vsnLegStat; without it, Version comes from vsn.
                    If Glob.Options.OptionBool("LegStatActive") Then
                        dwnldMem.Version = New DownloadMember.MemDate(rs.ValDate("vsnLegStat"))
                        dwnldMem.LegStatVersion = New DownloadMember.MemDate(rs.ValDate("vsnLegStat"))
                        dwnldList.Add(dwnldMem)
                    Else
                        dwnldMem.Version = New DownloadMember.MemDate(rs.ValDate("vsn"))
                        dwnldMem.LegStatVersion = New DownloadMember.MemDate(rs.ValDate("vsnLegStat"))
                        dwnldList.Add(dwnldMem)
                    End If
                End If
            End While
            rs.Close()
        End If

        dbCon.Close()
        ' Hands the collected list to the waiting dialog together with an empty second list; if
        ' the query failed, the first list is empty too.
        dwnldProgressDialog.SetDownloadLists(dwnldList, New DownloadMemberList)

    End Sub

    ''' <summary>
    ''' Stops at the first field marked as a sub-search. A True result makes ExecuteSearch run
    ''' through the search tree form instead of the server.
    ''' </summary>
    Private Function HasSubSearch(ByVal sObj As IxsaLix.Types.Search.Object) As Boolean
        Dim ret As Boolean = False
        Dim f As IxsaLix.Types.Search.Field
        For Each f In sObj.fields.Values
            If f.isSubSearch Then
                ret = True
                Exit For
            End If
        Next
        Return ret
    End Function

    Public Sub SetResultSave(ByVal val As Boolean)
        ' Inverts the flag, so allowing results to be saved means appending is not suppressed.
        If val Then Glob.Search.noResultAppend = False Else Glob.Search.noResultAppend = True
    End Sub

    ''' <summary>
    ''' Runs the search with appending suppressed: through the tree form when a sub-search is
    ''' present, otherwise as a standard server condition. Only when the search succeeds and
    ''' doResSetAppend is set is appending enabled, just long enough to record and save the result.
    ''' Any exception yields False.
    ''' </summary>
    Public Function ExecuteSearch(ByRef sObj As IxsaLix.Types.Search.Object, ByVal doResSetAppend As Boolean, ByRef resXml As String) As Boolean
        Dim succ As Boolean = False
        Try
            Glob.Search.noResultAppend = True
            Glob.Search.SetSObjValid(sObj)
            Glob.Search.UpdateResultList()
            If HasSubSearch(sObj) Then
                Glob.FormSearchTree.ShowForm(Glob.FormOverView, True)
                Glob.FormSearchTree.RunSearch(sObj, False, "")
                Glob.FormSearchTree.Hide()
                resXml = Glob.FormSearchTree.SearchResult
                succ = True
            Else
                succ = Glob.Server.ExecuteSearch(ConditionMaker.CreateStdCondition(sObj), resXml, False, sObj.citOptions)
            End If

            If succ And doResSetAppend Then
                Glob.Search.noResultAppend = False
                Glob.Search.SetResultInfo(resXml)
                Glob.Search.SaveSearchResultSet(sObj)
                Glob.Search.noResultAppend = True
            End If
        Catch ex As Exception
            succ = False
        End Try
        Return succ
    End Function

    Public Sub UpdateResultList()
        Glob.Search.UpdateResultList()
    End Sub

    Public Sub SaveSearch(ByRef sObj As IxsaLix.Types.Search.Object)
        Glob.Search.SaveSearch(sObj)
    End Sub

    Public Function GetSearch(ByVal sObj As IxsaLix.Types.Search.Object) As IxsaLix.Types.Search.Object
        Glob.Search.SetSObjValid(sObj)
        Return sObj
    End Function

    Public Function GetSearchList(ByVal usrId As Long) As Hashtable
        ' -9 is not positive, so this overload takes the unfiltered branch of the overload below.
        Return GetSearchList(usrId, -9)
    End Function

    Public Function GetSearchList(ByVal usrId As Long, ByVal type As Long) As Hashtable
        ' Uses a separate search area bound to a user that carries only the given id.
        Dim srchArea As New SearchArea.Itf
        Dim usr As New IxsaLix.Types.User
        usr.Id = usrId
        'InavOpenPath is necessary, too, in order to get only searches
        'having an intersecting portfolio
        srchArea.Init(False, usr, Glob.Options.SearchDbPath, Glob.InavOpenPath)

        ' Only a positive type filters the list by type; zero or a negative type returns all
        ' searches.
        If type > 0 Then
            Return srchArea.GetSearchList(usr, Glob.Options.SearchDbPath, type)
        Else
            Return srchArea.GetSearchList(usr, Glob.Options.SearchDbPath)
        End If
    End Function

    ''' <summary>
    ''' Wraps each element of the 1-based host collection as a DownloadMember, then runs the
    ''' full-text download on a new progress dialog. The dialog's Success flag is returned.
    ''' </summary>
    Public Function DownloadFullText(ByVal docLst As Object, ByVal ldAbst As Boolean, ByVal ldClm As Boolean, ByVal ldDsc As Boolean, Optional ByVal ccFltStr As String = "") As Boolean
        Dim dwnldFulltext = New DownloadClmDsc()
        Dim docs As New DownloadMemberList
        For idx As Integer = 1 To docLst.Count
            docs.Add(New DownloadMember(docLst(idx)))
        Next

        dwnldProgressForm = New FormDownloadProgress()
        dwnldProgressDialog = New DownloadProgressDialog(dwnldProgressForm)

        dwnldProgressForm.Width = 400
        dwnldProgressForm.Height = 275
        dwnldProgressForm.StartPosition = FormStartPosition.CenterParent

        dwnldProgressDialog.DownloadFullText(docs, ldAbst, ldClm, ldDsc)
        Return dwnldProgressDialog.Success
    End Function

    ''' <summary>
    ''' Copies a 1-based collection into a zero-based ArrayList. Nothing gives an empty list, so the
    ''' callers never receive Nothing.
    ''' </summary>
    Private Function GetArrayListFromVB6Collection(ByVal inCol As Object) As ArrayList
        Dim lst As New ArrayList()

        If Not inCol Is Nothing Then
            For idx As Integer = 1 To inCol.Count
                lst.Add(inCol(idx))
            Next
        End If
        Return lst
    End Function

    ''' <summary>
    ''' Adds the value under the key. Any error from Add, such as a duplicate key, is reported as
    ''' False instead of being raised.
    ''' </summary>
    Public Function AddCollection(ByVal clObj As Microsoft.VisualBasic.Collection, ByVal keyStr As String, ByVal val As Object) As Boolean

        On Error GoTo endErr
        clObj.Add(val, keyStr)
        Return True
endErr:
        Return False
    End Function

End Class
