' Builds a list row whose sub-text area holds a strip of five small buttons below the text
' control, and turns their clicks into one ButtonClick event carrying the row and a number from 1
' to 5. OnCreateSubTextControl lays out the strip through AddButton and AddSep. SetButtonsVisible
' may be called before or after that, since the wanted visibility is kept in mButtonsVisible and
' applied when the strip is built. SetRepaintEnabled and RefreshButtons pass the same call on to
' all five buttons.
Imports LngSelect.LocalisedControls

Public Class SearchHistoryRow
    Inherits IxsaLix.Controls.SipViewRow

    ''' <summary>
    ''' type is 1 for show result, 2 open, 3 comment, 4 compare, 5 remove; handlers tell the buttons
    ''' apart only by this number.
    ''' </summary>
    Public Event ButtonClick(ByVal r As SearchHistoryRow, ByVal type As Integer)

    Private pnlButtons As New Panel

    WithEvents btnShowResult As New SipSimpleButton
    WithEvents btnOpen As New SipSimpleButton
    WithEvents btnComment As New SipSimpleButton
    WithEvents btnCompare As New SipSimpleButton
    WithEvents btnRemove As New SipSimpleButton

    ''' <summary>
    ''' Holds the requested strip visibility, so a SetButtonsVisible call made before
    ''' OnCreateSubTextControl still takes effect there.
    ''' </summary>
    Private mButtonsVisible As Boolean = False

    Protected Overrides Sub OnCreateSubTextControl()
        Dim l As Label = New Label
        Dim b As Button = New Button

        meSubTextControl.Dock = DockStyle.Fill

        ' The strip is a fixed 17-pixel band docked to the bottom of the sub-text panel.
        pnlButtons.Height = 17
        pnlButtons.Dock = DockStyle.Bottom
        pnlButtons.Visible = mButtonsVisible

        ' Each button is separated from the next by a 7-pixel spacer panel; all dock Left, so the
        ' order of these calls sets their order in the strip.
        AddButton(btnRemove, MeGlob.Glob(106), MeGlob.Glob(106), 90, My.Resources.close_inactive)
        AddSep(7)
        AddButton(btnCompare, MeGlob.Glob(57), MeGlob.Glob(2570), 140, My.Resources.compare)
        AddSep(7)
        AddButton(btnComment, MeGlob.Glob(1164), MeGlob.Glob(1164), 120, My.Resources.Edit_16)
        AddSep(7)
        AddButton(btnOpen, MeGlob.Glob(13), MeGlob.Glob(2568), 85, My.Resources.openSearch)
        AddSep(7)
        AddButton(btnShowResult, MeGlob.Glob(332), MeGlob.Glob(2567), 85, My.Resources.set_2)

        meSubTextPanel.Controls.Add(pnlButtons)

        meSubTextPanel.Controls.Add(meSubTextControl)

        SetSubTextColor(Color.Blue)
        SetSubTextScrollBars(RichTextBoxScrollBars.None)

    End Sub

    ''' <summary>
    ''' With picOnly the button shows only its image, aligned right; otherwise it shows the image on
    ''' the left plus text t. The tooltip tt and width w are set either way.
    ''' </summary>
    Private Sub AddButton(ByVal b As SipSimpleButton, t As String, tt As String, w As Integer, img As Image, Optional ByVal picOnly As Boolean = False)
        If (picOnly) Then
            b.Image = img
            b.ImageAlign = SipSimpleButton.SipButtonImageAlign.MiddleRight
        Else
            b.Image = img
            b.ImageAlign = SipSimpleButton.SipButtonImageAlign.MiddleLeft
            b.Text = t
        End If
        b.ToolTip = tt
        b.Dock = DockStyle.Left
        b.Width = w
        ' Keeps the button's font family but forces an 8-point size.
        b.Font = New System.Drawing.Font(b.Font.FontFamily, 8)
        pnlButtons.Controls.Add(b)
    End Sub

    Private Sub AddSep(ByVal w As Integer)
        Dim p As Panel = New Panel
        p.Dock = DockStyle.Left
        p.Width = w
        pnlButtons.Controls.Add(p)
    End Sub

    Public Sub SetButtonsVisible(ByVal isVisible As Boolean)
        mButtonsVisible = isVisible
        If (Not pnlButtons Is Nothing) Then
            pnlButtons.Visible = isVisible
        End If
    End Sub

    ''' <summary>
    ''' One handler serves all five buttons; the sender's identity picks the number raised, and a
    ''' sender matching none of them raises nothing.
    ''' </summary>
    Private Sub btnShowResult_Click(sender As Object, e As EventArgs) Handles btnOpen.Click, btnComment.Click, btnCompare.Click, btnRemove.Click, btnShowResult.Click
        If (sender Is btnShowResult) Then
            RaiseEvent ButtonClick(Me, 1)
        ElseIf (sender Is btnOpen) Then
            RaiseEvent ButtonClick(Me, 2)
        ElseIf (sender Is btnComment) Then
            RaiseEvent ButtonClick(Me, 3)
        ElseIf (sender Is btnCompare) Then
            RaiseEvent ButtonClick(Me, 4)
        ElseIf (sender Is btnRemove) Then
            RaiseEvent ButtonClick(Me, 5)
        End If
    End Sub


    ''' <summary>
    ''' Forwarded to each button, so callers can pause or resume repainting of the whole strip at
    ''' once.
    ''' </summary>
    Public Sub SetRepaintEnabled(isEnabled As Boolean)
        btnShowResult.SetRepaintEnabled(isEnabled)
        btnOpen.SetRepaintEnabled(isEnabled)
        btnComment.SetRepaintEnabled(isEnabled)
        btnCompare.SetRepaintEnabled(isEnabled)
        btnRemove.SetRepaintEnabled(isEnabled)

    End Sub

    Public Sub RefreshButtons()
        btnShowResult.Refresh()
        btnOpen.Refresh()
        btnComment.Refresh()
        btnCompare.Refresh()
        btnRemove.Refresh()
    End Sub

End Class
