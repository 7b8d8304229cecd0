Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet

Namespace InExport
''' <summary>
''' Writes workbooks (.xlsx) through the Open XML writer.
''' </summary>
Public Class ExcelExport

    Public Shared ReadOnly Headers As String() = {"Publication", "Publication date", "Title", "Applicants", "Inventors", "IPC", "Abstract"}

    ''' <summary>
    ''' True when a workbook can be written here.
    ''' </summary>
    Public Function InitExcel() As Boolean
        Try
            Using ms As New IO.MemoryStream, d As SpreadsheetDocument = SpreadsheetDocument.Create(ms, SpreadsheetDocumentType.Workbook)
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The hyperlink function's name in formulas; workbook files keep function names in English
    ''' whatever the language of the program that shows them.
    ''' </summary>
    Public Function GetHyperLinkFuncString() As String
        Return "HYPERLINK"
    End Function

    ''' <summary>
    ''' One sheet "Export": a header row (Headers) and a row per document known to the server, in
    ''' the order of docIds.
    ''' </summary>
    Public Sub Write(ByVal fileName As String, ByVal docIds As Integer(), ByVal usrId As Long)
        Dim data = DocDataDownload.DataDownloader.ReadData(docIds.Select(Function(i) CLng(i)), usrId, "", New SipServerComm.SimpleInterface)
        Dim sd As New SheetData()
        sd.Append(NewRow(Headers))
        For Each id As Integer In docIds
            Dim r As Dictionary(Of String, String) = Nothing
            If data.TryGetValue(id, r) Then sd.Append(NewRow({r("cc") & r("docno") & r("kd"), r("pubdat"), r("title"), r("ass"), r("inv"), r("ipc"), r("abst")}))
        Next
        Using d As SpreadsheetDocument = SpreadsheetDocument.Create(fileName, SpreadsheetDocumentType.Workbook)
            Dim wb As WorkbookPart = d.AddWorkbookPart()
            wb.Workbook = New Workbook()
            Dim ws As WorksheetPart = wb.AddNewPart(Of WorksheetPart)()
            ws.Worksheet = New Worksheet(sd)
            wb.Workbook.AppendChild(New Sheets()).Append(New Sheet With {.Id = wb.GetIdOfPart(ws), .SheetId = 1UI, .Name = "Export"})
        End Using
    End Sub

    Private Shared Function NewRow(ByVal values As IEnumerable(Of String)) As Row
        Dim r As New Row()
        For Each v As String In values
            r.Append(New Cell With {.DataType = CellValues.InlineString, .InlineString = New InlineString(New Text(v))})
        Next
        Return r
    End Function

End Class
End Namespace
