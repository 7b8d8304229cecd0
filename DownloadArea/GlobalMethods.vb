' Reads through the IxsaLix database connector. GetRecordset runs a query and reports whether rows
' came back, and InitPar uses it to read one setting from the init database at
' Glob.Options.InitDbPath. HideOraclePassword masks the password in a connect string.
Imports IxsaLix.Data.Database
Public Class GlobalMethods
    ''' <summary>
    ''' Returns True and sets outRecordset only when a recordset with rows comes back; no rows,
    ''' Nothing or any exception give False and leave outRecordset as passed.
    ''' </summary>
    Function GetRecordset(ByVal inConnector As Connector, ByVal inSQLQuery As String, ByRef outRecordset As RecordSet) As Boolean

        GetRecordset = False

        Try

            Dim myReturnValue As Boolean = False
            Dim myRecordset As RecordSet

            myRecordset = inConnector.GetRecordSet(inSQLQuery)

            If (Not myRecordset Is Nothing) Then
                If (myRecordset.HasRows) Then
                    myReturnValue = True
                    outRecordset = myRecordset
                End If
            End If

            GetRecordset = myReturnValue
        Catch ex As Exception
            GetRecordset = False
        End Try

    End Function

    ''' <summary>
    ''' Example: a stored " TRUE " trims and lowercases to "true" and yields "True"; anything else,
    ''' including empty, yields "False".
    ''' </summary>
    Public Function InitParBool(ByVal par As String, Optional ByVal noMsg As Boolean = False) As String
        If InitPar(par, noMsg).ToLower.Trim.Equals("true") Then
            Return CStr(True)
        End If
        Return CStr(False)
    End Function
    Public Function InitPar(ByVal par As String, Optional ByVal noMsg As Boolean = False) As String
        Dim c As New Connector
        Dim rs As RecordSet = Nothing
        Dim val As String = ""

        If (c.Connect(Glob.Options.InitDbPath)) Then
            par = par.ToLower
            ' Both sides are lowercased, so the lookup ignores case, and doubled quotes keep the
            ' name inside the literal. Only the first row is read; no match or no connection
            ' leaves the result empty.
            If (GetRecordset(c, "select * from init where lower(Par) = '" & par.Replace("'", "''") & "'", rs)) Then
                rs.ReadNext()
                val = rs.ValStr("value")
            End If
            If rs IsNot Nothing Then rs.Close()
            c.Close()
        End If

        Return val
    End Function

    Public Function HideOraclePassword(ByVal inPassword As String) As String
        Dim s As String

        Dim length As Long
        Dim pos As Long
        Dim hidePassword As String

        HideOraclePassword = inPassword

        pos = InStr(1, inPassword, "/")
        length = InStr(1, inPassword, "@")

        If pos = 0 Then Exit Function
        If length <= pos Then length = Len(inPassword) + 1

        s = Mid(inPassword, pos + 1, length - pos - 1)

        hidePassword = Replace(inPassword, s, StrDup(Len(s), "*"))
        HideOraclePassword = hidePassword
    End Function
End Class
