' Provides the module-level shared instances (Glob, Methods, statView) and constants the download
' area reads everywhere. It also has a helper that advances a named counter in a Seq table, and a
' key lookup on a VB Collection.
Imports IxsaLix.Data.Database

Module MeGlob
    Public Const dwnldDscDb As String = "\DownLd.db"
    Public Const qMemDb As String = "qMem"
    Public Glob As New GlobalDeclarations
    Public Methods As New GlobalMethods
    Public statView As New Common.StatusViewer
    Public appVersion As Int64 = 0
    Public tblPfx As String = ""

    Public Const logging As Boolean = False

    ''' <summary>
    ''' Reads SeqNo for the name, adds one, writes it back and returns it: a stored 41 returns and
    ''' stores 42. An empty name means "default".
    ''' </summary>
    Public Function GetNewTermId(ByVal db As Connector, Optional ByVal seqName As String = "") As Int64
        Dim seqVal As Int64 = 0
        Dim rs As RecordSet

        If seqName = "" Then seqName = "default"

        rs = db.GetRecordSet("Select SeqNo from Seq where seqName = '" & seqName.Replace("'", "''") & "'")
        rs.ReadNext()
        seqVal = rs.ValNum("SeqNo") + 1
        rs.Close()

        db.Execute("update Seq set seqNo = " & seqVal.ToString & " where seqName = '" & seqName.Replace("'", "''") & "'")

        Return seqVal
    End Function

    ''' <summary>
    ''' Any error, such as clObj being Nothing, jumps to L0 and returns False; a missing key also
    ''' returns False.
    ''' </summary>
    Public Function InCollection(ByVal clObj As Collection, ByVal keyStr As String) As Boolean
        On Error GoTo L0

        If clObj.Contains(keyStr) Then Return True

        Exit Function
L0:
        Return False
    End Function

    Public Sub WriteLog(ByVal msg As String, Optional ByVal fkt As String = "")
        Static cLog As Connector = Nothing
        Static seqLog As Int64

    End Sub
End Module
