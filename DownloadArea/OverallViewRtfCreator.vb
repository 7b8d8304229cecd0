''' <summary>
''' Turns a list of result rows into one RTF text. GetRtf visits the rows in ascending order of
''' their Index value. For each row it reads the document number, filing date, applicant and
''' inventor from the row cells, and the title, sub-text, image and member from the SipResultList.
''' It then adds a one-row table from GetRowTable, followed by an image-and-text table from
''' GetImageFullTextTable. An optional bold header table, built by GetRowTable with its default
''' captions, comes first. Both builders add the leading image column only when the list's image
''' option is on, so every GetRowTable table has the same number of columns.
''' </summary>
Public Class OverallViewRtfCreator

    ''' <summary>
    ''' Widths for the RTF table columns. The text column of GetImageFullTextTable spans the
    ''' document-number, filed, applicant and inventor widths: 2000 + 1500 + 2000 + 2000 = 7500.
    ''' </summary>
    Private Const imgWidth As Integer = 2000
    Private Const docNoWidth As Integer = 2000
    Private Const titleWidth As Integer = 4000
    Private Const filedWidth As Integer = 1500
    Private Const appWidth As Integer = 2000
    Private Const invWidth As Integer = 2000

    ''' <summary>
    ''' Returns the RTF for every row in inRows. If anything in the loop or the RTF build throws, or
    ''' the built text is Nothing, it returns an empty string, so callers never get Nothing. With
    ''' noHeader set, both the header table and the blank lines between row blocks are left out.
    ''' </summary>
    Public Shared Function GetRtf(ByVal ctrlList As SipResultList, ByVal inRows As Object, Optional ByVal noHeader As Boolean = False) As String

        Dim appNo As String
        Dim docNo As String
        Dim appDat As String

        Dim img As Image
        Dim title As String
        Dim subtxt As String
        Dim inv As String

        Dim isInc As Boolean
        Dim famId As Int64

        Dim tmp As String
        Dim mem As IxsaLix.Controls.SipViewRow

        Dim bmc As New IxsaLix.Data.RTF.Document
        Dim pat As PatentMember

        tmp = ""
        isInc = False

        ' Rows are taken in ascending order of their Index row data, not in the order inRows holds
        ' them. The loop ends once sl.Next gives Nothing.
        Dim sl As New IxsaLix.Collections.SortedList(inRows, "Index", IxsaLix.Collections.SortedList.AttributeType.RowData)
        mem = sl.Next
        ' The option is read once, so the header and every row agree on whether the image column
        ' exists.
        Dim imgExist As Boolean = ctrlList.OptionEnabled(SipResultList.ResultListViewOptions.image)
        Try
            If Not noHeader Then
                bmc.Elements.Add(GetRowTable(True, "DocNo", "Title", "Filed", "Applicant", "Inventor", , imgExist))
            End If

            Do While Not mem Is Nothing

                Dim imgPreviewEnabled As Boolean = False
                ' pat and famId are reset on each pass. If the member lookup fails for a row,
                ' famId stays 0, and GetRowTable then links by the row key instead of the document
                ' id.
                pat = Nothing
                famId = 0
                isInc = ctrlList.IsIncorrect(mem.Key)
                title = ctrlList.GetTitle(mem.Key)
                subtxt = ctrlList.GetSubTextRtf(mem.Key)
                img = ctrlList.GetImage(mem.Key, True, imgPreviewEnabled)


                docNo = CType(mem.Cells("colDocNo").Value, String)
                appDat = CType(mem.Cells("colFiled").Value, String)
                appNo = CType(mem.Cells("colApp").Value, String)
                inv = CType(mem.Cells("colInv").Value, String)

                ' The image is passed through CreateValidThumbnail with 150 as its size argument
                ' before it goes into the RTF.
                img = ResultListImage.CreateValidThumbnail(img, 150)

                ' GetMember fills pat through its second argument. Only when it returns True is
                ' the member's DocId used, passed on as famId.
                If ctrlList.GetMember(mem.Key, pat) Then
                    famId = pat.DocId
                End If

                ' The two line breaks between row blocks are written only when a header is
                ' printed.
                If Not (noHeader) Then
                    bmc.Elements.Add(New IxsaLix.Data.RTF.Text(Environment.NewLine))
                    bmc.Elements.Add(New IxsaLix.Data.RTF.Text(Environment.NewLine))
                End If

                bmc.Elements.Add(GetRowTable(False, docNo, title, appDat, appNo, inv, mem.Key, imgExist, isInc, famId))

                bmc.Elements.Add(GetImageFullTextTable(img, title, subtxt, imgExist))

                mem = sl.Next
            Loop
            ' Every \fs18 font-size tag gets \sl300 appended, which sets the line spacing of those
            ' paragraphs to at least 300 twips.
            tmp = bmc.RTF
            tmp = tmp.Replace("\fs18", "\fs18\sl300")
        Catch ex As Exception
            tmp = ""
        End Try
        If tmp Is Nothing Then
            tmp = ""
        End If
        Return tmp

    End Function

    ''' <summary>
    ''' Builds a one-row table with the image (when withImg is True) and a text cell. The text cell
    ''' holds the title in bold, two line breaks, then the full text. Both strings are parsed as RTF
    ''' into a scratch Document. Their elements are then copied in order of Index from 1 to the
    ''' element count; an Index with no matching element adds nothing.
    ''' </summary>
    Private Shared Function GetImageFullTextTable(ByVal inImage As Image, ByVal inTitle As String, ByVal inFullText As String, Optional ByVal withImg As Boolean = True) As IxsaLix.Data.RTF.Table

        Dim tbl As New IxsaLix.Data.RTF.Table
        If withImg Then
            tbl.Columns.Add(New IxsaLix.Data.RTF.Table.Column(imgWidth))
        End If
        tbl.Columns.Add(New IxsaLix.Data.RTF.Table.Column(docNoWidth + filedWidth + appWidth + invWidth))
        tbl.Rows.Add(New IxsaLix.Data.RTF.Table.Row)


        For Each entry As IxsaLix.Data.RTF.Table.Row In tbl.Rows.Values

            Dim cont() As IxsaLix.Data.RTF.Text = {}
            Dim it As Integer
            Dim doc As New IxsaLix.Data.RTF.Document

            ' Setting RTF parses the title into doc.Elements. For each Index the loop searches all
            ' elements, and clones the match so that setting Bold leaves the parsed element
            ' unchanged.
            doc.RTF = inTitle
            For it = 1 To doc.Elements.Count
                For Each elem As IxsaLix.Data.RTF.Element In doc.Elements.Values
                    If elem.Index = it Then
                        ' cont grows by one on each hit. Because it starts empty, the first
                        ' element lands at index 0, the second at 1, and so on.
                        ReDim Preserve cont(cont.Length)
                        cont(cont.Length - 1) = IxsaLix.Objects.Clone(elem)
                        cont(cont.Length - 1).Bold = True
                        Exit For
                    End If
                Next
            Next

            ReDim Preserve cont(cont.Length)
            cont(cont.Length - 1) = New IxsaLix.Data.RTF.Text(Environment.NewLine + Environment.NewLine)

            doc.RTF = inFullText

            For it = 1 To doc.Elements.Count
                For Each elem As IxsaLix.Data.RTF.Element In doc.Elements.Values
                    If elem.Index = it Then
                        ' Full-text elements are cloned without a bold change, so they keep the
                        ' formatting they were parsed with.
                        ReDim Preserve cont(cont.Length)

                        cont(cont.Length - 1) = IxsaLix.Objects.Clone(elem)
                        Exit For
                    End If
                Next
            Next

            If withImg Then
                entry.Cells.Add(New IxsaLix.Data.RTF.Table.Cell(New IxsaLix.Data.RTF.Image(inImage)))
            End If
            entry.Cells.Add(New IxsaLix.Data.RTF.Table.Cell(cont))


            ' Every image-and-text row gets the same fixed height of 1000.
            entry.Height = 1000

        Next

        Return tbl

    End Function

    ''' <summary>
    ''' Builds a one-row table of document number, filed, applicant and inventor cells, preceded by
    ''' an image cell when withImg is True. In the header table the image cell reads Image and all
    ''' text is bold. In a data row the image cell is empty, and the document number is red when
    ''' isIncorrect is True, or otherwise a blue link.
    ''' </summary>
    Private Shared Function GetRowTable(Optional ByVal isHeaderTable As Boolean = True, Optional ByVal inDocNo As String = "DocNo", Optional ByVal inTitle As String = "Title", Optional ByVal inFiled As String = "Filed", Optional ByVal inApp As String = "Applicant", Optional ByVal inInv As String = "Inventor", Optional ByVal memId As Int64 = 0, Optional ByVal withImg As Boolean = True, Optional ByVal isIncorrect As Boolean = False, Optional ByVal docId As Int64 = 0) As IxsaLix.Data.RTF.Table


        Dim d As IxsaLix.Data.RTF.Text
        Dim tbl As New IxsaLix.Data.RTF.Table
        If withImg Then
            tbl.Columns.Add(New IxsaLix.Data.RTF.Table.Column(imgWidth))
        End If
        tbl.Columns.Add(New IxsaLix.Data.RTF.Table.Column(2000))
        tbl.Columns.Add(New IxsaLix.Data.RTF.Table.Column(filedWidth))
        tbl.Columns.Add(New IxsaLix.Data.RTF.Table.Column(appWidth))
        tbl.Columns.Add(New IxsaLix.Data.RTF.Table.Column(invWidth))
        tbl.Rows.Add(New IxsaLix.Data.RTF.Table.Row)


        For Each entry As IxsaLix.Data.RTF.Table.Row In tbl.Rows.Values
            d = New IxsaLix.Data.RTF.Text(inDocNo)

            ' Header cells show the parameter texts, whose defaults are the column captions used
            ' by GetRtf.
            If isHeaderTable = True Then
                If withImg Then
                    entry.Cells.Add(New IxsaLix.Data.RTF.Table.Cell("Image"))
                End If
            Else
                If isIncorrect Then
                    d.Color = IxsaLix.Data.RTF.Color.Red
                Else
                    d.IsLink = True
                    ' The link ends in d= followed by the document id when GetRtf found a member
                    ' (docId > 0). Otherwise it ends in m= followed by the row key; for example,
                    ' docId 0 and memId 42 give m=42.
                    If docId > 0 Then
                        d.LinkURL = "http://www.patentportal.example/13_Data/PatentViewer.aspx?typ=1&ff=&d=" & docId.ToString
                    Else
                        d.LinkURL = "http://www.patentportal.example/13_Data/PatentViewer.aspx?typ=1&ff=&m=" & memId.ToString
                    End If
                    d.Color = IxsaLix.Data.RTF.Color.Blue
                End If
                If withImg Then
                    entry.Cells.Add(New IxsaLix.Data.RTF.Table.Cell(""))
                End If

            End If


            entry.Cells.Add(New IxsaLix.Data.RTF.Table.Cell(d))
            entry.Cells.Add(New IxsaLix.Data.RTF.Table.Cell(inFiled))
            entry.Cells.Add(New IxsaLix.Data.RTF.Table.Cell(inApp))
            entry.Cells.Add(New IxsaLix.Data.RTF.Table.Cell(inInv))
            ' Bold is applied to each element after all cells exist, so the Image caption is
            ' bolded too.
            If isHeaderTable = True Then
                For Each cel As IxsaLix.Data.RTF.Table.Cell In entry.Cells.Values
                    For Each e As IxsaLix.Data.RTF.Element In cel.Elements.Values
                        e.Bold = True
                    Next
                Next
            End If

        Next

        Return tbl

    End Function

End Class
