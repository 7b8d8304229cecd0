''' <summary>
''' Drives the import of XML into a database. Each import method creates a SAX reader with a fresh
''' ContentHandlerImpl and opens the database through it. The input is parsed as a file when that
''' path exists and otherwise as literal XML text, after which the handler is closed or rolled back.
''' Init picks the database path and can reset it from an empty template, while SetSource adds
''' retries and a rewrite of the ipc table over the db field, which SetTable later reads with the
''' module-level prefix.
''' </summary>
Public Class Itf
    Private db As New IxsaLix.Data.Database.Connector
    Public dbPath As String
    Private rs As IxsaLix.Data.Database.RecordSet = Nothing


    Public Sub Init(Optional ByVal xmlDbPath As String = "")
        ' Without an explicit path, the configured database is replaced by a copy of the empty
        ' template. If deleting or copying fails, ClearTabs empties its tables in place instead,
        ' and an error there escapes Init.
        dbPath = INavOptions.ExtendedInterface.Default.QuickXmlDbPath
        ' Resets the module-level table prefix before any import.
        pfx = ""
        If Len(Trim(xmlDbPath)) > 0 Then
            dbPath = xmlDbPath
        Else
            Try
                System.IO.File.Delete(dbPath)
                FileCopy(IO.Path.Combine(INavOptions.ExtendedInterface.Default.ConstPath, "QuickXmlEmpty.db"), dbPath)
            Catch
                ClearTabs(dbPath)
            End Try
        End If
        SetDbPw()
    End Sub

    Public Sub ClearTabs(ByVal dbPath As String)
        ' This local connector shadows the field, so the class's db is not touched.
        Dim db As New IxsaLix.Data.Database.Connector
        db.Connect(dbPath)
        Try
        ' One transaction covers every delete; the first failing statement throws past the commit.
        db.BeginTransaction()
        db.Execute("delete from abst")
        db.Execute("delete from ass")
        db.Execute("delete from assuni")
        db.Execute("delete from bib")
        db.Execute("delete from docrel")
        db.Execute("delete from fmRelAll")
        db.Execute("delete from fmrel")
        db.Execute("delete from frel")
        db.Execute("delete from incmt")
        db.Execute("delete from inv")
        db.Execute("delete from invUni")
        db.Execute("delete from ipc")
        db.Execute("delete from ipcTerm")
        db.Execute("delete from ipchry")
        db.Execute("delete from mDsgCC")
        db.Execute("delete from mem")
        db.Execute("delete from memmiss")
        db.Execute("delete from prio")
        db.Execute("delete from prioDat")
        db.Execute("delete from prs")
        db.Execute("delete from rs")
        db.Execute("delete from rsDsgCC")
        db.Execute("delete from title")
        db.Execute("delete from updDoc")
        db.Execute("delete from updFam")
        db.CommitTransaction()
        Finally
            ' Closing without a commit discards the open transaction.
            db.Close()
        End Try
    End Sub

    Public Function XmlToDb(ByRef xmlPath As String, Optional ByVal statLab As Object = Nothing, Optional ByVal iDbPath As String = "", Optional ByVal closeDatabase As Boolean = False, Optional ByVal tblPfx As String = "") As Boolean
        Dim xmlr As New MSXML2.SAXXMLReader30
        Dim cHandler As New ContentHandlerImpl
        Dim eHandler As New ErrorHandlerImpl

        cHandler.statLab = statLab
        xmlr.contentHandler = cHandler
        xmlr.errorHandler = eHandler

        pfx = tblPfx


        If Len(iDbPath) > 0 Then dbPath = iDbPath
        ' A path starting with a backslash is made relative, so \data\q.db becomes .\data\q.db.
        If dbPath.StartsWith("\") Then dbPath = "." + dbPath
        cHandler.isOld = isOldXml(xmlPath)

        ' OpenDb runs before the error handler is set, so its failures reach the caller.
        cHandler.OpenDb(dbPath)


        On Error GoTo Err
        If System.IO.File.Exists(xmlPath) Then
            xmlr.parseURL(xmlPath)
        Else
            xmlr.parse(xmlPath)
        End If

        cHandler.CloseDb()

        Return True
' On a parse error the reason is shown, the handler's work is rolled back, and the unset result
' returns False.
Err:
        MsgBox("Error parsing Server String. " + vbCrLf + "Reason:" + vbCrLf + Err.Description)
        cHandler.Rollback()
    End Function

    Public Function SetSource(ByRef xmlPath As String, Optional ByVal statLab As Object = Nothing, Optional ByVal iDbPath As String = "", Optional ByVal closeDatabase As Boolean = False, Optional ByVal uncriticalTabLst As Collection = Nothing, Optional ByVal tblPfx As String = "", Optional ByVal isOraDb As Boolean = False) As Boolean
        Dim xmlr As New MSXML2.SAXXMLReader30
        Dim cHandler As New ContentHandlerImpl
        Dim eHandler As New ErrorHandlerImpl
        Dim errIdent As Integer = 0
        Dim errAtAnalyzingXml As Exception = Nothing
        Dim errCnt As Integer = 0

        IxsaLix.Diagnostics.Log.LogDirectory = INavOptions.ExtendedInterface.Default.TempPath

        cHandler.statLab = statLab
        cHandler.uncriticalTabLst = uncriticalTabLst
        xmlr.contentHandler = cHandler
        xmlr.errorHandler = eHandler

        pfx = tblPfx
        isOra = isOraDb

        ' Up to four attempts; each reopens the handler and reparses the whole input, and the
        ' first success returns True.
        For errCnt = 0 To 3
            Try
                If Len(iDbPath) > 0 Then dbPath = iDbPath
                ' errIdent marks the step reached and goes into the log and the final message.
                errIdent = 1
                cHandler.isOld = isOldXml(xmlPath)
                errIdent = 2
                cHandler.OpenDb(dbPath)
                If errCnt > 0 Then IxsaLix.Diagnostics.Log.Write("QuickXml::Try insert xml to db after error; try No.:" + errCnt.ToString)
                If System.IO.File.Exists(xmlPath) Then
                    errIdent = 3
                    xmlr.parseURL(xmlPath)
                Else
                    errIdent = 4
                    xmlr.parse(xmlPath)
                End If
                If errCnt > 0 Then IxsaLix.Diagnostics.Log.Write("QuickXml::insert xml to db after error SUCCESSFULL; try No.:" + errCnt.ToString)
                errIdent = 5
                cHandler.CloseDb()

                errIdent = 6
                ' The handler's connection is already closed; the class's db opens its own
                ' connection for the ipc rewrite.
                db.Connect(dbPath)
                db.BeginTransaction()

                If Not statLab Is Nothing Then
                    errIdent = 7
                    statLab.Panels(1).text = "prepare done"

                    errIdent = 8
                    statLab.Refresh()
                End If

                errIdent = 9
                ' Rebuilds ipc with one row per icd and ici, keeping the largest ict, via helper
                ' table ipc_h1; rows (1,2,3) and (1,2,5) leave (1,2,5).
                db.Execute("drop table ipc_h1")

                errIdent = 10
                db.Execute("create table ipc_h1 as SELECT icd, ici, Max(ict) AS [maxict] From ipc GROUP BY icd, ici")

                errIdent = 11
                db.Execute("DROP TABLE ipc")

                errIdent = 12
                db.Execute("CREATE TABLE ipc AS SELECT icd, ici, maxict as ict FROM ipc_h1")

                db.CommitTransaction()

                ' Unless asked to close, db stays connected, which SetTable relies on.
                If (closeDatabase = True) Then db.Close()

                Return True
            Catch ex As Exception
                errAtAnalyzingXml = ex
                IxsaLix.Diagnostics.Log.Write("QuickXml::Error parsing Server String. " _
                                + vbCrLf + "Tab-Name: " + cHandler.LastTableName _
                                + ";XML-Error:" + cHandler.LastErrorId.ToString _
                                + ";Error-Id: " + errIdent.ToString _
                                + ";Reason:;" + ex.Message)
                ' Waits 3 seconds, then undoes the handler's work before the next attempt.
                System.Threading.Thread.Sleep(3000)
                If Not cHandler Is Nothing Then
                    cHandler.Rollback()
                    cHandler.CloseDb()
                End If
                db.Close()

            End Try
        Next

        ' Reached only after four failures, and only the last error is shown.
        If Not errAtAnalyzingXml Is Nothing Then
            MsgBox("Error parsing Server String. " + vbCrLf + "Tab-Name: " + cHandler.LastTableName _
                                + vbCrLf + "XML-Error:" + cHandler.LastErrorId.ToString _
                                + vbCrLf + "Error-Id: " + errIdent.ToString _
                                + vbCrLf + "Reason:" + vbCrLf + errAtAnalyzingXml.Message)
        End If

        Return False
    End Function

    Public Function SetTable(ByVal tabNme As String) As Boolean
        On Error GoTo Err
        rs = db.GetRecordSet(pfx + tabNme)
        Return True
Err:
        Return False
    End Function

    Public Function XmlTableToDb(ByVal xmlPath As String, ByVal iDbPath As String, _
                    ByVal statLab As Object, ByVal iDbTblNme As String, ByVal iXmlTblNme As String, _
                    Optional ByVal isOraDb As Boolean = False) As Boolean
        Dim xmlr As New MSXML2.SAXXMLReader30
        Dim cHandler As New ContentHandlerImpl
        Dim eHandler As New ErrorHandlerImpl

        cHandler.statLab = statLab
        ' The handler receives the XML table to read and the database table to write. Unlike
        ' XmlToDb, iDbPath is used as given and dbPath is left unchanged.
        cHandler.xmlTblNme = iXmlTblNme
        cHandler.dbTblNme = iDbTblNme

        xmlr.contentHandler = cHandler
        xmlr.errorHandler = eHandler

        isOra = isOraDb
        cHandler.isOld = isOldXml(xmlPath)

        cHandler.OpenDb(iDbPath)


        On Error GoTo Err
        If System.IO.File.Exists(xmlPath) Then
            xmlr.parseURL(xmlPath)
        Else
            xmlr.parse(xmlPath)
        End If

        cHandler.CloseDb()

        Return True
Err:
        MsgBox("Error parsing Server String. " + vbCrLf + "Reason:" + vbCrLf + Err.Description)
        cHandler.Rollback()
    End Function

    Private Function isOldXml(ByVal xmlPath As String)
        Dim dom As New MSXML2.DOMDocument
        Dim rootNde As MSXML2.IXMLDOMNode
        dom.async = False

        On Error GoTo Err
        If System.IO.File.Exists(xmlPath) Then
            dom.load(xmlPath)
        Else
            dom.loadXML(xmlPath)
        End If
        rootNde = dom.documentElement
        ' A root element without a SipVersion attribute marks old-format XML.
        If rootNde.attributes.getNamedItem("SipVersion") Is Nothing Then
            Return True
        Else
            Return False
        End If
Err:
        ' Input that cannot be loaded has no root element, so the attribute read fails and the
        ' input counts as not old.
        Return False
    End Function

End Class
