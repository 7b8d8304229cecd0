' Runs a nested search as a tree: each search object becomes a node, its plain criteria become a
' child node, and each sub-search field becomes a child search node, with operator separator nodes
' between siblings. RunSearch rebuilds the tree, then walks it depth first on a worker thread or
' on the caller's thread. Children execute before their parent, so a parent's server condition can
' refer to its children's server result tables. Each node stores its result XML, server table id
' and search words, and its text is updated through Invoke as it goes. At the end the top node's
' result is raised through ResultSelected unless the user clicked a node meanwhile, and a cancel
' flag set by the button or by a failed server call stops the walk between nodes.
Imports System.ComponentModel
Imports ApplicantClass
Imports DownloadArea.MeGlob
Imports KeyWords
Imports Sip.Comm
Imports IxsaLix
Imports IxsaLix.Controls
Imports IxsaLix.Collections
Imports IxsaLix.Compare
Imports IxsaLix.Data.XML
Imports IxsaLix.Forms
Imports IxsaLix.Handlers
Imports IxsaLix.Types.Search


Public Class FormSearchTreeView
    Inherits SipSimpleForm

    ''' <summary>
    ''' Raised with a node's result XML, True when the top node is reported at the end of a run or
    ''' False when the user clicked a node, plus search words. RaiseEvent calls handlers on the
    ''' raising thread, so during an async run they run on the worker thread.
    ''' </summary>
    Public Event ResultSelected(searchResult As String, treeSearchReady As Boolean, srchWords As String)
    ''' <summary>
    ''' The search object given to the latest RunSearch call.
    ''' </summary>
    Public LastSObj As IxsaLix.Types.Search.Object = Nothing
    Private searchThread As System.Threading.Thread
    ''' <summary>
    ''' Cleared by any node click other than the expander, so the running search stops taking over
    ''' the selection; reset to True by each RunSearch.
    ''' </summary>
    Private maySelectTopNode As Boolean = True
    ''' <summary>
    ''' Set by the cancel button or by a failed server call, read between nodes in GoThrough, and
    ''' reset to False when the walk ends.
    ''' </summary>
    Private cancelSearch As Boolean = False
    ''' <summary>
    ''' Terms passed to RunSearch; these, not the words gathered from the nodes, go out with the top
    ''' node result.
    ''' </summary>
    Private mSrchWords As String = ""
    Private tMnu As SipControlBackGround

    ''' <summary>
    ''' Built once from the tree bitmap resource and shared by every instance of the form.
    ''' </summary>
    Private Shared ReadOnly treeIcon As Icon = Icon.FromHandle(My.Resources.tree.GetHicon)

    ''' <summary>
    ''' Delegates used to marshal node text, top node selection and cancel button updates onto the
    ''' UI thread.
    ''' </summary>
    Private Delegate Sub SetNodeTextHandler(node As SearchTreeNode, txt As String)
    Private Delegate Sub SelectNodeHandler()
    Private Delegate Sub SetCancelEnabledHandler(isEnabled As Boolean)

    Private Sub Me_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Me.Icon = treeIcon
        btnOptions.Items.Add(optHalfTransparent)
        Glob.LanguageManager.SetLanguage(Me)

        ' Restores the saved half-transparency option; Me_Deactivate writes it back.
        optHalfTransparent.Checked = Glob.Options.OptionBool("SearchTreeHalfTrans")
        ' Owner drawing lets ctrlMainTree_DrawNode have SipTreeNode nodes paint themselves.
        ctrlMainTree.DrawMode = TreeViewDrawMode.OwnerDrawAll

        tMnu = New SipControlBackGround(pnlTopBar, SipControlBackGround.SipControlGradientSyle.GreenAndWhite)
    End Sub

    Private Sub Me_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated
        Me.Opacity = 1
    End Sub

    Private Sub Me_Deactivate(sender As Object, e As System.EventArgs) Handles Me.Deactivate
        ' Fades the form to 30% opacity while another window is active; Me_Activated restores full
        ' opacity. The option is saved on every deactivation.
        If optHalfTransparent.Checked Then
            Me.Opacity = 0.3
        End If

        Glob.Options.OptionBool("SearchTreeHalfTrans") = optHalfTransparent.Checked
    End Sub

    ''' <summary>
    ''' Forces the window handle to exist so Invoke and BeginInvoke from the search thread work even
    ''' before the form is shown; any exception from CreateHandle is swallowed.
    ''' </summary>
    Private Sub DoCreateHandle()
        Try
            CreateHandle()
        Catch ex As Exception

        End Try
    End Sub

#Region "Publics"

    ''' <summary>
    ''' Result XML of the top search node; the tree must already be filled, since Nodes(0) is read
    ''' directly.
    ''' </summary>
    Public ReadOnly Property SearchResult() As String
        Get
            Return CType(ctrlMainTree.Nodes(0), SearchTreeNode).SearchResult
        End Get
    End Property


    Public Sub RunSearch(sObj As IxsaLix.Types.Search.Object, ftTerms As String)
        RunSearch(sObj, True, ftTerms)
    End Sub

    Public Sub RunSearch(sObj As IxsaLix.Types.Search.Object, [async] As Boolean, ftTerms As String)
        ' A still running walk is aborted and waited for before state is reset, so it cannot write
        ' into the new tree or change the new run's flags.
        If searchThread IsNot Nothing AndAlso searchThread.IsAlive Then
            searchThread.Abort()
            searchThread.Join()
        End If
        LastSObj = sObj
        mSrchWords = ftTerms
        btnCancel.Enabled = True
        cancelSearch = False
        maySelectTopNode = True
        ' The handle must exist before the walk, because SetNodeText uses Invoke.
        DoCreateHandle()

        FillTree(sObj)
        ctrlMainTree.ExpandAll()

        ' With async False the walk runs on the calling thread and RunSearch returns only after
        ' every node has executed and ResultSelected has been raised.
        If [async] Then
            RunSearchInThread()
        Else
            ExecuteSearchThroughNodes()
        End If
    End Sub

    Private Sub RunSearchInThread()
        ' SetThread replaces the searchThread field through its ByRef parameter.
        SetThread(searchThread, AddressOf ExecuteSearchThroughNodes)
        searchThread.Start()
    End Sub

    Public Sub ClearNodes()
        ' Off the UI thread the clear is marshalled with Invoke.
        If Me.InvokeRequired Then
            Me.Invoke(New NoParameterHandler(AddressOf ctrlMainTree.Nodes.Clear))
        Else
            ctrlMainTree.Nodes.Clear()
        End If
    End Sub

#End Region


#Region "Fill tree with search objects"

    ''' <summary>
    ''' Builds search tree
    ''' </summary>
    ''' <param name="sObj"></param>
    ''' <remarks></remarks>
    Private Sub FillTree(sObj As IxsaLix.Types.Search.Object)
        ctrlMainTree.Nodes.Clear()
        ' The root gets an empty operator, position 1, top-level flag -1 and search field position
        ' 1; AddNode recurses from there.
        AddNode(sObj, ctrlMainTree.Nodes, "", 1, -1, 1)
        ' Marking the root makes ExecuteNodeSearch pass False as the third ExecuteSearch argument
        ' for it alone.
        CType(ctrlMainTree.Nodes(0), SearchTreeNode).IsTopLevelNode = True
    End Sub

#End Region

#Region "Execute search through nodes"

    ''' <summary>
    ''' Aborts and drops any live thread held in the variable, then stores a new unstarted thread
    ''' for methodToRun; the caller must call Start.
    ''' </summary>
    Private Sub SetThread(ByRef inThread As System.Threading.Thread, methodToRun As System.Threading.ParameterizedThreadStart)
        If inThread IsNot Nothing Then
            If inThread.IsAlive Then
                inThread.Abort()
            End If
            inThread = Nothing
        End If

        inThread = New System.Threading.Thread(methodToRun)
    End Sub

    ''' <summary>
    ''' srchWords collects the distinct, comma-terminated search words of all nodes and ends up on
    ''' the top node.
    ''' </summary>
    Private Sub ExecuteSearchThroughNodes()
        Dim srchWords As String = ""

        If ctrlMainTree.Nodes.Count > 0 Then
            GoThrough(ctrlMainTree.Nodes(0), srchWords)
            CType(ctrlMainTree.Nodes(0), SearchTreeNode).TextSearchWords = srchWords
            SelectTopNode(mSrchWords)
        End If

        cancelSearch = False
        ' BeginInvoke because this may run on the worker thread.
        btnCancel.BeginInvoke(New SetCancelEnabledHandler(AddressOf SetCancelEnabled), False)
    End Sub

    Private Sub SetCancelEnabled(isEnabled As Boolean)
        btnCancel.Enabled = False
    End Sub

    ''' <summary>
    ''' Post-order walk: child search nodes are visited in descending Position, each fully executed
    ''' with its own children, and only then does inNode run, so a Search node's condition can use
    ''' its children's server tables. Separator nodes are filtered out, and srchWords is shared by
    ''' reference across the whole walk.
    ''' </summary>
    Private Sub GoThrough(inNode As TreeNode, ByRef srchWords As String)
        Dim searchNodes As ArrayList = GetSearchNodeList(inNode.Nodes)
        Dim SortedSrchNodes As New SortedList(searchNodes, "Position", SortedList.AttributeType.Integer)
        Dim iNode As TreeNode = CType(SortedSrchNodes.Last, TreeNode)

        If cancelSearch Then
            Exit Sub
        End If

        While iNode IsNot Nothing
            If TypeOf iNode Is SearchTreeNode Then
                GoThrough(iNode, srchWords)
                ' A child with children gets everything collected so far, which includes words
                ' from siblings visited earlier in this walk.
                If iNode.Nodes.Count > 0 Then
                    CType(iNode, SearchTreeNode).TextSearchWords = srchWords
                End If
            End If

            iNode = CType(SortedSrchNodes.Previous, TreeNode)
            If cancelSearch Then
                Exit Sub
            End If
        End While

        If TypeOf inNode Is SearchTreeNode Then
            ExecuteNodeSearch(CType(inNode, SearchTreeNode))

            If cancelSearch Then
                Exit Sub
            End If

            Dim searchedWords As String = CType(inNode, SearchTreeNode).TextSearchWords
            ' The node's words are added only if not yet listed: with srchWords "tax,fee," and
            ' words "fee", ",tax,fee," contains ",fee," so nothing is appended, while "vat" would
            ' give "tax,fee,vat,".
            If searchedWords.Length > 0 Then
                If Not ("," & srchWords).Contains("," & searchedWords.TrimEnd(","c) & ",") Then
                    srchWords = srchWords & CType(inNode, SearchTreeNode).TextSearchWords & ","
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Criteria nodes run the standard condition built from the whole search object; Search nodes
    ''' run a condition combining their children's results.
    ''' </summary>
    Private Sub ExecuteNodeSearch(inNode As SearchTreeNode)
        If inNode.Type = SearchTreeNode.NodeType.Criteria Then
            ExecuteNodeSearch(inNode, ConditionMaker.CreateStdCondition(inNode.SearchObject))
        ElseIf inNode.Type = SearchTreeNode.NodeType.Search Then
            ExecuteNodeSearch(inNode, CreateChildSearchCondition(inNode), True)
        End If
    End Sub

    Private Sub ExecuteNodeSearch(inNode As SearchTreeNode, xmlCond As String, Optional isSearch As Boolean = False)
        Dim resultSet As String = ""
        Dim resultCount As Long = 0
        Dim serverTab As Long = 0
        Dim srchWords As String = ""

        ' NodeText keeps the original caption, so each status suffix replaces the previous one
        ' instead of piling up.
        SetNodeText(inNode, inNode.NodeText & " (execute ...)")

        ' A criteria node whose object also has sub-searches is not sent to the server;
        ' CreateChildSearchCondition folds its fields straight into the parent's condition.
        If (inNode.Type = SearchTreeNode.NodeType.Criteria) And HasSubSearch(inNode.SearchObject) Then
            SetNodeText(inNode, inNode.NodeText & " (will be executed in parent node)")
            inNode.SearchSuccessed = True
            Exit Sub
        End If

        ' A Search node with a single child and no whole-family option copies that child's table,
        ' result, status and words instead of calling the server. Per AddNode this happens for an
        ' object with only plain fields, or with one sub-search and no plain fields.
        If (inNode.Nodes.Count < 2) And isSearch And (Not inNode.SearchObject.includeWholeFam) Then
            inNode.ServerTab = CType(inNode.Nodes(0), SearchTreeNode).ServerTab
            inNode.SearchResult = CType(inNode.Nodes(0), SearchTreeNode).SearchResult
            inNode.SearchSuccessed = CType(inNode.Nodes(0), SearchTreeNode).SearchSuccessed
            inNode.TextSearchWords = CType(inNode.Nodes(0), SearchTreeNode).TextSearchWords
            GetResultInfo(inNode.SearchResult, resultCount, serverTab, srchWords)
            SetNodeText(inNode, inNode.NodeText & " (" & FormatResultCount(resultCount) & ")")
        ElseIf Glob.Server.ExecuteSearch(xmlCond, resultSet, Not (inNode.IsTopLevelNode), inNode.SearchObject.citOptions) Then
            GetResultInfo(resultSet, resultCount, serverTab, srchWords)
            SetNodeText(inNode, inNode.NodeText & " (" & FormatResultCount(resultCount) & ")")
            inNode.ServerTab = serverTab
            inNode.SearchResult = resultSet
            inNode.SearchSuccessed = True
            inNode.TextSearchWords = srchWords
        Else
            SetNodeText(inNode, inNode.NodeText & " (failed)")
            ' A failed call stops the whole walk; the dialog shows any text the server returned,
            ' then a localized message from Glob.
            cancelSearch = True
            Dim dlg As New DialogBox
            Dim msgText As String = ""
            If resultSet.Trim.Length > 0 Then msgText &= resultSet & Environment.NewLine & Environment.NewLine
            msgText &= Glob(2389)
            dlg.ShowOk(msgText)
        End If
    End Sub

    ''' <summary>
    ''' Builds a Search node's XML condition from its children in ascending Position. Criteria
    ''' children contribute each plain field's condition, preceded by an op element when the field
    ''' has an operator; successful Search children contribute a result-set comparison against their
    ''' server table, preceded by their operator. Each piece is keyed by a field position; failed
    ''' children are left out.
    ''' </summary>
    Private Function CreateChildSearchCondition(parNode As SearchTreeNode) As String
        Dim SortedSrchNodes As New SortedList(GetSearchNodeList(parNode.Nodes), "Position", SortedList.AttributeType.Integer)
        Dim iNode As SearchTreeNode = CType(SortedSrchNodes.Next, SearchTreeNode)

        Dim tmpCondStr As String = ""
        ' idx numbers only the elements made for child searches; op elements of plain fields
        ' always carry idx 0.
        Dim idx As Integer = 0
        Dim condList As New List(Of SearchCondType)

        While iNode IsNot Nothing
            If iNode.Type = SearchTreeNode.NodeType.Criteria Then
                'Fields of current search object
                Dim SortedFields As New SortedList(CType(iNode.SearchObject.fields, Hashtable).Values, "pos", SortedList.AttributeType.Integer)
                Dim iField As IxsaLix.Types.Search.Field = CType(SortedFields.First, IxsaLix.Types.Search.Field)
                While iField IsNot Nothing
                    Dim opStr As String = ""
                    tmpCondStr = ""

                    If Not String.IsNullOrEmpty(iField.op) Then
                        opStr = "<op val='" & iField.op.ToString & "' idx='" & "0" & "' pos='" & "0" & "' cmp='" & "0" & "' />"
                    End If

                    If Not iField.isSubSearch Then
                        tmpCondStr = tmpCondStr & opStr & iField.xmlCond
                        condList.Add(New SearchCondType(iField.pos, tmpCondStr))
                    End If

                    iField = CType(SortedFields.Next, IxsaLix.Types.Search.Field)
                End While
            Else
                tmpCondStr = ""
                If iNode.SearchSuccessed Then
                    If iNode.Operator.Trim.Length > 0 Then 'New Condition
                        idx = idx + 1
                        tmpCondStr = tmpCondStr & "<op val='" & iNode.Operator & "' idx='" & idx.ToString & "' pos='" & "0" & "' cmp='" & "0" & "' />"
                    End If
                    Dim WholeFam As Integer = 0
                    If iNode.SearchObject.includeWholeFam Then WholeFam = 1

                    idx = idx + 1
                    ' E.g. operator "or", server table 57 and idx starting at 0 give an op with
                    ' idx 1, a brk with idx 2 and a col with idx 3 and rstset 57, keyed by the
                    ' child's SearchFieldPos.
                    tmpCondStr = tmpCondStr & "<brk val='resSetComp' idx='" & idx.ToString & "' pos='" & "0" & "' cmp='" & "0" & "'>"
                    idx = idx + 1
                    tmpCondStr = tmpCondStr & "<col val='resultcomp' idx='" & idx.ToString & "' pos='" & "0" & "' cmp='" & "8" & "' rstset='" & iNode.ServerTab.ToString & "' wholefam='" & WholeFam.ToString & "' />"
                    tmpCondStr = tmpCondStr & "</brk>"

                    condList.Add(New SearchCondType(iNode.SearchFieldPos, tmpCondStr))
                End If
            End If

            iNode = CType(SortedSrchNodes.Next, SearchTreeNode)
        End While

        tmpCondStr = ""
        Dim lPos As Integer = 0
        ' Joins pieces in position order from 0 to 1000; pieces sharing a position keep list
        ' order, and positions outside that range are dropped.
        For lPos = 0 To 1000
            For Each singleCnd As SearchCondType In condList
                If singleCnd.Position = lPos Then
                    tmpCondStr = tmpCondStr & singleCnd.Condition
                End If
            Next
        Next

        ' A leading operator has nothing to combine with, so everything up to the first ">", the
        ' end of the self-closing op element, is cut off.
        If tmpCondStr.Trim.StartsWith("<op") Then
            tmpCondStr = tmpCondStr.Substring(tmpCondStr.IndexOf(">") + 1)
        End If

        tmpCondStr = "<Search><cnd>" & tmpCondStr & "</cnd></Search>"

        tmpCondStr = ConditionMaker.CorrectDateComparisonOrder(tmpCondStr)
        Return tmpCondStr
    End Function

    Private Sub SetNodeText(node As SearchTreeNode, txt As String)
        ' Invoke is synchronous, so the text is set before the walk continues.
        ctrlMainTree.Invoke(New SetNodeTextHandler(AddressOf SetText), node, txt)
    End Sub

    Private Sub SetText(node As SearchTreeNode, txt As String)
        node.Text = txt
        ' DoEvents lets the tree repaint while a synchronous run keeps the UI thread busy.
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Function FormatResultCount(inCount As Long) As String
        Dim outString As String = ""
        ' The "0,0" pattern would pad a single digit, turning 5 into "05", so single digits are
        ' returned as they are; 12345 becomes "12,345" under comma grouping.
        If inCount.ToString.Length > 1 Then
            outString = String.Format("{0:0,0}", CType(inCount, Object))
        Else
            outString = inCount.ToString
        End If

        Return outString
    End Function

    ''' <summary>
    ''' Pairs a condition fragment with the field position that decides its place in the combined
    ''' condition.
    ''' </summary>
    Private Class SearchCondType
        Public Position As Integer = 0
        Public Condition As String = ""

        Public Sub New(inPos As Long, inCond As String)
            Position = CInt(inPos)
            Condition = inCond
        End Sub
    End Class

    ''' <summary>
    ''' If the XML is invalid or has no info table, the ByRef outputs keep the values the caller
    ''' passed in.
    ''' </summary>
    Private Sub GetResultInfo(inXML As String, ByRef outResultCount As Long, ByRef outServerTab As Long, ByRef srchWords As String)
        Dim searchManager As New Manager
        searchManager.Source = inXML

        If searchManager.IsValid Then
            If searchManager.SetTable("info") Then
                outResultCount = searchManager.ValNum("max")
                outServerTab = searchManager.ValNum("svrTabId")
                srchWords = searchManager.Value("srchwords")
            End If
        End If
    End Sub

#End Region

#Region "Add node"

    ''' <summary>
    ''' Adds a Search node for sObj, then under it a Criteria node if sObj has any plain field, then
    ''' one Search node per sub-search field in field position order, numbering the children from 1.
    ''' isTopLevel is -1 only for the root, so only the root's criteria node is flagged
    ''' IsTopLevelCriteria. searchFieldPos records which parent field a sub-search came from.
    ''' </summary>
    Private Sub AddNode(sObj As IxsaLix.Types.Search.Object, parNodeCol As TreeNodeCollection, op As String, pos As Long, isTopLevel As Integer, searchFieldPos As Long)
        Dim SortedFields As New SortedList(CType(sObj.fields, Hashtable).Values, "pos", SortedList.AttributeType.Integer)
        Dim iField As IxsaLix.Types.Search.Field = CType(SortedFields.First, IxsaLix.Types.Search.Field)

        Dim SearchNode As TreeNode = AddNode(GetSearchName(sObj), sObj, parNodeCol, op, pos, SearchTreeNode.NodeType.Search)
        CType(SearchNode, SearchTreeNode).SearchFieldPos = searchFieldPos
        ' pos is reused as the child counter; the incoming value is already stored on SearchNode.
        pos = 1

        If HasCriteria(sObj) Then
            Dim newNode As TreeNode = AddNode(SearchConditionEncoder.GetSearchNames(sObj), sObj, SearchNode.Nodes, "", pos, SearchTreeNode.NodeType.Criteria)
            newNode.ToolTipText = GetConditionText(sObj, False)
            If TypeOf newNode Is SearchTreeNode Then CType(newNode, SearchTreeNode).IsTopLevelCriteria = (isTopLevel <> 0)
            pos = pos + 1
        End If

        While iField IsNot Nothing
            If iField.isSubSearch Then
                ' The sub-search takes the field's operator as both its separator text and its
                ' Operator.
                AddNode(iField.subSearchObj, SearchNode.Nodes, iField.op, pos, 0, iField.pos)
                pos = pos + 1
            End If
            iField = CType(SortedFields.Next, IxsaLix.Types.Search.Field)
        End While
    End Sub

    Private Function AddNode(inNodeText As String, sObj As IxsaLix.Types.Search.Object, parNodeCol As TreeNodeCollection, op As String, pos As Long, type As SearchTreeNode.NodeType) As TreeNode
        Dim newNode As New SearchTreeNode
        newNode.Text = inNodeText
        newNode.NodeText = newNode.Text
        newNode.Name = sObj.id.ToString
        newNode.SearchObject = sObj
        newNode.Operator = op
        newNode.Position = pos
        newNode.Type = type
        newNode.ForeColor = Color.Black

        ' Every node after the first in a collection is preceded by a separator showing the
        ' operator, "and" when none is given.
        If parNodeCol.Count > 0 Then
            If String.IsNullOrEmpty(op) Then op = "and"
            parNodeCol.Add(New SipTreeNode(op, True))
        End If
        parNodeCol.Add(newNode)

        Return newNode
    End Function

    ''' <summary>
    ''' Keeps only plain fields, renumbered 1..n in their old order: plain fields at 1 and 3 around
    ''' a sub-search at 2 come out at 1 and 2.
    ''' </summary>
    Private Function SObjWithoutSubSrch(inSObj As IxsaLix.Types.Search.Object) As IxsaLix.Types.Search.Object
        Dim tmpSearchObj As New IxsaLix.Types.Search.Object
        Dim SortedFields As New SortedList(CType(inSObj.fields, Hashtable).Values, "pos", SortedList.AttributeType.Integer)
        Dim iField As IxsaLix.Types.Search.Field = CType(SortedFields.First, IxsaLix.Types.Search.Field)
        Dim idx As Integer = 0

        While iField IsNot Nothing
            If Not iField.isSubSearch Then
                idx = idx + 1
                iField.pos = idx
                CType(tmpSearchObj.fields, Hashtable).Add(iField.pos, iField)
            End If
            iField = CType(SortedFields.Next, IxsaLix.Types.Search.Field)
        End While

        Return tmpSearchObj
    End Function

    ''' <summary>
    ''' False for an object with no fields.
    ''' </summary>
    Private Function HasSubSearch(sObj As IxsaLix.Types.Search.Object) As Boolean
        Dim result As Boolean = False
        For Each iField As IxsaLix.Types.Search.Field In CType(sObj.fields, Hashtable).Values
            If iField.isSubSearch Then
                result = True
                Exit For
            End If
        Next
        Return result
    End Function

    Private Function HasCriteria(sObj As IxsaLix.Types.Search.Object) As Boolean
        Dim result As Boolean = False
        For Each iField As IxsaLix.Types.Search.Field In CType(sObj.fields, Hashtable).Values
            If Not iField.isSubSearch Then
                result = True
                Exit For
            End If
        Next

        Return result
    End Function

    ''' <summary>
    ''' Falls back to "Search" for a missing object or a missing or blank name; a non-blank name is
    ''' returned untrimmed.
    ''' </summary>
    Private Function GetSearchName(sObj As IxsaLix.Types.Search.Object) As String
        Dim searchName As String = "Search"
        If sObj IsNot Nothing AndAlso sObj.name IsNot Nothing Then
            If Not String.IsNullOrEmpty(sObj.name.Trim) Then
                searchName = sObj.name
            End If
        End If

        Return searchName
    End Function

    Private Function GetConditionText(sObj As IxsaLix.Types.Search.Object, Optional [short] As Boolean = True) As String
        Dim condTxt As String = ""
        condTxt = SearchConditionEncoder.GetSearchString(sObj, [short], False)

        If String.IsNullOrEmpty(condTxt) Then condTxt = "Criteria"

        Return condTxt
    End Function

#End Region

#Region "Events"

    Private Sub SelectTopNode(srchWords As String)
        If maySelectTopNode Then
            ' Selection is posted to the UI thread, while the event is raised on the current
            ' thread.
            ctrlMainTree.BeginInvoke(New SelectNodeHandler(AddressOf SafeNodeSelect))
            RaiseEvent ResultSelected(CType(ctrlMainTree.Nodes(0), SearchTreeNode).SearchResult, True, srchWords)
        End If
    End Sub

    Private Sub SafeNodeSelect()
        ctrlMainTree.SelectedNode = ctrlMainTree.Nodes(0)
    End Sub

    Private Sub ctrlMainTree_NodeMouseClick(sender As System.Object, e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles ctrlMainTree.NodeMouseClick
        ' Expander clicks only open or close nodes; any other click takes over the result display,
        ' and separator nodes clear the flag without raising anything.
        If Not CType(e.Node, SipTreeNode).IsPlusMinusClick(e) Then
            maySelectTopNode = False
            If TypeOf e.Node Is SearchTreeNode Then
                RaiseEvent ResultSelected(CType(e.Node, SearchTreeNode).SearchResult, False, CType(e.Node, SearchTreeNode).TextSearchWords)
            End If
        End If
    End Sub

    Private Function GetSearchNodeList(nodeCollection As TreeNodeCollection) As ArrayList
        Dim srchNodes As New ArrayList
        Dim iNode As TreeNode

        For Each iNode In nodeCollection
            If TypeOf iNode Is SearchTreeNode Then
                srchNodes.Add(iNode)
            End If
        Next

        Return srchNodes
    End Function

    Private Sub ctrlMainTree_DrawNode(sender As System.Object, e As System.Windows.Forms.DrawTreeNodeEventArgs) Handles ctrlMainTree.DrawNode
        ' SipTreeNode nodes paint themselves; any other node uses default drawing.
        If TypeOf e.Node Is IxsaLix.Controls.SipTreeNode Then
            e.DrawDefault = False
            CType(e.Node, IxsaLix.Controls.SipTreeNode).OnDrawNode(e.Graphics)
        Else
            e.DrawDefault = True
        End If
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        ' The walk notices this only between nodes, so a server call already running finishes
        ' first.
        cancelSearch = True
    End Sub

    Private Sub ctrlMainTree_ItemDrag(sender As System.Object, e As System.Windows.Forms.ItemDragEventArgs) Handles ctrlMainTree.ItemDrag
        Dim dObj As New DataObject

        If TypeOf e.Item Is SearchTreeNode Then
            Dim iNode As SearchTreeNode = CType(e.Item, SearchTreeNode)
            If iNode.SearchObject IsNot Nothing Then
                ' Set even for a node not executed yet, with 0; result-set data is added only for
                ' a real table.
                dObj.SetData("serverTabId", iNode.ServerTab)

                If iNode.ServerTab > 0 Then
                    Glob.ResultSet.AddDataToDataObject(dObj, New TypeResult(iNode.ServerTab, iNode.ServerTab.ToString))
                End If

                Glob.DragDrop.DoDragDrop(ctrlMainTree, dObj, New DragDropManager.DragDropTypeOrder(DragDropManager.DragDropType.ResultSet, DragDropManager.DragDropType.ResultSet))
            End If
        End If
    End Sub

#End Region


End Class
