Namespace SearchArea
''' <summary>
''' Unwraps what the SB* builders hand out.
''' </summary>
Public Class ContFinal

    ''' <summary>
    ''' The criterion inside &lt;search&gt;&lt;cnd&gt;: the inner XML of the first node's first child.
    ''' Invalid XML throws.
    ''' </summary>
    Public Shared Function GetFieldXML(ByVal xmlCond As String) As String
        Dim d As New Xml.XmlDocument()
        d.XmlResolver = Nothing
        d.LoadXml(xmlCond)
        Return d.FirstChild.FirstChild.InnerXml
    End Function

End Class
End Namespace
