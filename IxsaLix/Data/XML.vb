' Keeps tables of rows in an XmlDocument under a root element named "SipRoot". Each table is a
' child element of the root, and each row is a "Row" element whose fields are attributes or child
' elements, as the Version enum chooses. To write, call AddTable, then AddField once per field,
' then AddNew per row, and fill it through Value or the Val* properties. To read, use the XML
' constructor, then SetTable, then the Val* getters with MoveNext until EOF. The current table and
' row form a cursor shared by every field accessor.
Imports System.Xml

Namespace Data
''' <summary>
''' Only a container for the manager classes, the entity helper and the Version enum; it has no
''' members of its own.
''' </summary>
Public Class XML

    ''' <summary>
    ''' One instance holds one document and one cursor. SetTable, AddTable, AddNew and the Move
    ''' methods move meActTab and meActRow, and every field read or write acts on the row they point
    ''' to.
    ''' </summary>
    Public Class ManagerBase

#Region "MEMBERS"
        ''' <summary>
        ''' Created with the field, so the version and XML constructors can build or load nodes
        ''' without a separate setup step.
        ''' </summary>
        Private meXDoc As New XmlDocument
        ''' <summary>
        ''' Parent of all table elements. It is Nothing when the XML constructor got an empty string
        ''' or input that failed to parse, and then SetTable returns False.
        ''' </summary>
        Private meRootNode As XmlNode
        Private meActTab As XmlNode
        Private meActRow As XmlNode
        ''' <summary>
        ''' Chooses attributes or elements for new rows and for Value writes. An empty XML string or
        ''' Clear leaves it at 0, which matches no enum member.
        ''' </summary>
        Private meVersion As Version
        ''' <summary>
        ''' Set only by SetTable, from the table's TabVersion attribute. GetFieldValue reads
        ''' elements when either this or meVersion is TagValue.
        ''' </summary>
        Private meActTabVersion As Version
        ''' <summary>
        ''' Maps a table element's name to the ArrayList of lowercased field names that AddNew
        ''' creates in each new row. The Hashtable compares names case-sensitively.
        ''' </summary>
        Private meFieldList As New Hashtable()

        ''' <summary>
        ''' Stays True for documents built through the version constructors; only the XML
        ''' constructor and SetSource change it.
        ''' </summary>
        Private meIsValid As Boolean = True
        Private meLastMessage As String = ""
#End Region

#Region "CONSTRUCTOR"
        ''' <summary>
        ''' Defaults to the element layout, which also writes the SipVersion and TabVersion marker
        ''' attributes.
        ''' </summary>
        Public Sub New()
            Init(Version.TagValue)
        End Sub

        Public Sub New(ByVal inVersion As Version)
            Init(inVersion)
        End Sub

        ''' <summary>
        ''' Does not call Init, because the root node comes from the parsed input. An empty or null
        ''' string leaves no root, so IsValid is False and SetTable fails.
        ''' </summary>
        Public Sub New(ByVal inXML As String)
            If String.IsNullOrEmpty(inXML) Then
                meIsValid = False
            Else
                Source = inXML
            End If
        End Sub
#End Region

        Public ReadOnly Property RootNode() As XmlNode
            Get
                Return meRootNode
            End Get
        End Property

        ''' <summary>
        ''' Nothing assigns meXDoc again, so after Clear any call that creates nodes or reads Source
        ''' throws, and ToString returns its failure text; meFieldList is kept.
        ''' </summary>
        Public Sub Clear()
            meXDoc = Nothing
            meRootNode = Nothing
            meActTab = Nothing
            meActRow = Nothing
            meVersion = Nothing
            meActTabVersion = Nothing
        End Sub

        Private Sub Init(ByVal inVersion As Version)
            meVersion = inVersion
            SetRootNode()
        End Sub

        ''' <summary>
        ''' CheckXMLVersion looks for exactly this SipVersion marker when the text is loaded again.
        ''' Element-layout documents therefore come back as TagValue, and documents without the
        ''' marker load as AttributeValue.
        ''' </summary>
        Private Sub SetRootNode()
            meRootNode = GetNewNode("SipRoot")
            If (meVersion = Version.TagValue) Then SetRootNodeVersion()
            meXDoc.AppendChild(meRootNode)
        End Sub

        ''' <summary>
        ''' Any attribute named TabVersion, whatever its value, later makes CheckActTabVersion
        ''' choose the element layout for this table.
        ''' </summary>
        Private Sub SetTabVersion(ByVal inTab As XmlNode)
            AddNodeAttribute(inTab, "TabVersion")
            SetNodeAttributeValue(inTab, "TabVersion", "1")
        End Sub

        Private Sub SetRootNodeVersion()
            AddNodeAttribute(meRootNode, "SipVersion")
            SetNodeAttributeValue(meRootNode, "SipVersion", "1")
        End Sub

        Private Function AddNode(ByVal inNode As XmlNode, ByVal inNodeName As String) As XmlNode
            Return inNode.AppendChild(GetNewNode(inNodeName))
        End Function

        Private Sub SetNodeValue(ByVal inNode As XmlNode, ByVal inChildNodeName As String, ByVal inChildValue As String)
            GetChildNodeByName(inNode, inChildNodeName).InnerText = inChildValue
        End Sub

        ''' <summary>
        ''' SetNamedItem replaces an attribute of the same name, so adding a field or tab attribute
        ''' twice leaves one attribute with an empty value.
        ''' </summary>
        Private Function AddNodeAttribute(ByVal inNode As XmlNode, ByVal inAttributeName As String) As XmlNode
            Return inNode.Attributes.SetNamedItem(GetNewAttribute(inAttributeName))
        End Function

        Private Sub SetNodeAttributeValue(ByVal inNode As XmlNode, ByVal inAttributeName As String, ByVal inValue As String)
            inNode.Attributes(inAttributeName).Value = inValue
        End Sub

        ''' <summary>
        ''' Needs a current table from AddTable or SetTable; with none, meActTab is Nothing and the
        ''' call throws.
        ''' </summary>
        Public Sub AddTabAttribute(ByVal inName As String, ByVal inVal As String)
            AddNodeAttribute(meActTab, inName)
            SetNodeAttributeValue(meActTab, inName, inVal)
        End Sub

        ''' <summary>
        ''' The new element is looked up again by name, and GetChildNodeByName returns the first
        ''' case-insensitive match. If a table with that name already exists, the older table
        ''' becomes current and the new empty one stays in the document. Always returns True.
        ''' </summary>
        Public Function AddTable(ByVal inTabName As String) As Boolean
            Dim vNewTabNode As XmlNode = Nothing
            'ADD INTO THE ROOT NODE
            AddNode(meRootNode, inTabName)
            'REGET
            vNewTabNode = GetChildNodeByName(meRootNode, inTabName)
            'SET THE TABLE VERSION IF NEEDED
            If (meVersion = Version.TagValue) Then SetTabVersion(vNewTabNode)
            meActTab = vNewTabNode
            Return True
        End Function

        ''' <summary>
        ''' Trims and lowercases both names before comparing, so "Name" finds an attribute named
        ''' "name". Returns the first match, or Nothing when none matches.
        ''' </summary>
        Private Function GetAttribute(ByVal inNode As XmlNode, ByVal inAttributeName As String) As XmlAttribute
            Dim vTempAttr As XmlAttribute = Nothing

            For Each vAttr As XmlAttribute In inNode.Attributes
                If vAttr.Name.Trim().ToLower().Equals(inAttributeName.Trim().ToLower()) Then
                    vTempAttr = vAttr
                    Exit For
                End If
            Next
            Return vTempAttr
        End Function

        ''' <summary>
        ''' Same trimmed, case-insensitive rule as GetAttribute, applied to all child nodes; returns
        ''' Nothing when no child matches.
        ''' </summary>
        Private Function GetChildNodeByName(ByVal inNode As XmlNode, ByVal inChildNodeName As String) As XmlNode
            Dim vTempNode As XmlNode = Nothing

            For Each vChildNode As XmlNode In inNode.ChildNodes
                If vChildNode.Name.Trim().ToLower().Equals(inChildNodeName.Trim().ToLower()) Then
                    vTempNode = vChildNode
                    Exit For
                End If
            Next

            Return vTempNode
        End Function

        Private Function GetNewAttribute(ByVal inAttrName As String) As XmlNode 'XmlAttribute
            ' meXDoc creates the node with an empty namespace, so the node belongs to this
            ' document and can be appended within it.
            Return meXDoc.CreateNode(XmlNodeType.Attribute, inAttrName, "")
        End Function

        Private Function GetNewNode(ByVal inNodeName As String) As XmlNode
            Return meXDoc.CreateNode(XmlNodeType.Element, inNodeName, "")
        End Function

        ''' <summary>
        ''' Hashtable.Add throws on an existing key, so the list is removed and added again after
        ''' the new name is appended. Names are lowercased, and a repeated name is stored twice.
        ''' </summary>
        Public Sub AddField(ByVal inFieldName As String)
            Dim vList As ArrayList = CType(meFieldList(meActTab.Name), ArrayList)
            If vList Is Nothing Then
                vList = New ArrayList
            Else
                meFieldList.Remove(meActTab.Name)
            End If
            vList.Add(inFieldName.ToLower)

            meFieldList.Add(meActTab.Name, vList)
        End Sub

        ''' <summary>
        ''' Needs AddField for the current table's name first; with no field list, the For Each over
        ''' Nothing throws. In attribute layout each field starts as an empty attribute, and in
        ''' element layout as an empty child element. Any other meVersion gives a row with no
        ''' fields. The new row becomes current.
        ''' </summary>
        Public Sub AddNew()
            Dim vNewRow As XmlNode = AddNode(meActTab, "Row")
            Dim vList As ArrayList = CType(meFieldList(meActTab.Name), ArrayList)
            Dim vFieldName As String

            For Each vFieldName In vList
                'CHECK IF WE NEED TO ADD THE fields as attributes or tags
                If meVersion = Version.AttributeValue Then
                    AddNodeAttribute(vNewRow, vFieldName)
                ElseIf meVersion = Version.TagValue Then
                    AddNode(vNewRow, vFieldName)
                End If
            Next
            meActRow = vNewRow
        End Sub

        ''' <summary>
        ''' FirstChild and LastChild return Nothing for a table with no rows, and EOF reports that.
        ''' These calls need a current table, or they throw.
        ''' </summary>
        Public Sub MoveFirst()
            meActRow = meActTab.FirstChild
        End Sub

        Public Sub MovePrevious()
            meActRow = meActRow.PreviousSibling
        End Sub

        ''' <summary>
        ''' Past the last row NextSibling is Nothing, which ends a While Not EOF loop; calling it
        ''' again at that point throws, as does MovePrevious.
        ''' </summary>
        Public Sub MoveNext()
            meActRow = meActRow.NextSibling
        End Sub

        Public Sub MoveLast()
            meActRow = meActTab.LastChild
        End Sub

        Public ReadOnly Property EOF() As Boolean
            Get
                Dim vEofRes As Boolean = False

                If (meActRow Is Nothing) Then vEofRes = True

                Return vEofRes
            End Get
        End Property

        ''' <summary>
        ''' Default property, so manager("field") returns the element content with its markup kept
        ''' (InnerXml). In attribute layout it equals Value. Any failure, such as no current row,
        ''' gives an empty string.
        ''' </summary>
        Default Public ReadOnly Property ValXml(ByVal inFieldName As String) As String
            Get
                Try
                    Return GetFieldValue(inFieldName, True)
                Catch ex As Exception
                    Return ""
                End Try
            End Get
        End Property

        ''' <summary>
        ''' The getter reads plain text. The setter only changes a field that already exists in the
        ''' current row, found case-insensitively. A missing field or row is ignored without notice,
        ''' so AddNew or the loaded rows must supply the fields first.
        ''' </summary>
        Public Property Value(ByVal inFieldName As String) As String
            Get
                Try
                    Return GetFieldValue(inFieldName, False)
                Catch ex As Exception
                    Return ""
                End Try
            End Get
            Set(ByVal value As String)
                Try
                    If meVersion = Version.AttributeValue Then
                        GetAttribute(meActRow, inFieldName).Value = value
                    Else
                        GetChildNodeByName(meActRow, inFieldName).InnerText = value
                    End If
                Catch ex As Exception

                End Try
            End Set
        End Property

        ''' <summary>
        ''' Reads elements when the document or the current table carries a version marker, and
        ''' attributes otherwise. For example, a document loaded without SipVersion whose table has
        ''' TabVersion is read from child elements. A missing field gives an empty string; a missing
        ''' row makes the lookup throw, which the callers catch.
        ''' </summary>
        Private Function GetFieldValue(ByVal inFieldName As String, ByVal xml As Boolean) As String
            Dim vVal As String = ""
            If (meVersion = Version.TagValue Or meActTabVersion = Version.TagValue) Then
                Dim vNode As XmlNode = GetChildNodeByName(meActRow, inFieldName)
                If Not vNode Is Nothing Then
                    If xml Then
                        Return vNode.InnerXml
                    Else
                        Return vNode.InnerText
                    End If
                End If
            Else
                Dim vAttr As XmlAttribute = GetAttribute(meActRow, inFieldName)
                If Not vAttr Is Nothing Then vVal = vAttr.Value
            End If
            Return vVal
        End Function

        ''' <summary>
        ''' Reads 8-character values as year, month and day, and 14-character values with hours,
        ''' minutes and seconds too. The provider is Nothing, so parsing uses the current culture,
        ''' and a parse error returns the fixed fallback date. The setter always writes the
        ''' 14-character form, so values round-trip to the second.
        ''' </summary>
        Public Property ValDate(ByVal fieldName As String) As DateTime
            Get
                Try
                    Dim vTempVal As String = Value(fieldName)

                    If vTempVal.Length = 8 Then
                        Return DateTime.ParseExact(vTempVal, "yyyyMMdd", Nothing)
                    ElseIf vTempVal.Length = 14 Then
                        Return DateTime.ParseExact(vTempVal, "yyyyMMddHHmmss", Nothing)
                    End If
                Catch ex As Exception
                    Return New DateTime(1899, 1, 1)
                End Try
            End Get
            Set(ByVal inVal As DateTime)
                Value(fieldName) = inVal.ToString("yyyyMMddHHmmss")
            End Set
        End Property

        ''' <summary>
        ''' CType of a Boolean to String gives "True" or "False". An empty or non-boolean value,
        ''' such as a missing field, makes ToBoolean throw and yields "False".
        ''' </summary>
        Public Shared Function GetValueFromTabB(ByVal inXML As String, ByVal tabName As String, ByVal fieldName As String) As String
            Try
                Return CType(System.Convert.ToBoolean(GetValueFromTab(inXML, tabName, fieldName)), String)
            Catch ex As Exception
                Return CType(False, String)
            End Try
        End Function

        ''' <summary>
        ''' Returns the value as a decimal Int32 string. Empty, non-integer or out-of-range text
        ''' returns "0"; for example "42" gives "42" and "4.2" gives "0".
        ''' </summary>
        Public Shared Function GetValueFromTabN(ByVal inXML As String, ByVal tabName As String, ByVal fieldName As String) As String
            Try
                Return CType(System.Convert.ToInt32(GetValueFromTab(inXML, tabName, fieldName)), String)
            Catch ex As Exception
                Return CType(0, String)
            End Try
        End Function

        ''' <summary>
        ''' Parses the text with a new Manager and reads the field from the first row of the named
        ''' table, since SetTable moves to the first row. Invalid XML, an unknown table or an empty
        ''' table returns an empty string.
        ''' </summary>
        Public Shared Function GetValueFromTab(ByVal inXML As String, ByVal tabName As String, ByVal fieldName As String) As String
            Dim vXMLM As New Manager(inXML)
            Dim vRes As String = String.Empty

            If vXMLM.IsValid Then
                If vXMLM.SetTable(tabName) Then
                    If Not vXMLM.EOF Then
                        vRes = vXMLM.ValStr(fieldName)
                    End If
                End If
            End If

            Return vRes
        End Function

        ''' <summary>
        ''' The getter decodes numeric entities and then the standard ones, so a field whose text is
        ''' "&amp;#65;&amp;amp;" reads as "A&amp;". The setter stores the text unchanged.
        ''' </summary>
        Public Property ValStr(ByVal fieldName As String) As String
            Get
                Return EntityConverter.Convert(Value(fieldName).ToString(), True)
            End Get
            Set(ByVal inVal As String)
                Value(fieldName) = inVal
            End Set
        End Property

        ''' <summary>
        ''' IsNumeric accepts forms that Convert.ToInt64 rejects, such as "1.5". Those throw and
        ''' return 0, as does any non-numeric text.
        ''' </summary>
        Public Property ValNum(ByVal fieldName As String) As Long
            Get
                Try
                    Dim vTempVal As String = Value(fieldName)
                    If IsNumeric(vTempVal) = True Then
                        Return Convert.ToInt64(vTempVal)
                    Else
                        Return 0
                    End If
                Catch ex As Exception
                    Return 0
                End Try
            End Get
            Set(ByVal inVal As Long)
                Value(fieldName) = inVal.ToString
            End Set
        End Property

        ''' <summary>
        ''' "1" and "0" are checked first. Other text goes to Convert.ToBoolean, which accepts
        ''' "true" or "false" in any case, and anything else reads as False. The setter writes
        ''' "true" or "false".
        ''' </summary>
        Public Property ValBool(ByVal fieldName As String) As Boolean
            Get
                Dim vVal As String = Value(fieldName)
                If vVal = "1" Then
                    Return True
                ElseIf vVal = "0" Then
                    Return False
                Else
                    Try
                        Return Convert.ToBoolean(vVal)
                    Catch ex As Exception
                        Return False
                    End Try
                End If
            End Get
            Set(ByVal inVal As Boolean)
                If inVal = True Then
                    Value(fieldName) = "true"
                Else
                    Value(fieldName) = "false"
                End If
            End Set
        End Property

        Public ReadOnly Property ActRow() As XmlNode
            Get
                Return meActRow
            End Get
        End Property

        Public ReadOnly Property ActTab() As XmlNode
            Get
                Return meActTab
            End Get
        End Property

        ''' <summary>
        ''' Counts all child nodes of the current table, which are the rows for tables built here; 0
        ''' when no table is current.
        ''' </summary>
        Public ReadOnly Property Count() As Long
            Get
                If meActTab Is Nothing Then
                    Return 0
                Else
                    Return meActTab.ChildNodes.Count
                End If
            End Get
        End Property

        ''' <summary>
        ''' Finds the table by the first trimmed, case-insensitive name match. On a miss the current
        ''' table becomes Nothing but the current row is kept. On a hit the table's layout is read
        ''' and the cursor moves to its first row.
        ''' </summary>
        Public Function SetTable(ByVal inTabName As String) As Boolean
            Dim vSetRes As Boolean = False

            If Not meRootNode Is Nothing Then
                meActTab = GetChildNodeByName(meRootNode, inTabName)
                If Not meActTab Is Nothing Then
                    CheckActTabVersion()
                    vSetRes = True
                    MoveFirst()
                End If
            End If

            Return vSetRes
        End Function

        Public Property Source() As String
            Get
                Return meXDoc.InnerXml
            End Get
            Set(ByVal value As String)
                SetSource(value)
            End Set
        End Property

        ''' <summary>
        ''' With False it returns the inner markup of the document's first node, which is the root
        ''' element's contents for documents built here.
        ''' </summary>
        Public Function GetSource(ByVal withRootNode As Boolean)
            If withRootNode Then
                Return meXDoc.InnerXml
            Else
                Return meXDoc.FirstChild.InnerXml
            End If
        End Function

        Public ReadOnly Property LastMessage() As String
            Get
                Return meLastMessage
            End Get
        End Property

        Public ReadOnly Property IsValid() As Boolean
            Get
                Return meIsValid
            End Get
        End Property

        ''' <summary>
        ''' XmlResolver is cleared so LoadXml does not fetch external resources named in the input.
        ''' The document's first child becomes the root, so the input must start with the root
        ''' element; a leading declaration or comment would become the root, and no table would be
        ''' found. On a parse error, LastMessage keeps the exception text.
        ''' </summary>
        Private Sub SetSource(ByVal inXML As String)
            Try
                meXDoc.XmlResolver = Nothing
                meXDoc.LoadXml(inXML)
                meRootNode = meXDoc.FirstChild
                CheckXMLVersion()
                meIsValid = True
                meLastMessage = ""
            Catch ex As Exception
                meLastMessage = ex.Message
                meIsValid = False
            End Try
        End Sub

        Public ReadOnly Property XMLVersion() As Version
            Get
                Return meVersion
            End Get
        End Property

        ''' <summary>
        ''' Any attribute named SipVersion on the root, whatever its value, selects element layout;
        ''' without it the document is read as attribute layout.
        ''' </summary>
        Private Sub CheckXMLVersion()
            Dim vAttributeVer As Object = Nothing

            vAttributeVer = GetAttribute(meRootNode, "SipVersion")
            'CHECK IF WE HAVE FOUND THE SipVersion attribute in the root node
            If vAttributeVer Is Nothing Then
                meVersion = Version.AttributeValue
            Else
                meVersion = Version.TagValue
            End If
        End Sub

        ''' <summary>
        ''' Same presence test as CheckXMLVersion, applied per table with the TabVersion attribute.
        ''' </summary>
        Private Sub CheckActTabVersion()
            Dim vTabVerAttribute As Object = Nothing

            vTabVerAttribute = GetAttribute(meActTab, "TabVersion")
            'CHECK IF WE HAVE FOUND THE TabVersion attribute in the table node
            If vTabVerAttribute Is Nothing Then
                meActTabVersion = Version.AttributeValue
            Else
                meActTabVersion = Version.TagValue
            End If
        End Sub

        ''' <summary>
        ''' Escapes "&lt;" and "&gt;" first and "&amp;" after them, which turns "&amp;lt;" into
        ''' "&amp;amp;lt;". The parse below then undoes one level, so only the angle brackets stay
        ''' escaped. For example, "a&lt;b &amp; c" gives "a&amp;lt;b &amp; c". If parsing fails, for
        ''' example on characters XML forbids, the escaped text from before parsing is returned; a
        ''' null input returns Nothing.
        ''' </summary>
        Public Shared Function FormatToNonXML(ByVal inXML As String) As String
            Dim formatedStr As String = ""
            Try
                Dim vTempXDoc As New XmlDocument
                inXML = inXML.Replace("<", "&lt;")
                inXML = inXML.Replace(">", "&gt;")
                inXML = inXML.Replace("&", "&amp;")
                inXML = inXML.Replace("""", "&quot;")
                inXML = inXML.Replace("'", "&apos;")

                vTempXDoc.LoadXml("<xxx>" & inXML & "</xxx>")
                formatedStr = vTempXDoc.InnerText
            Catch ex As Exception
                formatedStr = inXML
            End Try

            Return formatedStr
        End Function

        ''' <summary>
        ''' Returns the whole document text, or an error text when meXDoc has been cleared.
        ''' </summary>
        Public Overrides Function ToString() As String
            Try
                Return meXDoc.InnerXml
            Catch ex As Exception
                Return "XML creation failed (" & ex.Message & ")"
            End Try
        End Function

    End Class 'MANAGER

    ''' <summary>
    ''' The manager callers create. It adds the accessor forms get_/set_ValNum, ValStr, ValBool and
    ''' ValDate, which VB does not expose for the properties of the base.
    ''' </summary>
    Public Class Manager
        Inherits ManagerBase
        ''' <summary>
        ''' Calls the parameterless base constructor implicitly, so the result has the element
        ''' layout.
        ''' </summary>
        Public Sub New()
        End Sub
        Public Sub New(ByVal inVersion As Version)
            MyBase.New(inVersion)
        End Sub
        Public Sub New(ByVal inXML As String)
            MyBase.New(inXML)
        End Sub
        Public Shadows Function get_ValNum(ByVal fieldName As String) As Long
            Return ValNum(fieldName)
        End Function
        Public Shadows Sub set_ValNum(ByVal fieldName As String, ByVal inVal As Long)
            ValNum(fieldName) = inVal
        End Sub
        Public Shadows Function get_ValStr(ByVal fieldName As String) As String
            Return ValStr(fieldName)
        End Function
        Public Shadows Sub set_ValStr(ByVal fieldName As String, ByVal inVal As String)
            ValStr(fieldName) = inVal
        End Sub
        Public Shadows Function get_ValBool(ByVal fieldName As String) As Boolean
            Return ValBool(fieldName)
        End Function
        Public Shadows Sub set_ValBool(ByVal fieldName As String, ByVal inVal As Boolean)
            ValBool(fieldName) = inVal
        End Sub
        Public Shadows Function get_ValDate(ByVal fieldName As String) As DateTime
            Return ValDate(fieldName)
        End Function
        Public Shadows Sub set_ValDate(ByVal fieldName As String, ByVal inVal As DateTime)
            ValDate(fieldName) = inVal
        End Sub
    End Class

#Region "HELPER"
    ''' <summary>
    ''' Repairs XML entities in strings so they can be parsed with standard parsers
    ''' </summary>
    Public Class EntityConverter
        ''' <summary>
        ''' If the convertStdXMLEntities parameter is false only the not-standard (special) entities
        ''' will be converted. Standard XML entities are: &lt;&amp;&apos;&quot;&gt;
        ''' </summary>
        ''' <param name="inStr">String with entities for conversion</param>
        ''' <param name="convertStdXMLEntities">If false, only the not-standard (special) entities
        ''' will be converted.</param>
        ''' <returns>String with converted entities</returns>
        Public Shared Function Convert(ByVal inStr As String, ByVal convertStdXMLEntities As Boolean) As String
            ' Numeric references are decoded first, then standard entities. "&amp;" comes after
            ' "&lt;" and "&gt;", so "&amp;lt;" becomes "&lt;", not "<".
            inStr = Convert(inStr)
            ' "&quot;" and "&apos;" are replaced after "&amp;", so "&amp;quot;" ends as a plain
            ' quote character.
            If convertStdXMLEntities = True Then
                inStr = inStr.Replace("&lt;", "<")
                inStr = inStr.Replace("&gt;", ">")
                inStr = inStr.Replace("&amp;", "&")
                inStr = inStr.Replace("&quot;", """")
                inStr = inStr.Replace("&apos;", "'")
            End If

            Return inStr
        End Function

        ''' <summary>
        ''' Converts the not-standard (special) entities in its character.
        ''' Standard XML entities are not converted.
        ''' </summary>
        Public Shared Function Convert(ByVal inStr As String) As String
            ' Each pass decodes the first entity found and replaces every copy of it. The
            ' replacement is shorter than the entity, so the string shrinks and the loop ends.
            ' Codes of 0 or unparsable ones are removed. Example: "A&#66;C&#x44;" gives "ABCD".
            Dim tempEntity As String = ""
            Dim lastStrPosition As Integer = 0
            Dim lastStrPosition_end As Integer = 0
            Dim strTemp As String = ""
            Dim ascCode As Integer = 0
            Dim tempChar As Char

            While FindEntity(inStr, tempEntity, lastStrPosition, lastStrPosition_end)
                ascCode = GetEntityAscCode(tempEntity)
                ' Code points above U+10FFFF are dropped like code 0. Those above U+FFFF become a
                ' surrogate pair through ConvertFromUtf32, and the rest a single Char.
                If ascCode > &H10FFFF Then ascCode = 0
                If ascCode > &HFFFF Then
                    inStr = inStr.Replace(tempEntity, Char.ConvertFromUtf32(ascCode))
                ElseIf ascCode > 0 Then
                    'SAVE IN TEMP
                    tempChar = System.Convert.ToChar(ascCode)
                    inStr = inStr.Replace(tempEntity, tempChar.ToString)
                Else
                    'REMOVE
                    inStr = inStr.Replace(tempEntity, "")
                End If
            End While

            Return inStr
        End Function

        ''' <summary>
        ''' Returns the ascii code of the given NOT-Standard XML Entity (numeric).
        ''' If entity is not found 0 will be returned.
        ''' </summary>
        ''' <param name="inEntity">Entity for ascii code conversion</param>
        ''' <returns>Ascii code, if entity is not found 0.</returns>
        Public Shared Function GetEntityAscCode(ByVal inEntity As String) As Integer
            ' Expects the full "&#...;" text: the first two characters and the trailing ';' are
            ' dropped. "&#x41;" and "&#65;" both give 65; "&#;" and "&#x;" give 0. Text shorter
            ' than three characters makes Substring throw.
            Dim strNum As String
            Dim intNum As Integer

            GetEntityAscCode = 0
            intNum = 0
            strNum = ""

            If inEntity.Substring(2, 1).ToLower.Equals("x") Then
                strNum = inEntity.Substring(3, inEntity.Length - 4)
                ' HexNumber accepts digits only, without a "0x" prefix. Eight digits with the top
                ' bit set parse as a negative Int32, for example "FFFFFFFF" as -1, which Convert
                ' then removes.
                If Int32.TryParse(strNum, System.Globalization.NumberStyles.HexNumber, System.Windows.Forms.Application.CurrentCulture, intNum) = True Then
                    GetEntityAscCode = intNum
                End If
            ElseIf IsNumeric(inEntity.Substring(2, 1)) Then
                strNum = inEntity.Substring(2, inEntity.Length - 3)
                If IsNumeric(strNum) = True Then
                    GetEntityAscCode = System.Convert.ToInt32(strNum)
                End If
            End If

        End Function

        ''' <summary>
        ''' Examines only the first "&amp;#" in the string. The scan returns the text from "&amp;#"
        ''' through the first ';', or gives up at a space, tab, CR or LF. For example, "&amp;# x
        ''' &amp;#65;" returns False, so Convert leaves both untouched. inStr is not changed, and
        ''' startPos and endPos are local copies.
        ''' </summary>
        Public Shared Function FindEntity(ByRef inStr As String, ByRef entity As String, ByVal startPos As Integer, ByVal endPos As Integer) As Boolean
            Dim found As Boolean = False
            Dim tempPos As Integer = 0
            Dim tempChar As String = ""

            tempPos = inStr.IndexOf("&#")
            If tempPos > -1 Then
                'FROM FOUND '&#' go through the chars and find the first ';' following one
                Dim vChars As Char() = inStr.ToCharArray()
                For i As Integer = tempPos To vChars.Length - 1
                    tempChar = vChars(i)
                    If tempChar = ";" Then
                        startPos = tempPos
                        endPos = i + 1
                        entity = inStr.Substring(startPos, endPos - startPos)
                        found = True
                        Exit For
                        'ELSEIF OF ALL THE STOPS TYPES (\r\n\t for white char)
                    ElseIf tempChar = vbCr Or tempChar = vbLf Or tempChar = vbTab Or tempChar = " " Then
                        Exit For
                    End If
                Next
            End If

            Return found
        End Function

        ''' <summary>
        ''' A tag span shorter than 50 characters, brackets included, is removed, and
        ''' StringBuilder.Replace removes every identical copy of it. A longer span instead strips
        ''' every "&lt;" and "&gt;" in the text and keeps its inner text, after which no tag can be
        ''' found. For example, "a&lt;b&gt;c&lt;i&gt;d&lt;/i&gt;" gives "acd". inStr itself is not
        ''' changed.
        ''' </summary>
        Public Shared Function RemoveXMLTags(ByRef inStr As String) As String
            Dim startPos As Integer = 0
            Dim fromPos As Integer = -1
            Dim toPos As Integer = -1
            Dim xmlFound As Boolean = False
            Dim strB As New System.Text.StringBuilder(inStr)

            'ITER THROUGHT IT
            xmlFound = FindXMLTag(strB, startPos, fromPos, toPos)
            While xmlFound = True
                'IF TAGES TAKES UP TO MUCH SPACE SET AS EMPTY
                If (toPos - fromPos) < 50 Then
                    strB.Replace(strB.ToString(fromPos, toPos - fromPos), "")
                Else
                    'SET ONLY TAGS
                    strB.Replace("<", "")
                    strB.Replace(">", "")
                End If

                ' The search resumes where the removed span began, because the text after it has
                ' shifted left onto that position.
                startPos = fromPos
                If startPos < 0 Then startPos = 0
                xmlFound = FindXMLTag(strB, startPos, fromPos, toPos)
            End While
            Return strB.ToString
        End Function

        ''' <summary>
        ''' 60 and 62 are the character codes of "&lt;" and "&gt;". p1 follows the latest "&lt;", so
        ''' in "&lt;&lt;a&gt;" the span starts at the second one, and a "&gt;" before any "&lt;" is
        ''' skipped. Returns False when no "&lt;" is later followed by "&gt;".
        ''' </summary>
        Private Shared Function FindXMLTag(ByRef str As System.Text.StringBuilder, ByVal startAt As Integer, ByRef p1 As Integer, ByRef p2 As Integer) As Boolean
            Dim tempAsc As Integer = 0
            Dim res As Boolean = False

            p1 = -1
            p2 = -1

            For i As Integer = startAt To str.Length - 1
                tempAsc = System.Convert.ToInt32(str(i))
                If tempAsc = 60 Then
                    p1 = i
                Else
                    If tempAsc = 62 Then
                        If p1 > -1 Then
                            p2 = i + 1
                            res = True
                            Exit For
                        End If
                    End If
                End If
            Next

            Return res
        End Function


    End Class
#End Region

#Region "ENUM"
    ''' <summary>
    ''' Chooses the row layout: AttributeValue stores fields as attributes of each Row, and TagValue
    ''' stores them as child elements with SipVersion and TabVersion markers. With notSet, AddNew
    ''' creates rows without fields.
    ''' </summary>
    Public Enum Version
        notSet = 4096
        AttributeValue = 1
        TagValue = 2
    End Enum
#End Region

End Class 'XML
End Namespace
