''' <summary>
''' Pairs one old family id with a Collection, created empty by the constructor, for new ids.
''' </summary>
Public Class TypeFamIdRescue
    Public oldFamId As Long
    Public newFamIdLst As Collection


    Sub New()
        newFamIdLst = New Collection
    End Sub
End Class
