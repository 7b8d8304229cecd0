Imports IxsaLix

Namespace LocalisedControls
'''--------------------------------------------------------------------------
''' Project	 : LngSelect
''' Class	 : LocalisedControls.GroupBox
''' 
''' -------------------------------------------------------------------------
''' <summary>
''' Wrapper for System.Windows.Forms.GroupBox
''' </summary>
''' <remarks>
''' </remarks>
''' --------------------------------------------------------------------------
Public Class GroupBox
    Inherits System.Windows.Forms.GroupBox
    Implements ILocalisable

#Region "Member"
    ''' <summary>
    ''' Zero means the group box has no language id. Only then can its caption be set through Text.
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
            ' This must go through MyBase.Text, since the Text override below would discard the
            ' value once m_lngId is non-zero. Lookup errors give an empty caption.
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
            ' This guard keeps the localised caption from being replaced by later plain-text
            ' assignments, such as those from designer code. To change the caption, change LngId
            ' instead.
            If m_lngId = 0 Then
                MyBase.Text = value
            End If
        End Set
    End Property
#End Region  'Properties
End Class
End Namespace
