Imports IxsaLix

Namespace LocalisedControls
'''--------------------------------------------------------------------------
''' Project	 : LngSelect
''' Class	 : LocalisedControls.RadioButton
''' 
''' -------------------------------------------------------------------------
''' <summary>
''' Wrapper for System.Windows.Forms.RadioButton
''' </summary>
''' <remarks>
''' </remarks>
''' --------------------------------------------------------------------------
Public Class RadioButton
    Inherits System.Windows.Forms.RadioButton
    Implements ILocalisable

#Region "Member"
    ''' <summary>
    ''' Zero means the radio button has no language id. While it is 0, Text behaves like the base
    ''' control's Text.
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
            ' The base Text is set directly because the overridden setter rejects values when an
            ' id is present. A failed lookup yields an empty caption.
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
            ' The localised caption can only be replaced by setting a new LngId. Plain Text values
            ' are dropped while the id is non-zero.
            If m_lngId = 0 Then MyBase.Text = value
        End Set
    End Property
#End Region  'Properties
End Class
End Namespace
