Namespace DocDataDownload
''' <summary>
''' The public segments that hold the document's family.
''' </summary>
Public Class SegmentValue

    Private meSgtList As New List(Of Long)

    Public Sub New(ByVal sgtIds As IEnumerable(Of Long))
        meSgtList.AddRange(sgtIds)
    End Sub

    Public ReadOnly Property SgtList As List(Of Long)
        Get
            Return meSgtList
        End Get
    End Property

End Class
End Namespace
