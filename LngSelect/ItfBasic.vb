' Owns one LanguageList per instance and serves texts by numeric id from it; subclasses reach the
' list through lngList.
Imports IxsaLix

Public Class ItfBasic

#Region "Member"
    Protected lngList As LanguageList
#End Region ' Member

#Region "Constructor"
    Public Sub New()
        lngList = New LanguageList
    End Sub
#End Region ' Constructor

#Region "GetTxt"
    Public Overridable Function GetTxt(ByVal id As Long) As String
        Return lngList(id)
    End Function
#End Region ' GetTxt

End Class
