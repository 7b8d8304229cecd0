Namespace Forms
  ''' <summary>
  ''' A message with an image and a row of controls. Clicking one of its Buttons records it as
  ''' ClickedButton, raises ButtonClick and closes the box (a modal box returns the button's
  ''' DialogResult, OK for own buttons).
  ''' </summary>
  Public Class DialogBox
    Inherits SipSimpleForm

    Public Event ButtonClick(ByVal sender As DialogBox, ByVal button As Object)

    ''' <summary>
    ''' MaximumSize with width 450 and height 0 makes the label wrap at 450 pixels and grow downward
    ''' without limit.
    ''' </summary>
    Private lblMessage As New Label With {.AutoSize = True, .MaximumSize = New Size(450, 0), .Margin = New Padding(10)}
    Private picImage As New PictureBox With {.SizeMode = PictureBoxSizeMode.AutoSize, .Margin = New Padding(10)}
    ''' <summary>
    ''' Anchored right inside the cell that spans both columns, the button row sits at the box's
    ''' right edge.
    ''' </summary>
    Private pnlButtons As New FlowLayoutPanel With {.AutoSize = True, .Anchor = AnchorStyles.Right, .WrapContents = False}

    ''' <summary>
    ''' The same four button instances serve every call on this box; Prepare takes them out of the
    ''' panel and puts them back as each call asks.
    ''' </summary>
    Public ReadOnly Property Buttons As New ButtonList
    ''' <summary>
    ''' Each property read builds a new bitmap, which then belongs to the caller.
    ''' </summary>
    Public ReadOnly Property Images As New ImageList
    ''' <summary>
    ''' Prepare resets it to Nothing, so it stays Nothing when the box is closed through its title
    ''' bar rather than a button.
    ''' </summary>
    Public ReadOnly Property ClickedButton As Button
    ''' <summary>
    ''' Owner of the box while it is shown.
    ''' </summary>
    Public Property OwnerForm As Form

    Public Class Button
      Inherits System.Windows.Forms.Button

      Sub New()
        AutoSize = True
        ' AutoSize widens the button for long captions, while MinimumSize keeps short ones at
        ' least 80x26.
        MinimumSize = New Size(80, 26)
      End Sub

      Sub New(ByVal caption As String)
        Me.New()
        Text = caption
      End Sub

      Protected Overrides Sub OnClick(ByVal e As EventArgs)
        ' The base click runs first, so the button's own Click handlers have run before the box
        ' records the click and closes.
        MyBase.OnClick(e)
        ' FindForm gives the form holding the button, so on any other form this button acts as a
        ' plain one.
        Dim box As DialogBox = TryCast(FindForm(), DialogBox)
        If box IsNot Nothing Then box.OnButtonClick(Me)
      End Sub
    End Class

    ''' <summary>
    ''' The standard buttons of one box, each with its DialogResult.
    ''' </summary>
    Public Class ButtonList
      ''' <summary>
      ''' Each DialogResult set here is what a modal box returns when that button is clicked.
      ''' </summary>
      Public ReadOnly Property Yes As New Button("Yes") With {.DialogResult = DialogResult.Yes}
      Public ReadOnly Property No As New Button("No") With {.DialogResult = DialogResult.No}
      Public ReadOnly Property OK As New Button("OK") With {.DialogResult = DialogResult.OK}
      Public ReadOnly Property Cancel As New Button("Cancel") With {.DialogResult = DialogResult.Cancel}
    End Class

    Public Class ImageList
      Public ReadOnly Property Warning As System.Drawing.Image
        Get
          Return SystemIcons.Warning.ToBitmap
        End Get
      End Property
      Public ReadOnly Property Info As System.Drawing.Image
        Get
          Return SystemIcons.Information.ToBitmap
        End Get
      End Property
      Public ReadOnly Property Critical As System.Drawing.Image
        Get
          Return SystemIcons.Error.ToBitmap
        End Get
      End Property
      ''' <summary>
      ''' A green arrow pointing down onto a bar.
      ''' </summary>
      Public ReadOnly Property Download As System.Drawing.Image
        Get
          ' The arrow's shaft spans x 11 to 21 from the top down to y 14, where the head widens to
          ' x 4 to 28 and narrows to its tip at (16, 26); the bar lies below at y 28 to 30.
          Dim bmp As New Bitmap(32, 32)
          Using g As Graphics = Graphics.FromImage(bmp)
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            g.FillPolygon(Brushes.ForestGreen, New Point() {New Point(11, 2), New Point(21, 2), New Point(21, 14), New Point(28, 14),
                                                            New Point(16, 26), New Point(4, 14), New Point(11, 14)})
            g.FillRectangle(Brushes.DimGray, 4, 28, 24, 3)
          End Using
          Return bmp
        End Get
      End Property
    End Class

    Sub New()
      ' Row 0 holds the image on the left and the message on the right; row 1 holds the buttons
      ' across both columns.
      Dim tbl As New TableLayoutPanel With {.AutoSize = True, .ColumnCount = 2, .RowCount = 2, .Dock = DockStyle.Fill}
      tbl.Controls.Add(picImage, 0, 0)
      tbl.Controls.Add(lblMessage, 1, 0)
      tbl.Controls.Add(pnlButtons, 0, 1)
      tbl.SetColumnSpan(pnlButtons, 2)
      Controls.Add(tbl)
      AutoSize = True
      ' GrowAndShrink makes the box follow the table's size in both directions, so its size comes
      ' from the message and buttons.
      AutoSizeMode = AutoSizeMode.GrowAndShrink
      Padding = New Padding(6)
      FormBorderStyle = FormBorderStyle.FixedDialog
      MaximizeBox = False
      MinimizeBox = False
      ShowInTaskbar = False
      StartPosition = FormStartPosition.CenterParent
    End Sub

    Public Property Message As String
      Get
        Return lblMessage.Text
      End Get
      Set(ByVal value As String)
        lblMessage.Text = value
      End Set
    End Property

    Public Property Image As System.Drawing.Image
      Get
        Return picImage.Image
      End Get
      Set(ByVal value As System.Drawing.Image)
        picImage.Image = value
        ' A box without an image shows no empty picture box.
        picImage.Visible = value IsNot Nothing
      End Set
    End Property

    ''' <summary>
    ''' Readies a reused box: a title of Nothing becomes an empty caption, and the previous buttons
    ''' are removed before the new ones are added.
    ''' </summary>
    Private Sub Prepare(ByVal msg As String, ByVal title As String, ByVal buttons() As Control, ByVal image As System.Drawing.Image)
      Message = msg
      Text = If(title, "")
      Me.Image = image
      _ClickedButton = Nothing
      pnlButtons.Controls.Clear()
      pnlButtons.Controls.AddRange(buttons)
    End Sub

    ''' <summary>
    ''' Friend, so the nested Button calls it from its OnClick; ButtonClick handlers run while the
    ''' box is still shown.
    ''' </summary>
    Friend Sub OnButtonClick(ByVal b As Button)
      _ClickedButton = b
      RaiseEvent ButtonClick(Me, b)
      If Modal Then
        ' Setting DialogResult ends ShowDialog: Buttons.No returns No, and a new Button("Retry")
        ' without a DialogResult returns OK.
        DialogResult = If(b.DialogResult = DialogResult.None, DialogResult.OK, b.DialogResult)
      Else
        ' A modeless box is only hidden, so it can be shown again.
        Hide()
      End If
    End Sub

    ''' <summary>
    ''' Shows the box without waiting.
    ''' </summary>
    Public Overloads Sub Show(ByVal msg As String, ByVal title As String, ByVal buttons() As Control, Optional ByVal image As System.Drawing.Image = Nothing)
      Prepare(msg, title, buttons, image)
      ' Without an OwnerForm, any earlier Owner stays.
      If OwnerForm IsNot Nothing Then Owner = OwnerForm
      Show()
    End Sub

    Public Overloads Function ShowDialog(ByVal msg As String, ByVal title As String, ByVal buttons() As Control, Optional ByVal image As System.Drawing.Image = Nothing) As DialogResult
      Prepare(msg, title, buttons, image)
      Return ShowDialog(OwnerForm)
    End Function

    Public Overloads Function ShowDialog(ByVal msg As String, ByVal title As String, ByVal button As Button) As DialogResult
      Return ShowDialog(msg, title, New Control() {button})
    End Function

    Public Sub ShowOk(ByVal msg As String, Optional ByVal title As String = Nothing, Optional ByVal image As System.Drawing.Image = Nothing)
      ' The result is dropped; callers read ClickedButton or DialogResult afterwards.
      ShowDialog(msg, title, New Control() {Buttons.OK}, image)
    End Sub

    Public Sub ShowError(ByVal msg As String)
      ShowDialog(msg, "Error", New Control() {Buttons.OK}, Images.Critical)
    End Sub

    Public Sub ShowYesNo(ByVal msg As String)
      ' The question icon comes from SystemIcons directly, because ImageList has no such image;
      ' the title stays empty.
      ShowDialog(msg, "", New Control() {Buttons.Yes, Buttons.No}, SystemIcons.Question.ToBitmap)
    End Sub
  End Class
End Namespace
