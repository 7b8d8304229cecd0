Namespace SipImageDownload
''' <summary>
''' An original document (country, number, kind) with its pages once a downloader knows them.
''' PageStatusChanged is raised only when the document was made with events; a handler added late
''' is first told the statuses raised before.
''' </summary>
Public Class Document

    Public Delegate Sub PageStatusChangedHandler(ByVal p As DocumentPage, ByVal status As DocumentPage.PageStatus)

    Private meCC As String
    Private meDocNo As String
    Private meKd As String
    Private meEvents As Boolean
    Private mePages As New List(Of DocumentPage)
    Private meFigure As Integer = -1
    Private meCancelled As Boolean
    Private meRaised As New List(Of KeyValuePair(Of DocumentPage, DocumentPage.PageStatus))
    Private meHandler As PageStatusChangedHandler

    ''' <summary>
    ''' type and downloader say what the caller wants the document for and from; the downloader that
    ''' gets it decides.
    ''' </summary>
    Public Sub New(ByVal cc As String, ByVal docNo As String, ByVal kd As String, ByVal type As Types.DownloadType, ByVal downloader As DocumentDownload.DownloaderType, ByVal raiseEvents As Boolean)
        meCC = cc
        meDocNo = docNo
        meKd = kd
        meEvents = raiseEvents
    End Sub

    ''' <summary>
    ''' Pages loaded afterwards get their image (default True).
    ''' </summary>
    Public Property CreateImage As Boolean = True

    ''' <summary>
    ''' Pages loaded afterwards keep their PNG data (default False).
    ''' </summary>
    Public Property WithBinary As Boolean

    Public ReadOnly Property OrgCC As String
        Get
            Return meCC
        End Get
    End Property

    Public ReadOnly Property OrgDocNo As String
        Get
            Return meDocNo
        End Get
    End Property

    Friend ReadOnly Property KD As String
        Get
            Return meKd
        End Get
    End Property

    ''' <summary>
    ''' The page with the figure; -1 while unknown.
    ''' </summary>
    Public ReadOnly Property FigurePosition As Integer
        Get
            Return meFigure
        End Get
    End Property

    Public ReadOnly Property Pages(ByVal index As Integer) As DocumentPage
        Get
            Return mePages(index)
        End Get
    End Property

    Public Function PageCount() As Integer
        Return mePages.Count
    End Function

    Public Function PagesLoaded() As Integer
        Return mePages.FindAll(Function(p) p.Loaded).Count
    End Function

    ''' <summary>
    ''' A running download stops before its next page.
    ''' </summary>
    Public Sub CancelDownload()
        meCancelled = True
    End Sub

    Friend ReadOnly Property Cancelled As Boolean
        Get
            Return meCancelled
        End Get
    End Property

    Friend Sub SetPages(ByVal count As Integer, ByVal figure As Integer)
        If mePages.Count <> count Then
            mePages.Clear()
            For i As Integer = 1 To count
                mePages.Add(New DocumentPage(Me))
            Next
        End If
        meFigure = If(figure < count, figure, -1)
    End Sub

    Public Custom Event PageStatusChanged As PageStatusChangedHandler
        AddHandler(ByVal value As PageStatusChangedHandler)
            Dim past() As KeyValuePair(Of DocumentPage, DocumentPage.PageStatus)
            SyncLock meRaised
                meHandler = CType([Delegate].Combine(meHandler, value), PageStatusChangedHandler)
                past = meRaised.ToArray()
            End SyncLock
            For Each s In past
                value(s.Key, s.Value)
            Next
        End AddHandler
        RemoveHandler(ByVal value As PageStatusChangedHandler)
            SyncLock meRaised
                meHandler = CType([Delegate].Remove(meHandler, value), PageStatusChangedHandler)
            End SyncLock
        End RemoveHandler
        RaiseEvent(ByVal p As DocumentPage, ByVal status As DocumentPage.PageStatus)
            If Not meEvents Then Return
            Dim h As PageStatusChangedHandler
            SyncLock meRaised
                meRaised.Add(New KeyValuePair(Of DocumentPage, DocumentPage.PageStatus)(p, status))
                h = meHandler
            End SyncLock
            If h IsNot Nothing Then h(p, status)
        End RaiseEvent
    End Event

    Friend Sub OnStatus(ByVal p As DocumentPage, ByVal status As DocumentPage.PageStatus)
        RaiseEvent PageStatusChanged(p, status)
    End Sub

End Class
End Namespace
