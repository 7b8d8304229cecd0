' A per-user cache of typed server options, keyed by trimmed lowercase name, that fetches a
' missing entry from the server the first time it is read and collects written names for a later
' batch upload. Reads through ValBool, GetValNum/ValNum, ValStr and ValDate look in the dictionary
' first, then call DownloadOption, and store a default ServerOption when the server has no
' matching row. Writes update or add the entry, force its type, and record the name in syncOptLst;
' Upload sends those names with their current values and empties the list only when the server
' call succeeds. InitOptions and InitFromXml fill the cache in bulk from one reply, and the
' identity field written into every request comes from the overridable GetIdentityKey and
' GetIdentityVal.
Imports System.Collections.Generic
Imports IxsaLix.Data.XML
Imports IxsaLix.Types
Imports IxsaLix

Public Class ServerOptions
    Inherits Dictionary(Of String, ServerOption)


    ''' <summary>
    ''' Server connection used by every download, init and upload; the parameterless constructor
    ''' leaves it Nothing, so such an instance can only serve names already in the dictionary or set
    ''' locally.
    ''' </summary>
    Private svr As SimpleInterface = Nothing
    ''' <summary>
    ''' Lowercase names written since the last successful Upload, each held once; only names are
    ''' kept here, and the values are read from the dictionary when Upload builds its XML.
    ''' </summary>
    Private syncOptLst As New List(Of String)
    ''' <summary>
    ''' Process type passed to every ExecuteProcess call; it stays SBOUserOptions unless a
    ''' constructor supplies another.
    ''' </summary>
    Private mServerProcess As ServerObject.Type = ServerObject.Type.SBOUserOptions
    ''' <summary>
    ''' Identity value sent by GetIdentityVal; the Long constructors narrow it with CInt, which
    ''' throws OverflowException for ids outside the Integer range.
    ''' </summary>
    Protected meUsrId As Integer = 0

    Public Sub New()
    End Sub

    Public Sub New(ByVal usrId As Integer)
        meUsrId = usrId
        svr = New SimpleInterface
    End Sub

    Public Sub New(ByVal usrId As Integer, ByVal inServerProcess As ServerObject.Type)
        meUsrId = usrId
        svr = New SimpleInterface
        mServerProcess = inServerProcess
    End Sub

    ''' <summary>
    ''' Constructors that take a SimpleInterface share the caller's connection, while the Integer
    ''' ones create their own.
    ''' </summary>
    Public Sub New(ByVal usrId As Long, ByVal inSimpleItf As SimpleInterface)
        meUsrId = CInt(usrId)
        svr = inSimpleItf
    End Sub

    Public Sub New(ByVal usrId As Long, ByVal inSimpleItf As SimpleInterface, ByVal inServerProcess As ServerObject.Type)
        meUsrId = CInt(usrId)
        svr = inSimpleItf
        mServerProcess = inServerProcess
    End Sub

    ''' <summary>
    ''' Default indexer, so opts("name") reads or writes a Boolean. A null name throws on Trim. A
    ''' read of a cached entry of another type returns its ValBool field, which stays False unless
    ''' something set it.
    ''' </summary>
    Default Public Property ValBool(ByVal name As String) As Boolean
        Get
            If Not ContainsKey(name.Trim.ToLower) Then
                Dim opt As ServerOption = Nothing
                If Not DownloadOption(name, opt) Then
                    opt = New ServerOption(name, False)
                End If
                Add(name.Trim.ToLower, opt)
            End If
            Return Item(name.Trim.ToLower).ValBool
        End Get
        Set(ByVal inVal As Boolean)
            If ContainsKey(name.Trim.ToLower) Then
                Item(name.Trim.ToLower).ValBool = inVal
            Else
                Add(name.Trim.ToLower, New ServerOption(name, inVal))
            End If
            ' Setting the type after the add-or-update means the next Upload sends this entry as
            ' BOOL even if it was cached as another type.
            Item(name.Trim.ToLower).Type = ServerOption.OptionType.BOOL
            AddToSyncList(name)
        End Set
    End Property

    ''' <summary>
    ''' The default is cached only when the download fails, so later calls return the first default:
    ''' GetValNum("x", 5) with no server row caches 5, and GetValNum("x", 9) then returns 5 without
    ''' asking the server again.
    ''' </summary>
    Public Function GetValNum(ByVal name As String, ByVal defVal As Integer) As Integer
        If Not ContainsKey(name.Trim.ToLower) Then
            Dim opt As ServerOption = Nothing
            If Not DownloadOption(name, opt) Then
                opt = New ServerOption(name, defVal)
            End If
            Add(name.Trim.ToLower, opt)
        End If
        Return Item(name.Trim.ToLower).ValNum
    End Function
    Public Property ValNum(ByVal name As String) As Integer
        Get
            ' The plain getter uses 0 as the default.
            Return GetValNum(name, 0)
        End Get
        Set(ByVal inVal As Integer)
            If ContainsKey(name.Trim.ToLower) Then
                Item(name.Trim.ToLower).ValNum = inVal
            Else
                Add(name.Trim.ToLower, New ServerOption(name, inVal))
            End If
            Item(name.Trim.ToLower).Type = ServerOption.OptionType.NUMBER
            AddToSyncList(name)
        End Set
    End Property

    Public Property ValStr(ByVal name As String) As String
        Get
            If Not ContainsKey(name.Trim.ToLower) Then
                Dim opt As ServerOption = Nothing
                If Not DownloadOption(name, opt) Then
                    opt = New ServerOption(name, "")
                End If
                ' DownloadOption does not add to the dictionary, so this second check only guards
                ' Add, which would throw ArgumentException on a duplicate key.
                If Not ContainsKey(name.Trim.ToLower) Then
                    Add(name.Trim.ToLower, opt)
                End If

            End If
            Return Item(name.Trim.ToLower).ValStr
        End Get
        Set(ByVal inVal As String)
            If ContainsKey(name.Trim.ToLower) Then
                Item(name.Trim.ToLower).ValStr = inVal
            Else
                Add(name.Trim.ToLower, New ServerOption(name, inVal))
            End If
            Item(name.Trim.ToLower).Type = ServerOption.OptionType.STRING
            AddToSyncList(name)
        End Set
    End Property

    Public Property ValDate(ByVal name As String) As Date
        Get
            If Not ContainsKey(name.Trim.ToLower) Then
                Dim opt As ServerOption = Nothing
                If Not DownloadOption(name, opt) Then
                    ' New Date(0) is tick zero, the same value as Date.MinValue, used when the
                    ' server has no row.
                    opt = New ServerOption(name, New Date(0))
                End If
                Add(name.Trim.ToLower, opt)
            End If
            Return Item(name.Trim.ToLower).ValDate
        End Get
        Set(ByVal inVal As Date)
            If ContainsKey(name.Trim.ToLower) Then
                Item(name.Trim.ToLower).ValDate = inVal
            Else
                Add(name.Trim.ToLower, New ServerOption(name, inVal))
            End If
            Item(name.Trim.ToLower).Type = ServerOption.OptionType.DATE
            AddToSyncList(name)
        End Set
    End Property

    ''' <summary>
    ''' Sends every pending name as an action 15 request; outResult is not examined. When the call
    ''' fails the list is kept, so the next Upload resends the same names with their values at that
    ''' time.
    ''' </summary>
    Public Sub Upload()
        Dim outResult As Long = 0
        If (syncOptLst.Count > 0) Then
            If (svr.ExecuteProcess(mServerProcess, CreateXml(syncOptLst.ToArray, False), "", outResult)) Then
                ClearSyncList()
            End If
        End If
    End Sub

    ''' <summary>
    ''' An empty name array with the all flag asks the server for every option, and no placeholders
    ''' are added afterwards because the array is empty.
    ''' </summary>
    Public Sub InitAllOptions()
        InitOptions(New String() {}, True)
    End Sub

    Public Sub InitOptions(ByVal name() As String)
        InitOptions(name, False)
    End Sub

    ''' <summary>
    ''' Each requested name still missing after the reply, including every name when the server call
    ''' fails, gets a NUMBER entry with value 0, so a later read returns 0 instead of downloading
    ''' again.
    ''' </summary>
    Public Sub InitOptions(ByVal name() As String, ByVal all As Boolean)
        Dim outXml As String = ""
        If (svr.ExecuteProcess(mServerProcess, CreateXml(name, True, all), outXml)) Then
            InitFromXml(outXml)
        End If

        For Each n In name
            If Not ContainsKey(n.Trim.ToLower) Then
                Add(n.Trim.ToLower, New ServerOption(n.Trim.ToLower, 0))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Each row's option is replaced, not merged, into the cache. If a name appears twice in the
    ''' reply, both passes take the first matching row, because CreateOptionFromXML stops at the
    ''' first match.
    ''' </summary>
    Public Sub InitFromXml(ByVal xml As String)
        Dim x = New Manager(xml)
        If (x.IsValid) Then
            If (x.SetTable("optionList")) Then
                While Not x.EOF
                    Dim name = x.ValStr("name").Trim.ToLower
                    Dim opt As ServerOption = Nothing
                    ' CreateOptionFromXML parses the full reply with its own Manager, so the
                    ' cursor of x is not moved by the lookup.
                    If CreateOptionFromXML(xml, name, opt) Then
                        If (ContainsKey(name)) Then
                            Remove(name)
                        End If
                        Add(name, opt)
                    End If
                    x.MoveNext()
                End While
            End If
        End If
    End Sub

    ''' <summary>
    ''' True only when the server call succeeds and the reply holds a row for this name; AndAlso
    ''' skips parsing after a failed call, leaving outOption Nothing for the caller to replace with
    ''' a default.
    ''' </summary>
    Private Function DownloadOption(ByVal name As String, ByRef outOption As ServerOption) As Boolean
        Dim outXml As String = ""
        Return (svr.ExecuteProcess(mServerProcess, CreateXml(New String() {name}, True), outXml) AndAlso CreateOptionFromXML(outXml, name, outOption))
    End Function

    Private Sub AddToSyncList(ByVal name As String)
        If Not syncOptLst.Contains(name.Trim.ToLower) Then
            syncOptLst.Add(name.Trim.ToLower)
        End If
    End Sub

    Private Sub ClearSyncList()
        syncOptLst.Clear()
    End Sub

    ''' <summary>
    ''' Finds the first optionList row whose name matches case-insensitively, starts from a NUMBER
    ''' option with 0, then replaces Type with the numeric "type" field and reads "value" into the
    ''' field for that type. A type number outside 1 to 4 keeps that number with only ValNum 0 set.
    ''' </summary>
    Private Function CreateOptionFromXML(ByVal xml As String, ByVal name As String, ByRef outOpt As ServerOption) As Boolean
        Dim x = New Manager(xml)
        Dim result As Boolean = False
        If (x.IsValid) Then
            If (x.SetTable("optionList")) Then
                While Not x.EOF
                    If (x.ValStr("name").Trim.ToLower.Equals(name.Trim.ToLower)) Then
                        outOpt = New ServerOption(name, 0)
                        outOpt.Type = CType(CInt(x.ValNum("type")), ServerOption.OptionType)
                        If (outOpt.Type = ServerOption.OptionType.BOOL) Then
                            outOpt.ValBool = x.ValBool("value")
                        ElseIf (outOpt.Type = ServerOption.OptionType.NUMBER) Then
                            outOpt.ValNum = CInt(x.ValNum("value"))
                        ElseIf (outOpt.Type = ServerOption.OptionType.STRING) Then
                            outOpt.ValStr = x.ValStr("value")
                        ElseIf (outOpt.Type = ServerOption.OptionType.DATE) Then
                            outOpt.ValDate = x.ValDate("value")
                        End If
                        result = True
                        Exit While
                    End If
                    x.MoveNext()
                End While
            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' Builds an info table with one row holding action, the identity value and, only when
    ''' requested, allOptions, followed by an optionList table. A request (action 16) lists names
    ''' only, and an upload (action 15) adds type, typeName and value for each name.
    ''' </summary>
    Public Function CreateXml(ByVal names() As String, ByVal isRequest As Boolean, Optional ByVal requestAllOptions As Boolean = False) As String
        Dim x = New Manager
        x.AddTable("info")
        x.AddField("action")
        x.AddField(GetIdentityKey)
        If requestAllOptions = True Then
            x.AddField("allOptions")
        End If

        x.AddNew()
        x.ValStr(GetIdentityKey) = GetIdentityVal()
        If requestAllOptions = True Then
            x.ValBool("allOptions") = True
        End If

        If (isRequest) Then
            x.ValNum("action") = 16
            AddKeyValue(x, names, False)
        Else
            x.ValNum("action") = 15
            AddKeyValue(x, names, True)
        End If
        Return x.Source
    End Function

    ''' <summary>
    ''' The same key names the info field and the field that receives GetIdentityVal, so a subclass
    ''' overriding one should keep the pair consistent.
    ''' </summary>
    Protected Overridable Function GetIdentityKey() As String
        Return "usrid"
    End Function

    Protected Overridable Function GetIdentityVal() As String
        Return meUsrId.ToString()
    End Function
    ''' <summary>
    ''' Each name gets a row. With values requested, a name missing from the dictionary gets a row
    ''' holding only its name, and a type outside the four known ones leaves typeName and value
    ''' unset.
    ''' </summary>
    Private Sub AddKeyValue(ByVal x As Manager, ByVal names() As String, ByVal withValue As Boolean)
        x.AddTable("optionList")
        x.AddField("name")
        If (withValue) Then
            x.AddField("type")
            x.AddField("typeName")
            x.AddField("value")
        End If

        Dim n As String
        Dim opt As ServerOptions.ServerOption

        For Each n In names
            n = n.Trim.ToLower
            x.AddNew()
            x.ValStr("name") = n
            If (withValue) Then
                If (ContainsKey(n)) Then
                    opt = Item(n)
                    ' The enum's numeric value is written, for example BOOL as 1, which
                    ' CreateOptionFromXML turns back into the enum with CType.
                    x.ValNum("type") = Convert.ToInt32(opt.Type)
                    If (opt.Type = ServerOptions.ServerOption.OptionType.BOOL) Then
                        x.ValStr("typeName") = "BOOL"
                        x.ValBool("value") = opt.ValBool
                    ElseIf (opt.Type = ServerOptions.ServerOption.OptionType.NUMBER) Then
                        x.ValStr("typeName") = "NUMBER"
                        x.ValNum("value") = opt.ValNum
                    ElseIf (opt.Type = ServerOptions.ServerOption.OptionType.STRING) Then
                        x.ValStr("typeName") = "STRING"
                        x.ValStr("value") = opt.ValStr
                    ElseIf (opt.Type = ServerOptions.ServerOption.OptionType.DATE) Then
                        x.ValStr("typeName") = "DATE"
                        x.ValDate("value") = opt.ValDate
                    End If
                End If
            End If
        Next
    End Sub

    Public Overridable Property InternServerOption() As String
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As String)
            Throw New NotImplementedException()
        End Set
    End Property

    Public Overridable Property ForceUseNtwDistributedData() As Boolean
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As Boolean)
            Throw New NotImplementedException()
        End Set
    End Property

    Public Overridable Property DownloadNetworkDistributedData() As Boolean
        Get
            Throw New NotImplementedException()
        End Get
        Set(value As Boolean)
            Throw New NotImplementedException()
        End Set
    End Property

    ''' <summary>
    ''' One option value. Only the field matching Type is meaningful, and the others keep their
    ''' defaults. The dictionary returns this same mutable instance, so changing its fields directly
    ''' bypasses the sync list.
    ''' </summary>
    Public Class ServerOption
        Public Type As OptionType
        Public Name As String

        Public ValNum As Integer
        Public ValBool As Boolean
        Public ValStr As String
        Public ValDate As Date

        ''' <summary>
        ''' Stores the value in the field and type that match it: Boolean, Date, String, else number.
        ''' </summary>
        Public Sub New(ByVal inName As String, ByVal inVal As Object)
            Name = inName
            If TypeOf inVal Is Boolean Then
                ValBool = inVal : Type = OptionType.BOOL
            ElseIf TypeOf inVal Is Date Then
                ValDate = inVal : Type = OptionType.DATE
            ElseIf TypeOf inVal Is String Then
                ValStr = inVal : Type = OptionType.STRING
            Else
                ' Any other value goes to ValNum through implicit conversion: Nothing gives 0, and
                ' a non-numeric object or a Long outside Integer range throws.
                ValNum = inVal : Type = OptionType.NUMBER
            End If
        End Sub

        ''' <summary>
        ''' These numbers are exchanged as the XML "type" field in both directions, so they must
        ''' match what the server stores.
        ''' </summary>
        Public Enum OptionType
            BOOL = 1
            NUMBER = 2
            [DATE] = 3
            [STRING] = 4
        End Enum
    End Class

End Class
