' Fetches a segment's users, their alert settings, the network filters and the segment's default
' filter with one InSgtDetail request built by ServerSegmentDetailXML. The "usr" table creates
' users, "selusr" marks which of them are active and whether email is on, "fltnet" fills
' filterLst, and "sgt" sets actFilterId. With invalid XML the result is an empty array and both
' ByRef arguments keep the caller's values.
Imports IxsaLix
Imports IxsaLix.Types
Imports IxsaLix.Data.XML
Imports System.Collections.Generic

Public Class ServerSegmentDetail

    Private meSimpleItf As SimpleInterface = Nothing

    Public Sub New(ByVal inSimpleItf As SimpleInterface)
        meSimpleItf = inSimpleItf
    End Sub


    ''' <summary>
    ''' filterLst and actFilterId are outputs. A passed-in filterLst is appended to, not cleared, so
    ''' Hashtable.Add throws ArgumentException when a key is already present, including -1 when the
    ''' same table is passed twice.
    ''' </summary>
    Public Function GetAllUsrAndFilter(ByVal usrId As Long, ByVal usrPw As String, ByVal sgtId As Long, ByRef filterLst As Hashtable, ByRef actFilterId As Long) As User()
        Dim usrDtlXML As New ServerSegmentDetailXML
        Dim tmp = meSimpleItf.GetServerResponse(ServerObject.Type.InSgtDetail, usrDtlXML.GetAllUsrInGrpXML(usrId, usrPw, sgtId))

        Dim usrLst = New List(Of User)
        Dim x = New Manager(tmp)


        If (x.IsValid) Then
            If (x.SetTable("usr")) Then
                While Not x.EOF
                    Dim usr = New User(x.ValNum("usrId"), x.ValStr("usrNme"))
                    usr.Email = x.ValStr("email")
                    usr.SurName = x.ValStr("nme")
                    usr.PreName = x.ValStr("preNme")
                    usrLst.Add(usr)
                    x.MoveNext()
                End While
            End If

            If (x.SetTable("selusr")) Then
                While Not x.EOF
                    ' Each selusr row searches the user list linearly; ids not present are
                    ' ignored. An emailflag of 1 turns mail on, and any other value turns it off.
                    For Each usr In usrLst
                        If usr.Id = x.ValNum("usrid") Then
                            usr.FamObsActive = True
                            If (x.ValNum("emailflag") = 1) Then
                                usr.FamObsMailActive = True
                            Else
                                usr.FamObsMailActive = False
                            End If
                            Exit For
                        End If
                    Next
                    x.MoveNext()
                End While
            End If

            If (filterLst Is Nothing) Then
                filterLst = New Hashtable
            End If
            If (x.SetTable("fltnet")) Then
                While Not x.EOF
                    filterLst.Add(CInt(x.ValNum("filterid")), x.ValStr("name"))
                    x.MoveNext()
                End While
            End If
            ' The -1 "none" entry is added whenever the reply is valid, even without a fltnet
            ' table, so a no-filter choice is always offered.
            filterLst.Add(-1, "none")

            ' With several sgt rows the last stdfltid wins, and 0 maps to -1 to match the "none"
            ' entry; without an sgt table actFilterId keeps the caller's value.
            If (x.SetTable("sgt")) Then
                While Not x.EOF
                    actFilterId = x.ValNum("stdfltid")
                    x.MoveNext()
                End While
                If (actFilterId = 0) Then
                    actFilterId = -1
                End If
            End If
        End If

        Return usrLst.ToArray
    End Function

End Class
