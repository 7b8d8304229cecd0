' Receives SAX parser callbacks and writes the parsed XML into a database through a single
' DbAccess instance. Two layouts are handled, chosen by isOld. In the row layout, elements outside
' a row open a table, each "row" element starts a record, and the text of each child element is
' stored under that child's name. In the attribute layout, elements without attributes select a
' table, and while writeToDb is set each element with attributes becomes one record. OpenDb must
' run before parsing, and CloseDb or Rollback after it; actTab, isField, actAttr and fieldText
' carry state between the start, characters and end callbacks.
Imports MSXML2

Public Class ContentHandlerImpl
    Implements MSXML2.IVBSAXContentHandler

    ''' <summary>
    ''' When set, Panels(1).text and Refresh are called on it for every thousandth element with
    ''' attributes in the attribute layout.
    ''' </summary>
    Public statLab As Object
    Public uncriticalTabLst As New Collection
    Public dbTblNme As String = ""
    ''' <summary>
    ''' In the attribute layout, an empty xmlTblNme lets every attribute-less element open a table
    ''' of its own name; otherwise only the element matching it (case-insensitive, compared after
    ''' pfx is prepended) is imported, into the table named by dbTblNme.
    ''' </summary>
    Public xmlTblNme As String = ""
    Public isOld As Boolean
    Private dbAcc As New DbAccess
    ''' <summary>
    ''' Set on each attribute-less element in the attribute layout, and gates the record writes of
    ''' the attributed elements that follow it.
    ''' </summary>
    Private writeToDb As Boolean
    ''' <summary>
    ''' True from the start of a "row" element to its end in the row layout, so child elements are
    ''' treated as fields rather than tables.
    ''' </summary>
    Private isField As Boolean
    Private actTab As String = ""
    Private actAttr As String = ""
    Private fieldText As String = ""

    ''' <summary>
    ''' Returns 0 if reading dbAcc throws, for example after CloseDb has set it to Nothing.
    ''' </summary>
    Public ReadOnly Property LastErrorId() As Long
        Get
            Try
                Return dbAcc.ErrorId
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property

    Public ReadOnly Property LastTableName() As String
        Get
            Try
                Return dbAcc.LastTableName
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    Public Sub startElement( _
            ByRef strNamespaceURI As String, _
            ByRef strLocalName As String, _
            ByRef strQName As String, _
            ByVal oAttributes As MSXML2.IVBSAXAttributes _
            ) _
        Implements MSXML2.IVBSAXContentHandler.startElement

        If isOld Then
            InsertOldXml(strNamespaceURI, strLocalName, strQName, oAttributes)
        Else
            InsertNewXml(strNamespaceURI, strLocalName, strQName, oAttributes)
        End If

    End Sub

    ''' <summary>
    ''' Example: for &lt;T&gt;&lt;row&gt;&lt;Name&gt;Ann&lt;/Name&gt;&lt;/row&gt;&lt;/T&gt;, the T
    ''' element calls OpenTab("T"). The row element calls UpdateTab and then AddNew and sets
    ''' isField. The Name element sets actAttr to "Name" and clears fieldText. Each record's
    ''' UpdateTab therefore runs when the next row starts, and the last record's runs in
    ''' endDocument.
    ''' </summary>
    Private Sub InsertNewXml(ByRef strNamespaceURI As String, _
            ByRef strLocalName As String, _
            ByRef strQName As String, _
            ByVal oAttributes As MSXML2.IVBSAXAttributes)

        If LCase$(strLocalName) = "row" Then
            dbAcc.UpdateTab()
            dbAcc.AddNew()
            isField = True
        ElseIf isField Then
            actAttr = strLocalName
            fieldText = ""
        Else
            actTab = strLocalName
            dbAcc.OpenTab(actTab)
        End If

    End Sub

    Private Sub InsertOldXml(ByRef strNamespaceURI As String, _
        ByRef strLocalName As String, _
        ByRef strQName As String, _
        ByVal oAttributes As MSXML2.IVBSAXAttributes)

        ' Any failing call moves on to the next statement, so one bad table or attribute does not
        ' stop the parse.
        On Error Resume Next

        ' The rn and search elements are skipped as wrappers; endElement also skips them, together
        ' with v.
        If LCase$(strLocalName) = "rn" Then Exit Sub
        If LCase$(strLocalName) = "search" Then Exit Sub
        strLocalName = pfx & strLocalName

        If oAttributes.length = 0 Then
            If Len(xmlTblNme) = 0 Then
                dbAcc.OpenTab(strLocalName)
                actTab = strLocalName
                writeToDb = True
            ElseIf Len(xmlTblNme) > 0 And LCase$(xmlTblNme) = LCase$(strLocalName) Then
                dbAcc.OpenTab(dbTblNme)
                actTab = strLocalName
                writeToDb = True
            Else
                writeToDb = False
            End If
        ElseIf writeToDb Then
            ' Example: <v a="1" b="2"/> gives AddNew, SetValue("a","1"), SetValue("b","2") and
            ' then UpdateTab.
            dbAcc.AddNew()
            Dim i As Long
            For i = 0 To oAttributes.length - 1
                dbAcc.SetValue(oAttributes.getLocalName(i), oAttributes.getValue(i))
            Next i
            dbAcc.UpdateTab()
        End If

        If oAttributes.length > 0 Then
            If Not statLab Is Nothing Then
                ' Kept per instance across calls and never reset, so the count runs on across
                ' tables and the output refreshes at 0, 1000, 2000 and so on.
                Static rowCount As Long
                If rowCount Mod 1000 = 0 Then
                    statLab.Panels(1).text = "prepare table " & actTab & " (" & rowCount & ")"
                    statLab.Refresh()
                End If
                rowCount = rowCount + 1
            End If
        End If

    End Sub

    Private Sub EventsDo()

        On Error Resume Next

    End Sub

    ''' <summary>
    ''' An empty path falls back to the configured QuickXmlDbPath. The transaction begun here lets
    ''' CloseDb commit the whole import or Rollback discard it.
    ''' </summary>
    Public Sub OpenDb(Optional ByVal dbPath As String = "")
        If Len(dbPath) = 0 Then
            dbPath = INavOptions.ExtendedInterface.Default.QuickXmlDbPath
        End If
        ' A retry after CloseDb or Rollback needs a fresh DbAccess.
        If dbAcc Is Nothing Then dbAcc = New DbAccess
        dbAcc.Init(dbPath)
        dbAcc.BeginTrans()
    End Sub

    Public Sub CloseDb()
        If dbAcc Is Nothing Then Exit Sub
        ' A failed commit is passed on; the connection is closed either way.
        Try
            dbAcc.CommitTrans()
        Finally
            dbAcc.CloseDb()
            dbAcc = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Errors from the rollback or the close are swallowed.
    ''' </summary>
    Public Sub Rollback()
        Try
            dbAcc.RollbackTrans()
            dbAcc.CloseDb()
        Catch ex As Exception
        End Try
    End Sub

    Public Sub characters( _
            ByRef strChars As String _
            ) Implements MSXML2.IVBSAXContentHandler.characters

        ' Text is collected only inside a row, and stored under the child element name when it ends.
        If isField Then
            fieldText = fieldText & strChars
        End If

    End Sub

    Public Sub endElement( _
            ByRef strNamespaceURI As String, _
            ByRef strLocalName As String, _
            ByRef strQName As String _
            ) Implements MSXML2.IVBSAXContentHandler.endElement
        If isOld Then
            ' Closes the table for every element other than rn, search and v, and maps a name
            ' matching xmlTblNme back to dbTblNme.
            If Not (strLocalName.ToLower.Trim.Equals("rn") Or strLocalName.ToLower.Trim.Equals("search") Or strLocalName.ToLower.Trim.Equals("v")) Then dbAcc.CloseTab(If(LCase$(strLocalName) = LCase$(xmlTblNme), dbTblNme, strLocalName))
        Else
            ' Empty or whitespace-free-of-text elements leave the field unset, and text is stored
            ' only when the closing name equals the field that was opened.
            If isField And strLocalName = actAttr And Len(fieldText) > 0 Then
                dbAcc.SetValue(actAttr, fieldText)
            End If
            If LCase$(strLocalName) = "row" Then
                isField = False
            End If
            ' A table is closed only outside a row, when the closing name matches actTab after
            ' trimming and lower-casing.
            If (strLocalName.Trim.Length <> 0) And Not isField And (strLocalName.Trim.ToLower.Equals(actTab.ToLower.Trim)) Then
                dbAcc.CloseTab(strLocalName)
            End If
        End If
    End Sub

    Public Sub endDocument() _
        Implements MSXML2.IVBSAXContentHandler.endDocument
        ' Completes the final record, whose UpdateTab would otherwise have waited for a following
        ' row.
        dbAcc.UpdateTab()
    End Sub


    ''' <summary>
    ''' The locator, prefix mappings, whitespace, processing instructions, skipped entities and
    ''' document start need no handling; these empty members only satisfy the interface.
    ''' </summary>
    Public WriteOnly Property documentLocator() As MSXML2.IVBSAXLocator _
        Implements MSXML2.IVBSAXContentHandler.documentLocator
        Set(ByVal oLocator As MSXML2.IVBSAXLocator)
        End Set
    End Property


    Public Sub endPrefixMapping( _
            ByRef strPrefix As String _
            ) Implements MSXML2.IVBSAXContentHandler.endPrefixMapping
    End Sub


    Public Sub ignorableWhitespace( _
            ByRef strChars As String _
            ) Implements MSXML2.IVBSAXContentHandler.ignorableWhitespace
    End Sub


    Public Sub processingInstruction( _
            ByRef strTarget As String, _
            ByRef strData As String _
            ) Implements MSXML2.IVBSAXContentHandler.processingInstruction
    End Sub


    Public Sub skippedEntity( _
            ByRef strName As String _
            ) Implements MSXML2.IVBSAXContentHandler.skippedEntity
    End Sub


    Public Sub startDocument() _
        Implements MSXML2.IVBSAXContentHandler.startDocument
    End Sub


    Public Sub startPrefixMapping( _
            ByRef strPrefix As String, _
            ByRef strURI As String _
            ) Implements MSXML2.IVBSAXContentHandler.startPrefixMapping
    End Sub

End Class
