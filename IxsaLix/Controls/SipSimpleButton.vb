Imports System.Drawing.Drawing2D
Imports IxsaLix.Controls.Constants

Namespace Controls
    ''' <summary>
    ''' Owner-drawn button: a gradient of its colour style tinted by the mouse state, an image and a
    ''' caption, or the glyph of its button style (arrows, stop, help, separator).
    ''' </summary>
    Public Class SipSimpleButton
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize

        ''' <summary>
        ''' Flags: the low bits modify the look, the others pick a shape or kind of button.
        ''' </summary>
        <Flags()> Public Enum SipSimpleButtonStyle
            ''' <summary>
            ''' Zero sets no bit, so HasStyle(normal) is never true.
            ''' </summary>
            normal = 0
            ''' <summary>No border.</summary>
            NoEdge = 1
            ''' <summary>Background also at rest when flat.</summary>
            DrawAlways = 2
            ''' <summary>Drop-down arrow at the right.</summary>
            ShowArrow = 4
            ''' <summary>Check mark at the left while Checked.</summary>
            ShowCheckInMenu = 8
            ''' <summary>Square corners.</summary>
            NoOval = 16
            ''' <summary>
            ''' OnPaint tests the three arrow flags together; DrawTriangle then tries arrowUp first,
            ''' then RightArrow, and otherwise points down, so a style with both arrowUp and
            ''' arrowDown draws up.
            ''' </summary>
            arrowUp = 32
            arrowDown = 64
            RightArrow = 128
            ''' <summary>
            ''' Stop is tested after the arrows, so any arrow flag hides the stop square.
            ''' </summary>
            [Stop] = 256
            ''' <summary>
            ''' With separator set, OnPaint draws only the separator lines and ignores every other
            ''' flag.
            ''' </summary>
            separator = 512
            ''' <summary>
            ''' This shares bit 512 with separator, so HasStyle cannot tell the two names apart.
            ''' </summary>
            Separator_SipToolStripButtonStyleOverFlow = 512
            ''' <summary>
            ''' RoundedButton sets the corner radius to half the height and wins over NoOval and
            ''' Cell, which are tested before it.
            ''' </summary>
            RoundedButton = 1024
            ''' <summary>Drawn as a system push button.</summary>
            System = 2048
            ''' <summary>
            ''' HelpButton and SimpleButtonHelp share one bit and draw the same circled question
            ''' mark.
            ''' </summary>
            HelpButton = 4096
            SimpleButtonHelp = 4096
            ''' <summary>Arrow at the right, like ShowArrow.</summary>
            DropDown = 8192
            ''' <summary>Arrow at the right behind a split line.</summary>
            DropDownContextMenu = 16384
            ''' <summary>Flat square cell of a grid.</summary>
            Cell = 32768
            ''' <summary>Image and caption only.</summary>
            Empty = 65536
            ''' <summary>Flat: background only under the mouse.</summary>
            SipButtonNone = 131072
            ''' <summary>
            ''' This is the same bit as SipButtonNone, so it also makes IsFlat true.
            ''' </summary>
            CopyFromIPCTool = 131072
            ''' <summary>Image and a black caption only.</summary>
            Nothing_Black = 262144
            ''' <summary>Flat toggle button: a click switches Checked.</summary>
            SipButtonToolStripCharacterTeri = 524288
        End Enum

        ''' <summary>
        ''' No member is 0, so an unset zero falls to Case Else in DrawContent and centres the text
        ''' like Center.
        ''' </summary>
        Public Enum SipButtonTextAlign
            left = 1
            Center = 2
            MiddleCenter = 2
            Centered = 2
            Right = 3
            MiddleRight = 3
            ''' <summary>
            ''' BottomCenter drops vertical centring and sets the text on the bottom edge of the
            ''' content area.
            ''' </summary>
            BottomCenter = 4
        End Enum

        Public Enum SipButtonImageAlign
            ''' <summary>
            ''' None hides the image even when one is set.
            ''' </summary>
            None = 0
            Left = 1
            MiddleLeft = 1
            ImageLeft = 1
            ''' <summary>
            ''' Center and MiddleCenter have no case in DrawContent, so the image keeps its centred
            ''' start position and the text keeps the full area.
            ''' </summary>
            Center = 2
            MiddleCenter = 2
            TopCenter = 3
            MiddleRight = 4
            ''' <summary>Just before the caption, both placed by TextAlign.</summary>
            BeforeCaption = 5
        End Enum

        ''' <summary>
        ''' Raised through OnCheckedChanged only when the Checked setter stores a different value.
        ''' </summary>
        Public Event CheckedChanged(ByVal newCheckState As Boolean)

        Private meButtonText As String = ""
        Private meStyle As SipSimpleButtonStyle = SipSimpleButtonStyle.normal
        Private meTextAlign As SipButtonTextAlign = SipButtonTextAlign.Center
        Private meImageAlign As SipButtonImageAlign = SipButtonImageAlign.Left
        Private meImage As Image = Nothing
        Private meColorStyle As Colors.ColorStyle = Colors.ColorStyle.Standard
        ''' <summary>
        ''' None lets PaintState fall back to meMouseState.
        ''' </summary>
        Private meFixedMStat As MouseState = MouseState.None
        Private meFixedBackColor As Color = Color.Transparent
        Private meUseFixedBackColor As Boolean = False
        Private meGradientMode As LinearGradientMode = LinearGradientMode.Vertical
        Private meAllowDrag As Boolean = False
        ''' <summary>
        ''' Writing this field directly skips the Invalidate and CheckedChanged that only the
        ''' Checked setter performs.
        ''' </summary>
        Protected meChecked As Boolean = False
        Private meDrawEdge As Boolean = True
        Private meGlowEnabled As Boolean = False
        Private mePaintBorder As Boolean = True
        Private meShowFocus As Boolean = False
        Private meToolTipText As String = ""
        Private meToolTip As System.Windows.Forms.ToolTip = Nothing
        ''' <summary>
        ''' False makes OnPaint return before drawing anything.
        ''' </summary>
        Private meRepaintEnabled As Boolean = True
        ''' <summary>Live state from the mouse, used while FixedMStat is None.</summary>
        Protected meMouseState As MouseState = MouseState.normal
        ''' <summary>
        ''' Holds the point where the left button went down; OnMouseMove measures the drag distance
        ''' from it.
        ''' </summary>
        Private meDownPoint As Point = Point.Empty

        Public Sub New()
            ' SupportsTransparentBackColor must be set before the transparent BackColor below,
            ' because WinForms rejects a transparent BackColor on a control without that style.
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
            BackColor = Color.Transparent
            Size = New Size(75, 22)
        End Sub

        Public Sub New(ByVal text As String)
            ' Setting Text after the base constructor raises OnTextChanged, which repaints the
            ' button.
            Me.New()
            Me.Text = text
        End Sub

#Region " Properties "
        ''' <summary>
        ''' Caption painted while Text is empty.
        ''' </summary>
        Public Overridable Property ButtonText() As String
            Get
                Return meButtonText
            End Get
            Set(ByVal value As String)
                meButtonText = value
                Invalidate()
            End Set
        End Property

        Public Property ButtonStyle() As SipSimpleButtonStyle
            Get
                Return meStyle
            End Get
            Set(ByVal value As SipSimpleButtonStyle)
                meStyle = value
                Invalidate()
            End Set
        End Property

        Public Property TextAlign() As SipButtonTextAlign
            Get
                Return meTextAlign
            End Get
            Set(ByVal value As SipButtonTextAlign)
                meTextAlign = value
                Invalidate()
            End Set
        End Property

        Public Property ImageAlign() As SipButtonImageAlign
            Get
                Return meImageAlign
            End Get
            Set(ByVal value As SipButtonImageAlign)
                meImageAlign = value
                Invalidate()
            End Set
        End Property

        Public Property Image() As Image
            Get
                Return meImage
            End Get
            Set(ByVal value As Image)
                meImage = value
                Invalidate()
            End Set
        End Property

        Public Property ColorStyle() As Colors.ColorStyle
            Get
                Return meColorStyle
            End Get
            Set(ByVal value As Colors.ColorStyle)
                meColorStyle = value
                Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' Painted state regardless of the mouse; None follows the mouse.
        ''' </summary>
        Public Property FixedMStat() As MouseState
            Get
                Return meFixedMStat
            End Get
            Set(ByVal value As MouseState)
                meFixedMStat = value
                Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' Background of a flat button at rest, and of every state with UseFixedBackColor.
        ''' </summary>
        Public Property FixedBackColor() As Color
            Get
                Return meFixedBackColor
            End Get
            Set(ByVal value As Color)
                meFixedBackColor = value
                Invalidate()
            End Set
        End Property

        Public Property UseFixedBackColor() As Boolean
            Get
                Return meUseFixedBackColor
            End Get
            Set(ByVal value As Boolean)
                meUseFixedBackColor = value
                Invalidate()
            End Set
        End Property

        Public Property BackgroundGradientStyle() As LinearGradientMode
            Get
                Return meGradientMode
            End Get
            Set(ByVal value As LinearGradientMode)
                meGradientMode = value
                Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' Dragging with the left button starts a drag-and-drop of the button itself.
        ''' </summary>
        Public Property AllowDrag() As Boolean
            Get
                Return meAllowDrag
            End Get
            Set(ByVal value As Boolean)
                ' No repaint is needed, since only OnMouseMove reads this flag.
                meAllowDrag = value
            End Set
        End Property

        ''' <summary>
        ''' Painted as pressed. A change raises CheckedChanged.
        ''' </summary>
        Public Property Checked() As Boolean
            Get
                Return meChecked
            End Get
            Set(ByVal value As Boolean)
                ' An unchanged value raises no event and triggers no repaint.
                If meChecked = value Then Return
                meChecked = value
                Invalidate()
                ' The event follows the stored value, so handlers already read the new Checked
                ' state.
                OnCheckedChanged(value)
            End Set
        End Property

        ''' <summary>
        ''' Light inner edge inside the border.
        ''' </summary>
        Public Property DrawEdge() As Boolean
            Get
                Return meDrawEdge
            End Get
            Set(ByVal value As Boolean)
                meDrawEdge = value
                Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' A light glow rises from the bottom while the mouse is over the button.
        ''' </summary>
        Public Property GlowEnabled() As Boolean
            Get
                Return meGlowEnabled
            End Get
            Set(ByVal value As Boolean)
                meGlowEnabled = value
                Invalidate()
            End Set
        End Property

        Public Property PaintBorder() As Boolean
            Get
                Return mePaintBorder
            End Get
            Set(ByVal value As Boolean)
                mePaintBorder = value
                Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' Dotted focus rectangle while focused.
        ''' </summary>
        Public Property ShowFocus() As Boolean
            Get
                Return meShowFocus
            End Get
            Set(ByVal value As Boolean)
                meShowFocus = value
                Invalidate()
            End Set
        End Property

        Public Property ToolTip() As String
            Get
                Return meToolTipText
            End Get
            Set(ByVal value As String)
                meToolTipText = value
                ' The ToolTip component is created lazily on the first non-empty text; an empty
                ' text before that creates nothing, while later values, empty ones included, still
                ' reach SetToolTip.
                If meToolTip Is Nothing AndAlso Not String.IsNullOrEmpty(value) Then meToolTip = New System.Windows.Forms.ToolTip
                If meToolTip IsNot Nothing Then meToolTip.SetToolTip(Me, value)
            End Set
        End Property
#End Region

        ''' <summary>
        ''' While False the button is not painted; True repaints it.
        ''' </summary>
        Public Sub SetRepaintEnabled(ByVal isEnabled As Boolean)
            meRepaintEnabled = isEnabled
            ' Only True triggers a repaint; False just suppresses painting until it is turned back
            ' on.
            If isEnabled Then Invalidate()
        End Sub

        Protected Overridable Sub OnCheckedChanged(ByVal newCheckState As Boolean)
            RaiseEvent CheckedChanged(newCheckState)
        End Sub

        ''' <summary>
        ''' A flat button paints no background or border at rest.
        ''' </summary>
        Protected Overridable Function IsFlat() As Boolean
            ' Either flat flag, or the NoneStyle colour style, makes the button flat, which lets
            ' DrawBackground skip the fill and border while the button is at rest.
            Return HasStyle(SipSimpleButtonStyle.SipButtonNone Or SipSimpleButtonStyle.SipButtonToolStripCharacterTeri) OrElse meColorStyle = Colors.ColorStyle.NoneStyle
        End Function

        Protected Function HasStyle(ByVal s As SipSimpleButtonStyle) As Boolean
            ' True when any bit of s is set, not all of them: HasStyle(ShowArrow Or DropDown) is
            ' true with DropDown alone.
            Return (meStyle And s) <> 0
        End Function

        ''' <summary>
        ''' Checked wins, then FixedMStat, then the mouse.
        ''' </summary>
        Protected Function PaintState() As MouseState
            ' A checked button always paints as FixedDown, overriding both FixedMStat and the
            ' mouse.
            If meChecked Then Return MouseState.FixedDown
            If meFixedMStat <> MouseState.None Then Return meFixedMStat
            Return meMouseState
        End Function

        Protected ReadOnly Property Caption() As String
            Get
                ' Text wins whenever it is non-empty; ButtonText shows only while Text is empty or
                ' Nothing.
                If String.IsNullOrEmpty(Text) Then Return meButtonText
                Return Text
            End Get
        End Property

#Region " Mouse "
        Private Sub SetMouseState(ByVal s As MouseState)
            ' Skipping equal states avoids a repaint on every mouse event that leaves the look
            ' unchanged.
            If meMouseState = s Then Return
            meMouseState = s
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
            SetMouseState(MouseState.hover)
            MyBase.OnMouseEnter(e)
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            SetMouseState(MouseState.normal)
            MyBase.OnMouseLeave(e)
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            ' Only the left button presses the button and records the drag start point.
            If e.Button = MouseButtons.Left Then
                meDownPoint = e.Location
                SetMouseState(MouseState.FixedDown)
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            ' A release of any button ends the pressed look: hover if the pointer is inside the
            ' client area, normal if outside.
            SetMouseState(If(ClientRectangle.Contains(e.Location), MouseState.hover, MouseState.normal))
            MyBase.OnMouseUp(e)
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            ' A drag needs AllowDrag, the left button held and the pressed state; once a drag has
            ' started the state is normal, so this block stays idle until the next press.
            If meAllowDrag AndAlso e.Button = MouseButtons.Left AndAlso meMouseState = MouseState.FixedDown Then
                Dim d As Size = SystemInformation.DragSize
                ' The drag starts only once the pointer leaves the system drag box around the
                ' press point. With a 4x4 drag size, a press at (10,10) moving to (15,10) starts
                ' it because 5 > 4; moving to (14,10) does not.
                If Math.Abs(e.X - meDownPoint.X) > d.Width OrElse Math.Abs(e.Y - meDownPoint.Y) > d.Height Then
                    ' The state is reset before DoDragDrop, which blocks until the drop ends, so
                    ' the button is not left painted as pressed.
                    SetMouseState(MouseState.normal)
                    DoDragDrop(Me, DragDropEffects.Copy Or DragDropEffects.Move)
                End If
            End If
        End Sub

        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            ' The toggle runs before the base call, so Click handlers already see the new Checked
            ' value.
            If HasStyle(SipSimpleButtonStyle.SipButtonToolStripCharacterTeri) Then Checked = Not meChecked
            MyBase.OnClick(e)
        End Sub

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            Invalidate()
            MyBase.OnTextChanged(e)
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            ' Focus changes repaint the button so the ShowFocus rectangle appears and disappears.
            Invalidate()
            MyBase.OnGotFocus(e)
        End Sub

        Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
            Invalidate()
            MyBase.OnLostFocus(e)
        End Sub
#End Region

#Region " Painting "
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            If Not meRepaintEnabled Then Return
            Dim g As Graphics = e.Graphics
            ' r is one pixel smaller than the client size so that pens on the right and bottom
            ' edges stay visible; a 75x22 button gives r = 0,0,74,21.
            Dim r As New Rectangle(0, 0, Width - 1, Height - 1)
            ' A control only 1 pixel wide or high has nothing to draw.
            If r.Width < 1 OrElse r.Height < 1 Then Return
            g.SmoothingMode = SmoothingMode.AntiAlias
            ' A separator ignores the state, colour style, image and caption.
            If HasStyle(SipSimpleButtonStyle.separator) Then
                DrawSeparator(g, r)
                Return
            End If
            Dim st As MouseState = PaintState()
            DrawBackground(g, r, st)
            ' A disabled button always uses GrayText; Nothing_Black forces black over ForeColor.
            Dim fore As Color = If(Enabled, If(HasStyle(SipSimpleButtonStyle.Nothing_Black), Color.Black, ForeColor), SystemColors.GrayText)
            ' Content sits 3 pixels in from the sides and 2 from the top and bottom, so r
            ' 0,0,74,21 gives 3,2,68,17.
            Dim content As Rectangle = Rectangle.Inflate(r, -3, -2)
            If HasStyle(SipSimpleButtonStyle.ShowArrow Or SipSimpleButtonStyle.DropDown Or SipSimpleButtonStyle.DropDownContextMenu) Then
                ' Ten pixels are reserved at the right for the arrow: the 68-wide content shrinks
                ' to 58, ax becomes 61 + 2 = 63, and the 7-wide arrow box starts at 64.
                content.Width -= 10
                Dim ax As Integer = content.Right + 2
                If HasStyle(SipSimpleButtonStyle.DropDownContextMenu) Then
                    ' The split line sits one pixel left of ax, drawn in the text colour at alpha
                    ' 120.
                    Using p As New Pen(Color.FromArgb(120, fore)) : g.DrawLine(p, ax - 1, r.Top + 3, ax - 1, r.Bottom - 3) : End Using
                End If
                ' arrowDown is passed instead of meStyle, so the drop-down arrow always points
                ' down.
                DrawTriangle(g, New Rectangle(ax + 1, r.Top, 7, r.Height), SipSimpleButtonStyle.arrowDown, fore)
            End If
            If HasStyle(SipSimpleButtonStyle.ShowCheckInMenu) AndAlso meChecked Then
                Using p As New Pen(fore, 2)
                    Dim y As Integer = r.Height \ 2
                    ' A three-point tick 8 pixels wide sits on the button's vertical middle; the
                    ' content then moves 11 pixels right to clear it.
                    g.DrawLines(p, New Point() {New Point(content.X, y), New Point(content.X + 3, y + 3), New Point(content.X + 8, y - 3)})
                End Using
                content = New Rectangle(content.X + 11, content.Y, content.Width - 11, content.Height)
            End If
            ' Glyph styles replace the image and caption, and the first match among arrows, stop
            ' and help wins.
            If HasStyle(SipSimpleButtonStyle.arrowUp Or SipSimpleButtonStyle.arrowDown Or SipSimpleButtonStyle.RightArrow) Then
                DrawTriangle(g, content, meStyle, fore)
            ElseIf HasStyle(SipSimpleButtonStyle.Stop) Then
                ' The stop square is half the smaller content side and at least 4, so content of
                ' 68x17 gives 8.
                Dim s As Integer = Math.Max(4, Math.Min(content.Width, content.Height) \ 2)
                Using b As New SolidBrush(fore) : g.FillRectangle(b, content.X + (content.Width - s) \ 2, content.Y + (content.Height - s) \ 2, s, s) : End Using
            ElseIf HasStyle(SipSimpleButtonStyle.HelpButton) Then
                Dim s As Integer = Math.Min(content.Width, content.Height)
                Dim c As New Rectangle(content.X + (content.Width - s) \ 2, content.Y + (content.Height - s) \ 2, s, s)
                Using p As New Pen(fore) : g.DrawEllipse(p, c) : End Using
                ' The question mark is centred in the same square as the circle.
                TextRenderer.DrawText(g, "?", Font, c, fore, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPadding)
            Else
                DrawContent(g, content, fore)
            End If
            ' The focus rectangle is inset 2 pixels, inside the border and the inner edge.
            If meShowFocus AndAlso Focused Then ControlPaint.DrawFocusRectangle(g, Rectangle.Inflate(r, -2, -2))
        End Sub

        ''' <summary>
        ''' Fill, border and inner edge of the button for a state.
        ''' </summary>
        Protected Overridable Sub DrawBackground(ByVal g As Graphics, ByVal r As Rectangle, ByVal st As MouseState)
            ' Empty and Nothing_Black paint no fill, glow, edge or border, so only the content
            ' from OnPaint appears.
            If HasStyle(SipSimpleButtonStyle.Empty Or SipSimpleButtonStyle.Nothing_Black) Then Return
            If HasStyle(SipSimpleButtonStyle.System) Then
                ' System uses the full client size rather than r and shows Pushed for FixedDown,
                ' which via PaintState includes a checked button.
                ControlPaint.DrawButton(g, New Rectangle(0, 0, Width, Height), If(st = MouseState.FixedDown, ButtonState.Pushed, If(Enabled, ButtonState.Normal, ButtonState.Inactive)))
                Return
            End If
            ' A state that compares at or below normal on a flat button without DrawAlways counts
            ' as at rest; such a button gets only FixedBackColor, with no edge or border.
            Dim atRest As Boolean = st <= MouseState.normal AndAlso IsFlat() AndAlso Not HasStyle(SipSimpleButtonStyle.DrawAlways)
            Dim radius As Integer = 2
            If HasStyle(SipSimpleButtonStyle.NoOval Or SipSimpleButtonStyle.Cell) Then radius = 0
            ' This is tested after NoOval and Cell, so RoundedButton wins; a height of 21 gives
            ' radius 10 and 20-pixel corner arcs.
            If HasStyle(SipSimpleButtonStyle.RoundedButton) Then radius = r.Height \ 2
            Using path As GraphicsPath = RoundRect(r, radius)
                ' UseFixedBackColor beats the Cell and gradient fills in every state.
                If meUseFixedBackColor OrElse atRest Then
                    Using b As New SolidBrush(meFixedBackColor) : g.FillPath(b, path) : End Using
                ElseIf HasStyle(SipSimpleButtonStyle.Cell) Then
                    ' A Cell fills the plain rectangle, without a gradient, using the first colour
                    ' of the pair GetColor returns for True.
                    Using b As New SolidBrush(Colors.GetColor(meColorStyle, st, True).Color1) : g.FillRectangle(b, r) : End Using
                Else
                    ' Lower part first, then the glossy upper part over it.
                    Dim half As Rectangle = r
                    ' A Horizontal gradient glosses the left half; every other mode glosses the
                    ' top half.
                    If meGradientMode = LinearGradientMode.Horizontal Then half.Width = r.Width \ 2 Else half.Height = r.Height \ 2
                    ' The brush rectangle is one pixel larger than r so the gradient also covers
                    ' the path pixels on r's right and bottom edges.
                    Using b As New LinearGradientBrush(New Rectangle(r.X, r.Y, r.Width + 1, r.Height + 1), Colors.GetColor(meColorStyle, st, False).Color1, Colors.GetColor(meColorStyle, st, False).Color2, meGradientMode)
                        g.FillPath(b, path)
                    End Using
                    ' A half with no size gets no gloss; for example, r height 1 gives a half
                    ' height of 0.
                    If half.Width > 0 AndAlso half.Height > 0 Then
                        Dim gloss As Colors.ColorPair = Colors.GetColor(meColorStyle, st, True)
                        Using b As New LinearGradientBrush(New Rectangle(half.X, half.Y, half.Width + 1, half.Height + 1), gloss.Color1, gloss.Color2, meGradientMode)
                            ' The clip confines the gloss to the half rectangle while the path
                            ' keeps the rounded corners.
                            g.SetClip(half)
                            g.FillPath(b, path)
                            g.ResetClip()
                        End Using
                    End If
                End If
                ' The glow follows the live mouse state rather than PaintState, so a FixedMStat
                ' hover never glows while a real hover glows even on a checked button.
                If meGlowEnabled AndAlso meMouseState = MouseState.hover Then
                    Using glow As New GraphicsPath
                        ' The ellipse is 1.5 times the width, centred horizontally and starting at
                        ' mid-height; for r 74x21 it spans x -18 to 93 and y 10 to 31, so only its
                        ' upper part shows.
                        glow.AddEllipse(r.X - r.Width \ 4, r.Y + r.Height \ 2, r.Width * 3 \ 2, r.Height)
                        Using b As New PathGradientBrush(glow)
                            b.CenterColor = Color.FromArgb(160, Color.White)
                            ' The white fades from alpha 160 at the centre to fully transparent at
                            ' the rim.
                            b.SurroundColors = New Color() {Color.FromArgb(0, Color.White)}
                            ' Clipping to the button path keeps the glow inside the rounded shape.
                            g.SetClip(path)
                            g.FillPath(b, glow)
                            g.ResetClip()
                        End Using
                    End Using
                End If
                ' Flat buttons at rest and NoEdge buttons stop here, without an inner edge or
                ' border.
                If atRest OrElse HasStyle(SipSimpleButtonStyle.NoEdge) Then Return
                If meDrawEdge AndAlso r.Width > 2 AndAlso r.Height > 2 Then
                    ' The inner edge is the path inset by 1 with a radius one smaller, in
                    ' half-transparent white.
                    Using p As New Pen(Color.FromArgb(150, Color.White)), inner As GraphicsPath = RoundRect(Rectangle.Inflate(r, -1, -1), Math.Max(0, radius - 1))
                        g.DrawPath(p, inner)
                    End Using
                End If
                If mePaintBorder Then
                    ' NoneStyle borrows the second colour of Standard, and the border is that
                    ' colour darkened by 20 percent.
                    Dim c As Color = Colors.GetColor(If(meColorStyle = Colors.ColorStyle.NoneStyle, Colors.ColorStyle.Standard, meColorStyle), st, False).Color2
                    Using p As New Pen(ControlPaint.Dark(c, 0.2F))
                        If HasStyle(SipSimpleButtonStyle.Cell) Then
                            ' A Cell draws only its right and bottom lines, so cells placed side
                            ' by side share single lines.
                            g.DrawLine(p, r.Right, r.Top, r.Right, r.Bottom)
                            g.DrawLine(p, r.Left, r.Bottom, r.Right, r.Bottom)
                        Else
                            g.DrawPath(p, path)
                        End If
                    End Using
                End If
            End Using
        End Sub

        Private Sub DrawSeparator(ByVal g As Graphics, ByVal r As Rectangle)
            Using p As New Pen(SystemColors.ControlDark), l As New Pen(SystemColors.ControlLightLight)
                ' Wider than tall gives a horizontal line, otherwise a vertical one; the dark line
                ' plus a light line one pixel further gives an etched look.
                If r.Width >= r.Height Then
                    Dim y As Integer = r.Height \ 2
                    g.DrawLine(p, r.Left + 2, y, r.Right - 2, y)
                    g.DrawLine(l, r.Left + 2, y + 1, r.Right - 2, y + 1)
                Else
                    Dim x As Integer = r.Width \ 2
                    g.DrawLine(p, x, r.Top + 3, x, r.Bottom - 3)
                    g.DrawLine(l, x + 1, r.Top + 3, x + 1, r.Bottom - 3)
                End If
            End Using
        End Sub

        ''' <summary>
        ''' Filled triangle centred in r, pointing up, down or right as the style says.
        ''' </summary>
        Private Sub DrawTriangle(ByVal g As Graphics, ByVal r As Rectangle, ByVal s As SipSimpleButtonStyle, ByVal c As Color)
            ' The half-width is a third of the smaller side and at least 2: the 7x21 drop-down box
            ' gives h = 2, a triangle 4 wide and 3 high.
            Dim h As Integer = Math.Max(2, Math.Min(r.Width, r.Height) \ 3)
            Dim cx As Integer = r.X + r.Width \ 2
            Dim cy As Integer = r.Y + r.Height \ 2
            Dim pts() As Point
            ' The test runs on the full style flags: up wins over right, and anything else,
            ' arrowDown included, points down.
            If (s And SipSimpleButtonStyle.arrowUp) <> 0 Then
                pts = New Point() {New Point(cx - h, cy + h \ 2), New Point(cx + h, cy + h \ 2), New Point(cx, cy - h \ 2 - 1)}
            ElseIf (s And SipSimpleButtonStyle.RightArrow) <> 0 Then
                pts = New Point() {New Point(cx - h \ 2, cy - h), New Point(cx - h \ 2, cy + h), New Point(cx + h \ 2 + 1, cy)}
            Else
                pts = New Point() {New Point(cx - h, cy - h \ 2), New Point(cx + h, cy - h \ 2), New Point(cx, cy + h \ 2 + 1)}
            End If
            Using b As New SolidBrush(c) : g.FillPolygon(b, pts) : End Using
        End Sub

        ''' <summary>
        ''' Image and caption, placed by ImageAlign and TextAlign.
        ''' </summary>
        Private Sub DrawContent(ByVal g As Graphics, ByVal area As Rectangle, ByVal fore As Color)
            Dim txt As String = Caption
            ' The caption stays on one line and ends in an ellipsis when it does not fit.
            Dim flags As TextFormatFlags = TextFormatFlags.SingleLine Or TextFormatFlags.EndEllipsis Or TextFormatFlags.VerticalCenter
            Select Case meTextAlign
                Case SipButtonTextAlign.left : flags = flags Or TextFormatFlags.Left
                Case SipButtonTextAlign.Right : flags = flags Or TextFormatFlags.Right
                Case SipButtonTextAlign.BottomCenter : flags = (flags And Not TextFormatFlags.VerticalCenter) Or TextFormatFlags.Bottom Or TextFormatFlags.HorizontalCenter
                Case Else : flags = flags Or TextFormatFlags.HorizontalCenter
            End Select
            Dim txtRect As Rectangle = area
            If meImage IsNot Nothing AndAlso meImageAlign <> SipButtonImageAlign.None Then
                Dim s As Size = meImage.Size
                ' The image starts centred in both directions, and each case then moves it along
                ' one axis.
                Dim imgPos As New Point(area.X + (area.Width - s.Width) \ 2, area.Y + (area.Height - s.Height) \ 2)
                Select Case meImageAlign
                    Case SipButtonImageAlign.Left
                        imgPos.X = area.X
                        ' The image goes to the area's left edge and the text follows it after a
                        ' 3-pixel gap.
                        txtRect = New Rectangle(area.X + s.Width + 3, area.Y, area.Width - s.Width - 3, area.Height)
                    Case SipButtonImageAlign.MiddleRight
                        imgPos.X = area.Right - s.Width
                        txtRect.Width = area.Width - s.Width - 3
                    Case SipButtonImageAlign.TopCenter
                        imgPos.Y = area.Y
                        ' The image sits at the top, centred across, and the text takes the area
                        ' below it.
                        txtRect = New Rectangle(area.X, area.Y + s.Height, area.Width, area.Height - s.Height)
                    Case SipButtonImageAlign.BeforeCaption
                        ' Image, gap and caption are centred as one block: area X 3, width 68,
                        ' image 16 and caption 30 give x = 3 + 19 \ 2 = 12, with text from 31 and
                        ' width 40.
                        Dim w As Integer = If(txt = "", 0, TextRenderer.MeasureText(g, txt, Font).Width)
                        Dim x As Integer = area.X + (area.Width - s.Width - 3 - w) \ 2
                        If meTextAlign = SipButtonTextAlign.left Then x = area.X
                        If meTextAlign = SipButtonTextAlign.Right Then x = area.Right - s.Width - 3 - w
                        ' The image never starts left of the area, so a block wider than the area
                        ' overflows to the right, where the text ellipsis cuts it.
                        imgPos.X = Math.Max(area.X, x)
                        txtRect = New Rectangle(imgPos.X + s.Width + 3, area.Y, area.Right - imgPos.X - s.Width - 3, area.Height)
                        ' The text is left-aligned in its rectangle so it stays right after the
                        ' image.
                        flags = (flags And Not (TextFormatFlags.HorizontalCenter Or TextFormatFlags.Right)) Or TextFormatFlags.Left
                End Select
                If Enabled Then
                    g.DrawImage(meImage, New Rectangle(imgPos, s))
                Else
                    ' A disabled button draws the image greyed at its natural size.
                    ControlPaint.DrawImageDisabled(g, meImage, imgPos.X, imgPos.Y, Color.Transparent)
                End If
            End If
            ' Without text, or without room left after the image, no caption is drawn.
            If txt <> "" AndAlso txtRect.Width > 0 Then TextRenderer.DrawText(g, txt, Font, txtRect, fore, flags)
        End Sub

        ''' <summary>
        ''' Rectangle path with round corners of the given radius; 0 gives square corners.
        ''' </summary>
        Private Shared Function RoundRect(ByVal r As Rectangle, ByVal radius As Integer) As GraphicsPath
            Dim path As New GraphicsPath
            ' The diameter is capped by the smaller side, and below 2 the path is a plain
            ' rectangle, so radius 0 gives square corners; 74x21 with radius 10 gives d = 20.
            Dim d As Integer = Math.Min(radius * 2, Math.Min(r.Width, r.Height))
            If d < 2 Then
                path.AddRectangle(r)
            Else
                ' The arcs run clockwise from the top-left corner, and CloseFigure adds the left
                ' side.
                path.AddArc(r.X, r.Y, d, d, 180, 90)
                path.AddArc(r.Right - d, r.Y, d, d, 270, 90)
                path.AddArc(r.Right - d, r.Bottom - d, d, d, 0, 90)
                path.AddArc(r.X, r.Bottom - d, d, d, 90, 90)
                path.CloseFigure()
            End If
            Return path
        End Function
#End Region

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
            ' SuspendLayout and ResumeLayout nest, so each BeginInit needs its EndInit for layout
            ' to resume.
            SuspendLayout()
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
            ResumeLayout()
        End Sub

    End Class
End Namespace
