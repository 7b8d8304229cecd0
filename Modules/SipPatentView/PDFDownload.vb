Imports SipServerComm

Namespace SipPatentView
''' <summary>
''' Downloads the original document of a patent as PDF into the image directory
''' (ImageDirectory\&lt;cc&gt;&lt;docno&gt;.pdf) and, when asked, opens it; a PDF already there is opened
''' at once.
''' </summary>
Public Class PDFDownload

    ''' <summary>
    ''' Read by the page-status handler when the last page arrives, so the most recent StartDownload
    ''' call decides whether a finished PDF is opened.
    ''' </summary>
    Private meOpen As Boolean

    Public Sub StartDownload(ByVal pat As SipPatentMember, ByVal openPdf As Boolean)
        Dim fileName As String = FileFor(pat.CC, pat.DocNo)
        meOpen = openPdf
        ' An existing PDF is reused only when it is to be opened; with openPdf False the document
        ' is downloaded and its PDF written again.
        If openPdf AndAlso IO.File.Exists(fileName) Then
            Open(fileName)
            Return
        End If
        Dim dl As New SipImageDownload.Itf
        Dim doc As SipImageDownload.Document = dl.Download(pat.CC, pat.DocNo, pat.KD, SipImageDownload.Types.DocTypeCode.DOCTYPE_ALIAS_PDF, True)
        ' On LastPage the pages are joined into the PDF named after the document's own country
        ' code and number; NotFound is reported only when opening was asked.
        AddHandler doc.PageStatusChanged, Sub(p, status)
                                              If status = SipImageDownload.DocumentPage.PageStatus.LastPage Then
                                                  dl.CreatePDF(p.Document, FileFor(p.Document.OrgCC, p.Document.OrgDocNo))
                                                  If meOpen Then Open(FileFor(p.Document.OrgCC, p.Document.OrgDocNo))
                                              ElseIf status = SipImageDownload.DocumentPage.PageStatus.NotFound AndAlso meOpen Then
                                                  MsgBox(p.Document.OrgCC.ToUpper & " " & p.Document.OrgDocNo.ToUpper & ": Document not found.")
                                              End If
                                          End Sub
    End Sub

    Private Shared Function FileFor(ByVal cc As String, ByVal docNo As String) As String
        ' For cc "EP" and docNo "1234567" the path is the image directory plus EP1234567.pdf, with
        ' backslashes turned into the platform's separator first.
        Return IO.Path.Combine(New INavOptions.TempDirectory().ImageDirectory.Replace("\"c, IO.Path.DirectorySeparatorChar), cc & docNo & ".pdf")
    End Function

    Private Shared Sub Open(ByVal fileName As String)
        Try
            ' Any exception from starting the file is shown as a message instead of being passed
            ' to the caller.
            Process.Start(fileName)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

End Class
End Namespace
