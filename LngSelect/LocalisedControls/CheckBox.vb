Imports IxsaLix

Namespace LocalisedControls
'''--------------------------------------------------------------------------
''' Project	 : LngSelect
''' Class	 : LocalisedControls.CheckBox
''' 
''' -------------------------------------------------------------------------
''' <summary>
''' Wrapper from System.Windows.Forms.CheckBox
''' </summary>
''' <remarks>
''' </remarks>
''' --------------------------------------------------------------------------
Public Class CheckBox
    Inherits System.Windows.Forms.CheckBox
    Implements ILocalisable

#Region "Member"
    ''' <summary>
    ''' Zero means the check box has no language id. Text is writable only while the id is 0.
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
            ' This bypasses the guarded Text setter so the looked-up text always lands. A failed
            ' lookup gives an empty caption.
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
            ' With a language id set, any later Text assignment is ignored. Assigning Text before
            ' LngId is harmless, because the lookup overwrites it.
            If m_lngId = 0 Then MyBase.Text = value
        End Set
    End Property
#End Region  'Properties
End Class
End Namespace
