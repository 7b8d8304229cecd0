' Holds this form's state flags and button counters, creates two helper objects bound to the form
' that can raise events, and builds and releases the form's designer components.
Imports QuickXml
Imports System.ComponentModel

Imports UserObject
Imports TopApplicants
Imports TopIpcClasses
Imports DocDataDownload
Imports SipImageDownload
Imports SearchArea
Imports SipServerTree
Imports SipServerComm


Partial Public Class FormMainOverView
    Inherits IxsaLix.Forms.SipSimpleForm


    Public lclSearchActive As Boolean = False
    Public citationWithFam As Boolean = False

    Private actSelectionButton As Integer = 1
    Private actSearchMoreButton As Integer = 1


    Private noSHEntrySelect As Boolean = False
    Private doUpload As Boolean = False
    Private showCitationForm As Boolean = False
    Private isOk As Boolean = False
    Private noViewCheckClick As Boolean = False

    Private doCheckPatLstButton As Boolean = False

    'Timer für Play-Button bei Bildern
    Private playInterval As Integer = 3000

    ''' <summary>
    ''' Field initializers run right after MyBase.New and therefore before InitializeComponent, so
    ''' both helpers already exist when the designer controls are created.
    ''' </summary>
    Private WithEvents topIpc As New TopIpcClasses.Itf(Me)
    Private WithEvents topApp As New TopApplicants.Itf(Me)

    Private initDone As Boolean = False 'so that the eventhandler for Monitors and Layout resizes are not called too Early
    Private guiInitDone As Boolean = False

    Private meMayClose As Boolean = True
    Private mPortableClosed As Boolean = False

#Region "Disposable Designer pattern Region"
    Public Sub New()
        MyBase.New()


        Me.InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Child components are released only on an explicit Dispose call, not when disposing
            ' is False during finalization.
            If disposing AndAlso Not (Me.components Is Nothing) Then
                Me.components.Dispose()
            End If
        Finally
            ' Finally makes sure the base form still releases its resources even if disposing the
            ' components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

#End Region

End Class 'End of Class
