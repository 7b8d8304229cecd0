Imports System.Xml

' Stand-in for the SAX reader of Microsoft's MSXML 3.0 COM library, which can't be had here.
' It reads with System.Xml and raises the content handler's callbacks in document order. A
' malformed document goes to the error handler's fatalError and then raises an error to the
' caller, as the COM reader does.
Public Class SAXXMLReader30

    Public Property contentHandler As IVBSAXContentHandler
    Public Property errorHandler As IVBSAXErrorHandler

    ' Parses XML text (or a string-convertible value).
    Public Sub parse(xml As Object)
        ' Only text is read here; MSXML's parse also takes a stream or a DOM document as input.
        Using sr As New IO.StringReader(CStr(xml))
            Run(XmlReader.Create(sr, Settings()))
        End Using
    End Sub

    ' Parses the XML file at url.
    Public Sub parseURL(url As String)
        ' Only a local file path opens here; MSXML's parseURL also fetches http URLs.
        Using fs As IO.Stream = IO.File.OpenRead(url)
            Run(XmlReader.Create(fs, Settings()))
        End Using
    End Sub

    Private Function Settings() As XmlReaderSettings
        Return New XmlReaderSettings With {.DtdProcessing = DtdProcessing.Ignore, .IgnoreWhitespace = False}
    End Function

    Private Sub Run(r As XmlReader)
        Dim loc As New Locator(CType(r, IXmlLineInfo))
        Try
            If contentHandler IsNot Nothing Then contentHandler.documentLocator = loc
            If contentHandler IsNot Nothing Then contentHandler.startDocument()
            While r.Read()
                If contentHandler Is Nothing Then Continue While
                Select Case r.NodeType
                    Case XmlNodeType.Element
                        Dim ns As String = r.NamespaceURI, ln As String = r.LocalName, qn As String = r.Name
                        Dim empty As Boolean = r.IsEmptyElement
                        Dim attrs As New Attributes()
                        While r.MoveToNextAttribute()
                            If r.Prefix <> "xmlns" AndAlso r.Name <> "xmlns" Then attrs.Add(r.LocalName, r.Value)
                        End While
                        ' startPrefixMapping and endPrefixMapping are never called here, unlike
                        ' MSXML, which reports each namespace declaration.
                        contentHandler.startElement(ns, ln, qn, attrs)
                        If empty Then contentHandler.endElement(ns, ln, qn)
                    Case XmlNodeType.EndElement
                        contentHandler.endElement(r.NamespaceURI, r.LocalName, r.Name)
                    Case XmlNodeType.Text, XmlNodeType.CDATA
                        contentHandler.characters(r.Value)
                    Case XmlNodeType.Whitespace, XmlNodeType.SignificantWhitespace
                        contentHandler.ignorableWhitespace(r.Value)
                    Case XmlNodeType.ProcessingInstruction
                        contentHandler.processingInstruction(r.Name, r.Value)
                End Select
            End While
            If contentHandler IsNot Nothing Then contentHandler.endDocument()
        Catch ex As XmlException
            Dim msg As String = ex.Message
            ' Every parse error gets this one code here, whereas MSXML passes the code of the
            ' particular error.
            If errorHandler IsNot Nothing Then errorHandler.fatalError(loc, msg, -1072896760)
            Throw New Exception(msg, ex)
        Finally
            r.Close()
        End Try
    End Sub

    Private Class Locator
        Implements IVBSAXLocator
        Private meInfo As IXmlLineInfo
        Public Sub New(info As IXmlLineInfo)
            meInfo = info
        End Sub
        Public ReadOnly Property lineNumber As Integer Implements IVBSAXLocator.lineNumber
            Get
                Return meInfo.LineNumber
            End Get
        End Property
        Public ReadOnly Property columnNumber As Integer Implements IVBSAXLocator.columnNumber
            Get
                Return meInfo.LinePosition
            End Get
        End Property
    End Class

    Private Class Attributes
        Implements IVBSAXAttributes
        Private meNames As New List(Of String)
        Private meValues As New List(Of String)
        Public Sub Add(name As String, value As String)
            meNames.Add(name)
            meValues.Add(value)
        End Sub
        Public ReadOnly Property length As Integer Implements IVBSAXAttributes.length
            Get
                Return meNames.Count
            End Get
        End Property
        Public Function getLocalName(index As Integer) As String Implements IVBSAXAttributes.getLocalName
            Return meNames(index)
        End Function
        Public Function getValue(index As Integer) As String Implements IVBSAXAttributes.getValue
            Return meValues(index)
        End Function
    End Class

End Class
