''' <summary>
''' Normalises a patent document number in place according to its country code, so numbers from
''' different sources take one comparable form. Correct strips apostrophes and reshapes US and other
''' numbers by their length. For WO numbers it rebuilds a year-plus-serial form. It writes the
''' result back through the ByRef argument and returns True, or returns False and leaves the
''' caller's string unchanged when a WO number is empty or zero.
''' </summary>
Public Class PatNoCorrection

    Shared Function Correct(ByVal iCC As String, ByRef iDocNoStr As String) As Boolean
        Dim docNoI As Long = 0
        Dim countrCode As String
        Dim docNoStr As String
        Dim formerNoStr As String
        Dim yearStr As String
        Dim yearInt As Long = 0

        ' The function works on a copy, so the ByRef argument is overwritten only at the end, once
        ' the conversion has succeeded.
        docNoStr = iDocNoStr
        countrCode = iCC

        formerNoStr = ""
        yearStr = ""

        'Parse the text
        docNoStr = docNoStr.Replace("'", "")
        ' Lower-casing the country code makes "US" and "us" take the same branch.
        countrCode = countrCode.ToLower
        If countrCode.Equals("us") Then
            ' An 8-character US number gains "200", so "12345678" becomes "20012345678"; 9 or more
            ' characters keep the first four and the last six, so "2001234567890" becomes
            ' "2001567890".
            If docNoStr.Length = 8 Then
                docNoStr = "200" & docNoStr
            ElseIf docNoStr.Length >= 9 Then
                docNoStr = docNoStr.Substring(0, 4) & docNoStr.Substring(docNoStr.Length - 6)
            End If
        ElseIf countrCode.Equals("wo") Then
            'no leading zeros
            While docNoStr.Length > 0 AndAlso docNoStr.Substring(0, 1) = "0"
                docNoStr = docNoStr.Substring(1)
            End While
            ' Returning here stops an all-zero WO number from reaching the integer conversion as
            ' an empty string.
            If docNoStr.Length = 0 Then Return False
        Else
            If docNoStr.Length = 11 Then
                docNoStr = docNoStr.Substring(0, 4) & docNoStr.Substring(docNoStr.Length - 6)
            End If
        End If


        If countrCode.Equals("wo") Then
            ' Non-numeric text makes Convert.ToInt32 throw here, so WO numbers must be only digits
            ' once apostrophes and leading zeros are gone.
            docNoI = Convert.ToInt32(docNoStr)
            If docNoI = 0 Then
                Return False
            End If
            If docNoStr.Length > 4 Then
                formerNoStr = docNoStr.Substring(0, 2)
                docNoI = Convert.ToInt32(formerNoStr)
                ' Leading digits other than 19 or 20 are read as a two-digit year: above 70 gets
                ' "19", otherwise "20", so "9812345" becomes "199812345".
                If (Not (docNoI = 19)) And (Not (docNoI = 20)) Then
                    '12345' has to be converted
                    If docNoI > 70 Then
                        docNoStr = "19" & docNoStr
                    Else
                        docNoStr = "20" & docNoStr
                    End If
                End If
                formerNoStr = docNoStr.Substring(0, 4)
                yearInt = Convert.ToInt32(formerNoStr)
                formerNoStr = docNoStr.Substring(4)
                docNoI = Convert.ToInt32(formerNoStr)
                yearStr = yearInt.ToString
                Dim docNoStrN As String
                Dim docNoStrN1 As String
                ' Serials are padded to both five and six digits because the width chosen depends
                ' on the year.
                If docNoI.ToString.Length < 5 Then
                    docNoStrN = StrDup(5 - docNoI.ToString.Length, "0") & docNoI.ToString
                Else
                    docNoStrN = docNoI.ToString
                End If
                If docNoI.ToString.Length < 6 Then
                    docNoStrN1 = StrDup(6 - docNoI.ToString.Length, "0") & docNoI.ToString
                Else
                    docNoStrN1 = docNoI.ToString
                End If
                ' Before 2000 the year shrinks back to two digits, so "199812345" returns to
                ' "9812345"; 2000 and 2001 use a five-digit serial; 2002 switches to six digits
                ' above serial 51230; later years take six digits, so year 2005 with serial 123
                ' gives "2005000123".
                If yearInt <= 1999 Then
                    docNoStr = yearStr.Substring(2) & docNoStrN
                Else
                    If yearInt < 2002 Then
                        docNoStr = yearStr & docNoStrN
                    Else
                        If yearInt = 2002 Then
                            If docNoI <= 51230 Then
                                docNoStr = yearStr & docNoStrN
                            Else
                                docNoStr = yearStr & docNoStrN1
                            End If
                        Else
                            docNoStr = yearStr & docNoStrN1
                        End If
                    End If
                End If
            Else 'Short WO-Numbers
                ' Numbers of four digits or fewer are treated as year 2000 with a five-digit
                ' serial, so "45" becomes "200000045".
                docNoStr = "2000" & StrDup(5 - docNoI.ToString.Length, "0") & docNoI.ToString
            End If
        End If

        iDocNoStr = docNoStr

        Return True
    End Function


End Class
