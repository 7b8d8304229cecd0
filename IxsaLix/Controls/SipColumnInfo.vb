' Holds the display settings of one column: its position index, header text, width, minimum width
' and two resize flags. Each longer constructor sets one more field than the last, in the same
' order, and leaves the rest at their defaults.
Namespace Controls
Public Class SipColumnInfo

    ''' <summary>
    ''' Declared Long, but every constructor takes an Integer index and widens it.
    ''' </summary>
    Public Index As Long = 0
    Public Text As String = ""
    Public DynamicResize As Boolean = False
    ''' <summary>
    ''' Defaults to True, and only the six-argument constructor can set it to False.
    ''' </summary>
    Public Resizable As Boolean = True
    ''' <summary>
    ''' Used as is by the two-argument constructor. Width is stored exactly as passed and is not
    ''' compared with MinWidth.
    ''' </summary>
    Public Width As Integer = 50
    Public MinWidth As Integer = 0

    Public Sub New(ByVal inIndex As Integer, ByVal inText As String)
        Index = inIndex
        Text = inText
    End Sub
    Public Sub New(ByVal inIndex As Integer, ByVal inText As String, ByVal inWidth As Integer)
        Index = inIndex
        Text = inText
        Width = inWidth
    End Sub
    Public Sub New(ByVal inIndex As Integer, ByVal inText As String, ByVal inWidth As Integer, ByVal inDynamicResize As Boolean)
        Index = inIndex
        Text = inText
        Width = inWidth
        DynamicResize = inDynamicResize
    End Sub
    Public Sub New(ByVal inIndex As Integer, ByVal inText As String, ByVal inWidth As Integer, ByVal inDynamicResize As Boolean, ByVal inMinWidth As Integer)
        Index = inIndex
        Text = inText
        Width = inWidth
        DynamicResize = inDynamicResize
        MinWidth = inMinWidth
    End Sub
    Public Sub New(ByVal inIndex As Integer, ByVal inText As String, ByVal inWidth As Integer, ByVal inDynamicResize As Boolean, ByVal inMinWidth As Integer, ByVal inResizable As Boolean)
        Index = inIndex
        Text = inText
        Width = inWidth
        DynamicResize = inDynamicResize
        MinWidth = inMinWidth
        Resizable = inResizable
    End Sub
End Class
End Namespace
