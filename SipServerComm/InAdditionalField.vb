' Reads and writes additional field definitions and values over a SimpleInterface server
' connection. Each request builds an XML document with a Manager. The document holds an info table
' with the user id and a numeric action code, and is sent under ServerObject.Type.InAddFldNew. The
' method then returns the raw reply or walks its rows into typed lists. Definitions come from a
' FieldList table and values from a FieldValues table, and GetFieldData reads both from one reply.
' AdditionalFieldList keys definitions by id, while AdditionalFieldDataList keeps value rows in
' reply order.
Imports System.Xml
Imports IxsaLix
Imports IxsaLix.Data.XML
Imports IxsaLix.Types


Public Class InAdditionalField

    ''' <summary>
    ''' Connection given to the constructor. Every server call in the class goes through it, so it
    ''' must be set before any request is made.
    ''' </summary>
    Private meSimpleItf As SimpleInterface = Nothing

#Region " --- Constructor --- "

    Sub New(ByVal inSimpleItf As SimpleInterface)
        meSimpleItf = inSimpleItf
    End Sub

#End Region

#Region " --- Get --- "

    ''' <summary>
    ''' Sends action 17 for the user and turns the FieldList table of the reply into definitions
    ''' keyed by id.
    ''' </summary>
    Public Function GetFieldList(ByVal usrId As Long) As AdditionalFieldList
        Dim SrvResp As String
        Dim inXML As String = CreateGetFieldXML(usrId)

        SrvResp = meSimpleItf.GetServerResponse(ServerObject.Type.InAddFldNew, inXML)
        Return CreateFieldList(SrvResp)
    End Function

    ''' <summary>
    ''' Overload for callers that do not need the definitions: the list passed ByRef is a temporary,
    ''' so the FieldList part of the reply is discarded.
    ''' </summary>
    Public Function GetFieldData(ByVal usrId As Long, ByVal idLst() As Long, ByVal isMemId As Long) As AdditionalFieldDataList
        Return GetFieldData(usrId, idLst, isMemId, New AdditionalFieldList())
    End Function

    ''' <summary>
    ''' One request returns both tables, and the reply is parsed twice. FieldList fills outFldLst,
    ''' replacing the caller's object, and FieldValues becomes the return value. The ids go out as
    ''' rows of a memlst or doclst table, and any non-zero isMemId selects the member list.
    ''' </summary>
    Public Function GetFieldData(ByVal usrId As Long, ByVal idLst() As Long, ByVal isMemId As Long, ByRef outFldLst As AdditionalFieldList) As AdditionalFieldDataList
        Dim SrvResp As String
        Dim inXML As String = CreateGetFieldDataXML(usrId, idLst, isMemId)

        SrvResp = meSimpleItf.GetServerResponse(ServerObject.Type.InAddFldNew, inXML)
        outFldLst = CreateFieldList(SrvResp)
        Return CreateFiledDataList(SrvResp)
    End Function

#End Region

#Region " --- Create list from XML --- "

    Public Function CreateFieldList(ByVal inXML As String) As AdditionalFieldList
        Return CreateFieldList(New Manager(inXML))
    End Function

    ''' <summary>
    ''' Rows are read only when the XML is valid and a FieldList table exists; otherwise the result
    ''' is empty. A repeated id keeps the first row, so ids 5, 7, 5 give two entries, with the name
    ''' taken from the first 5.
    ''' </summary>
    Public Function CreateFieldList(ByVal x As Manager) As AdditionalFieldList
        Dim lst As AdditionalFieldList = New AdditionalFieldList()
        If (x.IsValid() AndAlso x.SetTable("FieldList")) Then
            While (Not x.EOF())
                Dim fld As New AdditionalField(CType(x.ValNum("id"), Long), CType(x.ValStr("name"), String))
                If (lst.ContainsKey(fld.Id) = False) Then
                    lst.Add(fld.Id, fld)
                End If
                x.MoveNext()
            End While
        End If
        Return lst
    End Function

    Public Function CreateFiledDataList(ByVal inXML As String) As AdditionalFieldDataList
        Return CreateFiledDataList(New Manager(inXML))
    End Function

    ''' <summary>
    ''' Returns an empty list when the XML is invalid or has no FieldValues table. Otherwise every
    ''' row becomes one entry, duplicates included, in reply order.
    ''' </summary>
    Public Function CreateFiledDataList(ByVal x As Manager) As AdditionalFieldDataList
        Dim lst As AdditionalFieldDataList = New AdditionalFieldDataList()
        If (x.IsValid() AndAlso x.SetTable("FieldValues")) Then
            While Not x.EOF()
                AddFieldDataToList(lst, x)
                x.MoveNext()
            End While
        End If
        Return lst
    End Function

    ''' <summary>
    ''' Shared so other parsers can reuse it on a Manager positioned on a value row. It reads only
    ''' the current row and leaves advancing the cursor to the caller. The last modifier is built
    ''' from lModUserId and lModUserName.
    ''' </summary>
    Public Shared Sub AddFieldDataToList(lst As AdditionalFieldDataList, x As Manager)
        Dim modUsr As New User(CType(x.ValNum("lModUserId"), Long), CType(x.ValStr("lModUserName"), String))
        Dim fldData As New AdditionalFieldData(CType(x.ValNum("id"), Long), CType(x.ValStr("value"), String), CType(x.ValNum("docId"), Long), CType(x.ValNum("memId"), Long), modUsr, CType(x.ValDate("lModTime"), Date))
        lst.Add(fldData)
    End Sub

#End Region

#Region " --- Set --- "

    ''' <summary>
    ''' Runs action 3 through ExecuteProcess. On success retMsg is left as the caller passed it; on
    ''' failure it receives the server message.
    ''' </summary>
    Public Function SetFieldValue(ByVal usrId As Long, ByVal docId As Long, ByVal fieldId As Long, ByVal fieldVal As String, ByRef retMsg As String) As Boolean
        Dim msg As String = ""
        If (meSimpleItf.ExecuteProcess(ServerObject.Type.InAddFldNew, CreateSetFieldXML(usrId, docId, fieldId, fieldVal), msg) = True) Then
            Return True
        End If
        retMsg = msg
        Return False
    End Function

#End Region

#Region " --- Search --- "

    ''' <summary>
    ''' Sends the caller's condition XML as one value of the info row with action 100, and returns
    ''' the reply unparsed.
    ''' </summary>
    Public Function ExecuteAddFldSearch(ByVal xmlCond As String, ByVal usrId As Long) As String
        Return meSimpleItf.GetServerResponse(ServerObject.Type.InAddFldNew, GetAddFldSrchXml(xmlCond, usrId))
    End Function

    ''' <summary>
    ''' Action 19 sends the CSV text and its separator and hands back the server's reply string as
    ''' is.
    ''' </summary>
    Public Function AppendAddFldToCSV(ByVal csvStr As String, ByVal sep As String, ByVal usrId As Long) As String
        Return meSimpleItf.GetServerResponse(ServerObject.Type.InAddFldNew, GetAppendAddFldToCSVXML(csvStr, sep, usrId))
    End Function

    ''' <summary>
    ''' Sends action 18 and groups the val column of FieldDistinctVal rows by fldId, keeping reply
    ''' order and any repeats. For example, rows (4,a), (4,b), (9,a) give {4: [a, b], 9: [a]}.
    ''' </summary>
    Public Function GetFldDistinctVal(ByVal usrId As Long) As Dictionary(Of Long, List(Of String))
        Dim sResp As String = meSimpleItf.GetServerResponse(ServerObject.Type.InAddFldNew, GetFldDistinctValXml(usrId))
        Dim x As New Manager(sResp)
        Dim lstRet As New Dictionary(Of Long, List(Of String))

        'Get distinct vals
        If (x.IsValid() AndAlso x.SetTable("FieldDistinctVal")) Then
            While Not x.EOF()

                ' Creates the bucket the first time a field id appears, so the Add below always
                ' finds a list.
                If (lstRet.ContainsKey(x.ValNum("fldId")) = False) Then
                    lstRet.Add(x.ValNum("fldId"), New List(Of String))
                End If

                lstRet.Item(x.ValNum("fldId")).Add(x.ValStr("val"))

                x.MoveNext()
            End While
        End If
        Return lstRet
    End Function

    Private Function GetAppendAddFldToCSVXML(ByVal csvStr As String, ByVal sep As String, ByVal usrId As Long) As String
        Dim x As New Manager()

        'Create XML ------------------------------------------------------------

        x.AddTable("info")
        x.AddField("usrid")
        x.AddField("action")
        x.AddField("csv")
        x.AddField("sep")

        x.AddNew()
        x.ValNum("usrid") = usrId
        x.ValNum("action") = 19
        x.ValStr("csv") = csvStr
        x.ValStr("sep") = sep

        Return x.Source
    End Function

    Private Function GetFldDistinctValXml(ByVal usrId As Long) As String
        Dim x As New Manager()

        'Create XML ------------------------------------------------------------
        x.AddTable("info")
        x.AddField("usrid")
        x.AddField("action")

        x.AddNew()
        x.ValStr("usrid") = usrId
        x.ValNum("action") = 18
        Return x.Source
    End Function

    Private Function GetAddFldSrchXml(ByVal xmlCond As String, ByVal usrId As Long) As String
        Dim x As New Manager()

        'Create XML ------------------------------------------------------------
        x.AddTable("info")
        x.AddField("usrid")
        x.AddField("cond")
        x.AddField("action")

        x.AddNew()
        x.ValStr("usrid") = usrId
        x.ValStr("cond") = xmlCond
        x.ValNum("action") = 100
        Return x.Source
    End Function
#End Region

#Region " --- XML Create --- "

    ''' <summary>
    ''' Shared so the set request can be built without an instance. Every value, including the
    ''' action code 3, is written through ValStr.
    ''' </summary>
    Public Shared Function CreateSetFieldXML(ByVal usrId As Long, ByVal docid As Long, ByVal fieldId As Long, ByVal fieldVal As String)
        Dim x As New Manager()

        'Create XML
        x.AddTable("info")
        x.AddField("usrId")
        x.AddField("action")
        x.AddField("docId")
        x.AddField("fieldId")
        x.AddField("fieldVal")

        x.AddNew()
        x.ValStr("usrId") = usrId
        x.ValStr("action") = "3"
        x.ValStr("docId") = docid
        x.ValStr("fieldId") = fieldId
        x.ValStr("fieldVal") = fieldVal

        Return x.Source
    End Function

    ''' <summary>
    ''' Request with only the user and action 17; GetFieldList reads the FieldList table of its
    ''' reply.
    ''' </summary>
    Private Function CreateGetFieldXML(ByVal usrId As Long) As String
        Dim x As New Manager()

        'Create XML
        x.AddTable("info")
        x.AddField("usrid")
        x.AddField("action")

        x.AddNew()
        x.ValNum("usrid") = usrId
        x.ValNum("action") = 17
        Return x.Source
    End Function

    ''' <summary>
    ''' Builds an action 1 request: the info row, then a second table with one row per id. For idLst
    ''' {10, 11} and isMemId False, the request carries a doclst table with two docid rows. An empty
    ''' idLst yields that table with no rows, and a Nothing array throws in the For Each.
    ''' </summary>
    Public Function CreateGetFieldDataXML(ByVal usrId As Long, ByVal idLst() As Long, ByVal isMemId As Boolean) As String
        Dim x As New Manager()
        Dim tableName As String = ""
        Dim idName As String = ""

        If (isMemId) Then
            tableName = "memlst"
            idName = "memid"
        Else
            tableName = "doclst"
            idName = "docid"
        End If

        'Create XML
        x.AddTable("info")
        x.AddField("usrid")
        x.AddField("action")

        x.AddNew()
        x.ValNum("usrid") = usrId
        x.ValNum("action") = 1

        ' The ids get their own table after the info row, one row per id.
        x.AddTable(tableName)
        x.AddField(idName)

        For Each id As Long In idLst
            x.AddNew()
            x.ValNum(idName) = id
        Next
        Return x.Source
    End Function

#End Region
End Class

#Region "Additional Field Classes"
''' <summary>
''' Field definitions keyed by id. ToStringArray returns the names in the dictionary's enumeration
''' order.
''' </summary>
Public Class AdditionalFieldList
    Inherits Dictionary(Of Long, AdditionalField)

    Public Function ToStringArray() As String()
        Dim lstRet As New List(Of String)
        For Each fld As AdditionalField In Values
            lstRet.Add(fld.Name)

        Next

        Return lstRet.ToArray()
    End Function
End Class

Public Class AdditionalFieldDataList
    Inherits List(Of AdditionalFieldData)

    ''' <summary>
    ''' Removes only the first entry with the given field id. Leaving the loop right after Remove
    ''' keeps the enumerator from running over the changed list.
    ''' </summary>
    Public Sub RemoveByFldId(ByVal fldId As Long)
        For Each fld As AdditionalFieldData In Me
            If (fld.FldId = fldId) Then
                Remove(fld)
                Exit For
            End If
        Next
    End Sub
End Class

''' <summary>
''' A field definition as read from a FieldList row: the server id and its name.
''' </summary>
Public Class AdditionalField
    Public Id As Long = 0
    Public Name As String = ""

    Public Sub New(ByVal inId As Long, ByVal inName As String)
        Id = inId
        Name = inName
    End Sub


End Class
#End Region
