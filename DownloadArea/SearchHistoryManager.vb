' Keeps an in-memory history of the user's searches and mirrors it to the server's search-history
' service through small XML requests, each naming a numbered action. Add records a new entry under
' a fresh key and remembers that key. SetResult then fills in the count and result table and sends
' the entry to the server, which returns the entry's server id. Loading a session rebuilds entries
' from server XML without their queries. Each query is fetched on first use by
' SetShEtySearchQuery. Selection in the history form is debounced through a one-second timer.
' SessionList and EntryList cache the last session list reply.
Imports DownloadArea.SearchHistoryManager
Imports SharedTreeSelectionNS
Imports IxsaLix
Imports IxsaLix.Types
Imports IxsaLix.Tools
Imports IxsaLix.Const
Imports IxsaLix.Data.XML
Imports XML = IxsaLix.Data.XML
Imports SipServerComm
Imports SipServerTree
Imports IxsaLix.Diagnostics
Imports System.Xml
Imports IxsaLix.Security
Imports UserObject
Imports IxsaLix.Forms

''' <summary>
''' Created on the thread of FormOverView; Init must run once after construction and before entries
''' are selected.
''' </summary>
Public Class SearchHistoryManager

  Public Sub New()
    ' Selections and actions chosen in the history form come back through EntrySelected, with the
    ' entry key and the action to take.
    AddHandler MeGlob.Glob.FormSearchHistory.EntrySelected, AddressOf EntrySelected
  End Sub

  ''' <summary>
  ''' The numeric values are stored in the server XML as "type" and cast back in GetSHEntryFromXML,
  ''' so existing members must keep their numbers.
  ''' </summary>
  Public Enum SearchQueryType
    patNo = 1
    cSearch
    resultSet
    citation
    download
    resultSetComp
    upload
  End Enum

  ''' <summary>
  ''' Passed by the history form and by the selection timer to EntrySelected to choose between open,
  ''' rerun and show.
  ''' </summary>
  Public Enum SearchListAction
    Open = 1
    Rerun
    Show
  End Enum

  ''' <summary>
  ''' Parameters of a citation search; they travel to and from the history as the XML string of
  ''' XmlQuery.
  ''' </summary>
  Public Class SearchCitationEntry
    ''' <summary>
    ''' Member ids written to the XML only when onlySel is set.
    ''' </summary>
    Public memIdList() As Long
    Public cited As Boolean
    Public citedBy As Boolean
    Public onlySel As Boolean
    Public withFam As Boolean
    Public selMask As Boolean
    Public ordrCited As Integer
    Public ordrCitedBy As Integer
    Public citCount As Long
    Public svrTabId As Long

    ''' <summary>
    ''' inSelMask is kept only as zero or non-zero, so 0 gives False and 5 gives True.
    ''' </summary>
    Public Sub New(ByVal inCitCount As Long, ByVal inSvrTabId As Long, ByVal inCited As Boolean, ByVal inCitedBy As Boolean, ByVal inOnlySel As Boolean, ByVal inWithFam As Boolean, ByVal inSelMask As Integer, ByVal inOrdrCited As Integer, ByVal inOrdrCitedBy As Integer, ByVal inSelMemId() As Long)
      memIdList = inSelMemId
      cited = inCited
      citedBy = inCitedBy
      onlySel = inOnlySel
      withFam = inWithFam
      selMask = Not (inSelMask = 0)
      ordrCited = inOrdrCited
      ordrCitedBy = inOrdrCitedBy
      citCount = inCitCount
      svrTabId = inSvrTabId
    End Sub

    ''' <summary>
    ''' Fills all fields by parsing the given XML through the XmlQuery setter.
    ''' </summary>
    Public Sub New(ByVal xmlStr As String)
      XmlQuery = xmlStr
    End Sub

    ''' <summary>
    ''' The getter builds a fresh XML string from the current fields on every read, and the setter
    ''' overwrites the fields from a parsed string.
    ''' </summary>
    Public Property XmlQuery As String
      Get
        Return CreateXml()
      End Get
      Set(value As String)
        ParseXML(value)
      End Set
    End Property

    ''' <summary>
    ''' Invalid XML leaves every field as it was; the "par" table and the "selMemId" table are read
    ''' independently.
    ''' </summary>
    Private Sub ParseXML(inXmlStr As String)
      Dim Xml As New XML.Manager(inXmlStr)
      If Xml.IsValid Then
        If Xml.SetTable("par") Then
          svrTabId = Xml.ValNum("svrtabid")
          citCount = Xml.ValNum("citcnt")
          ' The XML names differ from the field names: ordrCited is stored as "ordrCitation",
          ' ordrCitedBy as "ordrCited", cited as "cition" and citedBy as "cited". CreateXml uses
          ' the same mapping, so a round trip keeps every value.
          ordrCited = Xml.ValNum("ordrCitation")
          ordrCitedBy = Xml.ValNum("ordrCited")
          ' CreateXml writes CLng(True), which is -1, so any non-zero value reads back as True.
          selMask = Not Xml.ValNum("selmask") = 0
          cited = Xml.ValBool("cition")
          citedBy = Xml.ValBool("cited")
          withFam = Xml.ValBool("fam")
          onlySel = Xml.ValBool("sel")
        End If
        ' One row per member id, each under the field "m", read until EOF into a new array.
        If Xml.SetTable("selMemId") Then
          Dim l As New List(Of Long)
          While Not Xml.EOF
            l.Add(Xml.ValNum("m"))
            Xml.MoveNext()
          End While
          memIdList = l.ToArray
        End If
      End If
    End Sub

    ''' <summary>
    ''' Builds a "par" table with a single row of flags and counters, then a "selMemId" table with
    ''' one row per selected member.
    ''' </summary>
    Private Function CreateXml() As String
      Dim xml As New XML.Manager
      xml.AddTable("par")
      xml.AddField("citcnt")
      xml.AddField("svrtabid")
      xml.AddField("extrst")
      xml.AddField("cition")
      xml.AddField("cited")
      xml.AddField("ordrCitation")
      xml.AddField("ordrCited")
      xml.AddField("fam")
      xml.AddField("sel")
      xml.AddField("selmask")
      xml.AddNew()
      xml.ValStr("svrtabid") = svrTabId
      xml.ValNum("citcnt") = citCount
      xml.ValNum("ordrCitation") = ordrCited
      xml.ValNum("ordrCited") = ordrCitedBy
      ' In VB, CLng(True) is -1 and CLng(False) is 0.
      xml.ValNum("selmask") = CLng(selMask)
      xml.ValBool("cition") = cited
      xml.ValBool("cited") = citedBy
      xml.ValBool("fam") = withFam
      xml.ValBool("sel") = onlySel
      xml.AddTable("selMemId")
      xml.AddField("m")
      ' Member ids are written only for a selection-only citation; otherwise the member table has
      ' no rows.
      If onlySel Then
        For Each memId As Object In memIdList
          xml.AddNew()
          ' A member id outside the Int32 range makes Convert.ToInt32 throw an OverflowException.
          xml.ValNum("m") = Convert.ToInt32(memId)
        Next
      End If

      Return xml.Source
    End Function
  End Class

  ''' <summary>
  ''' One row of the search history. key is the local identifier and the SHList key, serverId the
  ''' identifier the server assigned, and belongTo the key of the entry this one was recorded under.
  ''' </summary>
  Public Class SearchHistoryEntry

    Public key As Integer = 0
    ''' <summary>
    ''' The stored query text: XML for searches and citations, a table id for result sets, and
    ''' member XML for downloads.
    ''' </summary>
    Public searchQuery As String = ""
    Public belongTo As Integer = 0
    Public displayName As String = ""
    Public toolTip As String = ""
    Public subText As String = ""
    Public type As SearchQueryType = SearchQueryType.cSearch
    Public svrTabId As Long = 0
    Public resultCount As Long = 0
    ''' <summary>
    ''' True only for entries built by GetSHEntryFromXML.
    ''' </summary>
    Public isFromServer As Boolean = False
    Public timeStamp As Date
    ''' <summary>
    ''' Set only for cSearch entries, either from Add or when the query is loaded and parsed.
    ''' </summary>
    Public searchObject As Types.Search.Object
    ''' <summary>
    ''' Numbering read from and written to the server XML; GetTabNameFromSvrTab turns it into names
    ''' such as "R3".
    ''' </summary>
    Public idx As Integer = 0
    Public serverId As Integer = 0
    ''' <summary>
    ''' -1 means no position has been stored.
    ''' </summary>
    Public listSelIdx As Integer = -1
    Public listFirstIdx As Integer = -1
    Public loadedCount As Integer = 0
    Public textSearchWords As String = ""
    ''' <summary>
    ''' False for entries rebuilt from the server until SetShEtySearchQuery has fetched their query;
    ''' True right away for entries made by Add.
    ''' </summary>
    Public searchQueryLoaded As Boolean = False
  End Class

  ''' <summary>
  ''' Created on first use by the SearchObject property.
  ''' </summary>
  Private meSearchObject As InGlobSearch.Itf = Nothing

  ''' <summary>
  ''' Interval of 1000 ms. Each selection move stops and restarts it, so only a pause of one second
  ''' after the last move opens the entry.
  ''' </summary>
  Private WithEvents selectTimer As New System.Timers.Timer(1000)
  ''' <summary>
  ''' -99 marks "not read yet", so the first read of ActSessionId loads the stored option.
  ''' </summary>
  Private meActSessionId As Integer = -99
  ''' <summary>
  ''' Key of the entry most recently made by Add; the SetResult overloads without a key write to it.
  ''' </summary>
  Private lastKey As Integer = 0
  ''' <summary>
  ''' Key that new entries record as belongTo. Add moves it to each new non-download entry, and
  ''' ShowActionSelected moves it to the entry being shown.
  ''' </summary>
  Private belongToKey As Integer = 0
  ''' <summary>
  ''' -1 means nothing has been selected yet; SelectLastSelected then selects the last row instead.
  ''' </summary>
  Private actSelKey As Long = -1
  Private meInitDone As Boolean = False

  ''' <summary>
  ''' Loads the active session, if any, before InitDone turns True.
  ''' </summary>
  Public Sub Init()
    ' Elapsed opens entries into the windows (result list, wait dialog): it is raised on the thread of
    ' FormOverView, which made this manager, not on a pool thread that would keep a window context.
    selectTimer.SynchronizingObject = MeGlob.Glob.FormOverView
    CheckForActiveSession()
  End Sub

  ''' <summary>
  ''' Same value as ActSelectedKey, the key of the currently selected entry.
  ''' </summary>
  Public ReadOnly Property LastSelectedKey As Integer
    Get
      Return actSelKey
    End Get
  End Property
#Region "Search History Session"
  ''' <summary>
  ''' When set, the next EntrySelected call does nothing except reset this flag, so it skips exactly
  ''' one selection.
  ''' </summary>
  Public noEntrySelect As Boolean = False
  ''' <summary>
  ''' While True, every EntrySelected call returns at once and leaves noEntrySelect untouched.
  ''' </summary>
  Public initSearchHistory As Boolean = False
  Public ReadOnly Property InitDone As Boolean
    Get
      Return meInitDone
    End Get
  End Property

  ''' <summary>
  ''' The id of the open session, persisted in the option "DownAreaOpenSH". An option value of 0 is
  ''' read as -9, the same value RemoveTempSession sets.
  ''' </summary>
  Public Property ActSessionId As Integer
    Get
      If meActSessionId = -99 Then
        meActSessionId = MeGlob.Glob.Options("DownAreaOpenSH")
        If meActSessionId = 0 Then
          meActSessionId = -9
        End If
      End If
      Return meActSessionId
    End Get
    Set(value As Integer)
      ' Setting the id also writes it to the option, so it survives a restart.
      meActSessionId = value
      MeGlob.Glob.Options("DownAreaOpenSH") = meActSessionId
    End Set
  End Property

  ''' <summary>
  ''' Asks the server for the session list and checks whether any session is marked isTemp. If one
  ''' is, its entries are either loaded or the temporary session is detached, depending on the
  ''' licence check. meInitDone becomes True even when this fails, and any exception is only shown
  ''' in a message box.
  ''' </summary>
  Private Sub CheckForActiveSession()
    Dim db As New DialogBox()
    Dim shXml As New XML.Manager(GetSessionList)
    Dim hasActSession As Boolean = False
    ' Forces the history form's window handle to exist, since entries are added to the form before
    ' it has been shown.
    MeGlob.Glob.FormSearchHistory.CreateHandle()
    If shXml.IsValid Then
      If shXml.SetTable("SHIndex") Then
        While Not shXml.EOF
          If shXml.ValBool("isTemp") = True Then
            hasActSession = True
          End If
          shXml.MoveNext()
        End While
      End If
    End If
    Try
      If hasActSession Then
        ' The licence value is combined with &H400 by XOR; entries are loaded only when the result
        ' exceeds 4.
        Dim psr = MeGlob.Glob.User.License Xor &H400
        If psr > 4 Then
          Log.Write("SearchHistoryManager::VorAddEntries")
          ' The session list reply itself carries the SHEntries table, so no separate request is
          ' needed.
          AddSHEntriesFromXML(shXml.Source)
          Log.Write("SearchHistoryManager::NachAddEntries, Count: " & SHList.Count.ToString)
          ' Follows the entry load so the patent selection is set up for the same session id.
          MeGlob.Glob.PatentSelection.Init(ActSessionId)
        Else
          ' The temporary session is detached on the server, and local selections are cleared.
          RemoveTempSession()
        End If
      End If
    Catch ex As Exception
      MsgBox(ex.Message)
    End Try
    ' Set after both the loading path and the failure path, so InitDone only means the check ran.
    meInitDone = True
  End Sub

  ''' <summary>
  ''' Replaces the history with the SHEntries rows of the given XML. The list and the form are
  ''' cleared only when that table exists. The form is sorted afterwards because the rows arrive in
  ''' server order.
  ''' </summary>
  Private Sub AddSHEntriesFromXML(xmlStr As String)
    Dim shXml As New XML.Manager
    Dim entries As New List(Of SearchHistoryEntry)

    shXml.Source = xmlStr
    If shXml.IsValid Then
      If shXml.SetTable("SHEntries") Then
        ' Clearing happens before the first row is read, so entries left from an earlier session
        ' never mix with the new ones.
        Clear()
        While Not shXml.EOF
          Log.Write("SearchHistoryManager::AddSHEntriesFromXML: " & shXml.ValNum("id").ToString)
          ' The server id comes from the row; each entry's fields come from the "cond" XML of that
          ' row.
          entries.Add(GetSHEntryFromXML(shXml.Value("cond"), shXml.ValNum("id")))
          shXml.MoveNext()
        End While
      End If
    End If
    ' Runs even when nothing was parsed; with an empty array it adds nothing to the list.
    AddSHEntries(entries.ToArray)
    MeGlob.Glob.FormSearchHistory.SortList()
  End Sub

  ''' <summary>
  ''' Returns {name, flag} from the cached SessionList, where the flag "1" marks the active session
  ''' and "0" any other. An unknown id gives {"Unknown Session", "2"}.
  ''' </summary>
  Public Function GetSessionFromId(shId As Long) As String()
    If SessionList.ContainsKey(shId) Then
      Return SessionList(shId)
    End If
    Dim s(1) As String
    s(0) = "Unknown Session"
    s(1) = "2"
    Return s
  End Function

  ''' <summary>
  ''' Finds the session name that holds a server table, using the cached EntryList and SessionList.
  ''' It stops at the first active session. Otherwise the last matching session wins: with entries
  ''' (12,"3") and (12,"5") where 5 is active, the result is "Active Session".
  ''' </summary>
  Public Function GetSessionFromSvrTab(inSvrTabId As Long) As String
    Dim str As String = ""
    Dim idx As String = ""
    Dim shId As Long = 0

    ' entry(0) is the svrtabid string and entry(1) is the session id; Convert.ToInt32 throws on an
    ' empty or non-numeric svrtabid.
    For Each entry In EntryList
      If Convert.ToInt32(entry(0)) = inSvrTabId Then
        str = entry(1)
        If IsNumeric(str) Then
          shId = Convert.ToInt32(str)
          Dim s() As String = GetSessionFromId(shId)
          idx = s(0)
          ' An active session takes priority, so the search ends at the first one found.
          If s(1) = "1" Then
            Exit For
          End If
        End If
      End If
    Next

    ' No cached match: the live history form decides between the active session and an unknown
    ' one.
    If idx = "" Then
      If MeGlob.Glob.FormSearchHistory.IsSvrTabInList(inSvrTabId) Then
        idx = "Active Session"
      Else
        idx = "Unknown Session"
      End If
    End If
    Return idx
  End Function

  ''' <summary>
  ''' Prefers the name of a loaded result set. Otherwise, when the form lists the table, the name is
  ''' "R" plus the entry's idx, so idx 3 gives "R3". Any other case, or any exception, gives an
  ''' empty string.
  ''' </summary>
  Public Function GetTabNameFromSvrTab(inSvrTabId As Long) As String
    Try
      Dim tabname As String = ""
      Dim shId As Long = 0
      ' When the form lists the table, IsSvrTabInList also supplies the history key through shId.
      If MeGlob.Glob.ResultSet(inSvrTabId) Is Nothing Then
        If MeGlob.Glob.FormSearchHistory.IsSvrTabInList(inSvrTabId, shId) Then
          If SHList.ContainsKey(shId) Then
            tabname = "R" & SHList(shId).idx.ToString
          End If
        End If
      Else
        tabname = MeGlob.Glob.ResultSet(inSvrTabId).Name
      End If
      Return tabname
    Catch ex As Exception
      Return ""
    End Try
  End Function

  ''' <summary>
  ''' Rebuilds EntryList from the SHEntriesC table of a session list reply; it is emptied even when
  ''' the reply is invalid.
  ''' </summary>
  Private Sub SetEntryList(xml As String)
    Dim xmlMgr As New XML.Manager(xml)
    Dim id As String = ""
    Dim shId As Long = 0
    EntryList.Clear()
    If xmlMgr.IsValid Then
      If xmlMgr.SetTable("SHEntriesC") Then
        While Not xmlMgr.EOF
          id = xmlMgr.ValStr("svrtabid")
          shId = xmlMgr.ValNum("shid")
          ' The Long session id is turned into a string so the pair fits a String array;
          ' GetSessionFromSvrTab converts it back.
          Dim entry() As String = {id, shId}
          EntryList.Add(entry)
          xmlMgr.MoveNext()
        End While
      End If
    End If
  End Sub

  ''' <summary>
  ''' Rebuilds SessionList from the SHIndex table, keyed by shid. Dictionary.Add throws if the same
  ''' shid appears twice in one reply.
  ''' </summary>
  Private Sub SetSessionList(xml As String)
    Dim xmlMgr As New XML.Manager(xml)
    Dim name As String = ""
    Dim isAct As String = "0"
    Dim shId As Long = 0
    SessionList.Clear()
    If xmlMgr.IsValid Then
      If xmlMgr.SetTable("SHIndex") Then
        While Not xmlMgr.EOF
          name = xmlMgr.ValStr("Name")
          shId = xmlMgr.ValNum("shid")
          ' A temporary session is always listed as "Active Session" with flag "1", whatever name
          ' the server gives it.
          If xmlMgr.ValBool("isTemp") = True Then
            name = "Active Session"
            isAct = "1"
          Else
            isAct = "0"
          End If
          SessionList.Add(shId, {name, isAct})
          xmlMgr.MoveNext()
        End While
      End If
    End If
  End Sub

  ''' <summary>
  ''' Cache of the last session list reply: session id mapped to {name, "1" if active else "0"}.
  ''' </summary>
  Public SessionList As New Dictionary(Of Long, String())
  ''' <summary>
  ''' Cache of the last session list reply: pairs of {server table id, session id}.
  ''' </summary>
  Public EntryList As New List(Of String())
#End Region

  ''' <summary>
  ''' Runs on the FormOverView thread, one second after the last selection move.
  ''' </summary>
  Private Sub selectTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles selectTimer.Elapsed
    ' The timer auto-resets by default, so it is stopped here to make each selection open at most
    ' once.
    selectTimer.Enabled = False

    ' While the search window is visible, only a cSearch entry is opened into it. Otherwise any
    ' entry is shown, which also makes it the selected one.
    If MeGlob.Glob.Search.Visible Then
      If SHList.ContainsKey(actSelKey) Then
        If SHList(actSelKey).type = SearchQueryType.cSearch Then
          EntrySelected(actSelKey, SearchHistoryManager.SearchListAction.Open)
        End If
      End If
    Else
      ' actSelKey may still be -1 or may name a removed entry; EntrySelected then finds no entry
      ' and does nothing.
      EntrySelected(actSelKey, SearchHistoryManager.SearchListAction.Show)
    End If
  End Sub

  ''' <summary>
  ''' Moves the selection like SelectNext, with the flag set to True.
  ''' </summary>
  Public Sub SelectNextSearch()
    SelectNext(True)
  End Sub

  Public Sub SelectPreviousSearch()
    SelectPrevious(True)
  End Sub

  ''' <summary>
  ''' Returns Nothing when no entry is selected or the selected key is no longer in SHList.
  ''' </summary>
  Public ReadOnly Property ActSelectedEntry As SearchHistoryEntry
    Get
      If SHList.ContainsKey(ActSelectedKey) Then
        Return SHList(ActSelectedKey)
      End If
      Return Nothing
    End Get
  End Property

  Public ReadOnly Property ActSelectedKey As Integer
    Get
      Return actSelKey
    End Get
  End Property
  ''' <summary>
  ''' Highlights the remembered row, or the last row when nothing is remembered, and restarts the
  ''' one-second timer.
  ''' </summary>
  Public Sub SelectLastSelected()
    selectTimer.Enabled = False
    If actSelKey = -1 Then
      MeGlob.Glob.FormSearchHistory.SelectLast()
    Else
      MeGlob.Glob.FormSearchHistory.SelectRow(actSelKey)
    End If
    selectTimer.Enabled = True
  End Sub

  ''' <summary>
  ''' The form returns 0 when there is no next key; the selection then stays, but the timer is still
  ''' restarted, so the current entry is acted on again after a second.
  ''' </summary>
  Public Sub SelectNext(Optional nextSearch As Boolean = False)
    Dim nextKey As Long = MeGlob.Glob.FormSearchHistory.GetNextKey(actSelKey, nextSearch)
    selectTimer.Enabled = False
    ' The row and actSelKey are updated together, so the timer acts on the row that is visible.
    If Not nextKey = 0 Then
      MeGlob.Glob.FormSearchHistory.SelectRow(nextKey)
      actSelKey = nextKey
    End If
    ' Enabling the timer after the move restarts its full interval.
    selectTimer.Enabled = True
  End Sub

  Public Sub SelectPrevious(Optional prevSearch As Boolean = False)
    Dim prevKey As Long = MeGlob.Glob.FormSearchHistory.GetPrevKey(actSelKey, prevSearch)
    selectTimer.Enabled = False
    If Not prevKey = 0 Then
      MeGlob.Glob.FormSearchHistory.SelectRow(prevKey)
      actSelKey = prevKey
    End If
    selectTimer.Enabled = True
  End Sub

  ''' <summary>
  ''' Selects the form's last row and takes its key as the selection, then restarts the timer.
  ''' </summary>
  Public Sub SelectLast()
    selectTimer.Enabled = False
    MeGlob.Glob.FormSearchHistory.SelectLast()
    actSelKey = MeGlob.Glob.FormSearchHistory.GetLastKey()
    selectTimer.Enabled = True
  End Sub

  ''' <summary>
  ''' Empties both the key map and the form list.
  ''' </summary>
  Public Sub Clear()
    SHList.Clear()
    SHList = New Dictionary(Of Long, SearchHistoryEntry)()
    MeGlob.Glob.FormSearchHistory.ClearList()
  End Sub

  ''' <summary>
  ''' Handles a selection from the form or from the timer. The entry's query is loaded first if
  ''' needed, then the chosen action runs.
  ''' </summary>
  Private Sub EntrySelected(key As Integer, action As SearchListAction)
    ' While the history is being rebuilt, selections are ignored without touching noEntrySelect.
    If initSearchHistory Then
      Return
    End If
    If Not noEntrySelect Then
      MeGlob.Glob.FormOverView.TogglePatSelButton(False)
      If SHList.ContainsKey(key) Then
        Dim entry As SearchHistoryEntry = SHList(key)
        ' Entries rebuilt from the server have no query yet; this fetches it so the actions below
        ' have something to run.
        SetShEtySearchQuery(entry)

        If action = SearchListAction.Open Then
          OpenActionSelected(entry)
        ElseIf action = SearchListAction.Rerun Then
          RerunActionSelected(entry)
        ElseIf action = SearchListAction.Show Then
          ' Only a Show updates the selection key; Open and Rerun leave it as it was.
          actSelKey = key
          ShowActionSelected(entry)
        End If
      End If
    End If
    noEntrySelect = False
  End Sub

  ''' <summary>
  ''' Only patent number and cSearch entries can be opened; every other type is ignored.
  ''' </summary>
  Private Sub OpenActionSelected(shEntry As SearchHistoryEntry)
    If shEntry.type = SearchQueryType.patNo Then
      MeGlob.Glob.Search.OpenPatNoDialog(shEntry.searchQuery)
    ElseIf shEntry.type = SearchQueryType.cSearch Then
      MeGlob.Glob.Search.ShowSearchFromSearchObject(shEntry.searchObject)
    End If
  End Sub

  ''' <summary>
  ''' Reruns patent number, citation, cSearch and result set compare entries; any other type is
  ''' ignored.
  ''' </summary>
  Private Sub RerunActionSelected(shEntry As SearchHistoryEntry)
    If shEntry.type = SearchQueryType.patNo Then
      MeGlob.Glob.Search.RunPatNoSearch(PatentNumberParser.GetMemIdListFromXml(shEntry.searchQuery))
    ElseIf shEntry.type = SearchQueryType.citation Then
      ' A citation is rerun only when the entry it was recorded under is still in the list.
      If SHList.ContainsKey(shEntry.belongTo) Then
        OpenActionSelected(shEntry)
        ' The citation parameters are rebuilt from the stored XML through the XML constructor of
        ' SearchCitationEntry.
        MeGlob.Glob.Search.OpenCitationDialog(New SearchCitationEntry(shEntry.searchQuery), False, False, False)
      End If
    ElseIf shEntry.type = SearchQueryType.cSearch Then
      MeGlob.Glob.Search.RunStdSearch(XmlToSearchObject(shEntry.searchQuery))
    ElseIf shEntry.type = SearchQueryType.resultSetComp Then
      MeGlob.Glob.Search.RunResultSetCompare(shEntry.searchQuery)
    End If
  End Sub

  ''' <summary>
  ''' A download entry passes its stored member ids to UploadMember. Any other entry loads its
  ''' result table with its stored search words and becomes the entry that new entries record as
  ''' belongTo.
  ''' </summary>
  Private Sub ShowActionSelected(shEntry As SearchHistoryEntry)
    If shEntry.type = SearchQueryType.download Then
      MeGlob.Glob.Search.UploadMember(GetDownloadArrayList(shEntry.searchQuery), True)
    Else
      belongToKey = shEntry.key
      MeGlob.Glob.Search.LoadResultSet(New TypeResult(shEntry.svrTabId, ""), "", False, 0, shEntry.textSearchWords)
    End If
  End Sub

  ''' <summary>
  ''' Records a new entry for the given object. The kind of object depends on inType: a search
  ''' object, a patent number text, a SearchCitationEntry, a server table id, or an array of member
  ''' ids for a download. The new entry becomes the selected one.
  ''' </summary>
  Public Sub Add(inObject As Object, inType As SearchQueryType)
    Dim entry As New SearchHistoryEntry

    ' Reading UniqueKey also sets lastKey, so a later SetResult without a key updates this entry.
    entry.key = UniqueKey
    entry.belongTo = belongToKey
    entry.type = inType
    entry.timeStamp = Date.Now
    ' A download stays under the current parent entry; every other type becomes the parent of what
    ' follows.
    If inType <> SearchQueryType.download Then
      belongToKey = entry.key
    End If

    If inType = SearchQueryType.cSearch Then
      ' The search object is changed in place, so the caller's object also carries this Pms value.
      CType(inObject, IxsaLix.Types.Search.Object).Pms = &H4

      entry.searchQuery = SearchObjectToXml(inObject)
      entry.searchObject = inObject
      entry.displayName = MeGlob.Glob.LanguageManager.GetTxt(305).Replace("Suchen", "Suche")
    ElseIf inType = SearchQueryType.patNo Then
      entry.searchQuery = inObject.ToString
      entry.displayName = MeGlob.Glob.LanguageManager.GetTxt(2293).Replace(" Nummer:", "nummer")
    ElseIf inType = SearchQueryType.citation Then
      entry.searchQuery = CType(inObject, SearchCitationEntry).XmlQuery
      entry.displayName = MeGlob.Glob.LanguageManager.GetTxt(978)
    ElseIf inType = SearchQueryType.resultSet Then
      ' inObject is a server table id. When the result set is loaded, its name and key replace the
      ' id taken from the argument.
      Dim tr As TypeResult = MeGlob.Glob.ResultSet(inObject)
      entry.svrTabId = inObject
      entry.searchQuery = inObject.ToString
      If tr Is Nothing Then
        entry.displayName = MeGlob.Glob.LanguageManager.GetTxt(1646).Replace(":", "")
      Else
        entry.displayName = tr.Name
        entry.svrTabId = tr.Key
      End If
    ElseIf inType = SearchQueryType.download Then
      entry.searchQuery = DownloadSelectionToXml(inObject)
      entry.displayName = MeGlob.Glob.LanguageManager.GetTxt(87)
    ElseIf inType = SearchQueryType.resultSetComp Then
      entry.searchQuery = inObject.ToString
      entry.displayName = MeGlob.Glob.LanguageManager.GetTxt(2379).Replace(":", "")
    ElseIf inType = SearchQueryType.upload Then
      entry.searchQuery = ""
      entry.displayName = "Upload"
    End If

    ' Tooltip and subtext are computed once here from the finished entry; the subtext has its
    ' carriage returns turned into ";" so it fits one line.
    entry.toolTip = SearchConditionEncoder.GetConditionText(entry, False, False)
    entry.subText = SearchConditionEncoder.GetConditionText(entry, True, True).Replace(vbCr, ";")
    ' The query is already in memory, so a later selection does not ask the server for it.
    entry.searchQueryLoaded = True
    AddSHEntry(entry)
    actSelKey = entry.key
    ' The entry was just added to the form, so selecting the last row highlights it.
    MeGlob.Glob.FormSearchHistory.SelectLast()
  End Sub

  ''' <summary>
  ''' Returns Nothing when the XML cannot be turned into a search object. Otherwise Pms is set on
  ''' the object and on every nested sub-search.
  ''' </summary>
  Public Function XmlToSearchObject(inXmlStr As String) As Types.Search.Object
    Dim xml As Object = SearchObject.XmlToSearchObject(inXmlStr)
    If Not xml Is Nothing Then
      Dim sObj As Types.Search.Object = CType(xml, Types.Search.Object)
      SetSObjPms(sObj)
      xml = sObj
    End If
    Return xml
  End Function

  ''' <summary>
  ''' Recursive: each field marked isSubSearch has its own search object set the same way, at any
  ''' depth.
  ''' </summary>
  Public Shared Sub SetSObjPms(ByRef sObj As Types.Search.Object)
    sObj.Pms = &H4
    Dim fld As Types.Search.Field

    ' fields is cast to a Hashtable, so its order is not defined; that does not matter here, since
    ' every field is visited.
    For Each fld In CType(sObj.fields, Hashtable).Values
      If fld.isSubSearch Then
        SetSObjPms(fld.subSearchObj)
      End If
    Next
  End Sub

  Public Function SearchObjectToXml(inSObj As Types.Search.Object) As String
    Return SearchObject.SearchObjectToXml(inSObj)
  End Function

  ''' <summary>
  ''' Created once on first use and then reused by both conversion methods.
  ''' </summary>
  Private ReadOnly Property SearchObject As InGlobSearch.Itf
    Get
      If meSearchObject Is Nothing Then
        meSearchObject = New InGlobSearch.Itf()
      End If
      Return meSearchObject
    End Get
  End Property

  ''' <summary>
  ''' Wraps a single entry in an array so it takes the same path as a batch.
  ''' </summary>
  Private Sub AddSHEntry(shEntry As SearchHistoryEntry)
    AddSHEntries({shEntry})
  End Sub

  ''' <summary>
  ''' Adds entries to SHList, skipping Nothing and keys already present. The whole array is then
  ''' handed to the form. Any exception is swallowed, so a failure partway leaves the earlier
  ''' entries added.
  ''' </summary>
  Private Sub AddSHEntries(shEntries() As SearchHistoryEntry)
    Try
      For Each entry In shEntries
        If Not entry Is Nothing Then
          ' A repeated key keeps the entry already in the list.
          If Not SHList.ContainsKey(entry.key) Then
            SHList.Add(entry.key, entry)
          End If
        End If
      Next
      ' The form receives the original array, so it also gets the entries that were skipped above.
      MeGlob.Glob.FormSearchHistory.AddEntries(shEntries)
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Highest idx among the entries, or 0 when the list is empty.
  ''' </summary>
  Public Function GetMaxIdx() As Long
    Dim idx As Long = 0

    For Each sh As SearchHistoryEntry In SHList.Values
      If sh.idx > idx Then
        idx = sh.idx
      End If
    Next
    Return idx
  End Function

  ''' <summary>
  ''' Stores the result for the entry Add made last, with no search words.
  ''' </summary>
  Public Sub SetResult(inSearchResult As String)
    SetResult(inSearchResult, "", lastKey)
  End Sub

  Public Sub SetResult(inSearchResult As String, ftTerms As String)
    SetResult(inSearchResult, ftTerms, lastKey)
  End Sub

  ''' <summary>
  ''' Without an entry of inKey (no search recorded yet, as for the host's search) nothing is
  ''' stored. A numeric result string is taken as the count alone. Anything else is parsed as XML
  ''' for svrTabId and max.
  ''' </summary>
  Public Sub SetResult(inSearchResult As String, ftTerms As String, inKey As Integer)
    ' For a count such as "250", only resultCount changes. For XML, GetResultInfo sets both the
    ' table id and the count.
    If Not SHList.ContainsKey(inKey) Then Return
    Dim shEntry As SearchHistoryEntry = SHList(inKey)
    If IsNumeric(inSearchResult) Then
      shEntry.resultCount = Convert.ToInt32(inSearchResult)
    Else
      GetResultInfo(inSearchResult, shEntry)
    End If
    ' The form is updated before textSearchWords is assigned.
    MeGlob.Glob.FormSearchHistory.SetEntry(shEntry)
    shEntry.textSearchWords = ftTerms
    SHList(inKey) = shEntry
    ' Uses action 6, which creates a new entry on the server, and stores the returned server id on
    ' the entry.
    SendSHEntryToServer(shEntry)
  End Sub

  ''' <summary>
  ''' Replaces the result list's checked members with the ids stored in the download XML.
  ''' </summary>
  Private Sub SetDownloadSelection(inXml As String)
    MeGlob.Glob.ResultList.CheckedMemIds = GetDownloadArrayList(inXml)
  End Sub

  ''' <summary>
  ''' Returns the "mem" values of the "selmem" rows; invalid XML gives an empty list.
  ''' </summary>
  Private Function GetDownloadArrayList(inXml As String) As ArrayList
    Dim Xml As New XML.Manager(inXml)
    Dim memIds As New ArrayList
    If Xml.IsValid Then
      Xml.SetTable("selmem")
      While Not Xml.EOF
        memIds.Add(Xml.ValNum("mem"))
        Xml.MoveNext()
      End While
    End If
    Return memIds
  End Function

  ''' <summary>
  ''' Fetches the session list with full conditions and fills in missing queries for local entries,
  ''' matched by server id. It looks only at the first temporary session.
  ''' </summary>
  Public Sub UpdateAllShEntries()
    ' Passing True sends INAVVSN as 0 instead of 600003.
    Dim Xml As New XML.Manager(GetSessionList(True))

    If Xml.IsValid Then
      If Xml.SetTable("SHIndex") Then
        While Not Xml.EOF
          ' Only the first temporary session is used; the loop ends after it.
          If Xml.ValBool("isTemp") Then
            ' Switches the same reader to the SHEntries table, which replaces the SHIndex
            ' position; that is why the outer loop is left afterwards.
            If Xml.SetTable("SHEntries") Then
              While Not Xml.EOF
                Dim id As Long = Xml.ValNum("id")
                Dim shEty As SearchHistoryEntry = Nothing
                If GetShEntyFromServerId(id, shEty) Then
                  SetShEtySearchQuery(shEty, Xml.Value("cond"))
                End If
                Xml.MoveNext()
              End While
            End If
            ' The reader now points into SHEntries, so continuing the SHIndex loop would be
            ' meaningless.
            Exit While
          End If
          Xml.MoveNext()
        End While
      End If
    End If
  End Sub

  ''' <summary>
  ''' Fetches the entry's condition from the server with action 9, using its serverId, and only when
  ''' the query is not loaded yet.
  ''' </summary>
  Public Sub SetShEtySearchQuery(ByRef shEty As SearchHistoryEntry)
    If Not shEty.searchQueryLoaded Then
      ' OpenShEntry returns an empty string when the request fails, which makes the XML invalid,
      ' so nothing is loaded.
      Dim xml As New XML.Manager(OpenShEntry(shEty.serverId))
      If xml.IsValid Then
        If xml.SetTable("shEntries") Then
          SetShEtySearchQuery(shEty, xml.Value("cond"))
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' Reads the "searchQuery" value from the shEntry table of the given condition XML into the
  ''' entry. A cSearch entry also gets its search object rebuilt.
  ''' </summary>
  Public Sub SetShEtySearchQuery(ByRef shEty As SearchHistoryEntry, inXML As String)
    Dim Xml As New XML.Manager
    Try
      If Not shEty.searchQueryLoaded Then
        Xml.Source = inXML
        If Xml.IsValid Then
          If Xml.SetTable("shEntry") Then
            Dim searchQuery As String = Xml.ValStr("searchQuery")
            Dim xm As New XML.Manager(searchQuery)
            If Not xm.IsValid Then
              ' A stored query that does not parse as XML is repaired where its result name reads
              ' <none>. If it still does not parse, it is read again as raw XML, wrapped in an <xml>
              ' root so that a fragment with several elements loads, and its InnerText becomes the
              ' query.
              searchQuery = searchQuery.Replace("<sveresname><none></sveresname>", "<sveresname>none</sveresname>")
              xm = New XML.Manager(searchQuery)
              If Not xm.IsValid Then
                searchQuery = Xml.ValXml("searchQuery")
                Dim xd As New XmlDocument
                xd.LoadXml("<xml>" & searchQuery & "</xml>")
                searchQuery = xd.FirstChild.InnerText
              End If
            End If
            ' The query is stored even when all repair steps produced text that is still not valid
            ' query XML.
            shEty.searchQuery = searchQuery
            If shEty.type = SearchQueryType.cSearch Then
              shEty.searchObject = XmlToSearchObject(shEty.searchQuery)
            End If
          End If
        End If
      End If
      ' Marked as loaded even when the XML had no usable table, so the server is not asked again.
      ' An exception skips this line, and a later call retries.
      shEty.searchQueryLoaded = True
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Linear search; the first entry with a matching server id wins.
  ''' </summary>
  Private Function GetShEntyFromServerId(inId As Long, ByRef outShEty As SearchHistoryEntry) As Boolean
    For Each shEty As SearchHistoryEntry In SHList.Values
      If shEty.serverId = inId Then
        outShEty = shEty
        Return True
      End If
    Next
    Return False
  End Function

  ''' <summary>
  ''' Returns the server's reply for action 9, or an empty string when the request fails.
  ''' </summary>
  Public Function OpenShEntry(shEtyId As Long) As String
    Dim Xml As New XML.Manager
    Dim result As String = ""

    Xml.AddTable("info")
    Xml.AddField("usrId")
    Xml.AddField("action")
    Xml.AddField("serverId")
    Xml.AddNew()
    Xml.ValNum("usrId") = CType(MeGlob.Glob.User, KeyNameType).Id
    Xml.ValNum("action") = 9 'open SH Entry
    Xml.ValNum("serverId") = shEtyId

    ' The final False argument is passed the same way by every request in this class.
    If MeGlob.Glob.Server.ExecuteProcess(ServerObject.Type.searchHistory, Xml.Source, result, False) Then
      Return result
    Else
      Return ""
    End If
  End Function

  ''' <summary>
  ''' Returns the request's success flag; SessionList is not refreshed here.
  ''' </summary>
  Public Function RenameSession(shId As Long, newName As String) As Boolean
    Dim Xml As New XML.Manager
    Dim result As String = ""

    Xml.AddTable("info")
    Xml.AddField("usrId")
    Xml.AddField("action")
    Xml.AddField("shId")
    Xml.AddField("shName")
    Xml.AddNew()
    Xml.ValNum("usrId") = CType(MeGlob.Glob.User, KeyNameType).Id
    Xml.ValNum("action") = 7 'rename Sh
    Xml.ValNum("shId") = shId
    Xml.ValStr("shName") = newName

    Return MeGlob.Glob.Server.ExecuteProcess(ServerObject.Type.searchHistory, Xml.Source, result, False)
  End Function

  ''' <summary>
  ''' Makes the given session current locally and on the server, then replaces the history with the
  ''' entries the attach reply contains.
  ''' </summary>
  Public Sub OpenSession(inId As Long)
    Dim Xml As New XML.Manager
    Dim result As String = ""
    Dim lst As String = ""

    ' Assigning the property also persists the id in the options.
    ActSessionId = inId
    MeGlob.Glob.PatentSelection.Init(ActSessionId)
    'Search history oeffnen
    'Search history aktualisieren
    Xml.AddTable("info")
    Xml.AddField("usrId")
    Xml.AddField("action")
    Xml.AddField("shId")
    Xml.AddNew()
    Xml.ValNum("usrId") = CType(MeGlob.Glob.User, KeyNameType).Id
    Xml.ValNum("action") = 5 'attach SH
    Xml.ValNum("shId") = inId
    ' The attach reply is expected to carry an SHEntries table. Without one, AddSHEntriesFromXML
    ' neither clears nor adds.
    If MeGlob.Glob.Server.ExecuteProcess(ServerObject.Type.searchHistory, Xml.Source, result, False) Then
      AddSHEntriesFromXML(result)
    End If
    ' Called for its side effect of refreshing SessionList and EntryList.
    lst = GetSessionList()
  End Sub

  ''' <summary>
  ''' Sends action 3 with the new name and then refreshes the cached session lists; the request's
  ''' result is not checked.
  ''' </summary>
  Public Sub SaveActiveSession(inName As String)
    Dim Xml As New XML.Manager
    Dim result As String = ""
    Dim lst As String = ""

    Xml.AddTable("info")
    Xml.AddField("usrId")
    Xml.AddField("action")
    Xml.AddField("shName")
    Xml.AddNew()
    Xml.ValNum("usrId") = CType(MeGlob.Glob.User, KeyNameType).Id
    Xml.ValNum("action") = 3 'save SH
    Xml.ValStr("shName") = inName
    MeGlob.Glob.Server.ExecuteProcess(ServerObject.Type.searchHistory, Xml.Source, result, False)
    lst = GetSessionList()
  End Sub

  ''' <summary>
  ''' Resets the session id to -9 and clears the patent selection and the checked rows first, then
  ''' sends action 2 and refreshes the cached session lists.
  ''' </summary>
  Public Sub RemoveTempSession()
    Dim Xml As New XML.Manager
    Dim result As String = ""
    Dim lst As String = ""

    ' -9 is the same value ActSessionId yields when the stored option is 0.
    ActSessionId = -9
    'detach temporary sh => sh wird aus dem memory entfernt
    MeGlob.Glob.PatentSelection.Clear()
    If Not MeGlob.Glob.ResultList Is Nothing Then MeGlob.Glob.ResultList.ClearCheck()
    Xml.AddTable("info")
    Xml.AddField("usrId")
    Xml.AddField("action")
    Xml.AddNew()
    Xml.ValNum("usrId") = CType(MeGlob.Glob.User, KeyNameType).Id
    Xml.ValNum("action") = 2 'detach SH
    MeGlob.Glob.Server.ExecuteProcess(ServerObject.Type.searchHistory, Xml.Source, result, False)
    lst = GetSessionList()
  End Sub
  ''' <summary>
  ''' Requests the list without conditions, that is with INAVVSN 600003.
  ''' </summary>
  Public Function GetSessionList() As String
    Return GetSessionList(False)
  End Function
  ''' <summary>
  ''' Sends action 1 and returns the raw reply. As a side effect it always rebuilds SessionList and
  ''' EntryList from that reply, even an empty one.
  ''' </summary>
  Public Function GetSessionList(withSearchQuery As Boolean) As String
    Dim Xml As New XML.Manager
    Dim result As String = ""

    Xml.AddTable("info")
    Xml.AddField("usrId")
    Xml.AddField("action")
    Xml.AddField("INAVVSN")
    Xml.AddNew()
    Xml.ValNum("usrId") = CType(MeGlob.Glob.User, KeyNameType).Id
    Xml.ValNum("action") = 1 'get SH List

    ' These are the only two values sent; only the call from UpdateAllShEntries passes True.
    If withSearchQuery Then
      Xml.ValNum("INAVVSN") = 0
    Else
      Xml.ValNum("INAVVSN") = 600003
    End If
    MeGlob.Glob.Server.ExecuteProcess(ServerObject.Type.searchHistory, Xml.Source, result, False)
    ' Both caches are cleared before parsing, so a failed request leaves them empty.
    SetSessionList(result)
    SetEntryList(result)
    Return result
  End Function

  ''' <summary>
  ''' Sends action 4 for the session id and then refreshes the cached session lists.
  ''' </summary>
  Public Sub RemoveSession(id As Long)
    Dim Xml As New XML.Manager
    Dim result As String = ""

    Xml.AddTable("info")
    Xml.AddField("usrId")
    Xml.AddField("shId")
    Xml.AddField("action")
    Xml.AddNew()
    Xml.ValNum("usrId") = CType(MeGlob.Glob.User, KeyNameType).Id
    Xml.ValNum("action") = 4 'remove SH
    Xml.ValNum("shId") = id
    MeGlob.Glob.Server.ExecuteProcess(ServerObject.Type.searchHistory, Xml.Source, result, False)
    GetSessionList()
  End Sub

  ''' <summary>
  ''' Removes the given keys locally only after the server accepts the request for their server ids.
  ''' An empty array returns True without any request.
  ''' </summary>
  Public Function RemoveSHEntry(keys() As Integer) As Boolean
    ' Avoids sending a request with no ids.
    If keys.Length = 0 Then
      Return True
    End If

    Dim ids As New List(Of Integer)

    For Each key In keys
      If SHList.ContainsKey(key) Then
        ids.Add(SHList(key).serverId)
      End If
    Next

    ' Keys not in SHList add no id, but they are still passed to Remove, where nothing happens.
    If RemoveSHEntryFromServer(ids.ToArray) Then
      For Each key In keys
        SHList.Remove(key)
      Next

      Return True
    End If

    Return False
  End Function

  ''' <summary>
  ''' Sends action 10 with one "shServerIds" row per id and returns the request's success flag.
  ''' </summary>
  Private Function RemoveSHEntryFromServer(keys() As Integer) As Boolean
    Dim Xml As New XML.Manager
    Dim result As String = ""

    Xml.AddTable("info")
    Xml.AddField("usrId")
    Xml.AddField("action")
    Xml.AddField("serverId")
    Xml.AddNew()
    Xml.ValNum("usrId") = CType(MeGlob.Glob.User, KeyNameType).Id
    Xml.ValNum("action") = 10
    Xml.AddTable("shServerIds")
    Xml.AddField("id")
    ' Each id becomes its own row in the second table.
    For Each key In keys
      Xml.AddNew()
      Xml.ValNum("id") = key
    Next
    Return MeGlob.Glob.Server.ExecuteProcess(ServerObject.Type.searchHistory, Xml.Source, result, False)
  End Function

  ''' <summary>
  ''' Sends the entry's full XML with action 6, or with action 8 when isUpdate is set. The "id" from
  ''' the reply's Info table becomes the entry's serverId.
  ''' </summary>
  Public Sub SendSHEntryToServer(shEntry As SearchHistoryEntry, Optional isUpdate As Boolean = False)
    Dim Xml As New XML.Manager
    Dim act As Integer = 6
    Dim result As String = ""
    ' Only two actions are possible here.
    If isUpdate Then act = 8
    Xml.AddTable("info")
    Xml.AddField("usrId")
    Xml.AddField("action")
    Xml.AddField("shCond")
    Xml.AddField("svrTabid")
    Xml.AddField("serverId")
    Xml.AddNew()
    Xml.ValNum("usrId") = CType(MeGlob.Glob.User, KeyNameType).Id
    Xml.ValNum("action") = act
    Xml.ValStr("shCond") = GetXMLFromSHEntry(shEntry)
    Xml.ValNum("svrTabid") = shEntry.svrTabId
    Xml.ValNum("serverId") = shEntry.serverId
    MeGlob.Glob.Server.ExecuteProcess(ServerObject.Type.searchHistory, Xml.Source, result, False)
    ' The same manager parses the reply. When the reply is not valid, serverId keeps its old
    ' value.
    Xml.Source = result
    If Xml.IsValid Then
      If Xml.SetTable("Info") Then
        shEntry.serverId = Xml.ValNum("id")
      End If
    End If
  End Sub

  ''' <summary>
  ''' Turns the entry into the single-row "shEntry" XML that the server stores as the entry's
  ''' condition. GetSHEntryFromXML reads the same field names back.
  ''' </summary>
  Private Function GetXMLFromSHEntry(shEntry As SearchHistoryEntry) As String
    Dim Xml As New XML.Manager
    Xml.AddTable("shEntry")
    Xml.AddField("key")
    Xml.AddField("searchQuery")
    Xml.AddField("belongTo")
    Xml.AddField("displayName")
    Xml.AddField("type")
    Xml.AddField("svrTabId")
    Xml.AddField("resultCount")
    Xml.AddField("resultId")
    Xml.AddField("timeStamp")
    Xml.AddField("idx")
    Xml.AddField("serverId")
    Xml.AddField("srchWords")
    Xml.AddField("toolTip")
    Xml.AddField("subText")
    Xml.AddNew()
    Xml.ValNum("key") = shEntry.key
    Xml.ValStr("searchQuery") = shEntry.searchQuery
    Xml.ValNum("belongTo") = shEntry.belongTo
    Xml.ValStr("displayName") = shEntry.displayName
    Xml.ValNum("type") = shEntry.type
    Xml.ValNum("svrTabId") = shEntry.svrTabId
    Xml.ValNum("resultCount") = shEntry.resultCount
    Xml.ValDate("timeStamp") = shEntry.timeStamp
    Xml.ValNum("idx") = shEntry.idx
    Xml.ValNum("serverId") = shEntry.serverId
    Xml.ValStr("srchWords") = shEntry.textSearchWords
    Xml.ValStr("toolTip") = shEntry.toolTip
    Xml.ValStr("subText") = shEntry.subText
    Return Xml.Source
  End Function

  ''' <summary>
  ''' Rebuilds an entry from a stored condition, without its searchQuery, which stays empty and
  ''' unloaded until SetShEtySearchQuery fetches it. Invalid XML, or a missing shEntry table, gives
  ''' a default entry with key 0.
  ''' </summary>
  Private Function GetSHEntryFromXML(xmlStr As String, Optional serverId As Long = 0) As SearchHistoryEntry
    Dim Xml As New XML.Manager
    Dim entry As New SearchHistoryEntry

    Xml.Source = xmlStr

    If Xml.IsValid Then
      If Xml.SetTable("shEntry") Then
        ' The server id comes from the caller's row, not from the condition XML.
        entry.serverId = serverId
        entry.key = Xml.ValNum("key")
        entry.belongTo = Xml.ValNum("belongTo")
        entry.displayName = Xml.ValStr("displayName")
        entry.type = Xml.ValNum("type")
        entry.svrTabId = Xml.ValNum("svrTabId")
        entry.resultCount = Xml.ValNum("resultCount")
        entry.timeStamp = Xml.ValDate("timeStamp")
        entry.idx = Xml.ValNum("idx")
        entry.textSearchWords = Xml.ValStr("srchWords")
        entry.toolTip = Xml.ValStr("toolTip")
        entry.subText = Xml.ValStr("subText")
        ' Set only when the shEntry table was found.
        entry.isFromServer = True
      End If
    End If
    Return entry
  End Function

  ''' <summary>
  ''' Produces the XML that GetDownloadArrayList reads back, with one "selmem" row per member id.
  ''' </summary>
  Private Function DownloadSelectionToXml(memLst() As Long) As String
    Dim Xml As New XML.Manager

    Xml.AddTable("DownloadSelection")
    Xml.AddField("selPat")
    Xml.AddField("selSeg")
    Xml.AddField("cmpltDtb")
    Xml.AddField("topFamMem")
    Xml.AddField("lclSrchFamMem")
    Xml.AddField("allFamMem")
    Xml.AddField("orgPat")
    Xml.AddField("allPat")
    Xml.AddField("frstPge")
    Xml.AddField("onlyFigure")
    Xml.AddField("dsc")
    Xml.AddField("clm")
    Xml.AddField("abst")
    Xml.AddField("ccFlt")
    Xml.AddField("ccFltStr")
    Xml.AddField("lglStat")
    Xml.AddField("patFam")
    Xml.AddField("selArea")
    Xml.AddField("selMem")
    Xml.AddField("selImg")
    Xml.AddTable("selmem")
    Xml.AddField("mem")
    ' An empty array gives a "selmem" table with no rows.
    For Each mem In memLst
      Xml.AddNew()
      Xml.ValNum("mem") = mem
    Next

    Return Xml.Source
  End Function

  ''' <summary>
  ''' Reading the property has a side effect: it creates a new key and stores it in lastKey.
  ''' </summary>
  Private ReadOnly Property UniqueKey() As Integer
    Get
      ' Keys come from the shared tool; Add relies on them being distinct, since AddSHEntries
      ' keeps the first entry for a repeated key.
      lastKey = IxsaLix.Tools.UniqueKey.CreateKey()
      Return lastKey
    End Get
  End Property

  ''' <summary>
  ''' Reads svrTabId and the "max" count from the "info" table. Invalid XML, or no info table,
  ''' leaves the entry unchanged.
  ''' </summary>
  Private Sub GetResultInfo(inSearchResult As String, ByRef shEntry As SearchHistoryEntry)
    Dim x As New XML.Manager
    x.Source = inSearchResult
    If x.IsValid Then
      ' "max" is stored as resultCount; an info table with svrTabId 12 and max 250 gives those two
      ' values.
      If x.SetTable("info") Then
        shEntry.svrTabId = x.ValNum("svrTabId")
        shEntry.resultCount = x.ValNum("max")
      End If
    End If
  End Sub

  ''' <summary>
  ''' Local store of all history entries, keyed by the key Add assigns or the key read back from the
  ''' server.
  ''' </summary>
  Public SHList As New Dictionary(Of Long, SearchHistoryEntry)
End Class
