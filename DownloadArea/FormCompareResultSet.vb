' Shows a dialog of five image buttons and records which one was pressed as a ResultOp value in
' Op. Each click handler stores its value and closes the form, and Op is reset to none every time
' the form becomes visible, so a caller reads Op after the modal show returns. Resizing any button
' rescales its image from a cached copy of the first image it had.
Imports LngSelect

Imports IxsaLix
Public Class FormCompareResultSet

    ''' <summary>
    ''' Each member has its own bit value, but the shown code only ever stores a single member in
    ''' Op, never a combination.
    ''' </summary>
    Public Enum ResultOp
        [or] = 1
        [and] = 2
        not1 = 4
        not2 = 8
        [open] = 16
        none = 1024
    End Enum


    ''' <summary>
    ''' Stays none when the dialog is closed without pressing one of the five buttons, because only
    ''' those handlers assign a different value.
    ''' </summary>
    Public Op As ResultOp = ResultOp.none

    ''' <summary>
    ''' Keyed by button and filled once per button, so every rescale starts from the first image
    ''' rather than an already shrunken thumbnail.
    ''' </summary>
    Private ReadOnly mOriginalImages As New System.Collections.Generic.Dictionary(Of LngSelect.LocalisedControls.SipSimpleButton, System.Drawing.Image)

    Private Sub FormCompareResultSet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub btnOR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOR.Click
        Me.Hide(ResultOp.or)
    End Sub

    Private Sub btnAND_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAND.Click
        Me.Hide(ResultOp.and)
    End Sub

    Private Sub btnNOT1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNOT1.Click
        Me.Hide(ResultOp.not1)
    End Sub

    Private Sub btnNOT2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNOT2.Click
        Me.Hide(ResultOp.not2)
    End Sub

    Private Sub btnOPEN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOPEN.Click
        Me.Hide(ResultOp.open)
    End Sub

    Private Sub btnOPEN_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOPEN.SizeChanged
        SetImage(btnOPEN)
    End Sub
    Private Sub btnAND_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAND.SizeChanged
        SetImage(btnAND)
    End Sub
    Private Sub btnNOT1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNOT1.SizeChanged
        SetImage(btnNOT1)
    End Sub
    Private Sub btnNOT2_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNOT2.SizeChanged
        SetImage(btnNOT2)
    End Sub
    Private Sub btnOR_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOR.SizeChanged
        SetImage(btnOR)
    End Sub


    Private Sub SetImage(ByVal inButton As LngSelect.LocalisedControls.SipSimpleButton)
        ' Buttons without an image are skipped and get no cache entry.
        If Not inButton.Image Is Nothing Then
            If Not mOriginalImages.ContainsKey(inButton) Then mOriginalImages(inButton) = inButton.Image
            ' The thumbnail takes the button's exact size without keeping the aspect ratio, so a
            ' 64x64 original on a 40x30 button becomes a 40x30 image.
            inButton.Image = mOriginalImages(inButton).GetThumbnailImage(inButton.Width, inButton.Height, Nothing, IntPtr.Zero)
        End If
    End Sub

    ''' <summary>
    ''' Stores the choice before closing, so it is already set when a modal show returns to the
    ''' caller. (Mono enables the owner again only when a modal dialog closes, not when it hides.)
    ''' </summary>
    Private Sub Hide(ByVal inOp As ResultOp)
        Op = inOp
        Close()
    End Sub

    Private Sub FormCompareResultSet_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then
            ' Clears the choice from an earlier showing when the same form instance is shown
            ' again.
            Op = ResultOp.none
        End If
    End Sub
End Class
