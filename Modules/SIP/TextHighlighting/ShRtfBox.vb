Namespace SIP.TextHighlighting
''' <summary>
''' A rich text box that marks the words of the default scheme in its text while highlighting is
''' enabled. The marking is redone in idle time (PerformIdleShared) after the text or the scheme
''' changed.
''' </summary>
Public Class ShRtfBox
    Inherits RichTextBox

    Private Shared ReadOnly meBoxes As New List(Of ShRtfBox)

    Private meEnabled As Boolean = True
    Private meDone As Integer = -1
    Private meDirty As Boolean = True

    ''' <summary>
    ''' Turning it off removes the marks.
    ''' </summary>
    Public Overridable Property HighlightingEnabled As Boolean
        Get
            Return meEnabled
        End Get
        Set(ByVal value As Boolean)
            meEnabled = value
            meDirty = True
        End Set
    End Property

    Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
        MyBase.OnHandleCreated(e)
        SyncLock meBoxes
            meBoxes.Add(Me)
        End SyncLock
    End Sub

    Protected Overrides Sub OnHandleDestroyed(ByVal e As EventArgs)
        SyncLock meBoxes
            meBoxes.Remove(Me)
        End SyncLock
        MyBase.OnHandleDestroyed(e)
    End Sub

    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        MyBase.OnTextChanged(e)
        meDirty = True
    End Sub

    ''' <summary>
    ''' Marks anew, on their own threads, the boxes whose text, setting or scheme changed since they
    ''' were marked last. May be called from any thread.
    ''' </summary>
    Public Shared Sub PerformIdleShared()
        Dim boxes() As ShRtfBox
        SyncLock meBoxes
            boxes = meBoxes.ToArray()
        End SyncLock
        For Each b As ShRtfBox In boxes
            If (b.meDirty OrElse b.meDone <> Schema.Default.Version) AndAlso b.IsHandleCreated Then
                b.BeginInvoke(New MethodInvoker(AddressOf b.Mark))
            End If
        Next
    End Sub

    Private Sub Mark()
        Dim ver As Integer = Schema.Default.Version
        Dim selStart As Integer = SelectionStart, selLen As Integer = SelectionLength
        SelectAll()
        SelectionBackColor = BackColor
        If meEnabled Then
            Dim taken As New List(Of KeyValuePair(Of Integer, Integer))
            For Each g As SynonymGroup In Schema.Default.Groups
                For Each h In TextWCSearcher.Find(Text, g.Words)
                    If taken.Exists(Function(t) h.Key < t.Key + t.Value AndAlso t.Key < h.Key + h.Value) Then Continue For
                    taken.Add(h)
                    [Select](h.Key, h.Value)
                    SelectionBackColor = g.Color
                Next
            Next
        End If
        [Select](selStart, selLen)
        meDirty = False
        meDone = ver
    End Sub

End Class
End Namespace
