' Turns free text, or an XML list, into typePatNo records that hold a country code, a document
' number and a kind code. GetPatNoList has MakeList cut the text at separators, then SplitPatNo
' splits each token into its parts by position. GetMemIdListFromXml instead reads the cc, dn and
' kd values of each row of a patlist table through Manager. Both return an ArrayList of typePatNo
' values in input order.
Imports IxsaLix.Data.XML

Public Class PatentNumberParser
    Public Structure typePatNo
        Public cc As String
        Public docNo As String
        Public kd As String
    End Structure

    Public Shared Function GetPatNoList(ByVal inText As String) As System.Collections.ArrayList
        Dim patNoStr As String
        Dim resLst As New System.Collections.ArrayList
        Dim patNoLst As System.Collections.ArrayList

        patNoLst = New System.Collections.ArrayList
        ' MakeList assigns its own new list to the ByRef argument, so the list created just above
        ' is replaced.
        MakeList(patNoLst, inText)

        Dim newPatNo As typePatNo
        For Each patNoStr In patNoLst
            newPatNo = SplitPatNo(patNoStr)
            resLst.Add(newPatNo)
        Next
        Return resLst
    End Function

    Private Shared Function SplitPatNo(ByVal patNo As String) As typePatNo

        Dim docNo, cc, kd As String
        Dim aPatNo As New typePatNo
        cc = "": kd = "": docNo = ""
        'pat-no are sorted like ccdocNokd
        patNo = patNo.Trim
        patNo = patNo.Replace(" ", "")
        ' Tokens shorter than four characters become a bare document number with no country or
        ' kind code.
        If (patNo.Trim.Length < 4) Then
            docNo = patNo
        Else
            ' The first two characters count as a country code only when neither is a digit, so
            ' "12345" and "A12345" get no code.
            cc = Left(patNo, 2) : kd = Right(patNo, 2).Trim

            If IsNumeric(Mid(cc, 1, 1)) Then
                cc = "" 'CASE: 12345
            ElseIf IsNumeric(Mid(cc, 2, 1)) Then
                cc = "" 'CASE: A12345
            End If
            ' Two trailing digits mean no kind code, and a digit followed by a letter keeps only
            ' the letter. So "US1234567A" gives kd "A", and "EP1234567B1" keeps "B1".
            If IsNumeric(Mid(kd, 1, 1)) Then
                If IsNumeric(Mid(kd, 2, 1)) Then
                    kd = ""
                Else
                    kd = Mid(kd, 2, 1)
                End If
            End If

            ' The document number is what remains after the kind code is cut from the end and the
            ' country code from the start.
            docNo = Left(patNo, patNo.Length - kd.Length)
            docNo = Right(docNo, docNo.Length - cc.Length)
        End If
        'Assemble 
        aPatNo.cc = UCase(cc.Trim)
        aPatNo.docNo = docNo.Trim
        aPatNo.kd = UCase(kd.Trim)
        Return aPatNo
    End Function

    ''' <summary>
    ''' A run of separators counts as one break, and empty tokens are never added.
    ''' </summary>
    Private Shared Sub MakeList(ByRef inLst As System.Collections.ArrayList, ByVal inStr As String)
        Dim iPatNo As Long
        Dim iChar As Char()
        Dim lastWasSep As Boolean
        Dim cPatNo As String

        iChar = inStr.ToCharArray
        lastWasSep = False
        cPatNo = ""
        inLst = New System.Collections.ArrayList
        For iPatNo = 0 To iChar.Length - 1
            If IsSep(iChar(iPatNo).ToString) Then
                If Not lastWasSep Then
                    If cPatNo.Length <> 0 Then
                        inLst.Add(cPatNo)
                        cPatNo = ""
                    End If
                End If
                lastWasSep = True
            Else
                If lastWasSep Then
                    cPatNo = iChar(iPatNo).ToString
                Else
                    cPatNo &= iChar(iPatNo).ToString
                End If
                lastWasSep = False
            End If
        Next
        ' The last token has no separator after it, so it is added after the loop.
        If cPatNo.Length <> 0 Then _
            inLst.Add(cPatNo)

    End Sub

    Public Shared Function GetMemIdListFromXml(ByVal inCond As String) As System.Collections.ArrayList
        Dim xmlDoc As New Manager
        Dim resLst As New System.Collections.ArrayList
        Dim aMemItm As New typePatNo

        xmlDoc.Source = inCond
        If xmlDoc.IsValid Then
            If xmlDoc.SetTable("patlist") Then
                ' Each row becomes one entry, stored as read, without the trimming and
                ' upper-casing that SplitPatNo applies.
                Do While Not xmlDoc.EOF
                    aMemItm = New typePatNo
                    aMemItm.cc = xmlDoc.Value("cc")
                    aMemItm.docNo = xmlDoc.Value("dn")
                    aMemItm.kd = xmlDoc.Value("kd")
                    resLst.Add(aMemItm)
                    xmlDoc.MoveNext()
                Loop
            End If
        End If
        Return resLst
    End Function

    Private Shared Function IsSep(ByVal c As String) As Boolean
        ' Any other character, including space and tab, stays part of a token. The function
        ' otherwise falls through and returns False.
        If (c = ";" Or c = "," Or c = vbCr Or c = vbLf Or c = "|") Then
            Return True
        End If
    End Function

End Class
