''' <summary>
''' Choice button of the result set combination dialog (FormCompareResultSet). Besides a click,
''' Enter or Space on the focused button makes the choice, so the dialog also works from the
''' keyboard; its buttons show the focus.
''' </summary>
Public Class ResultSetSelectButton
    Inherits LngSelect.LocalisedControls.SipSimpleButton

    Protected Overrides Sub OnKeyUp(ByVal e As KeyEventArgs)
        MyBase.OnKeyUp(e)
        If e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Space Then OnClick(EventArgs.Empty)
    End Sub
End Class
