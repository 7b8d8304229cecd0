' A tree node that holds plain public state for one search or criterion, with result text kept as
' a property and the Type field telling which kind the node is.
Imports IxsaLix.Types

Public Class SearchTreeNode
    Inherits IxsaLix.Controls.SipTreeNode

    Public SearchObject As Search.Object


    Public NodeText As String = ""
    Public ServerTab As Long = 0
    Public [Operator] As String = ""
    Public ResultCount As Long = 0
    Public Position As Long = 0
    Public SearchFieldPos As Long = 0
    Public SearchSuccessed As Boolean = False
    Public IsTopLevelCriteria As Boolean = False
    Public IsTopLevelNode As Boolean = False
    Public TextSearchWords As String = ""
    ''' <summary>
    ''' Zero matches neither enum member, so a new node is neither Search nor Criteria until Type is
    ''' set.
    ''' </summary>
    Public Type As NodeType = CType(0, NodeType)

    Private meSearchResult As String = ""
    Public Property SearchResult() As String
        Get
            Return meSearchResult
        End Get
        Set(ByVal Value As String)
            ' Null is stored as an empty string, so Get never returns Nothing.
            If String.IsNullOrEmpty(Value) Then
                meSearchResult = ""
            Else
                meSearchResult = Value
            End If
        End Set
    End Property

    Enum NodeType
        Search = 1
        Criteria = 2
    End Enum

End Class
