Namespace Controls
''' <summary>
''' A text column with its own colours: ForeColor, SelectionForeColor, ReadOnlyForeColor (used while
''' the column is read-only) and optionally bold text.
''' </summary>
Public Class SipRTFColumn
    Inherits DataGridViewColumn

    Private meForeColor As Color = Color.Empty
    Private meReadOnlyForeColor As Color = Color.Empty
    Private meWholeTextBold As Boolean = False

    Public Sub New()
        MyBase.New(New DataGridViewTextBoxCell)
    End Sub

    Public Property ForeColor() As Color
        Get
            Return meForeColor
        End Get
        Set(ByVal value As Color)
            meForeColor = value
            ApplyStyle()
        End Set
    End Property

    Public Property ReadOnlyForeColor() As Color
        Get
            Return meReadOnlyForeColor
        End Get
        Set(ByVal value As Color)
            meReadOnlyForeColor = value
            ApplyStyle()
        End Set
    End Property

    Public Property SelectionForeColor() As Color
        Get
            Return DefaultCellStyle.SelectionForeColor
        End Get
        Set(ByVal value As Color)
            DefaultCellStyle.SelectionForeColor = value
        End Set
    End Property

    Public Property WholeTextBold() As Boolean
        Get
            Return meWholeTextBold
        End Get
        Set(ByVal value As Boolean)
            meWholeTextBold = value
            ApplyStyle()
        End Set
    End Property

    Public Overrides Property [ReadOnly]() As Boolean
        Get
            Return MyBase.ReadOnly
        End Get
        Set(ByVal value As Boolean)
            MyBase.ReadOnly = value
            ApplyStyle()
        End Set
    End Property

    Protected Overrides Sub OnDataGridViewChanged()
        MyBase.OnDataGridViewChanged()
        ApplyStyle()
    End Sub

    ''' <summary>
    ''' The bold font is made from the grid's font, so it waits until the column is in a grid.
    ''' </summary>
    Private Sub ApplyStyle()
        DefaultCellStyle.ForeColor = If(MyBase.ReadOnly AndAlso Not meReadOnlyForeColor.IsEmpty, meReadOnlyForeColor, meForeColor)
        If Not DataGridView Is Nothing Then DefaultCellStyle.Font = If(meWholeTextBold, New Font(DataGridView.Font, FontStyle.Bold), Nothing)
    End Sub

End Class
End Namespace
