Imports SIPC = IxsaLix
Imports IxsaLix

Namespace LocalisedControls
'''--------------------------------------------------------------------------
''' Project	 : LngSelect
''' Class	 : LocalisedControls.SipSimpleButton
''' 
''' -------------------------------------------------------------------------
''' <summary>
''' Wrapper for IxsaLix.Controls.SipSimpleButton
''' </summary>
''' <remarks>
''' </remarks>
''' --------------------------------------------------------------------------
Public Class SipSimpleButton
    Inherits SIPC.Controls.SipSimpleButton
    Implements ILocalisable

#Region "Member"
    ''' <summary>
    ''' Zero means no language id. While it is 0, both Text and ButtonText accept plain values.
    ''' </summary>
    Protected m_lngId As Long
#End Region ' Member

#Region "Constructor"
    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub New(ByVal s As String)
        ' If the base constructor assigns Text or ButtonText, the value is accepted because
        ' m_lngId is still 0 at that point.
        MyBase.New(s)
        m_lngId = 0
    End Sub

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub New()
        ' Unlike the other localised controls, neither constructor calls SetStandards, so the font
        ' comes from the base control.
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
            ' Only Text is set from the language id. ButtonText keeps its previous value, and
            ' later ButtonText assignments are ignored while an id is set.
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
            ' Uses the same guard as Text, so an id makes both properties read-only to callers.
            If m_lngId = 0 Then MyBase.ButtonText = value
        End Set
    End Property
#End Region  'Properties

End Class
End Namespace
