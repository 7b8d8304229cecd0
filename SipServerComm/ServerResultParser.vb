' Turns a server search reply into patent members keyed by member id. Rows of "Result" become
' members in reply order with status New, and rows of "occurence" then attach text clippings to
' members already read. Invalid XML or missing tables yield an empty or partly filled dictionary,
' never Nothing.
Imports IxsaLix
Imports IxsaLix.Types
Imports IxsaLix.Data.XML

Public Class ServerResultParser

    Public Shared Function Parse(ByVal inXML As String) As Dictionary(Of Long, SipPatentMember)

        Dim outMemberLst = New Dictionary(Of Long, SipPatentMember)
        Dim x = New Manager(inXML)
        Dim loop_cnt As Long = 0
        Dim tmpTxt As String = ""

        If (x.IsValid) Then
            If (x.SetTable("Result")) Then
                While Not x.EOF
                    loop_cnt += 1
                    Dim mem As New SipPatentMember

                    mem.FamId = x.ValNum("famId")
                    mem.MemId = x.ValNum("memId")
                    mem.CC = x.Value("CC")
                    mem.DocNo = x.Value("DocNo")
                    mem.KD = x.Value("KD")
                    mem.Title = EntityConverter.Convert(x.Value("muTitle"), True)
                    mem.StrFiled = x.Value("muFiled")
                    mem.Applicant = x.Value("muAss")
                    mem.Inventor = x.Value("muInv")
                    mem.StrServerVersion = x.Value("muVSN")
                    mem.Status = SipPatentMember.MemberStatus.[New]
                    ' Rank is the 1-based row position counted before the duplicate check, so a
                    ' skipped duplicate still uses a rank: memIds 7, 7 and 9 give ranks 1 and 3.
                    mem.Rank = loop_cnt

                    ' For a repeated memId the first row is kept.
                    If Not (outMemberLst.ContainsKey(mem.MemId)) Then
                        outMemberLst.Add(mem.MemId, mem)
                    End If
                    x.MoveNext()
                End While
            End If

            ' Occurrences for ids not read above are ignored, and a later occurrence for the same
            ' member overwrites the earlier Clipping.
            If (x.SetTable("occurence")) Then
                While Not x.EOF
                    Dim id As Long = x.ValNum("memid")
                    If (outMemberLst.ContainsKey(id)) Then
                        ' Entities are converted before tags are removed, and the result replaces
                        ' any clipping set earlier.
                        tmpTxt = EntityConverter.Convert(x.Value("txt"), True)
                        tmpTxt = EntityConverter.RemoveXMLTags(tmpTxt)
                        outMemberLst.Item(id).Clipping = tmpTxt
                    End If
                    x.MoveNext()
                End While
            End If
        End If
        Return outMemberLst
    End Function

End Class
