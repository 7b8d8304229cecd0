''' <summary>
''' Where the WCF client sends the processes it may route elsewhere. The numbers match the first
''' character of the intern server option ("2 host", "3 file"); 1 is the WCF client's "none".
''' </summary>
Public Enum InternServerType
    NONE = 1
    SIP_USER_SERVER = 2
    LOCAL_SERVER = 3
End Enum
