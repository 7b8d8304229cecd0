Imports System.Drawing

Namespace SipImageDownload
''' <summary>
''' Downloads whole original documents page by page and writes them as PDF.
''' </summary>
Public Class Itf

    ''' <summary>
    ''' Starts loading every page in the background (docType: the form wanted; the pages are put
    ''' together by CreatePDF). The document tells Pending for each page in but the last, LastPage for
    ''' the last, NotFound when the document or a page cannot be had.
    ''' </summary>
    Public Function Download(ByVal cc As String, ByVal docNo As String, ByVal kd As String, ByVal docType As Types.DocTypeCode, ByVal raiseEvents As Boolean) As Document
        Dim doc As New Document(cc, docNo, kd, Types.DownloadType.Abstract, DocumentDownload.DownloaderType.OL2, raiseEvents)
        Dim t As New Threading.Thread(Sub() LoadPages(doc))
        t.IsBackground = True
        t.Start()
        Return doc
    End Function

    Private Sub LoadPages(ByVal doc As Document)
        Dim dl As New DocumentDownload(DocumentDownload.DownloaderType.OL2)
        If Not dl.CheckIfAbailable(doc) OrElse doc.PageCount = 0 Then
            doc.OnStatus(New DocumentPage(doc), DocumentPage.PageStatus.NotFound)
            Return
        End If
        For i As Integer = 0 To doc.PageCount - 1
            If doc.Cancelled Then Return
            If Not dl.DownloadPage(doc, i) Then
                doc.OnStatus(doc.Pages(i), DocumentPage.PageStatus.NotFound)
                Return
            End If
            doc.OnStatus(doc.Pages(i), If(i = doc.PageCount - 1, DocumentPage.PageStatus.LastPage, DocumentPage.PageStatus.Pending))
        Next
    End Sub

    ''' <summary>
    ''' Writes the loaded pages as a PDF, one page per page image at 72 dpi (JPEG). A Windows path is
    ''' turned into this machine's.
    ''' </summary>
    Public Sub CreatePDF(ByVal doc As Document, ByVal fileName As String)
        Dim jpgs As New List(Of Byte()), sizes As New List(Of Size)
        For i As Integer = 0 To doc.PageCount - 1
            Dim data() As Byte = doc.Pages(i).Data
            If data Is Nothing Then data = Upload.PageStore.Load(doc.OrgCC, doc.OrgDocNo, doc.KD, i)
            If data Is Nothing Then Continue For
            Using img As Image = Image.FromStream(New IO.MemoryStream(data)), ms As New IO.MemoryStream
                img.Save(ms, Imaging.ImageFormat.Jpeg)
                jpgs.Add(ms.ToArray())
                sizes.Add(img.Size)
            End Using
        Next
        Dim pdf As New IO.MemoryStream, offs As New List(Of Long)
        Dim put = Sub(s As String)
                      Dim b() As Byte = System.Text.Encoding.ASCII.GetBytes(s)
                      pdf.Write(b, 0, b.Length)
                  End Sub
        put("%PDF-1.4" & vbLf)
        offs.Add(pdf.Position) : put("1 0 obj<</Type/Catalog/Pages 2 0 R>>endobj" & vbLf)
        offs.Add(pdf.Position) : put("2 0 obj<</Type/Pages/Kids[" & String.Join(" ", Enumerable.Range(0, jpgs.Count).Select(Function(i) (3 + 3 * i) & " 0 R")) & "]/Count " & jpgs.Count & ">>endobj" & vbLf)
        For i As Integer = 0 To jpgs.Count - 1
            Dim p As Integer = 3 + 3 * i, wh As String = sizes(i).Width & " " & sizes(i).Height
            Dim c As String = "q " & sizes(i).Width & " 0 0 " & sizes(i).Height & " 0 0 cm /I Do Q"
            offs.Add(pdf.Position) : put(p & " 0 obj<</Type/Page/Parent 2 0 R/MediaBox[0 0 " & wh & "]/Resources<</XObject<</I " & (p + 1) & " 0 R>>>>/Contents " & (p + 2) & " 0 R>>endobj" & vbLf)
            offs.Add(pdf.Position) : put((p + 1) & " 0 obj<</Type/XObject/Subtype/Image/Width " & sizes(i).Width & "/Height " & sizes(i).Height & "/ColorSpace/DeviceRGB/BitsPerComponent 8/Filter/DCTDecode/Length " & jpgs(i).Length & ">>stream" & vbLf)
            pdf.Write(jpgs(i), 0, jpgs(i).Length)
            put(vbLf & "endstream endobj" & vbLf)
            offs.Add(pdf.Position) : put((p + 2) & " 0 obj<</Length " & c.Length & ">>stream" & vbLf & c & vbLf & "endstream endobj" & vbLf)
        Next
        Dim xref As Long = pdf.Position
        put("xref" & vbLf & "0 " & (offs.Count + 1) & vbLf & "0000000000 65535 f " & vbLf)
        For Each o As Long In offs
            put(o.ToString("0000000000") & " 00000 n " & vbLf)
        Next
        put("trailer<</Size " & (offs.Count + 1) & "/Root 1 0 R>>" & vbLf & "startxref" & vbLf & xref & vbLf & "%%EOF" & vbLf)
        IO.File.WriteAllBytes(fileName.Replace("\"c, IO.Path.DirectorySeparatorChar), pdf.ToArray())
    End Sub

End Class
End Namespace
