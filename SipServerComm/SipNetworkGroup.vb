' Loads network groups and their member user ids for one user with a single InGetAdminInfo
' request, holding them in NetworkGroupList and NetworkGroup. Rows of "inusrgrp" create groups
' keyed by usrGrpId, and rows of "inUsrGrpRel" then add users to groups created in that first
' pass. An invalid reply gives an empty list.
Imports IxsaLix
Imports IxsaLix.Types
Imports IxsaLix.Data.XML
Imports System.Collections.Generic

Public Class SipNetworkGroup

    Private meSimpleItf As SimpleInterface = Nothing

    Public Sub New(ByVal inSimpleItf As SimpleInterface)
        meSimpleItf = inSimpleItf
    End Sub

    Public Function GetGroupList(ByVal usrId As Long) As NetworkGroupList
        Dim xml = CreateReqXML(usrId)
        Dim res = meSimpleItf.GetServerResponse(ServerObject.Type.InGetAdminInfo, xml)
        Return CreateNetworkGroupFromXML(res)
    End Function

    Private Function CreateNetworkGroupFromXML(ByVal xml As String) As NetworkGroupList
        Dim res = New NetworkGroupList
        Dim x = New Manager(xml)
        If (x.IsValid) Then
            If (x.SetTable("inusrgrp")) Then
                While Not x.EOF
                    ' Dictionary.Add throws ArgumentException if the same usrGrpId appears twice
                    ' in inusrgrp.
                    res.Add(x.ValNum("usrGrpId"), New NetworkGroup(x.ValNum("usrGrpId"), x.ValStr("grpTerm")))
                    x.MoveNext()
                End While
            End If
            ' Relations naming a group not read above are skipped, and a user id repeated within
            ' one group is added once.
            If (x.SetTable("inUsrGrpRel")) Then
                While Not x.EOF
                    Dim usrGrpId As Long = x.ValNum("usrGrpId")
                    If (res.ContainsKey(usrGrpId)) Then
                        If Not res.Item(usrGrpId).UserList.ContainsKey(x.ValNum("usrId")) Then
                            ' The reply gives only the user id here, so each member is created
                            ' with an empty name.
                            res.Item(usrGrpId).UserList.Add(x.ValNum("usrId"), New IxsaLix.Types.User(x.ValNum("usrId"), ""))
                        End If
                    End If
                    x.MoveNext()
                End While
            End If
        End If
        Return res
    End Function

    Private Function CreateReqXML(ByVal usrId As Long) As String
        Dim x = New Manager
        x.AddTable("info")
        x.AddField("usrid")
        x.AddNew()
        x.ValNum("usrid") = usrId
        Return x.Source
    End Function

End Class

''' <summary>
''' Groups keyed by their id, the same value stored in each NetworkGroup's Id.
''' </summary>
Public Class NetworkGroupList
    Inherits Dictionary(Of Long, NetworkGroup)
End Class

Public Class NetworkGroup
    Public Id As Long = 0
    Public Name As String = ""
    ''' <summary>
    ''' Members keyed by user id.
    ''' </summary>
    Public UserList As New Dictionary(Of Long, IxsaLix.Types.User)

    Public Sub New()
    End Sub

    Public Sub New(ByVal inId As Long, ByVal inName As String)
        Id = inId
        Name = inName
    End Sub
End Class
