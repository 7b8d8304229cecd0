''' <summary>
''' A document comment status: its id, its rank value (the family shows the highest) and the colour
''' of its icon.
''' </summary>
Public Class DocCmtStatus

    Private meId As Integer
    Private meValue As Long
    Private meColor As Color
    Private meIcon As Image

    Public Sub New(ByVal id As Integer, ByVal name As String, ByVal value As Long, ByVal color As Color)
        meId = id
        meValue = value
        meColor = color
    End Sub

    Public ReadOnly Property Id() As Integer
        Get
            Return meId
        End Get
    End Property

    Public ReadOnly Property Value() As Long
        Get
            Return meValue
        End Get
    End Property

    ''' <summary>
    ''' A dot in the status colour, drawn on first use. A status without a positive id (such as the
    ''' -99 "none" status) has no icon.
    ''' </summary>
    Public ReadOnly Property Icon() As Image
        Get
            If meIcon Is Nothing AndAlso meId > 0 Then
                Dim bmp As New Bitmap(16, 16)
                Using g As Graphics = Graphics.FromImage(bmp), b As New SolidBrush(meColor)
                    g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                    g.FillEllipse(b, 2, 2, 12, 12)
                End Using
                meIcon = bmp
            End If
            Return meIcon
        End Get
    End Property

    Public ReadOnly Property IconOK() As Boolean
        Get
            Return Icon IsNot Nothing
        End Get
    End Property

End Class
