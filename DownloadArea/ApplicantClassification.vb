' Opens an overview through a late-bound COM object that is created on first use and discarded
' after any failure, so the next call creates it again.
Imports System
Public Class ApplicantClassification

    Private Shared meAppClsObj As Object = Nothing
    Public Shared Sub Show()
        Try
            cg.OpenOverView(False, MeGlob.Glob.InavOpenPath)
        Catch ex As Exception
            meAppClsObj = Nothing
        End Try
    End Sub

    Private Shared ReadOnly Property cg() As Object
        Get
            If meAppClsObj Is Nothing Then
                meAppClsObj = CreateObject("SrchAppCls.Interface")
            End If
            cg = meAppClsObj
        End Get
    End Property
End Class
