' Draws a tree row by hand and answers hit tests from the geometry of that drawing. OnDrawNode
' lays out the row's rectangles, then paints the background, the expand box or dot, the connector
' lines, the icon and the text, in that order. The box edges and centre X recorded by
' DrawPlusMinus are used three ways: by DrawLines in the same pass, by descendants'
' DrawParentLines, and by the owning view's click tests afterwards. Text, font and colour are held
' in fields that shadow the base TreeNode members, so the base Text can differ from what is drawn.
Imports System.ComponentModel

Namespace Controls
  Partial Public Class SipTreeNode
    Inherits TreeNode

#Region " Properties "

    ''' <summary>
    ''' Rectangles of the icon, the text and the whole row in tree client coordinates, set by
    ''' SetBounds on each paint. Refresh, ContainsPoint and IsImageClick use the last painted
    ''' values, which are empty before the first paint.
    ''' </summary>
    Protected meIconBounds As Rectangle
    Protected meTextBounds As Rectangle
    Protected meBounds As Rectangle
    ''' <summary>
    ''' Set only by the constructor. When True the box outline is never drawn, though nodes with
    ''' children still get the plus or minus marks.
    ''' </summary>
    Private meSmallPoint As Boolean = False
    Private meDrawSmallPoint As Boolean = True
    ''' <summary>
    ''' ForceSelection highlights the row and picks the selected image whatever the real selection
    ''' is. OnlyForceSelection stops real selection from highlighting the row, though the icon still
    ''' switches.
    ''' </summary>
    Private meForceSelection As Boolean = False
    Private meOnlyForceSelection As Boolean = False
    ''' <summary>
    ''' When False, the base text is written only while it is still empty, or through SetText.
    ''' </summary>
    Private meAutoHandleText As Boolean = True
    Private meIsSelected As Boolean = False
    Private meForeColor As Color = Color.Black
    Private meFont As Font = Nothing
    Private meText As String = ""
#End Region

#Region " IniT "

    Sub New()
      Me.Init("", False)
    End Sub

    Sub New(ByVal inText As String)
      Me.Init(inText, False)
    End Sub

    Sub New(ByVal inText As String, ByVal smallPoint As Boolean)
      Me.Init(inText, smallPoint)
    End Sub

    Private Sub Init(ByVal inText As String, ByVal smallPoint As Boolean)
      Me.Text = inText
      meFont = New Font("Verdana", 8.25, FontStyle.Regular)
      meSmallPoint = smallPoint
    End Sub
#End Region

#Region " Getters/Setters "

    Public Property OnlyForceSelection() As Boolean
      Get
        Return meOnlyForceSelection
      End Get
      Set(ByVal value As Boolean)
        meOnlyForceSelection = value
      End Set
    End Property

    Public Property ForceSelection() As Boolean
      Get
        Return meForceSelection
      End Get
      Set(ByVal value As Boolean)
        If meForceSelection <> value Then
          meForceSelection = value
          Me.Refresh()
        End If
      End Set
    End Property

    Public Property AutoHandleText() As Boolean
      Get
        Return meAutoHandleText
      End Get
      Set(ByVal value As Boolean)
        meAutoHandleText = value
      End Set
    End Property

    Public Overloads Property Font() As System.Drawing.Font
      Get
        Return meFont
      End Get
      Set(ByVal value As System.Drawing.Font)
        meFont = value
        Me.Refresh()
      End Set
    End Property

    Public Overloads Property Text() As String
      Get
        Return meText
      End Get
      Set(value As String)
        ' With AutoHandleText False, setting "A" then "B" leaves the base text "A" while "B" is
        ' drawn, because meText always changes.
        If MyBase.Text.Length = 0 Or Me.AutoHandleText Then
          MyBase.Text = value
        End If
        meText = value
        Me.Refresh()
      End Set
    End Property

    Public Overloads Property ForeColor() As Color
      Get
        Return meForeColor
      End Get
      Set(ByVal value As Color)
        Me.SetForeColor(value, True)
      End Set
    End Property

    Public Sub SetForeColor(ByVal inClr As Color, ByVal doRefresh As Boolean)
      meForeColor = inClr
      If doRefresh Then Me.Refresh()
    End Sub

    Public Sub SetText(ByVal inText As String, ByVal changeOrgText As String)
      Me.Text = inText
      If changeOrgText = True Then
        MyBase.Text = inText
      End If
    End Sub

#End Region

#Region " Public events "

    Public ReadOnly Property IsSelected() As Boolean
      Get
        If Me.TreeView Is Nothing Then Return False

        ' SipTreeView shadows SelectedNode with its own field, so the cast is needed; the base
        ' property reads the base control's separate selection.
        If TypeOf Me.TreeView Is SipTreeView Then
          Return CType(Me.TreeView, SipTreeView).SelectedNode Is Me
        Else
          Return Me.TreeView.SelectedNode Is Me
        End If
      End Get
    End Property

    Public Sub OnDrawNode(ByVal g As System.Drawing.Graphics)

      If Me.IsVisible = False Then Exit Sub

      Me.SetBounds(g)

      ' Zero means no box or dot was drawn in this pass. The dot sets its edges only while they
      ' are zero, and DrawLines falls back to the centre when they are zero, so the previous
      ' pass's values are cleared first.
      plusMinusBorderT = 0
      plusMinusBorderB = 0
      plusMinusBorderR = 0
      plusMinusMiddleX = 0

      ' The order matters because DrawLines reads the edges that DrawPlusMinus records. An
      ' exception from any step is caught here and ends the remaining steps for this row.
      Try
        DrawBackGround(g)
        DrawPlusMinus(g)
        Me.DrawLines(g)
        Me.DrawIcon(g)
        DrawText(g)
      Catch ex As Exception

      End Try

    End Sub

    Public Property DrawSmallPoint() As Boolean
      Get
        Return meDrawSmallPoint
      End Get
      Set(ByVal value As Boolean)
        meDrawSmallPoint = value
      End Set
    End Property

    Public Sub Refresh()
      If Not Me.TreeView Is Nothing Then
        ' Adds a pixel of margin around the row across the full tree width, so the selection
        ' outline is repainted too.
        Dim rct As New Rectangle(meBounds.X - 1, meBounds.Y - 1, Me.TreeView.Width, meBounds.Height + 3)
        Me.TreeView.Invalidate(rct)
      End If
    End Sub

    ''' <summary>
    ''' Row from the indent of the level: 20 px for the expand box, then the icon, then the text.
    ''' </summary>
    Private Sub SetBounds(ByVal g As System.Drawing.Graphics)
      ' Example: Level 2, Indent 19, a 16-px icon, row height 18 and text measuring 60×14 give x
      ' 38 and an icon at 58–74. The text then sits at X 76 and row Y + 2 with width 62, and the
      ' row rectangle starts at 38 with width 102.
      Dim x As Integer = Me.Level * Me.TreeView.Indent
      Dim h As Integer = Me.Bounds.Height
      meIconBounds = New Rectangle(x + 20, Me.Bounds.Y, Me.GetIconWidth(), h)
      Dim sz As SizeF = g.MeasureString(Me.Text, Me.Font)
      meTextBounds = New Rectangle(meIconBounds.Right + 2, Me.Bounds.Y + CInt((h - sz.Height) / 2), CInt(sz.Width) + 2, CInt(sz.Height))
      meBounds = New Rectangle(x, Me.Bounds.Y, meTextBounds.Right - x + 2, h)
    End Sub

    Protected Overridable Function GetIconWidth() As Long
      Dim lret As Long = 0
      Dim imgL As Image = Me.GetIcon()

      If Not imgL Is Nothing Then lret += imgL.Width
      Return lret
    End Function
#End Region

#Region " Drawing "

    Private Function GetIcon() As Image
      Try
        Dim indx As Integer = Me.ImageIndex
        If Me.IsSelected Or Me.ForceSelection Then
          indx = Me.SelectedImageIndex
        End If

        ' A missing tree or image list, an index out of range or any exception yields Nothing; the
        ' row then gets no icon and no icon width.
        If indx < 0 Then Return Nothing

        If Not Me.TreeView Is Nothing Then
          If Not Me.TreeView.ImageList Is Nothing Then
            If Me.TreeView.ImageList.Images.Count > indx Then
              Return Me.TreeView.ImageList.Images(indx)
            Else
              Return Nothing
            End If
          Else
            Return Nothing
          End If
        Else
          Return Nothing
        End If
      Catch ex As Exception
        Return Nothing
      End Try
    End Function

    Protected Overridable Sub DrawIcon(ByVal g As System.Drawing.Graphics)

      If meBounds.Width > 0 And meBounds.Height > 0 Then

        Dim imgDraw As Image = Me.GetIcon()

        If Not imgDraw Is Nothing Then
          ' Centres the image vertically, then lifts it 2 px on rows taller than 16 and 1 px
          ' otherwise. Row 20 with a 16-px image gives 10 − 8 − 2 = 0.
          Dim centerIt As Integer = (meIconBounds.Height / 2) - (imgDraw.Height / 2)
          If meIconBounds.Height > 16 Then
            centerIt -= 2
          Else
            centerIt -= 1
          End If
          g.DrawImage(imgDraw, meIconBounds.X, meIconBounds.Y + centerIt)
        End If

      End If
    End Sub

    ''' <summary>
    ''' Right, top and bottom edges of the expand box or dot, plus its centre X, from the current
    ''' pass; descendants read the centre X through GetVerticleLinePos.
    ''' </summary>
    Private plusMinusBorderT As Integer = 0
    Private plusMinusBorderB As Integer = 0
    Private plusMinusBorderR As Integer = 0
    Private plusMinusMiddleX As Integer = 0

    Public Function GetVerticleLinePos() As Integer
      Return plusMinusMiddleX
    End Function
    ''' <summary>
    ''' Draws a gray horizontal stub at mid-row, from the box's right edge to the icon. It then
    ''' draws a vertical line through the box centre, upward when there is a previous sibling or a
    ''' parent and downward when there is a next sibling, each starting at the box edge rather than
    ''' crossing the box.
    ''' </summary>
    Protected Overridable Sub DrawLines(ByVal g As System.Drawing.Graphics)
      Dim x1 As Integer = meIconBounds.X
      Dim x2 As Integer = x1 - 5

      Dim y As Integer = (meBounds.Height / 2)
      y = meBounds.Y + y

      Dim clr As Color = Color.Gray
      Using p As New Pen(clr)

      If plusMinusBorderR > 0 Then
        x2 = plusMinusBorderR
      Else
        x2 = plusMinusMiddleX
      End If
      g.DrawLine(p, x2, y, x1, y)


      x2 = plusMinusMiddleX

      If Me.HasNodeBefore(Me) Or Me.HasParent(Me) Then
        If plusMinusBorderT > 0 Then
          y = plusMinusBorderT
        End If
        g.DrawLine(p, x2, y, x2, Me.Bounds.Y)
      End If

      If Me.HasNodeAfter(Me) Then
        If plusMinusBorderB > 0 Then
          y = plusMinusBorderB
        End If
        g.DrawLine(p, x2, y, x2, Me.Bounds.Bottom)
      End If

      End Using

      DrawParentLines(g, clr)
    End Sub
    Private Sub DrawParentLines(ByVal g As System.Drawing.Graphics, ByVal clr As Color)
      ' An ancestor with a next sibling has branches below, so its vertical line runs through this
      ' row at the centre X from the ancestor's own last paint, which is 0 if it has not been
      ' painted. Every ancestor must be a SipTreeNode.
      Dim prnt As SipTreeNode = Me.Parent
      Using p As New Pen(clr)

      Do Until prnt Is Nothing
        If Me.HasNodeAfter(prnt) Then
          Dim x2 As Integer = prnt.GetVerticleLinePos
          g.DrawLine(p, x2, meBounds.Top, x2, meBounds.Bottom)
        End If
        prnt = prnt.Parent
      Loop
      End Using
    End Sub

    Private Function HasParent(ByVal nde As SipTreeNode) As Boolean
      If nde.Parent Is Nothing Then
        Return False
      Else
        Return True
      End If
    End Function

    Private Function HasNodeAfter(ByVal nde As SipTreeNode) As Boolean
      If Not Me.TreeView Is Nothing Then
        If Me.TreeView.Nodes.Count = 0 Then Return False
      End If

      If nde.NextNode Is Nothing Then
        Return False
      Else
        Return True
      End If
    End Function
    Private Function HasNodeBefore(ByVal nde As SipTreeNode) As Boolean

      If Not Me.TreeView Is Nothing Then
        If Me.TreeView.Nodes.Count = 0 Then Return False

        ' The tree's first root gets no line upward.
        If nde Is Me.TreeView.Nodes(0) Then
          Return False
        End If
      End If


      If nde.PrevNode Is Nothing Then
        Return False
      Else
        Return True
      End If
    End Function

    ''' <summary>
    ''' Works in a 16-px cell at the row's left, pushed down to centre it in taller rows; height 20
    ''' moves it 2 px. The 8×8 fill clears the background, and four lines outline x+7..x+15 by
    ''' y+4..y+12, leaving the corner pixels open.
    ''' </summary>
    Protected Overridable Sub DrawPlusMinus(ByVal g As System.Drawing.Graphics)

      If Not (meBounds.Width > 0 And meBounds.Height > 0) Then Exit Sub

      Dim drawBorder As Boolean = True
      If Me.Nodes.Count < 1 And Not meDrawSmallPoint Then
        drawBorder = False
      End If

      If meSmallPoint Then drawBorder = False

      'Get start pos
      Dim y As Integer = meBounds.Y
      Dim x As Integer = meBounds.X
      If meBounds.Height > 16 Then
        y = y + ((meBounds.Height - 16) / 2)
      End If

      If drawBorder Then
        Using boxBrush As New SolidBrush(Me.TreeView.BackColor)
          g.FillRectangle(boxBrush, x + 7, y + 4, 8, 8)
        End Using

        'Top
        g.DrawLine(Pens.Gray, x + 8, y + 4, x + 14, y + 4)

        'Left
        g.DrawLine(Pens.Gray, x + 7, y + 5, x + 7, y + 11)

        'Right
        g.DrawLine(Pens.Gray, x + 15, y + 5, x + 15, y + 11)

        'Bottum
        g.DrawLine(Pens.Gray, x + 8, y + 12, x + 14, y + 12)

        plusMinusBorderR = x + 15
        plusMinusBorderT = y + 4
        plusMinusBorderB = y + 12
      End If

      If Me.Nodes.Count > 0 Then

        Using centerLinePen As New Pen(Color.FromArgb(255, 41, 66, 114))

        'Middle bar
        g.DrawLine(centerLinePen, x + 9, y + 8, x + 13, y + 8)

        ' Collapsed nodes add the vertical bar, turning the minus into a plus.
        If Not Me.IsExpanded Then
          g.DrawLine(centerLinePen, x + 11, y + 6, x + 11, y + 10)
        End If
        End Using
      ElseIf meDrawSmallPoint Then
        ' A leaf gets a 3×3 dot; its edges apply only where the box set none.
        g.FillRectangle(Brushes.Black, x + 10, y + 7, 3, 3)

        If plusMinusBorderR = 0 Then
          plusMinusBorderR = x + 13
        End If

        If plusMinusBorderT = 0 Then
          plusMinusBorderT = y + 7
        End If

        If plusMinusBorderB = 0 Then
          plusMinusBorderB = y + 10
        End If
      End If

      plusMinusMiddleX = x + 11

    End Sub

    Protected Overridable Sub DrawBackGround(ByVal g As System.Drawing.Graphics)
      If meBounds.Width > 0 And meBounds.Height > 0 Then
        If (Me.IsSelected And Not Me.OnlyForceSelection) Or Me.ForceSelection Then
          Dim clr1 As Color = Color.FromArgb(255, 255, 255, 240)
          Dim clr2 As Color = Color.FromArgb(255, 255, 255, 215)
          Dim clr3 As Color = Color.FromArgb(255, 255, 254, 175)
          Dim clr4 As Color = Color.FromArgb(255, 252, 254, 160)

          Dim selBounds As Rectangle = Me.GetSelBounds
          RectangleFiller.FillRectangle(g, selBounds, clr1, clr2, clr3, clr4)
          Using selPen As New Pen(Color.FromArgb(244, 225, 155))
            g.DrawRectangle(selPen, selBounds)
          End Using
        Else
          ' Unselected rows are refilled with the tree's back colour so an earlier highlight is
          ' erased.
          Using bgBrush As New SolidBrush(Me.TreeView.BackColor)
            g.FillRectangle(bgBrush, meBounds)
          End Using
        End If
      End If
    End Sub

    Protected Overridable Function GetSelBounds() As Rectangle
      ' Starts 2 px before the icon, leaving the expand box outside the highlight.
      Dim ret As New Rectangle(meIconBounds.X - 2, meBounds.Y, meBounds.Width, meBounds.Height)
      Return ret
    End Function

    Protected Overridable Sub DrawText(ByVal g As System.Drawing.Graphics)
      If meBounds.Width > 0 And meBounds.Height > 0 Then
        Dim clr As Color = Me.ForeColor
        If clr.A = 0 Then clr = Color.Black
        Using textBrush As New SolidBrush(clr), sf As New StringFormat(StringFormatFlags.NoWrap)
          g.DrawString(Me.Text, Me.Font, textBrush, meTextBounds, sf)
        End Using
      End If
    End Sub

#End Region

#Region " MouseClick pos "

    Public Function IsPlusMinusClick(ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) As Boolean
      ' Only X is tested, against the box's right edge from the last paint, so a press anywhere
      ' left of it on the row counts, including the indent. Before any paint the edge is 0 and no
      ' press counts.
      If e.X < plusMinusBorderR Then
        Return True
      Else
        Return False
      End If
    End Function

    Public Function IsImageClick(ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) As Boolean
      Return meIconBounds.Contains(e.X, e.Y)
    End Function

    Public Function ContainsPoint(ByVal p As System.Drawing.Point) As Boolean

      'Since Me bounds are not actually applied correctly (since they are calculated from g), we computer the Y again
      meBounds.Y = Me.Bounds.Y

      ' Edges are inclusive, so a point on the border between two rows matches whichever row the
      ' search reaches first.
      If p.X >= meBounds.X And p.X <= meBounds.X + meBounds.Width And p.Y >= meBounds.Y And p.Y <= meBounds.Y + meBounds.Height Then
        Return True
      Else
        Return False
      End If
    End Function

#End Region

#Region "Scroll settings "
    ''' <summary>
    ''' fl is 1 for the vertical bar and 0 otherwise; any exception, such as a node with no tree,
    ''' gives 0.
    ''' </summary>
    Private Function GetScrollPos(ByVal isVert As Boolean) As Integer
      Dim ret As Integer = 0

      Try
        Dim fl As Integer = 0
        If isVert = True Then fl = 1
        ret = IxsaLix.WindowsAPI.User32.GetScrollPos(Me.TreeView.Handle, fl)
      Catch ex As Exception
        ret = 0
      End Try

      Return ret
    End Function
#End Region

  End Class

End Namespace
