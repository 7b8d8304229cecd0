Imports SIPC = IxsaLix
Imports IxsaLix

Namespace LocalisedControls
'''--------------------------------------------------------------------------
''' Project	 : LngSelect
''' Class	 : LocalisedControls.SipToolStripButtonControl
''' 
''' -------------------------------------------------------------------------
''' <summary>
''' Wrapper for IxsaLix.Controls.SipToolStripButtonControl
''' </summary>
''' <remarks>
''' </remarks>
''' --------------------------------------------------------------------------

Public Class SipToolStripButtonControl
    Inherits SIPC.Controls.SipToolStripButtonControl
    Implements ILocalisable

#Region "Member"
    ''' <summary>
    ''' Zero means no language id. Text and ButtonText are writable only while it is 0.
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
        ' Applies the shared font before any caption is assigned.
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
            ' This writes the base Text so the guarded setter below does not swallow the looked-up
            ' text. ButtonText is not touched here.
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
            If m_lngId = 0 Then MyBase.Text = value
        End Set
    End Property

    Public Overrides Property ButtonText() As String
        Get
            Return MyBase.ButtonText
        End Get
        Set(value As String)
            ' While an id is set, ButtonText assignments are dropped as well. It keeps whatever
            ' value it had before the id was set.
            If m_lngId = 0 Then MyBase.ButtonText = value
        End Set
    End Property
#End Region  'Properties
End Class
End Namespace
