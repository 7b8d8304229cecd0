Imports System.Reflection

''' <summary>
''' Helpers for any object.
''' </summary>
Public Class Objects

    ''' <summary>
    ''' A shallow copy: ICloneable's own Clone where there is one, else a member-wise copy of the
    ''' same type. Nothing gives Nothing.
    ''' </summary>
    Public Shared Function Clone(ByVal o As Object) As Object
        If o Is Nothing Then Return Nothing
        If TypeOf o Is ICloneable Then Return DirectCast(o, ICloneable).Clone()
        Return GetType(Object).GetMethod("MemberwiseClone", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(o, Nothing)
    End Function

End Class
