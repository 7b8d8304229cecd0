' Downloads full text (claims, descriptions and abstracts) for a list of document ids in batches,
' and stores it in the currently open document database. Download splits the id list into batches
' and passes each batch to DwnldClmDsc. DwnldClmDsc builds a request XML from the attribute table
' in DownLd.db, fetches the answer from the server, then hands it to ToDb. ToDb replaces the rows
' of the three target tables inside one transaction, using scratch tables in an attached in-memory
' database. Progress, cancellation and errors reach the caller only through the Progress event.
Imports IxsaLix.Data
Imports System.IO
Public Class DownloadClmDsc
    Private Const qMemDb As String = "qMem"
    Public Event Progress(ByVal msg As String, ByVal actStep As Integer, ByVal maxSteps As Integer, ByVal stat As DownloadProgressDialog.ActionType)
    Public Function Download(ByVal docLst() As Long, ByVal ldAbst As Boolean, ByVal ldClm As Boolean, ByVal ldDsc As Boolean, Optional ByVal Prompt As String = "", Optional ByVal ccFltStr As String = "") As Boolean
        Download = False
        Dim actPos As Long
        Dim dwnldCnt As Long
        Dim maxSteps As Long
        Dim segment As Long
        Dim stepStr As String
        Dim firstDoc As Long
        Dim nextDoc As Long
        Dim secVal As String = ""
        Try
            ' Nothing is requested, so the function returns False without raising any Progress
            ' event.
            If Not ldAbst And Not ldClm And Not ldDsc Then Exit Function

            ' Batch size comes from the maxClmDscDwnldCnt setting and falls back to 50 when the
            ' value is not numeric.
            secVal = MeGlob.Methods.InitPar("maxClmDscDwnldCnt", True)
            If IsNumeric(secVal) Then
                dwnldCnt = CType(secVal, Long)
            Else
                dwnldCnt = 50
            End If

            If docLst.Length = 0 Then
                Dim tmpForm As New IxsaLix.Forms.DialogBox
                tmpForm.ShowOk(MeGlob.Glob.LanguageManager.GetTxt(1065), "SIP")
                Exit Function
            End If
            segment = dwnldCnt
            ' Example: 120 ids with a batch size of 50 give Ceiling(2.4) = 3 steps, covering the
            ' ranges [0,50), [50,100) and [100,120).
            maxSteps = CLng(Math.Ceiling(docLst.Length / segment))

            actPos = 0
            firstDoc = 0
            nextDoc = segment
            While firstDoc < docLst.Length
                actPos += 1
                nextDoc = firstDoc + segment
                ' The last batch is clipped to the list length, so ldTo is always an exclusive
                ' upper bound.
                If nextDoc > docLst.Length Then nextDoc = docLst.Length

                stepStr = "Loading fulltext " & actPos.ToString & "/" & maxSteps.ToString
                RaiseEvent Progress(stepStr, CInt(actPos), CInt(maxSteps), DownloadProgressDialog.ActionType.IN_PROGRESS)
                ' Only exceptions stop the loop; a batch that returns False without throwing lets
                ' the loop go on to the next batch.
                DwnldClmDsc(docLst, firstDoc, nextDoc, stepStr, ldAbst, ldClm, ldDsc, True, ccFltStr)

                firstDoc = nextDoc
            End While
            RaiseEvent Progress("Ready.", 1, 1, DownloadProgressDialog.ActionType.SUCCESS)

            Download = True
        Catch threadEx As Threading.ThreadAbortException
            RaiseEvent Progress("User cancelled", 1, 1, DownloadProgressDialog.ActionType.ABORT)
            Download = False
        Catch ex As Exception
            RaiseEvent Progress("Error occured:" & Environment.NewLine & ex.Message, 1, 1, DownloadProgressDialog.ActionType.FAIL)
            Download = False
        End Try

    End Function
    ''' <summary>
    ''' Runs one batch: build the request, download, then write to the database. It returns False,
    ''' the function default, if any stage fails without an exception.
    ''' </summary>
    Private Function DwnldClmDsc(ByVal docLst() As Long, ByVal ldFrom As Long, ByVal ldTo As Long _
            , ByVal msgTxt As String, ByVal ldAbst As Boolean, ByVal ldClm As Boolean, ByVal ldDsc As Boolean _
            , Optional ByVal noMsg As Boolean = False, Optional ByVal ccFltStr As String = "") As Boolean


        Dim xml As New IxsaLix.Data.XML.Manager
        Dim xnrXmlStr As String = ""
        Dim xnrtxt As String = ""

        If CreateDownldXml(docLst, ldFrom, ldTo, xnrXmlStr, ldAbst, ldClm, ldDsc) = False Then
            Exit Function
        End If

        If LoadXmlFromServer(xnrXmlStr, xml) = False Then
            Exit Function
        End If

        ' Keeps the raw server answer in the temp folder, overwriting the answer from the previous
        ' batch.
        System.IO.File.WriteAllText(MeGlob.Glob.Options.TempPath & "\DownloadResult.xml", xml.Source)


        If ToDb(MeGlob.Glob.InavOpenPath, xnrtxt, noMsg, ccFltStr, xml) = True Then
            DwnldClmDsc = True
        Else
            DwnldClmDsc = False
        End If

    End Function
    ''' <summary>
    ''' Makes at most four attempts; after the first success, later iterations do nothing. Each
    ''' failed attempt may show a dialog.
    ''' </summary>
    Private Function LoadXmlFromServer(ByVal xmlStr As String, ByRef xmlSrc As IxsaLix.Data.XML.Manager) As Boolean
        Dim i As Integer

        Dim dlg As New IxsaLix.Forms.DialogBox
        Dim succ As Boolean = False
        Dim sel As String = ""


        For i = 0 To 3
            If Not succ Then
                succ = MeGlob.Glob.Server.DownloadClmDsc(xmlStr, sel)
                If succ Then
                    ' An answer of ten characters or fewer counts as a failed download, not as
                    ' data.
                    If (Len(sel) <= 10) Then
                        dlg.ShowOk(MeGlob.Glob(1109) & Environment.NewLine & MeGlob.Glob(1110), "SIP")
                        succ = False
                    Else
                        succ = True
                    End If
                End If
                If succ Then
                    xmlSrc.Source = sel
                    ' The answer must also parse as valid XML through the manager before it is
                    ' accepted.
                    If xmlSrc.IsValid Then
                        succ = True
                    Else
                        dlg.ShowOk(MeGlob.Glob(1082), "SIP")
                        succ = False
                    End If
                End If
            End If
        Next
        Return succ

    End Function
    ''' <summary>
    ''' The request holds a doclist table with the batch ids, an info table with user id and
    ''' password, a SelectList row for each requested table, and then one attribute table for each
    ''' requested entity. It returns False and shows a message on any exception.
    ''' </summary>
    Private Function CreateDownldXml(ByVal docLst() As Long, ByVal ldFrom As Long, ByVal ldTo As Long, ByRef xmlStr As String, ByVal ldAbst As Boolean, ByVal ldClm As Boolean, ByVal ldDsc As Boolean) As Boolean
        Dim xml As New IxsaLix.Data.XML.Manager
        Dim cmtli As New IxsaLix.Data.Database.Connector

        Try
            SetXmlDocList(xml, docLst, ldFrom, ldTo)

            cmtli.Connect(MeGlob.Glob.Options.ConstPath & "\DownLd.db")
            xml.AddTable("info")
            xml.AddField("usrid")
            xml.AddField("pw")
            xml.AddNew()
            xml.set_ValNum("usrid", MeGlob.Glob.User.Id)
            xml.set_ValStr("pw", MeGlob.Glob.User.PW)

            ' SelectList rows are written in the order clm, dsc, abst2, and each is added only
            ' when its flag is set.
            xml.AddTable("SelectList")
            xml.AddField("tab")
            xml.AddField("dst")
            If ldClm Then
                xml.AddNew()
                xml.set_ValStr("tab", "clm")
                xml.set_ValStr("dst", "false")
            End If
            If ldDsc Then
                xml.AddNew()
                xml.set_ValStr("tab", "dsc")
                xml.set_ValStr("dst", "false")
            End If
            If ldAbst Then
                xml.AddNew()
                xml.set_ValStr("tab", "abst2")
                xml.set_ValStr("dst", "false")
            End If
            If ldClm Then AddTableAttributes(cmtli, "clm", xml)
            If ldDsc Then AddTableAttributes(cmtli, "dsc", xml)
            If ldAbst Then AddTableAttributes(cmtli, "abst2", xml)

            cmtli.Close()

            Dim dumpStr As String = xml.Source
            ' The dump written to disk has the password masked; the string returned in xmlStr
            ' keeps it in clear text.
            If Len(MeGlob.Glob.User.PW) > 0 Then dumpStr = Replace(dumpStr, MeGlob.Glob.User.PW, "***")
            System.IO.File.WriteAllText(MeGlob.Glob.Options.TempPath & "\Download.xml", dumpStr)
            xmlStr = xml.Source
            CreateDownldXml = True
        Catch ex As Exception
            Dim tmpForm As New IxsaLix.Forms.DialogBox
            tmpForm.ShowOk(MeGlob.Glob.LanguageManager.GetTxt(1080) & vbCrLf & Err.Description, "SIP")
        End Try
        Return CreateDownldXml
    End Function
    ''' <summary>
    ''' The table is named after the Entity column of the first row. The first ReadNext only
    ''' positions on that row, and the loop then adds a val row for each row it reads after that.
    ''' </summary>
    Private Sub AddTableAttributes(ByVal db As IxsaLix.Data.Database.Connector, ByVal tbl As String, ByVal xml As IxsaLix.Data.XML.Manager)
        Dim rs As IxsaLix.Data.Database.RecordSet
        rs = db.GetRecordSet("Select * from Attribute where entity='" & tbl & "'")
        If rs.HasRows Then
            rs.ReadNext()
            xml.AddTable(rs.ValStr("Entity"))
            xml.AddField("val")
            While rs.ReadNext()
                AddXmlRow(xml, "val", rs.ValStr("Attribute"))
            End While
        End If
        rs.Close()
    End Sub
    Private Sub SetXmlDocList(ByVal xml As IxsaLix.Data.XML.Manager, ByVal docLst() As Long, ByVal ldFrom As Long, ByVal ldTo As Long)
        xml.AddTable("doclist")
        xml.AddField("dId")
        ' ldTo is exclusive, matching the batch bounds computed in Download.
        For docInd As Long = ldFrom To ldTo - 1

            xml.AddNew()
            xml.set_ValStr("dId", CStr(docLst(CInt(docInd))))
        Next
    End Sub
    Private Sub AddXmlRow(ByVal xml As IxsaLix.Data.XML.Manager, ByVal attrName As String, ByVal val As String)
        xml.AddNew()
        xml.set_ValStr(attrName, val)
    End Sub

    ''' <summary>
    ''' All three tables are updated on every call, whatever the load flags were. A table missing
    ''' from the answer simply gets no new rows.
    ''' </summary>
    Private Function ToDb(ByVal tarDbPath As String, ByVal xmlStr As String, ByVal noMsg As Boolean, ByVal ccFltStr As String, ByVal xmlSrc As IxsaLix.Data.XML.Manager) As Boolean
        Dim tarDb As New IxsaLix.Data.Database.Connector
        Dim dscDb As New IxsaLix.Data.Database.Connector
        'open connection targetdb
        tarDb.Connect(tarDbPath)
        ' Scratch tables go into an in-memory database attached under the qMem alias, so they
        ' never persist in the target file.
        tarDb.AttachDb(tarDbPath, ":memory:", qMemDb)

        'open connection dscdb
        dscDb.Connect(MeGlob.Glob.Options.ConstPath & "\DownLd.db")

        ' The three updates share one transaction, so a failure in any of them rolls back all
        ' three.
        Try
            'Try To update all related tables in targetdb

            tarDb.BeginTransaction()
            'Claims
            If Not UpdateTable("clmsum", "clm", "cdid", xmlSrc, dscDb, tarDb, "LgClm") Then
                tarDb.RollbackTransaction()
                tarDb.Close()
                dscDb.Close()
                Exit Function
            End If
            'description
            If Not UpdateTable("dsc", "dsc", "ddid", xmlSrc, dscDb, tarDb, "LgDsc") Then
                tarDb.RollbackTransaction()
                tarDb.Close()
                dscDb.Close()
                Exit Function
            End If
            'abstract
            If Not UpdateTable("abst", "abst2", "a2did", xmlSrc, dscDb, tarDb, "LgAbst") Then
                tarDb.RollbackTransaction()
                tarDb.Close()
                dscDb.Close()
                Exit Function
            End If

            tarDb.CommitTransaction()
            tarDb.Close()
            dscDb.Close()
            ToDb = True
        Catch ex As Exception
            tarDb.RollbackTransaction()
            tarDb.Close()
            dscDb.Close()
            ToDb = False
            ' Download reports the error and stops, rather than counting the batch as loaded.
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Collects the document ids in the answer, deletes their existing rows in tblName, refills
    ''' them from the XML, and then copies the smallest lg value per document into the lgFld column
    ''' of docstd.
    ''' </summary>
    Private Function UpdateTable(ByVal tblName As String, ByVal etyName As String, ByVal atbDocId As String, ByRef xmlSrc As IxsaLix.Data.XML.Manager, ByRef dscDb As IxsaLix.Data.Database.Connector, ByRef tarDb As IxsaLix.Data.Database.Connector, ByVal lgFld As String) As Boolean

        Dim list As Collection
        Dim docCnt As Long
        Dim sql As String

        ' The scratch table is dropped first because each call, and each batch, recreates it on
        ' the same attached database.
        tarDb.Execute("drop table " & qMemDb & ".tmpDwnldClmDsc", -1)
        tarDb.Execute("create table " & qMemDb & ".tmpDwnldClmDsc (" + _
            "docid integer, " + _
            "constraint pk_tmpdwnld primary key (docid))")

        list = CreateDocLstUni(etyName, atbDocId, xmlSrc)
        If Not list Is Nothing Then
            For docCnt = 1 To list.Count
                tarDb.Execute("insert into " & qMemDb & ".tmpDwnldClmDsc values (" & list.Item(docCnt) & ")")
            Next
            ' Deleting before filling means documents in the answer end up holding only the
            ' downloaded rows.
            sql = "DELETE FROM " & tblName & " where docid in (select DocId from " & qMemDb & ".tmpDwnldClmDsc)"
            tarDb.Execute(sql)

            If FillTable(tblName, etyName, xmlSrc, dscDb, tarDb) Then
                tarDb.Execute("drop table " & qMemDb & ".tmpFtLg")
                ' Example: document 7 with new rows having lg 2 and 1 gets lg 1 in docstd.
                tarDb.Execute("create table " & qMemDb & ".tmpFtLg as select x.docid as docid, min(x.lg) as lg from " & tblName & " x, " & qMemDb & ".tmpDwnldClmDsc t " _
                    & " where x.docid = t.docid group by x.docid")
                ' Only documents that got rows in this batch are touched; the others keep their lg
                ' value.
                tarDb.Execute("Update docstd set " & lgFld & " = (select lg from " & qMemDb & ".tmpFtLg where docid = docstd.docid) where docid in (select docid from " & qMemDb & ".tmpFtLg)")
            End If

            Return True
        Else
            Return False

        End If
    End Function
    ''' <summary>
    ''' Appends one row to tblNme for each row of the etyNme table in the XML, mapping each
    ''' attribute to its column as listed in DownLd.db. If the XML lacks that table, it returns
    ''' False.
    ''' </summary>
    Private Function FillTable(ByVal tblNme As String, ByVal etyNme As String, ByVal xmlSrc As IxsaLix.Data.XML.Manager, ByVal dscDb As IxsaLix.Data.Database.Connector, ByVal tarDb As IxsaLix.Data.Database.Connector) As Boolean
        Dim atbli As Collection
        Dim cnt As Long
        Dim tarRs As IxsaLix.Data.Database.RecordSet
        Dim valDate As Date
        Dim valStr As String
        Dim tmpAtb As TypeAttribute

        Dim recCnt As Long = 0

        If xmlSrc.SetTable(etyNme) = False Then Exit Function
        atbli = CreateAttributeCol(dscDb, etyNme)
        If Not atbli Is Nothing Then
            cnt = cnt + 1
            ' A docid of -1 yields an empty record set that is used only to add new rows.
            tarRs = tarDb.GetRecordSet("select * from " & tblNme & " where docid = -1")
            While Not xmlSrc.EOF
                recCnt = recCnt + 1
                tarRs.AddNew()
                For Each tmpAtb In atbli
                    If tmpAtb.typ = "dte" Then
                        valStr = xmlSrc.get_ValStr(tmpAtb.atbName)
                        If Len(valStr) > 0 Then
                            ' Date attributes are read as compact digit strings: characters 1-4
                            ' are the year, 5-6 the month and 7-8 the day.
                            valDate = New Date(CInt(Mid(valStr, 1, 4)), CInt(Mid(valStr, 5, 2)), CInt(Mid(valStr, 7, 2)))
                            tarRs.set_ValDate(tmpAtb.colName, valDate)
                        End If
                    Else
                        valStr = xmlSrc.get_ValStr(tmpAtb.atbName)
                        ' Only the clm, dsc and abst attributes have their entities converted and
                        ' their XML tags removed before storage.
                        If tmpAtb.atbName.ToLower.Trim.Equals("clm") Or tmpAtb.atbName.ToLower.Trim.Equals("dsc") Or tmpAtb.atbName.ToLower.Trim.Equals("abst") Then
                            valStr = IxsaLix.Data.XML.EntityConverter.Convert(valStr, True)
                            valStr = IxsaLix.Data.XML.EntityConverter.RemoveXMLTags(valStr)
                        End If
                        ' Empty values are skipped, so those columns keep whatever the insert
                        ' gives them.
                        If Len(valStr) > 0 Then tarRs.set_ValStr(tmpAtb.colName, valStr)
                    End If

                Next
                tarRs.Update()
                xmlSrc.MoveNext()
            End While
            tarRs.Close()
        End If
        Return True
    End Function
    ''' <summary>
    ''' Reads the attribute-to-column mapping and the type of each attribute of an entity.
    ''' </summary>
    Private Function CreateAttributeCol(ByVal dscDb As IxsaLix.Data.Database.Connector, ByVal etyNme As String) As Collection
        Dim rs As IxsaLix.Data.Database.RecordSet
        Dim col As New Collection
        Dim tmpAtb As TypeAttribute

        rs = dscDb.GetRecordSet("Select * from Attribute where Entity = '" & etyNme & "'")
        While rs.ReadNext()
            tmpAtb = New TypeAttribute
            tmpAtb.atbName = rs.ValStr("Attribute")
            tmpAtb.colName = rs.ValStr("Column")
            tmpAtb.typ = rs.ValStr("type")
            ' The collection is keyed by attribute name, so a duplicate attribute name raises an
            ' error here.
            col.Add(tmpAtb, rs.ValStr("Attribute"))
        End While
        rs.Close()
        Return col
    End Function
    Private Function CreateDocLstUni(ByVal srcTab As String, ByVal srcAttrib As String, ByVal xml As IxsaLix.Data.XML.Manager) As Collection
        Dim tmpDocId As Long
        Dim list As New Collection
        ' On Error Resume Next makes the duplicate-key error from Collection.Add harmless, which
        ' removes duplicate ids. Example: ids 5, 5, 0, 8 give {5, 8}.
        On Error Resume Next

        If xml.SetTable(srcTab) Then
            While Not xml.EOF
                tmpDocId = xml.get_ValNum(srcAttrib)
                ' Zero, negative and unreadable ids are left out.
                If tmpDocId > 0 Then
                    list.Add(tmpDocId, CStr(tmpDocId))
                End If
                xml.MoveNext()
            End While
        End If

        Return list
    End Function
    Private Function HidePw(ByVal str As String) As String

        Dim pwStPosA As Long
        Dim enPos As Long
        Dim pwStr As String

        pwStPosA = InStr(1, str, "/")
        enPos = InStr(1, str, "@")
        If pwStPosA = 0 And enPos = 0 Then
            HidePw = str
            Exit Function
        End If
        pwStr = Mid(str, pwStPosA + 1, enPos - pwStPosA - 1)
        HidePw = Replace(str, pwStr, StrDup(Len(pwStr), "*"))

    End Function
End Class
