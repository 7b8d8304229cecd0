''' <summary>
''' Patent number box of the main window. While it is empty and has no focus it shows the grey
''' hint Glob(2424), which the search button ignores; entering the box clears the hint.
''' </summary>
Public Class PatNoTextBox
    Inherits IxsaLix.Controls.SipFlatTextBox

    Private meHintShown As Boolean = False

    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        If Not ContainsFocus Then ShowHint()
    End Sub

    Protected Overrides Sub OnEnter(ByVal e As EventArgs)
        If meHintShown Then
            meHintShown = False
            Text = ""
            SelectionColor = SystemColors.WindowText
        End If
        MyBase.OnEnter(e)
    End Sub

    Protected Overrides Sub OnLeave(ByVal e As EventArgs)
        MyBase.OnLeave(e)
        If Text.Trim.Length = 0 Then ShowHint()
    End Sub

    Private Sub ShowHint()
        Text = Glob(2424)
        SelectionStart = 0
        SelectionLength = Text.Length
        SelectionColor = Color.Gray
        SelectionLength = 0
        meHintShown = True
    End Sub
End Class
