' Builds a tab strip on a Panel: a 24-pixel header row of SipTabHeaderButton tabs docked left, a
' body panel holding one content Panel per tab keyed by the tab's Name, and a hidden, right-docked
' pair of arrow buttons for scrolling the tabs when the header overflows. Header buttons raise
' Activated and Closing, and this class turns them into its own TabActivated, TabClosing and
' TabClosed events after showing the matching content panel or removing the tab. A permanent "+"
' button creates auto-named tabs. An activation history decides which tab becomes active when the
' active one is closed. Each add, close, activation or resize rechecks whether the arrow buttons
' are needed.
Imports IxsaLix.Collections

Namespace Controls
    Public Class SipTabControl
        Inherits Panel

        Event TabActivated(ByVal tab As SipTabHeaderButton)
        Event TabAdded(ByVal tab As SipTabHeaderButton)
        ''' <summary>
        ''' Handlers set cancel to True to keep the tab; the flag starts False for each close
        ''' request.
        ''' </summary>
        Event TabClosing(ByVal tab As SipTabHeaderButton, ByRef cancel As Boolean)
        Event TabClosed(ByVal tab As SipTabHeaderButton)

        Private WithEvents mBtnBack As New SipToolStripButtonControl
        Private WithEvents mBtnFrw As New SipToolStripButtonControl

        Dim mNavigatePanel As New Panel
        Dim mHeaderPanel As New Panel
        Dim mBodyPanel As New Panel
        ''' <summary>
        ''' Tabs in activation order, with the most recent last; the plus button is never stored,
        ''' and a newly added tab goes to the front so it is picked last.
        ''' </summary>
        Dim mTabHistory As New List(Of SipTabHeaderButton)
        ''' <summary>
        ''' Content panels keyed by tab Name; the plus button has no entry, so TabCount excludes it.
        ''' </summary>
        Dim mContentList As New Dictionary(Of String, Control)

        Dim mActContent As Control = Nothing
        Dim mActTab As SipTabHeaderButton = Nothing
        Dim mPlusButton As SipTabHeaderButton = Nothing

        ''' <summary>
        ''' Counter for auto-created tab names that only grows, so closing tabs never makes a name
        ''' repeat: after tab_1 and tab_2 the next one is tab_3.
        ''' </summary>
        Dim mTabIndex As Integer = 0

        Public Sub New()


            mHeaderPanel.Height = 24
            mHeaderPanel.Dock = DockStyle.Top
            mHeaderPanel.BackColor = Color.Transparent

            mBodyPanel.Dock = DockStyle.Fill
            mBodyPanel.BackColor = Color.White
            mBodyPanel.BorderStyle = BorderStyle.FixedSingle

            mNavigatePanel.Width = 20
            mNavigatePanel.Dock = DockStyle.Right
            mNavigatePanel.Visible = False

            mBtnBack.Image = My.Resources.ArrowLeft
            mBtnBack.Width = 10
            mBtnBack.Dock = DockStyle.Left

            mBtnFrw.Image = My.Resources.ArrowRight
            mBtnFrw.Width = 10
            mBtnFrw.Dock = DockStyle.Right

            mNavigatePanel.Controls.Add(mBtnBack)
            mNavigatePanel.Controls.Add(mBtnFrw)

            mHeaderPanel.Controls.Add(mNavigatePanel)

            ' The body is added before the header because WinForms lays out docked children from
            ' the last index down, so the header takes the top strip first and the body fills what
            ' remains.
            Me.Controls.Add(mBodyPanel)
            Me.Controls.Add(mHeaderPanel)

            ' Called here so the plus button exists before any tab is added.
            AddPlusButton()
        End Sub

        Public ReadOnly Property ActTab() As SipTabHeaderButton
            Get
                Return mActTab
            End Get
        End Property

        Public ReadOnly Property TabCount() As Integer
            Get
                Return mContentList.Count
            End Get
        End Property

        Public Function GetContentControl(ByVal inName As String) As Control
            If mContentList.ContainsKey(inName) Then
                Return mContentList(inName)
            End If
            Return Nothing
        End Function


        Public Function AddTab(ByVal inName As String, ByVal inText As String, ByVal inWidth As Integer) As SipTabHeaderButton
            Return AddTab(inName, inText, inWidth, False)
        End Function

        ''' <summary>
        ''' The name must be unique among tabs, since the content dictionary rejects a repeated key.
        ''' The new tab is not activated: it is put at the front of the history, and the plus button
        ''' is moved back behind it. noEvent only suppresses TabAdded.
        ''' </summary>
        Public Function AddTab(ByVal inName As String, ByVal inText As String, ByVal inWidth As Integer, ByVal noEvent As Boolean) As SipTabHeaderButton
            Dim retTab As SipTabHeaderButton = AddNewTab(inName, inText, inWidth)
            AddContentControl(inName)
            AddPlusButton()
            If Not noEvent Then RaiseEvent TabAdded(retTab)
            CheckTabHeaderWidth()

            AddToHistoryFirst(retTab)

            Return retTab
        End Function


        Private Sub AddContentControl(ByVal inName As String)
            Dim content As New Panel
            content.Name = inName
            content.BackColor = Color.Transparent
            DoUpdateContentSize(content)
            mBodyPanel.Controls.Add(content)

            mContentList.Add(inName, content)
        End Sub


        Private Function AddNewTab(ByVal inName As String, ByVal inText As String, ByVal inWidth As Integer) As SipTabHeaderButton
            Return AddTabControl(False, inName, inText, inWidth)
        End Function


        Private Sub AddPlusButton()
            If mPlusButton Is Nothing Then
                mPlusButton = AddTabControl(True, "tabPlus", "+", 22)

            End If
            ' Docked children are laid out from the highest index down, so moving the plus button
            ' to index 0 (and the navigation panel ahead of it) docks it to the right of every
            ' tab, including one just inserted at index 0.
            mHeaderPanel.Controls.SetChildIndex(mPlusButton, 0)
            mHeaderPanel.Controls.SetChildIndex(mNavigatePanel, 0)
        End Sub

        Private Function AddTabControl(ByVal isPlusButton As Boolean, ByVal inName As String, ByVal inText As String, ByVal inWidth As Integer) As SipTabHeaderButton
            Dim newTab As New SipTabHeaderButton(inText, inWidth, isPlusButton)
            newTab.Name = inName
            AddHandler newTab.Activated, AddressOf Tab_Activated
            AddHandler newTab.Closing, AddressOf Tab_Closing
            AddHandler newTab.Resize, AddressOf Tab_Resize

            mHeaderPanel.Controls.Add(newTab)
            ' Index 0 makes each new button lay out after the existing ones, so with left docking
            ' it appears to their right.
            mHeaderPanel.Controls.SetChildIndex(newTab, 0)

            Return newTab
        End Function

        Private Sub RemovePlusButton()
            For Each ctrl As Control In mHeaderPanel.Controls
                If TypeOf ctrl Is SipTabHeaderButton AndAlso DirectCast(ctrl, SipTabHeaderButton).IsPlusButton Then
                    mHeaderPanel.Controls.Remove(ctrl)
                End If

            Next
        End Sub

        Private Sub Tab_Resize(ByVal sender As Object, ByVal e As System.EventArgs)
            CheckTabHeaderWidth()
        End Sub

        ''' <summary>
        ''' When no handler cancels, the tab leaves the history, header and body, and if it was
        ''' active, the most recently activated remaining tab becomes active with TabActivated
        ''' raised. The width check runs even after a cancel.
        ''' </summary>
        Private Sub Tab_Closing(ByVal tab As SipTabHeaderButton)
            Dim cancel As Boolean = False
            RaiseEvent TabClosing(tab, cancel)

            If Not cancel Then
                RemoveFromHistory(tab)


                mHeaderPanel.Controls.Remove(tab)
                mBodyPanel.Controls.Remove(mContentList(tab.Name))
                mContentList.Remove(tab.Name)
                ' The history has already lost this tab, so SetLastTabActive can only pick a
                ' remaining one; with no tabs left, mActTab stays Nothing.
                If tab.Active Then
                    mActTab = Nothing
                    SetLastTabActive()

                End If

                RaiseEvent TabClosed(tab)
            End If

            CheckTabHeaderWidth()

        End Sub

        ''' <summary>
        ''' A plus button click creates tab_N with empty text and width 100 without activating it,
        ''' and TabActivated is still raised with the plus button as its argument. Other tabs are
        ''' activated with the event suppressed, so it fires once, below.
        ''' </summary>
        Private Sub Tab_Activated(ByVal tab As SipTabHeaderButton)
            If tab.IsPlusButton Then
                mTabIndex += 1
                AddTab("tab_" & mTabIndex.ToString, "", 100)
            Else
                SetTabActive(tab, False)
            End If

            RaiseEvent TabActivated(tab)
            CheckTabHeaderWidth()

            ' Moves the tab to the end of the history, and the plus button is ignored: with
            ' history [A, B], activating A gives [B, A], so closing A later activates B.
            AddToHistory(tab)
        End Sub

        Private Sub AddToHistoryFirst(ByVal tab As SipTabHeaderButton)
            If tab.IsPlusButton Then Return
            mTabHistory.Insert(0, tab)

        End Sub

        Private Sub AddToHistory(ByVal tab As SipTabHeaderButton)
            If tab.IsPlusButton Then Return
            RemoveFromHistory(tab)
            mTabHistory.Add(tab)

        End Sub

        Private Sub RemoveFromHistory(ByVal tab As SipTabHeaderButton)
            If tab.IsPlusButton Then Return
            If mTabHistory.Contains(tab) Then
                mTabHistory.Remove(tab)
            End If


        End Sub


        Private Sub SetLastTabActive()
            If mTabHistory.Count > 0 Then
                ' The most recently activated tab sits at the end of the list.
                SetTabActive(mTabHistory.Last, True)
            End If
        End Sub
        ''' <summary>
        ''' Az adott fület aktívvá teszi
        ''' </summary>
        Protected Sub SetTabActive(ByVal tab As SipTabHeaderButton, ByVal bRaiseEvent As Boolean)
            ' The given tab ends up active and every other header button is set inactive with its
            ' content hidden. The tab must have a content entry, so the plus button cannot be
            ' passed. The navigation panel is not a SipTabHeaderButton and is skipped.
            For Each ctrl As Control In mHeaderPanel.Controls
                If TypeOf ctrl Is SipTabHeaderButton Then
                    If ctrl Is tab Then
                        DirectCast(ctrl, SipTabHeaderButton).SetActive(True)
                        mActTab = DirectCast(ctrl, SipTabHeaderButton)
                        mActContent = mContentList(ctrl.Name)
                        mActContent.Visible = True

                        ' Index 0 brings the panel to the front of the body.
                        mBodyPanel.Controls.SetChildIndex(mActContent, 0)

                        If bRaiseEvent Then RaiseEvent TabActivated(tab)

                        ' Control resizes only resize the active panel, so each panel is resized
                        ' again when it becomes active.
                        UpdateContentSize()
                    Else
                        ' The plus button has no content, hence the key check.
                        If mContentList.ContainsKey(ctrl.Name) Then
                            mContentList(ctrl.Name).Visible = False
                        End If

                        DirectCast(ctrl, SipTabHeaderButton).SetActive(False)
                    End If

                End If
            Next
        End Sub

        Protected Overrides Sub OnResize(ByVal eventargs As System.EventArgs)
            MyBase.OnResize(eventargs)
            UpdateContentSize()
            CheckTabHeaderWidth()
        End Sub

        Private Sub UpdateContentSize()
            DoUpdateContentSize(mActContent)
        End Sub

        Private Sub DoUpdateContentSize(ByVal ctrl As Control)
            If ctrl IsNot Nothing Then

                ' Leaves a 4-pixel margin at left and top and 6 at right and bottom: a 300x200
                ' body gives a 290x190 panel at (4,4). Nothing is ignored, which covers the time
                ' before any tab is active.
                ctrl.Location = New Point(4, 4)
                ctrl.Size = New Size(mBodyPanel.Width - 10, mBodyPanel.Height - 10)
            End If


        End Sub

        Private Sub CheckTabHeaderWidth()
            ' Sums the widths of all header buttons, hidden ones and the plus button included, so
            ' hiding tabs with the arrows does not itself hide the arrows. For example, five
            ' 100-pixel tabs plus the 22-pixel plus button give 522, which in a 300-pixel header
            ' shows the arrows. Once everything fits again, every tab is made visible.
            Dim width As Integer = 0
            For Each ctrl As Control In mHeaderPanel.Controls
                If TypeOf ctrl Is SipTabHeaderButton Then
                    width += ctrl.Width
                End If
            Next

            If width > mHeaderPanel.Width Then
                mNavigatePanel.Visible = True
            Else
                mNavigatePanel.Visible = False
                SetTabVisible(3)
            End If


        End Sub

        Private Sub mBtnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mBtnBack.Click
            SetTabVisible(1)
        End Sub

        Private Sub mBtnFrw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mBtnFrw.Click
            SetTabVisible(2)

        End Sub
        'Típus:
        '   1 - Bal
        '   2 - Jobb
        '   3 - Összes
        Private Sub SetTabVisible(ByVal t As Integer)
            If t = 3 Then
                For Each ctrl As Control In mHeaderPanel.Controls
                    If TypeOf ctrl Is SipTabHeaderButton Then
                        ctrl.Visible = True
                    End If
                Next
            Else
                Dim tmpTabList As New List(Of SipTabHeaderButton)
                For Each ctrl As Control In mHeaderPanel.Controls
                    If TypeOf ctrl Is SipTabHeaderButton Then
                        ' For back (1) this selects the hidden tabs, and for forward (2) the
                        ' visible ones.
                        If ctrl.Visible = (t <> 1) Then

                            tmpTabList.Add(DirectCast(ctrl, SipTabHeaderButton))
                        End If

                    End If
                Next

                ' Orders the selection by each tab's child index through the ZIndex property.
                Dim sl As New IxsaLix.Collections.SortedList(tmpTabList, "ZIndex", IxsaLix.Collections.SortedList.AttributeType.prop)

                ' Back shows the hidden tab at the First end of the order, and forward hides the
                ' visible tab at the Last end, so each click changes one tab.
                If t = 1 Then
                    Dim ctrl As SipTabHeaderButton
                    ctrl = sl.First
                    If ctrl IsNot Nothing Then ctrl.Visible = True
                Else
                    Dim ctrl As SipTabHeaderButton
                    ctrl = sl.Last
                    If ctrl IsNot Nothing Then ctrl.Visible = False
                End If

            End If

        End Sub

    End Class
End Namespace
