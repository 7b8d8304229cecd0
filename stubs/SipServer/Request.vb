' Stand-in for the patent server: reads a request in the client's table XML (IxsaLix XML.Manager, either layout).
Imports System.Xml

''' <summary>
''' Tables are the children of the root, rows their children; a field is an attribute of the row or a
''' child element of it. Names are compared without regard to case. Only the first table of a name counts
''' (the client's duplicate-table quirk puts the real rows there).
''' </summary>
Public Class Request

    Private ReadOnly meRoot As XmlElement

    Public Sub New(xml As String)
        Dim d As New XmlDocument()
        Try
            d.LoadXml(xml)
            meRoot = d.DocumentElement
        Catch ex As XmlException
        End Try
    End Sub

    ''' <summary>
    ''' The request's root element; Nothing when the text is no XML.
    ''' </summary>
    Public ReadOnly Property Root As XmlElement
        Get
            Return meRoot
        End Get
    End Property

    Public Function Rows(tab As String) As List(Of Row)
        Dim res As New List(Of Row)
        If meRoot Is Nothing Then Return res
        For Each t As XmlNode In meRoot.ChildNodes
            If t.NodeType = XmlNodeType.Element AndAlso String.Equals(t.Name, tab, StringComparison.OrdinalIgnoreCase) Then
                For Each rn As XmlNode In t.ChildNodes
                    If rn.NodeType <> XmlNodeType.Element Then Continue For
                    Dim r As New Row()
                    For Each a As XmlAttribute In rn.Attributes
                        r(a.Name) = a.Value
                    Next
                    For Each f As XmlNode In rn.ChildNodes
                        If f.NodeType = XmlNodeType.Element Then r(f.Name) = f.InnerText
                    Next
                    res.Add(r)
                Next
                Exit For
            End If
        Next
        Return res
    End Function

    ''' <summary>
    ''' The first row of a table; an empty row when there is none.
    ''' </summary>
    Public Function Item(tab As String) As Row
        Dim rs = Rows(tab)
        Return If(rs.Count > 0, rs(0), New Row())
    End Function

    ''' <summary>
    ''' The first non-empty value of a field in the first row of any table.
    ''' </summary>
    Public Function Any(field As String) As String
        If meRoot IsNot Nothing Then
            For Each t As XmlNode In meRoot.ChildNodes
                If t.NodeType <> XmlNodeType.Element Then Continue For
                Dim v As String = Item(t.Name).Str(field)
                If v <> "" Then Return v
            Next
        End If
        Return ""
    End Function

    ''' <summary>
    ''' The user the request names by usrid. A pw, where the request sends a non-empty one, must match.
    ''' </summary>
    Public Function User() As Row
        Dim u As Row = Db.First("SELECT * FROM usr WHERE id=?", Row.ToNum(Any("usrid")))
        If u Is Nothing Then Throw New Refusal("Unknown user.")
        Dim pw As String = Any("pw")
        If pw <> "" AndAlso pw <> u.Str("pw") Then Throw New Refusal("Wrong user name or password.")
        Return u
    End Function

End Class
