Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing

Namespace InExport
''' <summary>
''' Writes documents (.docx) through the Open XML writer.
''' </summary>
Public Class WordExport

    ''' <summary>
    ''' True when a document can be written here; else msg tells why.
    ''' </summary>
    Public Shared Function WordExportAvailable(ByRef msg As String) As Boolean
        Try
            Using ms As New IO.MemoryStream, d As WordprocessingDocument = WordprocessingDocument.Create(ms, DocumentFormat.OpenXml.WordprocessingDocumentType.Document)
            End Using
            Return True
        Catch ex As Exception
            msg = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Per document known to the server: a bold heading (publication and title), then the parts
    ''' chosen, each part's name in bold before its text.
    ''' </summary>
    Public Shared Sub Write(ByVal fileName As String, ByVal docIds As Integer(), ByVal usrId As Long, ByVal bib As Boolean, ByVal abst As Boolean, ByVal claims As Boolean, ByVal description As Boolean)
        Dim data = DocDataDownload.DataDownloader.ReadData(docIds.Select(Function(i) CLng(i)), usrId, "", New SipServerComm.SimpleInterface)
        Dim body As New Body()
        For Each id As Integer In docIds
            Dim r As Dictionary(Of String, String) = Nothing
            If Not data.TryGetValue(id, r) Then Continue For
            body.Append(Para(r("cc") & " " & r("docno") & " " & r("kd") & ": " & r("title"), True))
            If bib Then
                For Each f In {({"Publication date", "pubdat"}), ({"Applicants", "ass"}), ({"Inventors", "inv"}), ({"IPC", "ipc"})}
                    body.Append(Para(f(0) & ": " & r(f(1)), False))
                Next
            End If
            For Each p In {({abst, "Abstract", "abst"}), ({claims, "Claims", "clm"}), ({description, "Description", "dsc"})}
                If CBool(p(0)) Then
                    body.Append(Para(CStr(p(1)), True))
                    body.Append(Para(r(CStr(p(2))), False))
                End If
            Next
        Next
        Using d As WordprocessingDocument = WordprocessingDocument.Create(fileName, DocumentFormat.OpenXml.WordprocessingDocumentType.Document)
            d.AddMainDocumentPart().Document = New Document(body)
        End Using
    End Sub

    Private Shared Function Para(ByVal txt As String, ByVal bold As Boolean) As Paragraph
        Dim run As New Run()
        If bold Then run.Append(New RunProperties(New Bold()))
        run.Append(New Text(txt) With {.Space = DocumentFormat.OpenXml.SpaceProcessingModeValues.Preserve})
        Return New Paragraph(run)
    End Function

    ''' <summary>
    ''' Opens a written file with its program; nothing happens where none is set up.
    ''' </summary>
    Friend Shared Sub OpenFile(ByVal fileName As String)
        Try
            Process.Start(fileName)
        Catch ex As Exception
        End Try
    End Sub

End Class
End Namespace
