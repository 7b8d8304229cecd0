Imports IxsaLix

Namespace LocalisedControls
'''--------------------------------------------------------------------------
''' Project	 : LngSelect
''' Class	 : LocalisedControls.Label
''' 
''' -------------------------------------------------------------------------
''' <summary>
''' Wrapper for System.Windows.Forms.Label
''' </summary>
''' <remarks>
''' </remarks>
''' --------------------------------------------------------------------------
Public Class Label
    Inherits System.Windows.Forms.Label
    Implements ILocalisable

#Region "Member"
    ''' <summary>
    ''' Zero means the label has no language id. Text assignments are honoured only in that state.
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
        LocalisedControl.Setstandards(Me)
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
            ' This writes straight to the base Text so the guard below does not block it.
            ' LocalisationDb returns an empty string on failure.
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
            ' After LngId is set, Text is effectively read-only. Assignment order decides which
            ' caption wins: a Text set after LngId never applies.
            If m_lngId = 0 Then MyBase.Text = value
        End Set
    End Property
#End Region  'Properties
End Class
End Namespace
