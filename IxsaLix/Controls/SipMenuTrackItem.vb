Namespace Controls
''' <summary>
''' A menu item holding a track bar from 0 to MaxValue with the current value beside it. Value may
''' lie above MaxValue; the bar then stands at its end.
''' </summary>
Public Class SipMenuTrackItem
    Inherits ToolStripControlHost

    Public Event ValueChanged(ByVal sender As Object, ByVal newVal As Long)

    Private WithEvents meBar As New TrackBar With {.TickStyle = TickStyle.None, .Dock = DockStyle.Fill, .AutoSize = False}
    Private meLabel As New Label With {.Dock = DockStyle.Right, .Width = 60, .TextAlign = ContentAlignment.MiddleRight}
    Private meValue As Long = 0
    Private meShowCheck As Boolean = True

    Public Sub New()
        MyBase.New(New Panel With {.Height = 24, .Width = 180})
        Control.Controls.Add(meBar)
        Control.Controls.Add(meLabel)
        meLabel.Text = "0"
    End Sub

    Public Property MaxValue() As Long
        Get
            Return meBar.Maximum
        End Get
        Set(ByVal value As Long)
            meBar.Maximum = CInt(Math.Min(value, Integer.MaxValue))
            meBar.LargeChange = Math.Max(1, meBar.Maximum \ 10)
            SetBar()
        End Set
    End Property

    ''' <summary>
    ''' A change raises ValueChanged, also when set from code.
    ''' </summary>
    Public Property Value() As Long
        Get
            Return meValue
        End Get
        Set(ByVal value As Long)
            If meValue = value Then Exit Property
            meValue = value
            meLabel.Text = value.ToString
            SetBar()
            RaiseEvent ValueChanged(Me, value)
        End Set
    End Property

    ''' <summary>
    ''' True indents the bar past the menu's check margin, in line with the item texts.
    ''' </summary>
    Public Property ShowCheck() As Boolean
        Get
            Return meShowCheck
        End Get
        Set(ByVal value As Boolean)
            meShowCheck = value
            Margin = New Padding(If(value, 24, 0), 1, 0, 1)
        End Set
    End Property

    Private Sub SetBar()
        meBar.Value = CInt(Math.Max(meBar.Minimum, Math.Min(meValue, meBar.Maximum)))
    End Sub

    Private Sub meBar_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles meBar.Scroll
        Value = meBar.Value
    End Sub

End Class
End Namespace
