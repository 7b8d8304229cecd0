' Starts downloads of original patent documents and of single patent PDFs, and shows a progress
' window for each PDF the user wants opened. LoadOrgPat reads family and document rows from the
' database into an XML list and hands it to a late-bound download object set through SetComObject.
' DownloadPDF either opens a PDF already in the image directory or asks the download library for
' it. PDFDownload_PageStatusChanged then updates progress, writes the PDF on the last page and
' opens it through ExecuteFile. Progress windows live in mePDFProgressList under cc & docNo, and a
' download whose window is not listed is written but not opened.
Imports IxsaLix.Forms, IxsaLix.Types, IxsaLix.WindowsAPI.Constants
Imports SipImageDownload.Types
Imports IxsaLix.Data.XML
Public Class DownloadOriginalPatent

  ''' <summary>
  ''' When True and a download object is set, LoadOrgPat returns True at once without querying or
  ''' starting anything.
  ''' </summary>
  Public disableDwnld As Boolean

  Private pdfDwnld As SipImageDownload.Itf = New SipImageDownload.Itf
  Private imgMtx As System.Threading.Mutex = New System.Threading.Mutex
  ''' <summary>
  ''' Late-bound download object from SetComObject; its StartDwnld is resolved by name at run time,
  ''' and LoadOrgPat does nothing while it is Nothing.
  ''' </summary>
  Private imgDwnldCom As Object = Nothing
  ''' <summary>
  ''' Chooses the method value in CreateXml: figures only while True, figures combined with PDF
  ''' while False.
  ''' </summary>
  Private patViewLoadOnlyFigure As Boolean = True
  ''' <summary>
  ''' Open progress windows keyed by country code joined to document number, so "EP" and "1234567"
  ''' give "EP1234567". Only downloads with a listed window get their PDF opened when done.
  ''' </summary>
  Private mePDFProgressList As Dictionary(Of String, PDFDownloadProgressWindow) = New Dictionary(Of String, PDFDownloadProgressWindow)
  ''' <summary>
  ''' One flag holds the value from the latest DownloadPDF call. A finishing PDF is opened when its
  ''' progress window is still listed.
  ''' </summary>
  Private meStartPDF As Boolean = True

  ''' <summary>
  ''' Dialog for one PDF download that shows progress, turns red on error and hides itself after 30
  ''' seconds if no progress value has arrived. Calls from other threads are passed to the UI
  ''' thread.
  ''' </summary>
  Private Class PDFDownloadProgressWindow
    Inherits IxsaLix.Forms.DialogBox

    ''' <summary>
    ''' Cleared when a newer window replaces this one, so closing this window then finds no entry in
    ''' mePDFProgressList.
    ''' </summary>
    Public Key As String = ""
    ''' <summary>
    ''' Set by DownloadPDF so that HidePDFPRogress can cancel the download through it.
    ''' </summary>
    Public PDFDoc As SipImageDownload.Document = Nothing

    Private WithEvents timeOutTimer As System.Timers.Timer = Nothing
    Private meProgress As IxsaLix.Controls.SipProgressBar
    Private meCancel As IxsaLix.Forms.DialogBox.Button
    Private valueSet As Boolean

    Public Sub New()
      meProgress = New IxsaLix.Controls.SipProgressBar
      meCancel = New IxsaLix.Forms.DialogBox.Button
      valueSet = False
    End Sub

    ''' <summary>
    ''' The 30-second timeout starts before the dialog shows, with the progress bar and Cancel
    ''' button as its controls and the upper-cased country code and number in the message.
    ''' </summary>
    Public Overloads Sub Show(ByVal cc As String, ByVal docNo As String)
      Me.TaskProgressState = TBPFLAG.TBPF_NORMAL
      Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
      Me.RememberPosition = True
      Me.DoNotUnloadOnClose = True
      meProgress.Height = 20
      timeOutTimer = New System.Timers.Timer(30000)
      timeOutTimer.Start()
      MyBase.Show("PDF download for " & cc.ToUpper() & " " & docNo.ToUpper() & " in progress . . .", "PDF Download", New System.Windows.Forms.Control() {meProgress, Buttons.Cancel})
    End Sub

    ''' <summary>
    ''' Invoke makes the caller wait until the UI thread has hidden the window, so the timer thread
    ''' and download events can call this.
    ''' </summary>
    Public Sub Hide(ByVal isError As Boolean)
      Me.Invoke(New IxsaLix.Handlers.OneParameterHandler(AddressOf INVOKE_Hide), isError)
    End Sub

    ''' <summary>
    ''' BeginInvoke queues the update without waiting, so the download thread is not held up by the
    ''' UI.
    ''' </summary>
    Public Sub SetProgress(ByVal inVal As Integer, ByVal inMax As Integer)
      Me.BeginInvoke(New IxsaLix.Handlers.TwoParameterHandler(AddressOf INVOKE_SetProgress), inVal, inMax)
    End Sub

    ''' <summary>
    ''' inMax must be above zero. For 3 of 8 pages the quotient gives 37.5, which CInt rounds to
    ''' even, 38. Setting valueSet stops the timeout from hiding the window.
    ''' </summary>
    Public Sub INVOKE_SetProgress(ByVal inVal As Integer, ByVal inMax As Integer)
      Dim percent As Integer = CInt(inVal / inMax * 100)
      valueSet = True
      meProgress.GreenPercent = percent
      Me.TaskProgressMax = inMax
      Me.TaskProgressVal = inVal
    End Sub

#Region "Time Out"

    ''' <summary>
    ''' Runs on a thread-pool thread, once, since the timer is stopped first. If no SetProgress call
    ''' reached the UI thread in 30 seconds, the window is hidden as an error.
    ''' </summary>
    Private Sub timeOutTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles timeOutTimer.Elapsed
      timeOutTimer.Stop()
      If Not valueSet Then
        Me.Hide(True)
      End If
    End Sub

#End Region

    ''' <summary>
    ''' On error the bar is turned red and the UI thread pauses 300 ms before the window hides.
    ''' </summary>
    Private Sub INVOKE_Hide(ByVal isError As Boolean)
      If isError Then
        SetError()
        System.Threading.Thread.Sleep(300)
      End If
      MyBase.Hide(True)
    End Sub

    Public Overloads Sub SetError()
      SetError("", Nothing)
    End Sub

    ''' <summary>
    ''' Message and image keep their current values when an empty message or Nothing is given, as
    ''' the parameterless overload does.
    ''' </summary>
    Public Overloads Sub SetError(ByVal inMessage As String, ByVal inImage As System.Drawing.Image)
      Me.Invoke(New IxsaLix.Handlers.TwoParameterHandler(AddressOf INVOKE_SetError), inMessage, inImage)
    End Sub

    Private Sub INVOKE_SetError(ByVal inMessage As String, ByVal inImage As System.Drawing.Image)
      ' Marks the bar fully red and sets the taskbar progress to full in error state.
      meProgress.RedPercent = 100
      Me.TaskProgressMax = 100
      Me.TaskProgressVal = 100
      Me.TaskProgressState = TBPFLAG.TBPF_ERROR
      If Not inMessage Is Nothing AndAlso inMessage.Trim.Length > 0 Then
        Me.Message = inMessage
      End If
      If Not inImage Is Nothing Then
        Me.Image = inImage
      End If
    End Sub
    
  End Class

#Region "Set Connectiopn Level to Com Object"

  ''' <summary>
  ''' Needed before LoadOrgPat, which only works with a download object set.
  ''' </summary>
  Public Sub SetComObject(ByVal inImgDwnldObj As Object)
    Me.imgDwnldCom = inImgDwnldObj
  End Sub

#End Region

#Region "Original Patents"

  ''' <summary>
  ''' Returns StartDwnld's result, True when downloads are disabled, and the default False when no
  ''' download object has been set. The query pairs each family row with the document rows of the
  ''' same member id.
  ''' </summary>
  Public Function LoadOrgPat(ByVal tarDb As IxsaLix.Data.Database.Connector, ByVal lnkDocRel As String, ByVal lnkFrel As String) As Boolean
    Dim xml As Manager = New Manager
    Dim rs As IxsaLix.Data.Database.RecordSet
    Dim sql As String
    If Not imgDwnldCom Is Nothing Then
      If disableDwnld Then
        Return True
      End If
      xml.AddTable("Docs")
      xml.AddField("FamId")
      xml.AddField("DocId")
      xml.AddField("CC")
      xml.AddField("DocNo")
      xml.AddField("kd")
      xml.AddField("tagNo")
      xml.AddField("tagStr")
      xml.AddField("Active")
      sql = "select f.frfid as famid, d.drdid as docid, d.drcc as cc, d.drdn as docno, d.drkd as kd from " & lnkFrel & " f, " & lnkDocRel & " d where d.drmid=f.frmid"
      rs = tarDb.GetRecordSet(sql)
      While rs.ReadNext()
        AddXmlDoc(xml, rs)
      End While
      ' The list goes out as XML text together with two user options and a fixed True.
      If imgDwnldCom.StartDwnld(xml.Source, MeGlob.Glob.Options.OptionBool("OrgPatentsFirst"), MeGlob.Glob.Options.OptionBool("OrgPatentsFig"), True) Then
        Return True
      End If
      Return False
    End If
  End Function

  ''' <summary>
  ''' Rows with DE and kind C0, or GB and kind A0, are left out; VB evaluates And before Or, so each
  ''' pair is tested together. An exception in a row is caught and the caller's loop goes on with
  ''' the next row.
  ''' </summary>
  Private Sub AddXmlDoc(ByVal xml As Manager, ByVal rs As IxsaLix.Data.Database.RecordSet)
    Dim cc As String
    Dim kd As String
    Try
      cc = rs.ValStr("cc")
      kd = rs.ValStr("kd")
      If cc = "DE" And kd = "C0" Or cc = "GB" And kd = "A0" Then
        Exit Sub
      End If
      xml.AddNew()
      xml.ValNum("FamId") = rs.ValNum("famId")
      xml.ValNum("DocId") = rs.ValNum("docId")
      xml.ValStr("CC") = cc
      xml.ValNum("DocNo") = rs.ValNum("docNo")
      xml.ValStr("KD") = kd
      xml.ValStr("Active") = "true"
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Builds a one-row Docs XML for one document with events on and the caller's key; the method is
  ''' one flag or two flags combined with Or.
  ''' </summary>
  Private Function CreateXml(ByVal cc As String, ByVal docNo As String, ByVal kd As String, ByVal key As Integer) As String
    Dim xml As Manager = New Manager
    xml.AddTable("Docs")
    xml.AddField("cc")
    xml.AddField("docno")
    xml.AddField("kd")
    xml.AddField("events")
    xml.AddField("method")
    xml.AddField("key")
    xml.AddNew()
    xml.Value("cc") = cc
    xml.Value("docno") = docNo
    xml.Value("kd") = kd
    xml.ValBool("events") = True
    xml.ValNum("key") = key
    If patViewLoadOnlyFigure Then
      xml.ValNum("method") = TypesDownloadMethod.DOCMETHOD_FIGURE
    Else
      xml.ValNum("method") = TypesDownloadMethod.DOCMETHOD_FIGURE Or TypesDownloadMethod.DOCMETHOD_PDF
    End If
    Return xml.Source
  End Function

#End Region

#Region "PDF Download"

  ''' <summary>
  ''' The file name is the image directory plus cc and docNo with ".pdf", e.g. "EP1234567.pdf". An
  ''' existing file is opened only when startPDF is True; otherwise the document is downloaded
  ''' again.
  ''' </summary>
  Public Overloads Sub DownloadPDF(ByVal cc As String, ByVal docNo As String, ByVal kd As String, ByVal memId As Long, ByVal startPDF As Boolean)
    Dim PDFDir As INavOptions.TempDirectory = New INavOptions.TempDirectory
    Dim fileName As String = CStr(PDFDir.ImageDirectory + "\" + cc + docNo + ".pdf")
    Dim doc As SipImageDownload.Document
    If System.IO.File.Exists(fileName) And startPDF Then
      ExecuteFile(fileName, cc, docNo)
    Else
      doc = pdfDwnld.Download(cc, docNo, kd, DocTypeCode.DOCTYPE_ALIAS_PDF, True)
      ' With startPDF False no window is made, so the finished PDF is written but not opened.
      meStartPDF = startPDF
      If meStartPDF Then
        ShowPDFDownloadProgress(cc, docNo)
        ' The document is stored on the window so a cancel can stop it; its settings ask for
        ' binary page data without images.
        mePDFProgressList(cc & docNo).PDFDoc = doc
        mePDFProgressList(cc & docNo).PDFDoc.WithBinary = True
        mePDFProgressList(cc & docNo).PDFDoc.CreateImage = False
      End If
      ' Removing first keeps the handler from being attached twice when the same document object
      ' comes back.
      RemoveHandler doc.PageStatusChanged, AddressOf PDFDownload_PageStatusChanged
      AddHandler doc.PageStatusChanged, AddressOf PDFDownload_PageStatusChanged
    End If

  End Sub

  ''' <summary>
  ''' Windows are looked up by the document's OrgCC and OrgDocNo, so progress and opening reach a
  ''' window only when these equal the cc and docNo given to DownloadPDF.
  ''' </summary>
  Private Sub PDFDownload_PageStatusChanged(ByVal p As SipImageDownload.DocumentPage, ByVal status As SipImageDownload.DocumentPage.PageStatus)
    If status = SipImageDownload.DocumentPage.PageStatus.Pending Then
      If mePDFProgressList.ContainsKey(p.Document.OrgCC & p.Document.OrgDocNo) Then
        ' Progress is pages loaded out of page count, sent as the two values for the bar.
        mePDFProgressList(p.Document.OrgCC & p.Document.OrgDocNo).SetProgress(p.Document.PagesLoaded(), p.Document.PageCount())
      End If
    ElseIf status = SipImageDownload.DocumentPage.PageStatus.LastPage Then
      Dim PDFDir As INavOptions.TempDirectory = New INavOptions.TempDirectory
      Dim fileName As String = CStr(PDFDir.ImageDirectory + "\" + p.Document.OrgCC + p.Document.OrgDocNo + ".pdf")
      ' The PDF is written on the last page whether or not a window exists.
      pdfDwnld.CreatePDF(p.Document, fileName)
      If mePDFProgressList.ContainsKey(p.Document.OrgCC & p.Document.OrgDocNo) Then
        ExecuteFile(fileName, p.Document.OrgCC, p.Document.OrgDocNo)
      End If
    ElseIf status = SipImageDownload.DocumentPage.PageStatus.NotFound Then
      If mePDFProgressList.ContainsKey(p.Document.OrgCC & p.Document.OrgDocNo) Then
        ' The window shows its critical image with a not-found message and stays listed.
        Dim img As System.Drawing.Image = mePDFProgressList(p.Document.OrgCC & p.Document.OrgDocNo).Images.Critical
        Dim message As String = p.Document.OrgCC.ToUpper() & " " & p.Document.OrgDocNo.ToUpper() & ": Document not found."
        mePDFProgressList(p.Document.OrgCC & p.Document.OrgDocNo).SetError(message, img)
      End If
    End If
  End Sub

  ''' <summary>
  ''' Process.Start opens the file with the program tied to its type. On success the window is
  ''' hidden and dropped from the list; on failure the exception text is shown in the window, which
  ''' stays listed.
  ''' </summary>
  Private Sub ExecuteFile(ByVal f As String, ByVal cc As String, ByVal docNo As String)
    Try
      System.Diagnostics.Process.Start(f)
      If mePDFProgressList.ContainsKey(cc & docNo) Then
        mePDFProgressList(cc & docNo).Hide(False)
        mePDFProgressList.Remove(cc & docNo)
      End If
    Catch ex As Exception
      If mePDFProgressList.ContainsKey(cc & docNo) Then
        mePDFProgressList(cc & docNo).SetError(ex.Message, mePDFProgressList(cc & docNo).Images.Critical)
      End If
    End Try
  End Sub

#Region "PDF Download Progress Window"

  Public Sub ShowPDFDownloadProgress(ByVal cc As String, ByVal docNo As String)
    ' An earlier window for the same key is hidden and dropped from the list. Its download is not
    ' cancelled.
    If mePDFProgressList.ContainsKey(cc & docNo) Then
      ' Clearing Key first means the old window's FormClosing handler finds no entry and cannot
      ' cancel or remove the new window stored under the same key.
      mePDFProgressList(cc & docNo).Key = ""
      mePDFProgressList(cc & docNo).Hide(False)
      mePDFProgressList.Remove(cc & docNo)
    End If
    mePDFProgressList.Add(cc & docNo, New PDFDownloadProgressWindow)
    mePDFProgressList(cc & docNo).Key = cc & docNo
    mePDFProgressList(cc & docNo).Show(cc, docNo)
    ' Handlers are attached after Show; both lead to HidePDFPRogress.
    AddHandler mePDFProgressList(cc & docNo).ButtonClick, AddressOf PDFProgress_ButtonClick
    AddHandler mePDFProgressList(cc & docNo).FormClosing, AddressOf PDFPRogress_FormClosing
  End Sub

  Private Sub PDFProgress_ButtonClick(ByVal sender As IxsaLix.Forms.DialogBox, ByVal button As Object)
    ' Other buttons are ignored; Cancel hides the window with the error look.
    If button Is sender.Buttons.Cancel Then
      HidePDFPRogress(sender, True)
    End If
  End Sub

  ''' <summary>
  ''' Closing the window also cancels the download, but hides without the error look.
  ''' </summary>
  Private Sub PDFPRogress_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
    HidePDFPRogress(sender, False)
  End Sub

  ''' <summary>
  ''' Acts only when the form's Key is listed, so a replaced or already removed window does nothing
  ''' here.
  ''' </summary>
  Private Sub HidePDFPRogress(ByVal form As PDFDownloadProgressWindow, ByVal isCancel As Boolean)
    Dim key As String = form.Key
    If mePDFProgressList.ContainsKey(key) Then
      mePDFProgressList(key).PDFDoc.CancelDownload()
      mePDFProgressList(key).Hide(isCancel)
      mePDFProgressList.Remove(key)
    End If
  End Sub


#End Region

#End Region

End Class
