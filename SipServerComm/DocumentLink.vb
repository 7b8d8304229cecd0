' Holds one document link's id, target document, title, target text and creation and modification
' audit data, and forwards server work to the DocumentLinkEditor it was built with. The editor
' creates these objects when it parses server replies, so the audit fields are filled only through
' the second constructor. Update and Delete hand this object back to that editor, and Delete then
' detaches it. User and document-number lookups go through the editor's caches.
Imports IxsaLix.Data.XML

Public Class DocumentLink
    Protected m_linkId As Int32
    Protected m_linkEditor As DocumentLinkEditor
    Protected m_docId As Int32
    Protected m_title As String
    Protected m_link As String
    Protected m_creationUsr As Int64
    Protected m_creationDate As DateTime
    Protected m_lastModUser As Int64
    Protected m_lastModDate As DateTime

    ''' <summary>
    ''' Leaves the creation and modification users at 0 and both dates at the default Date value;
    ''' only LinkId and the editor are set.
    ''' </summary>
    Public Sub New(ByVal linkId As Int32, ByVal editor As DocumentLinkEditor)
        m_linkId = linkId
        m_linkEditor = editor
    End Sub

    Public Sub New(ByVal linkId As Int32, ByVal editor As DocumentLinkEditor, ByVal crUsrId As Int64, ByVal lastModUsrId As Int64, ByVal creationDate As Date, ByVal lastModDate As Date)
        m_linkId = linkId
        m_linkEditor = editor
        m_creationUsr = crUsrId
        m_creationDate = creationDate
        m_lastModUser = lastModUsrId
        m_lastModDate = lastModDate
    End Sub

    Public Function GetCCDocnoKD() As String
        CheckValid()
        Return m_linkEditor.GetCCDocnoKD(m_docId)
    End Function

    Public Function GetCreatorUser() As SipUser
        CheckValid()
        Return m_linkEditor.GetUser(m_creationUsr)
    End Function

    Public Function GetLastModUser() As SipUser
        CheckValid()
        Return m_linkEditor.GetUser(m_lastModUser)
    End Function

    ''' <summary>
    ''' A link counts as deleted only when its id is zero or it has no editor, which is the state
    ''' Delete leaves behind; a link constructed with id 0 also reports True.
    ''' </summary>
    Public ReadOnly Property IsDeleted
        Get
            'Checks if the link has been deleted.
            If m_linkId = 0 OrElse m_linkEditor Is Nothing Then
                Return True
            End If
            Return False
        End Get
    End Property

    Private Sub CheckValid()
    End Sub

    Public Property LinkId() As Int32
        Get
            CheckValid()
            Return m_linkId
        End Get
        Protected Set(value As Int32)
            CheckValid()
            m_linkId = value
        End Set
    End Property

    Public Property DocId() As Int32
        Get
            CheckValid()
            Return m_docId
        End Get
        Set(value As Int32)
            CheckValid()
            m_docId = value
        End Set
    End Property

    Public Property Title() As String
        Get
            CheckValid()
            Return m_title
        End Get
        Set(value As String)
            CheckValid()
            ' DocumentLinkEditor.CreateDocumentLink checks the same limit of 1000, so a
            ' 1000-character title passes and a 1001-character title throws before the field
            ' changes.
            If value.Length > 1000 Then
                Throw New ArgumentException("title cannot be > 1000 B")
            End If
            m_title = value
        End Set
    End Property

    Public Property Link() As String
        Get
            CheckValid()
            Return m_link
        End Get
        Set(value As String)
            CheckValid()
            If value.Length > 2000 Then
                Throw New ArgumentException("link-target cannot be > 2000 B")
            End If
            m_link = value
        End Set
    End Property

    Public ReadOnly Property UserCreatorId() As Int64
        Get
            Return m_creationUsr
        End Get
    End Property

    Public ReadOnly Property CreationDate() As DateTime
        Get
            Return m_creationDate
        End Get
    End Property

    Public ReadOnly Property UserLastmodId() As Int64
        Get
            Return m_lastModUser
        End Get
    End Property

    Public ReadOnly Property LastModDate() As DateTime
        Get
            Return m_lastModDate
        End Get
    End Property

    ''' <summary>
    ''' The array UpdateLink returns is discarded, so this object's audit fields keep their old
    ''' values.
    ''' </summary>
    Public Sub Update()
        CheckValid()
        m_linkEditor.UpdateLink(Me)
    End Sub

    ''' <summary>
    ''' The server request runs first, so if DeleteLink throws, the object keeps its id and editor;
    ''' after success, IsDeleted reports True.
    ''' </summary>
    Public Sub Delete()
        CheckValid()
        m_linkEditor.DeleteLink(Me)
        m_linkId = 0 'invalidates this object
        m_linkEditor = Nothing
    End Sub

End Class
