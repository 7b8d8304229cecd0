' Builds and walks an XML condition tree through a single cursor node. Writers append col, brk,
' fct, val, op and comp elements under the cursor. Col, brk and fct also move the cursor into the
' new element, so each needs its matching Close call to climb back. Every written element gets
' val, idx, pos and cmp attributes, and idx numbers them in creation order. Readers move the same
' cursor with MoveFirst, MoveNext, MoveChild, MoveParent or SetTable and read the current node's
' attributes, with EOF marking a walk past the last sibling.
Imports System
Imports System.Xml

Public Class xmlSearch

	Public xDoc As New XmlDocument()
	Public EOF As Boolean
    ''' <summary>
    ''' Running counter shared by all nodes of this instance. It is incremented before use, so the
    ''' first node gets 1, and Clear does not reset it.
    ''' </summary>
    Private idx As Integer
    Private mainNde As XmlNode
    Private rootNde As XmlNode
    ''' <summary>
    ''' Cursor: it is the parent for new nodes while writing and the current node while reading.
    ''' </summary>
    Public actNde As XmlNode
    ''' <summary>
    ''' Most recently created node; AddVal checks it to decide whether to merge values.
    ''' </summary>
    Private lastNde As XmlNode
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
    ''' actNde stays Nothing until CreateRootEntry, SetSource or Clear runs, so every Add call must
    ''' come after one of them.
    ''' </summary>
    Public Sub New()
        mainNde = xDoc.CreateNode(XmlNodeType.Element, "search", "")
        xDoc.AppendChild(mainNde)
    End Sub

    Public Sub CreateRootEntry(ByVal etyName As String)
        rootNde = xDoc.CreateNode(XmlNodeType.Element, etyName, "")
        mainNde.AppendChild(rootNde)
        actNde = rootNde
        lastNde = actNde
    End Sub

    ''' <summary>
    ''' Maps the comparison kinds to two-letter codes; xsMultiTab and every kind after it fall to
    ''' "??".
    ''' </summary>
    Private Function GetCmpStr(ByVal cmpType As compareType) As String
        Select Case cmpType
            Case compareType.xsDefault
                Return "df"
            Case compareType.xsEqual
                Return "eq"
            Case compareType.xsLowerThan
                Return "lt"
            Case compareType.xsGreaterThan
                Return "gt"
            Case compareType.xsLowerEqual
                Return "le"
            Case compareType.xsGreaterEqual
                Return "ge"
            Case compareType.xsBetween
                Return "bt"
            Case compareType.xsLike
                Return "lk"
            Case compareType.xsIn
                Return "in"
            Case Else
                Return "??"
        End Select
    End Function


    Public Sub AddCol(ByVal colName As String, ByVal pos As Long, Optional ByVal cmp As compareType = compareType.xsDefault)
        lastNde = xDoc.CreateNode(XmlNodeType.Element, "col", "")
        Call AddAttribute(lastNde, colName, pos, cmp)
        actNde.AppendChild(lastNde)
        actNde = lastNde
    End Sub

    ''' <summary>
    ''' The name is lower-cased, and SetNamedItem replaces any attribute of that name already on the
    ''' cursor node.
    ''' </summary>
    Public Sub AddMoreAttribute(ByVal attrName As String, ByVal attrVal As String)
        Dim attrNde As xml.XmlAttribute
        attrName = LCase$(attrName)
        attrNde = xDoc.CreateNode(xml.XmlNodeType.Attribute, attrName, "")
        attrNde.InnerText = attrVal
        actNde.Attributes.SetNamedItem(attrNde)
    End Sub

    Public Function CloseCol() As XmlNode
        actNde = actNde.ParentNode
        CloseCol = actNde
    End Function

    Public Sub AddBrk(ByVal pos As Long, Optional ByVal val As String = "")
        lastNde = xDoc.CreateNode(XmlNodeType.Element, "brk", "")
        Call AddAttribute(lastNde, val, pos)
        actNde.AppendChild(lastNde)
        actNde = lastNde
    End Sub

    Public Function CloseBrk() As XmlNode
        actNde = actNde.ParentNode
        CloseBrk = actNde
    End Function


    ''' <summary>
    ''' Appends a col with pos 0 without moving the cursor, unlike AddCol, and returns it so callers
    ''' can work on it directly.
    ''' </summary>
    Public Function AddSelect(ByVal attName As String) As xml.XmlNode
        lastNde = xDoc.CreateNode(XmlNodeType.Element, "col", "")
        Call AddAttribute(lastNde, attName, 0)
        actNde.AppendChild(lastNde)
        AddSelect = lastNde
    End Function

    Public Function AddOrder(ByVal attName As String) As xml.XmlNode
        AddOrder = AddSelect(attName)
    End Function


    Public Sub AddVal(ByVal val As String, ByVal pos As Long, Optional ByVal cmp As compareType = compareType.xsDefault)
        ' Consecutive values merge when the last node created is a val that is the cursor or a
        ' direct child of it. The new text is then appended after a space, so AddVal("a") followed
        ' by AddVal("b") gives one val of "a b", and the second pos and cmp are dropped.
        If IsVal(lastNde) AndAlso (lastNde Is actNde OrElse lastNde.ParentNode Is actNde) Then
            Call ConcatVal(val)
        Else
            lastNde = xDoc.CreateNode(XmlNodeType.Element, "val", "")
            Call AddAttribute(lastNde, val, pos, cmp)
            actNde.AppendChild(lastNde)
        End If
    End Sub

    Private Sub ConcatVal(ByVal val As String)
        Dim s As String

        s = lastNde.Attributes.GetNamedItem("val").InnerText & " " & val
        lastNde.Attributes.GetNamedItem("val").InnerText = s
    End Sub

    Public Sub AddOp(ByVal opName As String, ByVal pos As Long)
        lastNde = xDoc.CreateNode(XmlNodeType.Element, "op", "")
        Call AddAttribute(lastNde, opName, pos)
        actNde.AppendChild(lastNde)
    End Sub

    Public Sub AddComp(ByVal compName As String, ByVal pos As Long)
        lastNde = xDoc.CreateNode(XmlNodeType.Element, "comp", "")
        Call AddAttribute(lastNde, compName, pos)
        actNde.AppendChild(lastNde)
    End Sub

    Public Sub AddFct(ByVal fctName As String, ByVal pos As Long)
        lastNde = xDoc.CreateNode(XmlNodeType.Element, "fct", "")
        Call AddAttribute(lastNde, fctName, pos)
        actNde.AppendChild(lastNde)
        actNde = lastNde
    End Sub

    Public Function CloseFct() As XmlNode
        actNde = actNde.ParentNode
        CloseFct = actNde
    End Function


    ''' <summary>
    ''' cmp is stored as its numeric value, so xsBetween writes "6", which GetCmp converts back.
    ''' </summary>
    Private Sub AddAttribute(ByVal nde As xml.XmlNode, ByVal val As String, ByVal pos As Long, Optional ByVal cmp As compareType = compareType.xsDefault)
        Dim att As xml.XmlAttribute

        idx = idx + 1
        att = xDoc.CreateNode(XmlNodeType.Attribute, "val", "")
        att.Value = val
        nde.Attributes.SetNamedItem(att)

        att = xDoc.CreateNode(XmlNodeType.Attribute, "idx", "")
        att.Value = idx
        nde.Attributes.SetNamedItem(att)

        att = xDoc.CreateNode(XmlNodeType.Attribute, "pos", "")
        att.Value = pos
        nde.Attributes.SetNamedItem(att)

        att = xDoc.CreateNode(XmlNodeType.Attribute, "cmp", "")
        att.Value = cmp
        nde.Attributes.SetNamedItem(att)
    End Sub

    ''' <summary>
    ''' EOF is set only by MoveFirst, MoveNext and SetTable; MoveChild and MoveParent leave it
    ''' unchanged.
    ''' </summary>
    Public Sub MoveFirst()
        actNde = rootNde.FirstChild
        ChkEof()
    End Sub

    Public Sub MoveNext()
        actNde = actNde.NextSibling
        ChkEof()
    End Sub

    Public Sub MoveChild()
        actNde = actNde.FirstChild
    End Sub

    Public Sub MoveParent()
        actNde = actNde.ParentNode
    End Sub

    Public Function GetTyp() As String
        GetTyp = actNde.Name
    End Function

    Public Function GetPos() As String
        GetPos = actNde.Attributes.GetNamedItem("pos").InnerText
    End Function

    Public Function GetVal() As String
        GetVal = actNde.Attributes.GetNamedItem("val").InnerText
    End Function

    Public Function GetCmp() As compareType
        GetCmp = CInt(actNde.Attributes.GetNamedItem("cmp").InnerText)
    End Function

    ''' <summary>
    ''' AddAttribute never writes an id attribute. It exists only if added through AddMoreAttribute
    ''' or present in loaded XML; otherwise GetNamedItem returns Nothing and reading InnerText
    ''' throws.
    ''' </summary>
    Public Function GetId() As String
        GetId = actNde.Attributes.GetNamedItem("id").InnerText
    End Function

    Public Function IsVal(ByVal nde As XmlNode) As Boolean
        If nde.Name = "val" Then
            IsVal = True
        Else
            IsVal = False
        End If
    End Function

    Public Function IsOp() As Boolean
        If (actNde.Name = "or" Or actNde.Name = "and" Or actNde.Name = "not" Or actNde.Name = ",") Then
            IsOp = True
        Else
            IsOp = False
        End If
    End Function

    Public Function GetSource() As String
        GetSource = xDoc.InnerXml
    End Function

    ''' <summary>
    ''' After loading, root and main both point at the document's first child, so MoveFirst and
    ''' SetTable look through that node's children.
    ''' </summary>
    Public Sub SetSource(ByVal xmlSrc As String)
        xDoc.XmlResolver = Nothing
        xDoc.LoadXml(xmlSrc)
        rootNde = xDoc.FirstChild
        mainNde = rootNde
        actNde = rootNde
    End Sub

    Public Sub SaveToFile(ByVal fName As String)
        xDoc.Save(fName)
    End Sub

    ''' <summary>
    ''' Replaces the whole tree with an empty cnd element that becomes root, main and cursor, so the
    ''' search wrapper made by the constructor is gone.
    ''' </summary>
    Public Sub Clear()
        xDoc.RemoveChild(xDoc.DocumentElement)
        rootNde = xDoc.CreateNode(XmlNodeType.Element, "cnd", "")
        xDoc.AppendChild(rootNde)
        mainNde = rootNde
        actNde = rootNde
        lastNde = actNde
    End Sub

    Private Sub ChkEof()
        If actNde Is Nothing Then
            EOF = True
        Else
            EOF = False
        End If
    End Sub

    ''' <summary>
    ''' Matches the table name case-insensitively among the root's children and moves to that
    ''' element's first child. When nothing matches, the cursor is left Nothing and EOF is not
    ''' updated.
    ''' </summary>
    Public Function SetTable(ByVal tblName As String) As XmlNode
        actNde = rootNde.FirstChild
        While Not actNde Is Nothing
            If LCase$(actNde.Name) = LCase$(tblName) Then
                actNde = actNde.FirstChild
                lastNde = actNde
                ChkEof()
                SetTable = actNde
                Exit Function
            End If
            actNde = actNde.NextSibling
        End While
        SetTable = Nothing
    End Function

End Class
