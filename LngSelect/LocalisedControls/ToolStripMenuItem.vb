Imports IxsaLix

Namespace LocalisedControls
'''--------------------------------------------------------------------------
''' Project	 : LngSelect
''' Class	 : LocalisedControls.ToolStripMenuItem
''' 
''' -------------------------------------------------------------------------
''' <summary>
''' Wrapper for System.Windows.Forms.ToolStripMenuItem
''' </summary>
''' <remarks>
''' </remarks>
''' --------------------------------------------------------------------------
Public Class ToolStripMenuItem
    Inherits System.Windows.Forms.ToolStripMenuItem
    Implements ILocalisable

#Region "Member"
    ''' <summary>
    ''' Zero means the item has no language id. Text can only be set directly while the id is 0.
    ''' </summary>
    Protected m_lngId As Long
#End Region ' Member

#Region "Constructor"
    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub New()
        m_lngId = 0
    End Sub

    ''' <summary>
    ''' Constructor with a plain caption; it is kept because no language id is set yet.
    ''' </summary>
    Public Sub New(ByVal text As String)
        MyBase.New(text)
        m_lngId = 0
    End Sub
#End Region ' Constructor

#Region "Properties"
    ''' <summary>
    ''' Language-Id -> the Id of the Language-Database
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public Property LngId() As Long Implements ILocalisable.LngId
        Get
            Return m_lngId
        End Get
        Set(ByVal value As Long)
            m_lngId = value
            ' This writes MyBase.Text because the overridden Text setter ignores values once an id
            ' is set. A failed lookup leaves an empty caption.
            MyBase.Text = LocalisationDb.GetLng(m_lngId)
        End Set
    End Property

    ''' <summary>
    ''' Text
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Property Text() As String Implements ILocalisable.Text
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            ' Once LngId is non-zero, assignments are dropped, including the designer's own caption
            ' written after LngId.
            If m_lngId = 0 Then MyBase.Text = value
        End Set
    End Property
#End Region  'Properties
End Class
End Namespace
