Imports System.Xml

' Stand-in for the DOM document of Microsoft's MSXML 3.0 COM library, which can't be had here.
' Only loading and the root element's attributes, built on System.Xml.
Public Class DOMDocument

    Private meDoc As New XmlDocument()

    ' Loading here is always synchronous; the flag is only kept.
    Public Property [async] As Boolean = True

    Public Function load(url As Object) As Boolean
        Try
            meDoc.Load(CStr(url))
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function loadXML(xml As String) As Boolean
        Try
            meDoc.LoadXml(xml)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public ReadOnly Property documentElement As IXMLDOMNode
        Get
            If meDoc.DocumentElement Is Nothing Then Return Nothing
            Return New Node(meDoc.DocumentElement)
        End Get
    End Property

    Private Class Node
        Implements IXMLDOMNode
        Private meNode As XmlNode
        Public Sub New(n As XmlNode)
            meNode = n
        End Sub
        ' The attribute collection; getNamedItem(name) gives Nothing for a missing attribute.
        Public ReadOnly Property attributes As Object Implements IXMLDOMNode.attributes
            Get
                Return meNode.Attributes
            End Get
        End Property
    End Class

End Class
