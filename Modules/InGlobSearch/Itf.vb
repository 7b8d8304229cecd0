Imports System.Xml.Linq
Imports IxsaLix.Types

Namespace InGlobSearch
''' <summary>
''' Turns a search object into XML text and back; the history, the saved searches and search
''' files (.isf) keep searches in this form. A search is &lt;search&gt; with its settings as
''' attributes and one &lt;field pos op&gt; per criterion: the condition XML as the text of cond,
''' or a nested &lt;search&gt; for a sub-search.
''' </summary>
Public Class Itf

    Public Function SearchObjectToXml(ByVal sObj As Search.Object) As String
        Return ToElement(sObj).ToString(SaveOptions.DisableFormatting)
    End Function

    Private Shared Function ToElement(ByVal s As Search.Object) As XElement
        Dim x As New XElement("search", New XAttribute("id", s.id), New XAttribute("name", s.name), New XAttribute("type", CInt(s.type)),
                              New XAttribute("version", CInt(s.version)), New XAttribute("pms", s.Pms), New XAttribute("append", s.appendResultId),
                              New XAttribute("save", s.saveResultId), New XAttribute("savename", s.saveResultName), New XAttribute("cit", s.citOptions),
                              New XAttribute("wholefam", s.includeWholeFam))
        For Each f As Search.Field In s.fields.GetSortedList()
            Dim fx As New XElement("field", New XAttribute("pos", f.pos), New XAttribute("op", If(f.op, "")))
            If f.isSubSearch Then fx.Add(ToElement(f.subSearchObj)) Else fx.Add(New XAttribute("cond", If(f.xmlCond, "")))
            x.Add(fx)
        Next
        Return x
    End Function

    ''' <summary>
    ''' Nothing when the text is not a search; sub-searches get ParentSearch set.
    ''' </summary>
    Public Function XmlToSearchObject(ByVal xml As String) As Search.Object
        Try
            Dim x As XElement = XElement.Parse(xml)
            If x.Name.LocalName <> "search" Then Return Nothing
            Return FromElement(x, Nothing)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Private Shared Function FromElement(ByVal x As XElement, ByVal parent As Search.Object) As Search.Object
        Dim s As New Search.Object With {.ParentSearch = parent, .id = CInt(Att(x, "id", "0")), .name = Att(x, "name", ""),
            .type = CType(CInt(Att(x, "type", "0")), Search.Location), .version = CType(CInt(Att(x, "version", "3")), Search.Format),
            .Pms = CInt(Att(x, "pms", "0")), .appendResultId = CInt(Att(x, "append", "0")), .saveResultId = CInt(Att(x, "save", "0")),
            .saveResultName = Att(x, "savename", ""), .citOptions = Att(x, "cit", ""), .includeWholeFam = CBool(Att(x, "wholefam", "false"))}
        For Each fx As XElement In x.Elements("field")
            Dim f As New Search.Field With {.pos = CLng(Att(fx, "pos", "0")), .op = Att(fx, "op", ""), .xmlCond = Att(fx, "cond", "")}
            If fx.Element("search") IsNot Nothing Then
                f.isSubSearch = True
                f.subSearchObj = FromElement(fx.Element("search"), s)
            End If
            s.fields(f.pos) = f
        Next
        Return s
    End Function

    Private Shared Function Att(ByVal x As XElement, ByVal name As String, ByVal def As String) As String
        Return If(x.Attribute(name) Is Nothing, def, x.Attribute(name).Value)
    End Function

End Class
End Namespace
