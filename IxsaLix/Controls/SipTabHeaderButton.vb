' Draws one tab header as a 24-pixel panel docked left that switches between two looks. Inactive,
' it shows a clickable button with a close button inside it, except on a plus button. Active, it
' shows a label with gray borders on a white background and the close button at its right edge.
' Clicking the inactive button raises Activated and clicking the close button raises Closing,
' leaving the owning tab control to act on both. DoSetActive rebuilds the child controls on every
' state change, and UpdateCloseButtonSize repositions the close button whenever the button, the
' label or the state changes.
Imports IxsaLix.Controls.Constants.Colors

Namespace Controls
    Public Class SipTabHeaderButton
        Inherits Panel

        Event Activated(ByVal sender As SipTabHeaderButton)
        Event Closing(ByVal sender As SipTabHeaderButton)

        ''' <summary>
        ''' Set by the constructor; a plus button gets no close button in its inactive look.
        ''' </summary>
        Public IsPlusButton As Boolean = False

        Private WithEvents mButton As New SipToolStripButtonControl
        Private WithEvents mCloseButton As New SipToolStripButtonControl
        Private WithEvents mActPanel As New Panel
        Private WithEvents mLabel As New Label

        Private mActive As Boolean = False

        Public Sub New(ByVal inText As String, ByVal inWidth As Integer, ByVal isPlus As Boolean)
            IsPlusButton = isPlus

            Me.Height = 24
            Me.Width = inWidth
            Me.Dock = DockStyle.Left

            mButton.Height = 20
            mButton.Text = inText
            mButton.Dock = DockStyle.Bottom
            mButton.IsForToolStrip = False

            mLabel.Text = inText
            mLabel.Dock = DockStyle.Fill
            mLabel.AutoSize = False
            mLabel.TextAlign = ContentAlignment.MiddleCenter

            mActPanel.Dock = DockStyle.Fill
            mActPanel.Controls.Add(mLabel)
            mCloseButton.Width = 17
            mCloseButton.Image = My.Resources.Close_13
            mCloseButton.ColorStyle = ColorStyle.red

            ' Called directly because mActive already starts False, so SetActive would return
            ' without building the controls.
            DoSetActive(False)
        End Sub
        ''' <summary>
        ''' Child index in the parent's collection, or 0 without a parent; SipTabControl orders tabs
        ''' by this property's name when scrolling.
        ''' </summary>
        Public ReadOnly Property ZIndex() As Integer
            Get
                If Me.Parent IsNot Nothing Then
                    Return Me.Parent.Controls.GetChildIndex(Me)
                End If
                Return 0
            End Get
        End Property


        ''' <summary>
        ''' Only MiddleCenter and MiddleLeft have a button equivalent; other values change the label
        ''' alone.
        ''' </summary>
        Public Sub SetTextAlign(ByVal a As ContentAlignment)
            mLabel.TextAlign = a
            If a = ContentAlignment.MiddleCenter Then
                mButton.TextAlign = SipSimpleButton.SipButtonTextAlign.center
            ElseIf a = ContentAlignment.MiddleLeft Then
                mButton.TextAlign = SipSimpleButton.SipButtonTextAlign.left
            End If
        End Sub

        Public Sub SetActive(ByVal inIsActive As Boolean)
            ' Skipping an unchanged state avoids clearing and rebuilding the child controls.
            If inIsActive = mActive Then Return

            DoSetActive(inIsActive)
        End Sub

        ''' <summary>
        ''' Aktívvá tesz
        ''' </summary>
        Private Sub DoSetActive(ByVal inIsActive As Boolean)


            mActive = inIsActive

            Me.Controls.Clear()

            If mActive Then
                Me.Controls.Add(mActPanel)
                ' Adding the close button to a new parent moves it out of the old one, so one
                ' close button serves both looks.
                mActPanel.Controls.Add(mCloseButton)
                mActPanel.Controls.SetChildIndex(mCloseButton, 0)
                mCloseButton.FixedBackColor = Color.White
                mCloseButton.UseFixedBackColor = True
                Me.BackColor = Color.White
            Else
                Me.Controls.Add(mButton)
                If Not IsPlusButton Then
                    mButton.Controls.Add(mCloseButton)
                    mCloseButton.UseFixedBackColor = False
                End If
                Me.BackColor = Color.Transparent
            End If

            UpdateCloseButtonSize()
        End Sub


        Public Property Active() As Boolean
            Get
                Return mActive
            End Get
            Set(ByVal value As Boolean)
                SetActive(value)
                ' Activated is raised even when the state did not change or was set to False.
                RaiseEvent Activated(Me)
            End Set
        End Property

        Private Sub mButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mButton.Click
            RaiseEvent Activated(Me)
        End Sub


        Private Sub mLabel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles mLabel.Paint
            ' Only the left, top and right edges are drawn, with the right line at Width - 1 to
            ' stay inside the label; the bottom edge is left undrawn.
            e.Graphics.DrawLine(Pens.Gray, 0, 0, 0, mLabel.Height)
            e.Graphics.DrawLine(Pens.Gray, 0, 0, mLabel.Width, 0)
            e.Graphics.DrawLine(Pens.Gray, mLabel.Width - 1, 0, mLabel.Width - 1, mLabel.Height)
        End Sub

        Private Sub mButton_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles mButton.Resize, mLabel.Resize
            UpdateCloseButtonSize()
        End Sub

        Private Sub UpdateCloseButtonSize()

            If mActive Then
                ' For a tab 100 wide and 24 high: x = 100 - 17 - 1 = 82 and the height is 23.
                ' Inactive, relative to the 20-high button filling the width: x = 100 - 17 = 83
                ' and the height is 18.
                mCloseButton.Location = New Point(Me.Width - mCloseButton.Width - 1, 1)
                mCloseButton.Height = Me.Height - 1
            Else
                mCloseButton.Location = New Point(mButton.Width - mCloseButton.Width, 1)
                mCloseButton.Height = mButton.Height - 2

            End If
        End Sub

        Private Sub mCloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mCloseButton.Click
            RaiseEvent Closing(Me)
        End Sub

        ''' <summary>
        ''' Shadows Panel.Text and keeps the label and button captions equal, so both looks show the
        ''' same text; the getter reads the label.
        ''' </summary>
        Public Shadows Property Text() As String
            Get
                Return mLabel.Text
            End Get
            Set(ByVal value As String)
                mLabel.Text = value
                mButton.Text = value
            End Set
        End Property
    End Class

End Namespace
