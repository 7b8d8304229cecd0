''' <summary>
''' Array insert into an Oracle staging database: the rows of one table are collected and written
''' in arrays of the size OpenTab gives. Oracle connection strings are only recognised here, so the
''' rows go through the database wrapper, whose Connect fails for such a string; the insert then
''' throws and DbAccess swallows the error.
''' </summary>
Public Class AIFillOra
    Private db As New IxsaLix.Data.Database.Connector
    Private rows As New List(Of IxsaLix.Data.Database.RSValueList)
    Private tabNme As String = ""
    Private arrSize As Integer = 1

    ''' <summary>
    ''' Connects to user/password@database.
    ''' </summary>
    Public Sub Init(ByVal oNme As String, ByVal oPw As String, ByVal oDb As String)
        db.Connect(oNme & "/" & oPw & "@" & oDb)
    End Sub

    ''' <summary>
    ''' Writes the rows left from the previous table, then collects rows for iTabNme.
    ''' </summary>
    Public Sub OpenTab(ByVal iTabNme As String, ByVal iArrSize As Integer)
        WriteRows()
        tabNme = iTabNme
        arrSize = iArrSize
    End Sub

    ''' <summary>
    ''' Starts the row that SetVal fills; a full array is written first.
    ''' </summary>
    Public Sub AddNew()
        If rows.Count >= arrSize Then WriteRows()
        rows.Add(New IxsaLix.Data.Database.RSValueList)
    End Sub

    Public Sub SetVal(ByVal atNme As String, ByVal val As Object)
        rows(rows.Count - 1)(atNme) = New IxsaLix.Data.Database.RSKeyValue(atNme, val)
    End Sub

    ''' <summary>
    ''' Writes the rows still collected and closes the connection.
    ''' </summary>
    Public Sub CloseDb()
        WriteRows()
        db.Close()
    End Sub

    Private Sub WriteRows()
        Dim arr() As IxsaLix.Data.Database.RSValueList = rows.ToArray
        rows.Clear()
        If arr.Length > 0 Then db.GetRecordSet(tabNme).ArrayInsert(tabNme, arr)
    End Sub

End Class
