Imports IxsaLix.Data.XML

''' <summary>
''' Title, abstract, claims and description of one document with their languages.
''' Request (SBOFullText): info{docid}; answer fulltext{title, titlelng, abst, abstlng, clm, clmlng,
''' dsc, dsclng}. Derived loaders may take the texts from elsewhere.
''' </summary>
Public Class FullTextLoader

    Private meText As New Manager()

    ''' <summary>
    ''' A failed call leaves every text empty.
    ''' </summary>
    Public Overridable Sub LoadFulltext(ByVal docId As Integer)
        Dim x As New Manager()
        Dim res As String = ""
        x.AddTable("info") : x.AddField("docid") : x.AddNew() : x.ValNum("docid") = docId
        If Not (New SimpleInterface).ExecuteProcess(ServerObject.Type.SBOFullText, x.Source, res) Then res = ""
        meText = New Manager(res)
        meText.SetTable("fulltext")
    End Sub

    Private Function Text(ByVal name As String) As String
        If Not meText.EOF Then Return meText.ValStr(name)
        Return ""
    End Function

    Public Overridable ReadOnly Property Title() As String
        Get
            Return Text("title")
        End Get
    End Property

    Public Overridable ReadOnly Property TitleLng() As String
        Get
            Return Text("titlelng")
        End Get
    End Property

    Public Overridable ReadOnly Property [Abstract]() As String
        Get
            Return Text("abst")
        End Get
    End Property

    Public Overridable ReadOnly Property AbstactLng() As String
        Get
            Return Text("abstlng")
        End Get
    End Property

    Public Overridable ReadOnly Property Claim() As String
        Get
            Return Text("clm")
        End Get
    End Property

    Public Overridable ReadOnly Property ClaimLng() As String
        Get
            Return Text("clmlng")
        End Get
    End Property

    Public Overridable ReadOnly Property Description() As String
        Get
            Return Text("dsc")
        End Get
    End Property

    Public Overridable ReadOnly Property DescriptionLng() As String
        Get
            Return Text("dsclng")
        End Get
    End Property

End Class
