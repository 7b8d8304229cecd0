Imports System.IO
Imports System.Threading
Imports IxsaLix.Data.Database
Imports Xunit

''' <summary>
''' QuickXml's imports into staging databases made from the shipped QuickXmlEmpty.sql. The options
''' point ConstPath, QuickXmlDbPath and TempPath into the test's own user data folder.
''' The answers follow the documentdetail format (no declaration, compact, old layout unless
''' SipVersion is set).
''' </summary>
Public Class QuickXmlTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own folder and staging
    ''' path.
    ''' </summary>
    Private ReadOnly meDir As String = NewUserDataFolder()
    Private ReadOnly meStaging As String = Path.Combine(meDir, "QuickXml.db")

    ''' <summary>
    ''' The answer template: {0} fills the title of document 502. The attribute nocol is not a
    ''' column and must be left out. The first title holds an escaped character reference and an
    ''' escaped ampersand, which the import must resolve. The two ipc rows differ only in ict.
    ''' </summary>
    Private Const cAnswer As String = "<SipRoot><frel><Row frfid=""7"" frmid=""1001""/><Row frfid=""7"" frmid=""1002""/></frel>" &
        "<docrel><Row drdid=""501"" drmid=""1001"" drcc=""EP"" drdn=""1234567"" drkd=""A1"" nocol=""x""/></docrel>" &
        "<bib><Row bdid=""501"" ban=""EP20010001"" bf=""20010203""/></bib><mem><Row mmid=""1001"" mvsn=""20200115103000""/></mem>" &
        "<title><Row tdid=""501"" tlg=""en"" tt=""Gr&amp;#252;n &amp; blau""/><Row tdid=""502"" tt=""{0}""/><Row tdid=""503"" tt=""May 2001""/></title>" &
        "<ipc><Row icd=""501"" ici=""200001"" ict=""3""/><Row icd=""501"" ici=""200001"" ict=""7""/></ipc><memmiss/></SipRoot>"

    ''' <summary>
    ''' Points the options into the test folder and builds the template that Init copies to the
    ''' staging path.
    ''' </summary>
    Public Sub New()
        Dim vOpt As New INavOptions.SimpleInterface
        vOpt.OptionText("ConstPath") = meDir
        vOpt.OptionText("TempPath") = meDir
        vOpt.OptionText("QuickXmlDbPath") = meStaging
        CreateDb(Path.Combine(meDir, "QuickXmlEmpty.db"), "QuickXmlEmpty.sql")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        DropUserDataFolder(meDir)
    End Sub

    ''' <summary>
    ''' Makes a database file from a shipped SQL script, as an installer would.
    ''' </summary>
    Friend Shared Sub CreateDb(ByVal inPath As String, ByVal inScript As String)
        Dim vDb As New Connector
        ' An empty file is written first so the database exists at the path before Connect; the
        ' script is read from the test output folder.
        File.WriteAllBytes(inPath, {})
        Assert.True(vDb.Connect(inPath))
        Assert.True(vDb.Execute(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, inScript))))
        vDb.Close()
    End Sub

    ''' <summary>
    ''' Each row of the query as its values joined by "|".
    ''' </summary>
    Private Shared Function Rows(ByVal inDb As String, ByVal inSql As String) As String()
        Dim vDb As New Connector, vLst As New List(Of String)
        vDb.Connect(inDb)
        Dim vRs As RecordSet = vDb.GetRecordSet(inSql)
        While vRs.ReadNext()
            vLst.Add(String.Join("|", vRs.Columns.Cast(Of DataColumn).Select(Function(c) vRs.ValStr(c.ColumnName))))
        End While
        vDb.Close()
        Return vLst.ToArray
    End Function

    <Fact>
    Public Sub SetSourceImportsDocumentDetailAnswer()
        File.Copy(Path.Combine(meDir, "QuickXmlEmpty.db"), meStaging)
        Dim vStale As New Connector
        vStale.Connect(meStaging)
        vStale.Execute("insert into frel values (1, 1)")
        vStale.Close()
        Dim vXml As String = Path.Combine(meDir, "DownloadResult1.xml")
        ' A 300-character title for document 502.
        File.WriteAllText(vXml, String.Format(cAnswer, New String("x"c, 300)))

        Dim vQx As New QuickXml.Itf
        vQx.Init()                                  ' a fresh copy of the template
        Assert.Equal(meStaging, vQx.dbPath)
        Assert.True(vQx.SetSource(vXml, , , True))

        ' The stale row 1|1 is gone and both rows of the answer are in.
        Assert.Equal({"7|1001", "7|1002"}, Rows(meStaging, "select * from frel order by frmid"))
        ' nocol is not imported; only the table's columns are filled.
        Assert.Equal({"501|1001|EP|1234567|A1"}, Rows(meStaging, "docrel"))
        ' bf in yyyymmdd form is stored as a date and time.
        Assert.Equal({"501|EP20010001|2001-02-03 00:00:00"}, Rows(meStaging, "bib"))
        Assert.Equal({"1001|2020-01-15 10:30:00"}, Rows(meStaging, "mem"))
        ' The long title is cut to 254 characters.
        Assert.Equal({"501|en|Grün & blau", "502||" & New String("x"c, 254), "503||May 2001"}, Rows(meStaging, "select * from title order by tdid"))    ' a title that reads as a date stays text
        ' Of the two ipc rows with the same icd and ici, only the one with the higher ict, 7, is
        ' kept.
        Assert.Equal({"501|200001|7"}, Rows(meStaging, "ipc"))
    End Sub

    <Fact>
    Public Sub XmlToDbImportsTagValueText()
        Dim vDb As String = Path.Combine(meDir, "x.db")
        CreateDb(vDb, "QuickXmlEmpty.sql")
        ' The new layout: each field is a child tag, the tables carry TabVersion, and the second
        ' frel row has an empty frmid.
        Dim vXml As String = "<SipRoot SipVersion=""1""><frel TabVersion=""1""><Row><frfid>8</frfid><frmid>2001</frmid></Row><Row><frfid>9</frfid><frmid/></Row></frel>" &
            "<title TabVersion=""1""><Row><tdid>601</tdid><tt>A <![CDATA[&]]> B</tt></Row></title><ipc TabVersion=""1"">" &
            "<Row><icd>601</icd><ici>5</ici><ict>3</ict></Row><Row><icd>601</icd><ici>5</ici><ict>7</ict></Row></ipc></SipRoot>"

        Assert.True((New QuickXml.Itf).XmlToDb(vXml, , vDb))

        Assert.Equal({"8|2001", "9|"}, Rows(vDb, "frel"))    ' an empty field stays NULL
        Assert.Equal({"601||A & B"}, Rows(vDb, "title"))    ' the text of all its chunks
        ' Unlike SetSource, XmlToDb keeps both ipc rows.
        Assert.Equal(2, Rows(vDb, "ipc").Length)    ' no ipc clean-up here
        ' a database that is not there fails the import instead of taking nothing in
        Assert.ThrowsAny(Of IO.FileNotFoundException)(Function() (New QuickXml.Itf).XmlToDb(vXml, , Path.Combine(meDir, "missing.db")))
    End Sub

    <Fact>
    Public Sub XmlTableToDbFillsTheNamedTable()
        Dim vDb As String = Path.Combine(meDir, "t.db")
        CreateDb(vDb, "QuickXmlEmpty.sql")
        Dim vXml As String = Path.Combine(meDir, "t.xml")
        ' The same Row attributes appear under three elements, but only the applicant element is
        ' imported into table ass.
        File.WriteAllText(vXml, "<SipRoot><other><Row asaid=""1"" asdid=""2""/></other><applicant><Row asaid=""9001"" asdid=""501""/>" &
                          "<Row asaid=""9002"" asdid=""501""/></applicant><more><Row asaid=""3"" asdid=""4""/></more></SipRoot>")

        ' Both names are given: ass is the table to fill and applicant is the element to read.
        Assert.True((New QuickXml.Itf).XmlTableToDb(vXml, vDb, Nothing, "ass", "applicant"))

        Assert.Equal({"9001|501", "9002|501"}, Rows(vDb, "select * from ass order by asaid"))
    End Sub

    <Fact>
    Public Sub MalformedDocumentGoesToErrorHandlerAndIsRolledBack()
        Dim vDb As String = Path.Combine(meDir, "m.db")
        CreateDb(vDb, "QuickXmlEmpty.sql")
        ' The SAX reader is wired by hand, so the handler's OpenDb and Rollback are called
        ' directly.
        Dim vReader As New MSXML2.SAXXMLReader30, vHandler As New QuickXml.ContentHandlerImpl, vErr As New ErrorRecorder
        vReader.contentHandler = vHandler
        vReader.errorHandler = vErr
        ' isOld selects the layout with fields as attributes.
        vHandler.isOld = True
        vHandler.OpenDb(vDb)

        Dim vEx As Exception = Assert.ThrowsAny(Of Exception)(Sub() vReader.parse("<SipRoot><frel><Row frfid=""7"" frmid=""1001""/></frel>" & vbLf & "<docrel><Row drdid=""501""/></SipRoot>"))
        vHandler.Rollback()

        ' The one fatal error is recorded, with the message the exception carries.
        Assert.Equal({vEx.Message}, vErr.Messages)
        Assert.Equal(2, vErr.Line)
        Assert.Empty(Rows(vDb, "frel"))             ' the table closed before the error is undone
    End Sub

    <Fact>
    Public Sub SetSourceTriesAgainAfterAFailure()
        Dim vQx As New QuickXml.Itf, vStat As New StatusStub, vOk As Boolean
        vQx.Init()
        Dim vDb As New Connector
        vDb.Connect(meStaging)
        ' A view cannot be written by an insert in SQLite, so importing frelview fails the first
        ' attempt after frel has been written.
        vDb.Execute("create view frelview as select * from frel")
        vDb.Close()
        ' The first answer has a table the database refuses to write; the second one is right.
        Dim vXml As String = Path.Combine(meDir, "DownloadResult1.xml")
        File.WriteAllText(vXml, "<SipRoot><frel><Row frfid=""7"" frmid=""1001""/></frel><frelview><Row frfid=""1""/></frelview></SipRoot>")
        ' SetSource runs on a background thread so the test can change the file while it waits;
        ' vStat stands in for the status bar.
        Dim vRun As New Thread(Sub() vOk = vQx.SetSource(vXml, vStat, , True)) With {.IsBackground = True}
        vRun.Start()
        ' Shown is set with the first status text, which marks the start of the first attempt.
        Assert.True(vStat.Shown.WaitOne(30000))     ' the first row of the first attempt
        Thread.Sleep(1000)                          ' that attempt fails and waits 3 s
        ' The file is rewritten inside the 3 s wait, so the next attempt reads the valid answer.
        File.WriteAllText(vXml, String.Format(cAnswer, "t"))

        Assert.True(vRun.Join(30000))
        Assert.True(vOk)
        ' The last status text shows the retry ran to its end.
        Assert.Equal("prepare done", vStat.text)
        Assert.Equal({"7|1001", "7|1002"}, Rows(meStaging, "select * from frel order by frmid"))
    End Sub

    <Fact>
    Public Sub SetSourceKeepsHighestIpcTypeOverImports()
        Dim vQx As New QuickXml.Itf
        vQx.Init()
        ' Staging starts from the template with 501 at ict 3 and 502 at ict 4.
        Assert.True(vQx.SetSource("<SipRoot><ipc><Row icd=""501"" ici=""1"" ict=""3""/><Row icd=""502"" ici=""1"" ict=""4""/></ipc></SipRoot>", , , True))
        ' The second import finds ipc_h1 from the first and the rebuilt ipc.
        Assert.True(vQx.SetSource("<SipRoot><ipc><Row icd=""501"" ici=""1"" ict=""9""/><Row icd=""502"" ici=""1"" ict=""2""/></ipc></SipRoot>", , , True))

        ' Each icd keeps the higher ict over both imports: for 501 it is max(3, 9) = 9, for 502 it
        ' is max(4, 2) = 4.
        Assert.Equal({"501|1|9", "502|1|4"}, Rows(meStaging, "select * from ipc order by icd"))
    End Sub

    <Fact>
    Public Sub DownLdMapsEveryStagingTable()
        Dim vDl As String = Path.Combine(meDir, "DownLd.db"), vStg As String = Path.Combine(meDir, "QuickXmlEmpty.db")
        CreateDb(vDl, "DownLd.sql")
        ' Entities with a Table must be exactly the staging tables, lower-cased, apart from
        ' updDoc, updFam and fmrel.
        Dim vEtys() As String = Rows(vDl, "select Entity from Entity where [Table] is not null order by Entity")
        Assert.Equal(Rows(vStg, "select lower(name) from sqlite_master where type = 'table' and name not in ('updDoc', 'updFam', 'fmrel') order by 1"), vEtys)
        Dim vDb As New Connector
        vDb.Connect(vStg)
        For Each vEty As String In vEtys
            Dim vCols = vDb.GetRecordSet(vEty).Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName.ToLower)
            ' Every attribute DownLd lists for an entity is a column of that staging table; the
            ' table may have more columns.
            Assert.Subset(vCols.ToHashSet, Rows(vDl, "select lower(Attribute) from Attribute where Entity = '" & vEty & "'").ToHashSet)
        Next
        vDb.Close()
    End Sub

    ''' <summary>
    ''' The status bar a caller hands over as statLab; Shown is set with the first text.
    ''' </summary>
    Public Class StatusStub
        ''' <summary>
        ''' Once set, the event stays set, so a wait that starts after the first text still returns.
        ''' </summary>
        Public ReadOnly Shown As New ManualResetEvent(False)
        Private meText As String

        ''' <summary>
        ''' Returns itself, so the caller's statLab.Panels(i).text reaches the same text property.
        ''' </summary>
        Public ReadOnly Property Panels(ByVal inIdx As Integer) As StatusStub
            Get
                Return Me
            End Get
        End Property

        Public Property text As String
            Get
                Return meText
            End Get
            Set(ByVal inVal As String)
                meText = inVal
                Shown.Set()
            End Set
        End Property

        Public Sub Refresh()
        End Sub
    End Class

    ''' <summary>
    ''' Keeps only fatal errors, with their message and the line of the last one; error and
    ''' ignorableWarning do nothing.
    ''' </summary>
    Public Class ErrorRecorder
        Implements MSXML2.IVBSAXErrorHandler
        Public ReadOnly Messages As New List(Of String)
        Public Line As Integer

        Public Sub [error](ByVal oLocator As MSXML2.IVBSAXLocator, ByRef strErrorMessage As String, ByVal nErrorCode As Integer) Implements MSXML2.IVBSAXErrorHandler.error
        End Sub

        Public Sub fatalError(ByVal oLocator As MSXML2.IVBSAXLocator, ByRef strErrorMessage As String, ByVal nErrorCode As Integer) Implements MSXML2.IVBSAXErrorHandler.fatalError
            Messages.Add(strErrorMessage)
            Line = oLocator.lineNumber
        End Sub

        Public Sub ignorableWarning(ByVal oLocator As MSXML2.IVBSAXLocator, ByRef strErrorMessage As String, ByVal nErrorCode As Integer) Implements MSXML2.IVBSAXErrorHandler.ignorableWarning
        End Sub
    End Class

End Class
