''' <summary>
''' Builds a clickable start-page row: a 22-pixel panel docked to the top, holding a fill-docked
''' label one point larger than textSize and, when showHelp is set, a 22-pixel "?" button docked
''' right. The shorter constructors chain with showHelp True and textSize 10. Clicks on the label
''' and the button are re-raised as LinkClicked and HelpClicked with the panel as sender, so
''' handlers read LinkKey to tell rows apart. SipStartPageHeader is a 35-pixel bold Verdana label
''' docked to the top that heads a group of such rows.
''' </summary>
Public Class SipStartPageLink
    Inherits System.Windows.Forms.Panel
    Sub New(ByVal inText As String, ByVal inLinkKey As String)
        Me.New(inText, inLinkKey, True)
    End Sub
    Sub New(ByVal inText As String, ByVal inLinkKey As String, ByVal showHelp As Boolean)
        Me.New(inText, inLinkKey, showHelp, 10)
    End Sub
    Sub New(ByVal inText As String, ByVal inLinkKey As String, ByVal showHelp As Boolean, ByVal textSize As Integer)

        meLinkKey = inLinkKey

        btnContent.TextAlign = ContentAlignment.BottomLeft
        btnContent.Font = New Font("Verdana", CSng(textSize + 1), FontStyle.Bold)
        btnContent.ForeColor = Color.FromArgb(255, 57, 170, 90)
        btnContent.Dock = DockStyle.Fill
        btnContent.Cursor = Cursors.Hand
        btnContent.Text = inText
        btnContent.Width = 290

        btnHelp.Font = New Font("Verdana", CSng(textSize), FontStyle.Bold)
        btnHelp.ForeColor = Color.FromArgb(255, 57, 170, 90)
        btnHelp.Dock = DockStyle.Right
        btnHelp.Text = "?"
        btnHelp.Width = 22
        btnHelp.ColorStyle = IxsaLix.Controls.Constants.Colors.ColorStyle.Accent

        Me.Dock = DockStyle.Top
        Me.Height = 22

        Me.Controls.Add(btnContent)
        If showHelp Then
            Me.Controls.Add(btnHelp)
        End If
    End Sub

    Event HelpClicked(ByVal sender As SipStartPageLink)
    Event LinkClicked(ByVal sender As SipStartPageLink)

    WithEvents btnContent As New System.Windows.Forms.Label
    WithEvents btnHelp As New IxsaLix.Controls.SipSimpleButton


#Region "properties"
    Private meLinkKey As String = ""
    ReadOnly Property LinkKey As String
        Get
            Return (meLinkKey)
        End Get
    End Property

#End Region

#Region "dialogFunctions"

    Private Sub lblHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        RaiseEvent HelpClicked(Me)
    End Sub

    Private Sub lblContent_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnContent.Click
        RaiseEvent LinkClicked(Me)
    End Sub
#End Region


End Class

Public Class SipStartPageHeader
    Inherits Label

    Sub New(ByVal inText As String)
        Me.Text = inText
        Me.AutoSize = False
        Me.Dock = DockStyle.Top
        Me.Height = 35

        Me.Font = New Font("Verdana", CSng(10), FontStyle.Bold)

    End Sub
End Class
