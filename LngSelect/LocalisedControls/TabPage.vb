Imports IxsaLix

Namespace LocalisedControls
'''--------------------------------------------------------------------------
''' Project	 : LngSelect
''' Class	 : LocalisedControls.TabPage
''' 
''' -------------------------------------------------------------------------
''' <summary>
''' Wrapper for System.Windows.Forms.TabPage
''' </summary>
''' <remarks>
''' </remarks>
''' --------------------------------------------------------------------------
Public Class TabPage
    Inherits System.Windows.Forms.TabPage
    Implements ILocalisable

#Region "Member"
    ''' <summary>
    ''' Zero means the tab page has no language id. Text can only be set directly while the id is 0.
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
        LocalisedControl.SetStandards(Me)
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
            ' The tab caption comes from LngId; the designer's caption written after it is dropped.
            If m_lngId = 0 Then MyBase.Text = value
        End Set
    End Property
#End Region  'Properties
End Class
End Namespace
