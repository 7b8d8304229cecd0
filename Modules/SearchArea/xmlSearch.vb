Imports System.Xml.Linq

Namespace SearchArea
''' <summary>
''' The search condition grammar of the search area. A criterion is one &lt;brk val=fieldtype&gt;
''' holding &lt;col val=column cmp=...&gt; nodes; a col holds its terms as &lt;val val=term&gt; joined by
''' &lt;op val=and|or|not&gt;, or carries lists and dates as attributes. Every node has val, idx,
''' pos and cmp. The SB* builders hand a criterion out wrapped in &lt;search&gt;&lt;cnd&gt;, which
''' ContFinal.GetFieldXML strips. DownloadArea.xmlSearch writes the same grammar.
''' </summary>
Public Class xmlSearch

    Public Enum compareType
        xsDefault = 0
        xsEqual = 1
        xsLowerThan = 2
        xsGreaterThan = 3
        xsLowerEqual = 4
        xsGreaterEqual = 5
        xsBetween = 6
        xsLike = 7
        xsIn = 8
        xsMultiTab = 9
        xsNoTab = 10
        xsAsIsFtSrch = 11
        xsIs = 12
        xsInIs = 13
    End Enum

    ''' <summary>
    ''' A node with the four standard attributes (idx is numbered by Wrap) and extra name/value pairs.
    ''' </summary>
    Friend Shared Function Node(ByVal tag As String, ByVal val As String, ByVal pos As Long, ByVal cmp As compareType, ByVal ParamArray attrs() As String) As XElement
        Dim x As New XElement(tag, New XAttribute("val", val), New XAttribute("idx", 0), New XAttribute("pos", pos), New XAttribute("cmp", CInt(cmp)))
        For i As Integer = 0 To attrs.Length - 2 Step 2
            x.SetAttributeValue(attrs(i).ToLower, attrs(i + 1))
        Next
        Return x
    End Function

    ''' <summary>
    ''' Adds the terms to a col, each as a val joined to the one before by op.
    ''' </summary>
    Friend Shared Function Terms(ByVal col As XElement, ByVal words As IEnumerable(Of String), ByVal op As String, ByVal cmp As compareType) As XElement
        For Each w As String In words
            If col.HasElements Then col.Add(Node("op", op, 0, compareType.xsDefault))
            col.Add(Node("val", w, 0, cmp))
        Next
        Return col
    End Function

    ''' <summary>
    ''' Splits a list at the given separators (names at ";" only, as they may hold commas) into
    ''' trimmed, non-empty terms.
    ''' </summary>
    Friend Shared Function SplitList(ByVal text As String, Optional ByVal separators As String = ";") As String()
        Return text.Split(separators.ToCharArray).Select(Function(t) t.Trim).Where(Function(t) t.Length > 0).ToArray
    End Function

    ''' <summary>
    ''' A criterion of one col, wrapped.
    ''' </summary>
    Friend Shared Function Field(ByVal type As String, ByVal pos As Long, ByVal col As XElement) As String
        Dim brk As XElement = Node("brk", type, pos, compareType.xsDefault)
        brk.Add(col)
        Return Wrap(brk)
    End Function

    ''' <summary>
    ''' A criterion in the form the builders hand out: &lt;search&gt;&lt;cnd&gt;criterion&lt;/cnd&gt;&lt;/search&gt;,
    ''' its nodes numbered 1, 2, ... in document order.
    ''' </summary>
    Friend Shared Function Wrap(ByVal brk As XElement) As String
        Dim n As Integer = 0
        For Each x As XElement In brk.DescendantsAndSelf()
            n += 1
            x.SetAttributeValue("idx", n)
        Next
        Return New XElement("search", New XElement("cnd", brk)).ToString(SaveOptions.DisableFormatting)
    End Function

End Class
End Namespace
