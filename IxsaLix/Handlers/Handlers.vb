Namespace Handlers
''' <summary>
''' Delegates for Control.Invoke / BeginInvoke calls with zero to four arguments.
''' </summary>
Public Delegate Sub NoParameterHandler()
Public Delegate Sub OneParameterHandler(ByVal p1 As Object)
Public Delegate Sub TwoParameterHandler(ByVal p1 As Object, ByVal p2 As Object)
Public Delegate Sub ThreeParameterHandler(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object)
Public Delegate Sub FourParameterHandler(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object, ByVal p4 As Object)
End Namespace
