' Serves full text for a fixed set of documents from an in-memory cache. The constructor creates
' one empty entry per document id. Download fetches title, abstract, claims and description with
' their original languages from the server and fills those entries. The base class reads an entry
' by calling LoadFulltext and then the overridden properties, which all return text from the entry
' selected last. Download must run before LoadFulltext, otherwise every property returns an empty
' string.
Imports DownloadArea.MeGlob

Public Class KeyWordsFullTextLoader
    Inherits SipServerComm.FullTextLoader

    ''' <summary>
    ''' Keyed by document id, with one entry for each id passed to the constructor; Download fills
    ''' these entries in place.
    ''' </summary>
    Private mFtValues As New Dictionary(Of Long, FTValue)
    ''' <summary>
    ''' Entry that the properties read; it starts as an empty entry for id 0 until LoadFulltext
    ''' selects another.
    ''' </summary>
    Private mActFtValue As New FTValue(0)

    ''' <summary>
    ''' Holds the four texts and their original-language codes for one document; all of them stay
    ''' empty until Download fills them.
    ''' </summary>
    Private Class FTValue
        Public DocId As Long = 0
        Public Title As String = ""
        Public Abstract As String = ""
        Public Claims As String = ""
        Public Desctiption As String = ""
        Public TitleLG As String = ""
        Public AbstractLG As String = ""
        Public ClaimsLG As String = ""
        Public DesctiptionLG As String = ""

        Public Sub New(ByVal inDocId As Long)
            Me.DocId = inDocId
        End Sub

        Public Sub New(ByVal inDocId As Long, ByVal t As String, ByVal a As String, ByVal c As String, ByVal d As String, ByVal tLg As String, ByVal aLg As String, ByVal cLg As String, ByVal dLg As String)
            Me.DocId = inDocId
            Title = t
            Abstract = a
            Claims = c
            Desctiption = d
            TitleLG = tLg
            AbstractLG = aLg
            ClaimsLG = cLg
            DesctiptionLG = dLg
        End Sub

    End Class


    ''' <summary>
    ''' Dictionary.Add throws on a repeated id, so each id may appear only once in docIds.
    ''' </summary>
    Public Sub New(ByVal docIds As Integer())
        For Each docId As Integer In docIds
            mFtValues.Add(docId, New FTValue(docId))
        Next
    End Sub

    ' Überschrieben in BaseClass
    Public Overrides Sub LoadFulltext(ByVal docId As Integer)
        ' An unknown id selects a new empty entry that is not stored, so all its properties return
        ' empty strings.
        If mFtValues.ContainsKey(docId) Then
            mActFtValue = mFtValues(docId)
        Else
            mActFtValue = New FTValue(docId)
        End If
    End Sub

    '' Überschrieben in BaseClass
    Public Overrides ReadOnly Property AbstactLng() As String
        Get
            Return mActFtValue.AbstractLG
        End Get
    End Property

    ' Überschrieben in BaseClass
    Public Overrides ReadOnly Property [Abstract]() As String
        Get
            Return mActFtValue.Abstract
        End Get
    End Property

    ' Überschrieben in BaseClass
    Public Overrides ReadOnly Property Claim() As String
        Get
            Return mActFtValue.Claims
        End Get
    End Property

    ' Überschrieben in BaseClass
    Public Overrides ReadOnly Property ClaimLng() As String
        Get
            Return mActFtValue.ClaimsLG
        End Get
    End Property

    ' Überschrieben in BaseClass
    Public Overrides ReadOnly Property Description() As String
        Get
            Return mActFtValue.Desctiption
        End Get
    End Property

    ' Überschrieben in BaseClass
    Public Overrides ReadOnly Property DescriptionLng() As String
        Get
            Return mActFtValue.DesctiptionLG
        End Get
    End Property

    ' Überschrieben in BaseClass
    Public Overrides ReadOnly Property Title() As String
        Get
            Return mActFtValue.Title
        End Get
    End Property

    ' Überschrieben in BaseClass
    Public Overrides ReadOnly Property TitleLng() As String
        Get
            Return mActFtValue.TitleLG
        End Get
    End Property

    Public Sub Download()
        ' The four parts copied for each returned document; each part is a flag that is tested
        ' against the document's Parameter mask.
        Dim downloadParam() As DocDataDownload.DownloadParameter = _
                 {DocDataDownload.DownloadParameter.Title, _
                  DocDataDownload.DownloadParameter.Abstract, _
                  DocDataDownload.DownloadParameter.Claims, _
                  DocDataDownload.DownloadParameter.Description}
        Dim docs As DocDataDownload.Document() = LoadFromServer()

        For Each doc As DocDataDownload.Document In docs
            ' Every returned DocId comes from an id in this dictionary, so the lookup finds the
            ' entry to fill.
            Dim postDocTextVal As FTValue = Me.mFtValues(doc.DocId)

            For Each dlType As DocDataDownload.DownloadParameter In downloadParam
                ' A part is copied only when its flag is set in the mask and a value exists for
                ' it. For example, a document with no Claims value keeps its empty Claims and
                ' ClaimsLG.
                If (doc.Parameter And dlType) = dlType And doc.Values.ContainsKey(dlType) Then
                    Dim ftVal As DocDataDownload.FullTextValue = doc.Values(dlType)
                    If dlType = DocDataDownload.DownloadParameter.Title Then
                        postDocTextVal.Title = ftVal.Text
                        postDocTextVal.TitleLG = ftVal.OrgLg
                    End If
                    If dlType = DocDataDownload.DownloadParameter.Abstract Then
                        postDocTextVal.Abstract = ftVal.Text
                        postDocTextVal.AbstractLG = ftVal.OrgLg
                    End If
                    If dlType = DocDataDownload.DownloadParameter.Claims Then
                        postDocTextVal.Claims = ftVal.Text
                        postDocTextVal.ClaimsLG = ftVal.OrgLg
                    End If
                    If dlType = DocDataDownload.DownloadParameter.Description Then
                        postDocTextVal.Desctiption = ftVal.Text
                        postDocTextVal.DesctiptionLG = ftVal.OrgLg

                    End If
                End If
            Next
        Next

    End Sub

    Private Function LoadFromServer() As DocDataDownload.Document()
        ' Builds one request per cached id that asks for all four parts. DataDownloader.Download
        ' runs them with the user id and the option language, and the same request list is then
        ' returned as an array.
        Dim docs As New List(Of DocDataDownload.Document)
        For Each val As FTValue In mFtValues.Values
            docs.Add(New DocDataDownload.Document(val.DocId, _
            DocDataDownload.DownloadParameter.Title Or _
            DocDataDownload.DownloadParameter.Abstract Or _
            DocDataDownload.DownloadParameter.Claims Or _
            DocDataDownload.DownloadParameter.Description))
        Next

        DocDataDownload.DataDownloader.Download( _
        docs.ToArray, Glob.User.Id, Glob.Options.Language)
        Return docs.ToArray
    End Function
End Class
