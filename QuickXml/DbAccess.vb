''' <summary>
''' Buffers rows parsed for one table at a time and writes them through the IxsaLix connector,
''' either to a local file database or, when the path carries Oracle parameters, to Oracle. Callers
''' run Init, then for each table OpenTab, then AddNew for each row and SetValue for each column.
''' Rows collect in rowValues and are sent in one ArrayInsert when the next OpenTab, CloseTab or,
''' for Oracle only, UpdateTab runs. FormatValue reads the open recordset's column types to coerce
''' each value, so SetValue depends on OpenTab having set sipRs. ErrorId is overwritten with a step
''' number as work proceeds, marking the last step reached.
''' </summary>
Public Class DbAccess
    Public ErrorId As Long = 0
    Private oraFill As AIFillOra
    Public sipDb As IxsaLix.Data.Database.Connector
    Private sipRs As IxsaLix.Data.Database.RecordSet

    ''' <summary>
    ''' One RSValueList per pending row, cleared after each successful flush.
    ''' </summary>
    Private rowValues As New List(Of IxsaLix.Data.Database.RSValueList)
    ''' <summary>
    ''' Row that SetValue fills, replaced by each AddNew.
    ''' </summary>
    Private actValLst As IxsaLix.Data.Database.RSValueList
    Private dteFieldCol As Collection
    ''' <summary>
    ''' In Oracle mode this chooses buffered recordset inserts over oraFill; OpenTab sets it per
    ''' table.
    ''' </summary>
    Private adoInsert As Boolean
    Private isOra As Boolean
    Private oNme As String
    Private oPw As String
    Private oDb As String

    ''' <summary>
    ''' CloseTab flushes only for this name, and FormatValue checks it for the title truncation.
    ''' </summary>
    Private lstTabNme As String = ""

    Public ReadOnly Property LastTableName() As String
        Get
            Return lstTabNme
        End Get
    End Property

    ''' <summary>
    ''' GetOraPar returning True marks an Oracle connection and fills oNme, oPw and oDb. A failed
    ''' connection is passed on; other errors are swallowed.
    ''' </summary>
    Public Sub Init(ByVal iDbPath As String)
        Dim connectEx As Exception = Nothing
        On Error GoTo Err
        sipDb = New IxsaLix.Data.Database.Connector
        oraFill = New AIFillOra

        If IxsaLix.Data.Database.SipConnection.GetOraPar(iDbPath, oNme, oPw, oDb) Then
            ' Both branches connect sipDb, so it serves every mode; only Oracle also prepares
            ' oraFill.
            sipDb.Connect(iDbPath, connectEx)
            oraFill.Init(oNme, oPw, oDb)
            isOra = True
        Else
            sipDb.Connect(iDbPath, connectEx)
        End If
Err:
        If connectEx IsNot Nothing Then Throw connectEx
    End Sub

    Public Sub OpenTab(ByVal tabNme As String)
        On Error GoTo Err
        ' Flush the previous table before switching: for a local database CloseTab inserts its
        ' pending rows, and in Oracle ADO mode UpdateTab does. Both need the old sipRs, so they
        ' run before it is closed.
        If Not isOra Then CloseTab(lstTabNme)
        UpdateTab()
        If Not sipRs Is Nothing Then
            sipRs.Close()
            sipRs = Nothing
        End If
        dteFieldCol = New Collection
        lstTabNme = tabNme

        If isOra Then
            ' Decides per table between buffered recordset inserts and oraFill.
            adoInsert = DoWithAdo(tabNme)
            If adoInsert Then
                sipRs = sipDb.GetRecordSet(tabNme)
                rowValues.Clear()
            Else
                oraFill.OpenTab(tabNme, 1000)
                AddOraParams(tabNme)
            End If
        Else
            ErrorId = 1
            sipRs = sipDb.GetRecordSet(tabNme)
            rowValues.Clear()
        End If
' Any error is swallowed here and the steps after it are skipped. For example, a failed
' GetRecordSet leaves sipRs Nothing, so FormatValue returns DBNull and SetValue drops every value.
Err:
    End Sub

    Public Sub CloseTab(ByVal inTabName As String)
        ' Names match ignoring case and surrounding spaces, so " Bib " closes bib; any other name
        ' leaves the buffer untouched.
        If inTabName.Trim.ToLower.Equals(lstTabNme.Trim.ToLower) Then
            If Not sipRs Is Nothing AndAlso rowValues.Count > 0 Then
                Try
                    ErrorId = 2
                    sipRs.ArrayInsert(lstTabNme, rowValues.ToArray)
                Catch ex As Exception
                    ' Rethrowing skips the Clear below, so rowValues keeps its rows when the
                    ' insert fails.
                    Throw ex
                End Try
            End If
            rowValues.Clear()
        End If
    End Sub

    Public Sub AddNew()
        On Error GoTo Err

        ' In buffered modes the empty row joins rowValues at once, and SetValue fills it
        ' afterwards through actValLst; errors are swallowed.
        If isOra Then
            If adoInsert Then
                actValLst = New IxsaLix.Data.Database.RSValueList
                rowValues.Add(actValLst)
            Else
                oraFill.AddNew()
            End If
        Else
            actValLst = New IxsaLix.Data.Database.RSValueList
            ErrorId = 3
            rowValues.Add(actValLst)
        End If

Err:
    End Sub

    Public Sub SetValue(ByVal atNme As String, ByVal val As Object)
        Dim doSetOracleValue As Boolean = False
        Dim fmtVal As Object

        Try
            ErrorId = 6
            ' FormatValue clears doSetOracleValue for a blank string column and returns DBNull for
            ' a column the table lacks or a value it cannot convert; in both cases nothing is
            ' stored.
            fmtVal = FormatValue(atNme, val, doSetOracleValue)
            If Not doSetOracleValue Then Exit Sub
            If fmtVal Is DBNull.Value Then Exit Sub
            ErrorId = 14
            If isOra Then
                If adoInsert Then
                    actValLst.Add(atNme, New IxsaLix.Data.Database.RSKeyValue(atNme, fmtVal))
                Else
                    oraFill.SetVal(atNme, fmtVal)
                End If
            Else
                ' For a local database, a non-text value that reads as a date is stored as Date.
                If IsDate(fmtVal) AndAlso Not TypeOf fmtVal Is String Then
                    Dim outDat As Date = CDate(fmtVal)
                    ErrorId = 4
                    actValLst.Add(atNme, New IxsaLix.Data.Database.RSKeyValue(atNme, outDat))
                Else
                    ErrorId = 5
                    actValLst.Add(atNme, New IxsaLix.Data.Database.RSKeyValue(atNme, fmtVal))
                End If
            End If
        Catch e As Exception
            Dim reason As String = e.Message
        End Try
    End Sub

    Public Sub UpdateTab()
        Dim reason As String

        Try
            ' Only Oracle ADO mode flushes here; a local database flushes through CloseTab, so
            ' UpdateTab leaves its buffer alone.
            If isOra Then
                If adoInsert Then
                    If Not sipRs Is Nothing Then
                        If rowValues.Count > 0 Then
                            sipRs.ArrayInsert(lstTabNme, rowValues.ToArray)
                        End If
                    End If
                    ' Skipped when ArrayInsert throws, so the failed rows stay buffered while the
                    ' error is swallowed.
                    rowValues.Clear()
                End If
            End If
        Catch ex As Exception
            reason = ex.Message
        End Try
    End Sub

    Public Sub CloseDb()
        Try
            If isOra Then
                ' Each recordset is closed before its connector; an exception stops the remaining
                ' closes and is swallowed.
                If Not sipRs Is Nothing Then sipRs.Close()
                If Not sipDb Is Nothing Then sipDb.Close()
                If Not oraFill Is Nothing Then oraFill.CloseDb()
            Else
                If Not sipRs Is Nothing Then sipRs.Close()
                If Not sipDb Is Nothing Then sipDb.Close()
            End If
        Catch e As Exception

        End Try
    End Sub

    ''' <summary>
    ''' In Oracle mode a transaction is opened whatever the insert mode, which OpenTab sets later;
    ''' Rollback and Commit act only for ADO inserts.
    ''' </summary>
    Public Sub BeginTrans()
        On Error GoTo Err
        If isOra Then
            sipDb.BeginTransaction()
        Else
            sipDb.BeginTransaction()
        End If
        Exit Sub
Err:
    End Sub

    Public Sub RollbackTrans()
        Try
            If isOra Then
                If adoInsert Then sipDb.RollbackTransaction()
            Else
                sipDb.RollbackTransaction()
            End If
        Catch e As Exception

        End Try
    End Sub

    Public Sub CommitTrans()
        Try
            If isOra Then
                If adoInsert Then sipDb.CommitTransaction()
            Else
                ErrorId = 8
                sipDb.CommitTransaction()
            End If
        Catch e As Exception
            ' Unlike begin and rollback, a commit failure reaches the caller.
            Throw
        End Try
    End Sub

    Private Function DoWithAdo(ByVal tabNme As String) As Object
        Dim clnLst As DataColumnCollection
        ' The result is set first and the error label does not change it, so True is returned
        ' whether or not sipRs.Columns can be read.
        DoWithAdo = True

        On Error GoTo Err1
        clnLst = sipRs.Columns
        Exit Function
Err1:
    End Function

    ''' <summary>
    ''' Coerces a value to the type of the open recordset's column of that name. Text gets entity
    ''' conversion, date columns go through StrToDateTime, and all other columns get a whole number;
    ''' DBNull tells SetValue to skip.
    ''' </summary>
    Private Function FormatValue(ByVal atNme As String, ByVal val As Object, ByRef outDoSetValue As Boolean) As Object
        Dim clnLst As DataColumnCollection = Nothing
        Dim outVal As Object = Nothing
        Dim outDteTme As Date
        Dim dteStr As String
        Dim retVal As Object

        Try
            ErrorId = 13
            clnLst = sipRs.Columns
            outDoSetValue = True

            ErrorId = 9
            If clnLst.Contains(atNme) Then
                If clnLst(atNme).DataType Is GetType(String) Then
                    If val.ToString.Trim.Length > 0 Then
                        outVal = IxsaLix.Data.XML.EntityConverter.Convert(val)

                        If lstTabNme.ToLower.Trim.Equals("title") Then
                            If atNme.ToLower.Equals("tt") Then
                                ' Text for tt in the title table is cut to 254 characters; for
                                ' example, a 300-character value keeps its first 254.
                                If outVal.ToString.Length > 254 Then
                                    outVal = outVal.ToString.Substring(0, 254)
                                End If
                            End If
                        End If
                    Else
                        ' A blank value such as "  " is not stored at all.
                        outDoSetValue = False
                        outVal = ""
                    End If
                ElseIf clnLst(atNme).DataType Is GetType(Date) Or _
                       clnLst(atNme).DataType Is GetType(DateTime) Then
                    dteStr = val.ToString.Trim
                    If Len(dteStr) > 0 Then
                        outDteTme = QuickXmlGlob.StrToDateTime(dteStr)
                        outVal = outDteTme
                    Else
                        ' An empty date becomes a fixed placeholder date rather than DBNull.
                        outVal = New Date(1899, 1, 1)
                    End If
                ElseIf IsNumeric(val) Then
                    ' Every non-text, non-date column gets an Int32: "12.7" becomes 13 and 2.5
                    ' becomes 2, since Convert.ToInt32 rounds half to even. A value above
                    ' Integer.MaxValue becomes 0, while one below Integer.MinValue overflows and
                    ' ends as DBNull.
                    outVal = Convert.ToDouble(val)
                    If outVal > Integer.MaxValue Then
                        outVal = 0
                    Else
                        outVal = Convert.ToInt32(outVal)
                    End If
                Else
                    ' Non-numeric input for such a column, such as "abc", is stored as 0.
                    outVal = 0
                End If
            Else
                ErrorId = 12
                outVal = DBNull.Value
            End If

            ErrorId = 10
            retVal = outVal
        Catch ex As Exception
            ' Any exception, such as val Nothing, sipRs Nothing or an unparsable date, makes the
            ' result DBNull, which SetValue skips.
            retVal = DBNull.Value
        End Try
        Return retVal
    End Function

    Private Sub AddOraParams(ByVal tabNme As String)
        On Error GoTo Err
        ' Errors are swallowed, leaving sipRs as OpenTab left it.
        sipRs = sipDb.GetRecordSet(tabNme)
        Exit Sub
Err:
    End Sub

    Private Function GetNumAttrib(ByVal val As Object) As Long
        On Error GoTo Err
        ' CLng rounds half to even, so "2.5" gives 2; values CLng cannot hold reach the error
        ' label and return 0.
        If IsNumeric(val) Then Return CLng(val)
        Return 0

Err:
        Return 0
    End Function

    Private Function GetDblAttrib(ByVal val As Object) As Double
        On Error GoTo Err
        If IsNumeric(val) Then Return CDbl(val)
        Return 0.0

Err:
        Return 0.0
    End Function

    Private Function GetBoolAttrib(ByVal val As Object) As Boolean
        On Error GoTo Err
        ' Numbers give True unless zero, and "True" or "False" convert by their text; anything
        ' else, such as "yes", fails and returns False.
        Return CBool(val)

Err:
        Return False
    End Function

    Public Function GetDbPw() As String
        Dim ch As String = "DB_PASSWORD_PLACEHOLDER"
        Dim retVal As String = ch

        Return retVal
    End Function

End Class
