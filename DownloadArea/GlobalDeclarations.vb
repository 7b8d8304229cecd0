' Gathers the download area's application-wide state for use through MeGlob.Glob. It holds
' references to forms, views, the server and search services (assigned by other code), the options
' and language managers, and cached button and status images. Two helpers are built lazily and
' attach to existing UI: DownloadProgress adds a hidden download page to Glob.ResultList, and
' SearchHistory is created on Glob.FormOverView's thread. So both references must be assigned
' before either helper is first read.
Imports SipServerTree
Imports SearchArea
Imports SyntaxHighlighting
Imports SipPatentView
Imports CommentHistory
Imports DocumentLinkBrowser

Imports INavOptions
Imports TextFormatting

Imports SipServerComm
Imports InGlobSearch
Imports ResultList

Imports ApplicantClass
Imports SIPGraphicalAnalyse
Imports InExport
Imports System.Drawing

Imports LicenceInfo

Public Class GlobalDeclarations
    'OBJECT REFERENCES
    Public INavForm As New INavWindow
    
    ''' <summary>
    ''' These references start as Nothing and are filled in by other code; ResultList and
    ''' FormOverView must be set before DownloadProgress or SearchHistory is read.
    ''' </summary>
    Public FormOverView As FormMainOverView
    Public FormSearchWord As FormSearchWordList
    Public FormResSet As FormResultSet
    Public FormSearchHistory As FormSearchHistoryView
    Public FormSearchTree As FormSearchTreeView
    Public FormPatentNumber As FormSearchPatentNumber
    Public FormCitation As FormSearchCitation

    Public SipPatView As SipPatentView.Itf
    Public StartPage As DownloadAreaStartPage
    Public ResultList As SipResultList
    Public DocComment As CommentHistory.Itf

    Public Search As SearchManager
    Public Server As ServerCommunicator
    Public User As IxsaLix.Types.User
    Public LanguageManager As New LngSelect.Itf
    ''' <summary>
    ''' Field initializers run in declaration order, so LanguageManager already exists when this
    ''' wrapper is built around it; reversing the two lines would pass Nothing.
    ''' </summary>
    Public ExtendedLanguge As New LngSelect.ExtendedInterface(LanguageManager)
    
    Public ResultSet As ServerResultSet

    Public OriginalPatentDownloader As DownloadOriginalPatent
    Public InavOpenPath As String
    Public InavInstallDir As String
    Public InavShortCutIconPath As String
    Public OrgDatabasePath As String
    Public DragDrop As DragDropManager
    Public PatentSelection As MyPatentListManager
    Public CSVDownload As CSVDownloader
    Public NoPictureImage As Drawing.Image

    Public Options As SipInavOptions
    Public FirstRun As Boolean = True
    Public LocalSearchActivated As Boolean = False
    Public PubSgtPool As SipServerTree.Itf
    Public DocLinkBrowser As FormDocumentLinkBrowser
    Public TopIpc As TopIpcClasses.Itf
    Public TopApp As TopApplicants.Itf
    Public frmAnalyse As FormAnalyse
    Public grphcAnalyse As SIPGraphicalAnalyse.Itf
    Public Analyse As ChartCreator.Itf

    'BUTTON IMAGES
    Public PdfImage As Image = My.Resources.PDF_20.Clone
    Public DocLnkImage As Image = My.Resources.File_20.Clone
    Public DocLnkImageLight As Image = My.Resources.File_Light_20.Clone

#Region "Landingshits"
    ''' <summary>
    ''' Only this initializer sets the field, so FIRST_RES_CNT always returns 50.
    ''' </summary>
    Private firstResultCount As Int64 = 50

    Public ReadOnly Property FIRST_RES_CNT As Int64
        Get
            Return firstResultCount
        End Get
    End Property

#End Region

#Region "Begin DownloadProgrssDialog"
    Private resListDownloadPage As ResultListDownloadDialolg = Nothing
    Private resListDownloadProgress As DownloadProgressDialog

    ''' <summary>
    ''' Built on first read: the page is created hidden and filling its parent, added to ResultList
    ''' unless already there, then wrapped by the dialog; later reads return the same dialog.
    ''' </summary>
    Public ReadOnly Property DownloadProgress As DownloadProgressDialog
        Get
            If (resListDownloadPage Is Nothing) Then
                resListDownloadPage = New ResultListDownloadDialolg
                CType(resListDownloadPage, Control).Visible = False
                resListDownloadPage.Dock = DockStyle.Fill

                If (Not (Glob.ResultList.Controls.Contains(resListDownloadPage))) Then
                    AddDownloadPage()
                End If
            End If
            If (resListDownloadProgress Is Nothing) Then
                resListDownloadProgress = New DownloadProgressDialog(resListDownloadPage)
            End If

            Return resListDownloadProgress
        End Get
    End Property

    ''' <summary>
    ''' Controls must be added on the thread that owns ResultList, so off that thread Invoke runs
    ''' the add there and waits for it to finish.
    ''' </summary>
    Private Sub AddDownloadPage()
        If (Glob.ResultList.InvokeRequired) Then
            Glob.ResultList.Invoke(New IxsaLix.Handlers.OneParameterHandler(AddressOf Glob.ResultList.Controls.Add), resListDownloadPage)
        Else
            Glob.ResultList.Controls.Add(resListDownloadPage)
        End If
        
    End Sub

#End Region

#Region "Begin Resultlist SearchHistory"
    Private meSearchHistory As SearchHistoryManager

    Private mLsImgLst As New Generic.Dictionary(Of LSType, Drawing.Image)
    Private mLsPicLock As New Object
    ''' <summary>
    ''' Caches one icon per legal-status type. The lock covers the check-then-add, so concurrent
    ''' first calls never add the same key twice. NotSpecified and any unlisted type both get the
    ''' not-specified icon.
    ''' </summary>
    Public Function GetLSImage(ByVal ls As SipServerComm.LSType) As Drawing.Image
        SyncLock mLsPicLock
            If Not mLsImgLst.ContainsKey(ls) Then
                Select Case ls
                    Case LSType.NotSpecified
                        mLsImgLst.Add(ls, My.Resources.RS_NotSpec_20)
                    Case LSType.Granted
                        mLsImgLst.Add(ls, My.Resources.RS_Granted_20)
                    Case LSType.Published
                        mLsImgLst.Add(ls, My.Resources.RS_Published_20)
                    Case LSType.Utility
                        mLsImgLst.Add(ls, My.Resources.RS_Utility_20)
                    Case LSType.Dead
                        mLsImgLst.Add(ls, My.Resources.RS_Dead_20)
                    Case Else
                        mLsImgLst.Add(ls, My.Resources.RS_NotSpec_20)
                End Select
            End If
            Return mLsImgLst.Item(ls)
        End SyncLock
    End Function
    Public ReadOnly Property SearchHistory() As SearchHistoryManager
        Get
            If meSearchHistory Is Nothing Then
                InitSearchHistory()
            End If
            Return meSearchHistory
        End Get
    End Property

    Private Sub InitSearchHistory()
        ' Invoke runs creation and Init on FormOverView's UI thread and blocks until done, so the
        ' getter then returns the new manager; FormOverView needs a created handle for Invoke to
        ' work.
        MeGlob.Glob.FormOverView.Invoke(New IxsaLix.Handlers.NoParameterHandler(AddressOf INVOKE_InitSearchHistory))
    End Sub

    Private Sub INVOKE_InitSearchHistory()
        meSearchHistory = New SearchHistoryManager
        meSearchHistory.Init()
    End Sub
#End Region

    'INTERACTION
    Public Enum OverViewShowType
        uploadMember = 1
        citationSearch = 2
    End Enum

    ''' <summary>
    ''' Default property: Glob(id) returns LanguageManager's text for that id.
    ''' </summary>
    Default Public ReadOnly Property Language(ByVal id As Integer) As String
        Get
            Return LanguageManager.GetTxt(id)
        End Get
    End Property

    Public ReadOnly Property DatabasePassword As String
        Get
            Dim rsult As String = "<DATABASE_PASSWORD>"

            Return rsult
        End Get
    End Property
End Class
