' Builds the single-row info request for InSgtDetail with user id, password, segment id and a
' fixed procid of 1.
Imports IxsaLix.Data.XML

Public Class ServerSegmentDetailXML

    Public Function GetAllUsrInGrpXML(ByVal usrId As Long, ByVal usrPw As String, ByVal sgtId As Long) As String
        Dim x = New Manager
        x.AddTable("info")
        x.AddField("usrid")
        x.AddField("pw")
        x.AddField("sgtid")
        x.AddField("procid")

        x.AddNew()
        x.ValNum("usrid") = usrId
        x.ValStr("pw") = usrPw
        x.ValNum("sgtid") = sgtId
        x.ValNum("procid") = 1

        Return x.Source
    End Function

End Class
