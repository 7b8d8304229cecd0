' Stand-in for the SAX interfaces of Microsoft's MSXML 3.0 COM library, which can't be had here.
' Only the members that QuickXml uses.

Public Interface IVBSAXLocator
    ReadOnly Property lineNumber As Integer
    ReadOnly Property columnNumber As Integer
End Interface

Public Interface IVBSAXAttributes
    ReadOnly Property length As Integer
    Function getLocalName(index As Integer) As String
    Function getValue(index As Integer) As String
End Interface

Public Interface IVBSAXContentHandler
    WriteOnly Property documentLocator As IVBSAXLocator
    Sub startDocument()
    Sub endDocument()
    Sub startPrefixMapping(ByRef strPrefix As String, ByRef strURI As String)
    Sub endPrefixMapping(ByRef strPrefix As String)
    Sub startElement(ByRef strNamespaceURI As String, ByRef strLocalName As String, ByRef strQName As String, ByVal oAttributes As IVBSAXAttributes)
    Sub endElement(ByRef strNamespaceURI As String, ByRef strLocalName As String, ByRef strQName As String)
    Sub characters(ByRef strChars As String)
    Sub ignorableWhitespace(ByRef strChars As String)
    Sub processingInstruction(ByRef strTarget As String, ByRef strData As String)
    Sub skippedEntity(ByRef strName As String)
End Interface

Public Interface IVBSAXErrorHandler
    Sub [error](ByVal oLocator As IVBSAXLocator, ByRef strErrorMessage As String, ByVal nErrorCode As Integer)
    Sub fatalError(ByVal oLocator As IVBSAXLocator, ByRef strErrorMessage As String, ByVal nErrorCode As Integer)
    Sub ignorableWarning(ByVal oLocator As IVBSAXLocator, ByRef strErrorMessage As String, ByVal nErrorCode As Integer)
End Interface

Public Interface IXMLDOMNode
    ''' <summary>
    ''' attributes is typed Object here; in MSXML it returns an IXMLDOMNamedNodeMap.
    ''' </summary>
    ReadOnly Property attributes As Object
End Interface
