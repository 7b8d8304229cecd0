Imports System.ServiceModel

''' <summary>
''' Service contract of the patent server: one operation takes the object name, the process number
''' and the request string, and gives back the answer string and the return id (0 for success).
''' </summary>
<ServiceContract(Namespace:="http://sipserver.local/MsgComp")>
Public Interface Itf

    <OperationContract()>
    Function ExecuteRequest(objName As String, procNo As Long, inXml As String, firstReq As Boolean, ByRef retId As Long) As String

End Interface
