' Orders result-list rows for an IComparer sort, using the column order and per-column directions
' held by a RowSorter. Compare resolves each row's key to a PatentMember through the global result
' list, then asks SortColumn column by column until one gives a difference.
Imports SipServerComm
Public Class RowComparer
  Implements System.Collections.IComparer
  Private mSorter As RowSorter = Nothing
  Public Sub New(ByVal inRowSorter As RowSorter)
    mSorter = inRowSorter
  End Sub
  Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
    Dim xPat As PatentMember = Nothing
    Dim yPat As PatentMember = Nothing
    Dim res As Integer = 0
    ' And does not short-circuit, so both lookups always run; if either row has no member, the
    ' rows count as equal.
    If MeGlob.Glob.ResultList.GetMember(x.Key, xPat) And MeGlob.Glob.ResultList.GetMember(y.Key, yPat) Then
      Dim u As Int64 = 0
      Dim colOrd() As Int64 = mSorter.GetColOrder
      ' Walks backwards, so the last key in the sorter's order decides first and earlier keys only
      ' break ties.
      For u = colOrd.Length - 1 To 0 Step -1
        If mSorter.GetSortOrder(colOrd(u)) = SortOrder.Ascending Then
          res = SortColumn(x, y, xPat, yPat, colOrd(u))
        Else
          res = SortColumn(y, x, yPat, xPat, colOrd(u))
        End If
        If res <> 0 Then
          Exit For
        End If
      Next
    End If
    Return res
  End Function
  Private Function SortColumn(ByVal row1 As SipResultListRow, ByVal row2 As SipResultListRow, ByVal pat1 As PatentMember, ByVal pat2 As PatentMember, ByVal colKey As Integer) As Integer
    Dim res As Integer
    Dim colIdx As Integer
    Dim s1 As String
    Dim s2 As String
    Try
      colIdx = MeGlob.Glob.ResultList.GetSortColumnIdx(colKey)
      ' The column key is mapped to a display index: known columns compare typed member or status
      ' values, Blank and Pdf never order rows, and any other column compares cell text.
      Select Case colIdx
        Case MeGlob.Glob.ResultList.idxRank
          res = pat1.Rank.CompareTo(pat2.Rank)
        Case MeGlob.Glob.ResultList.idxStat
          res = CType(MeGlob.Glob.ResultList.GetReadStat(pat1), Integer).CompareTo(CType(MeGlob.Glob.ResultList.GetReadStat(pat2), Integer))
        Case MeGlob.Glob.ResultList.idxDocCmt
          res = CompareDocCmt(row1, row2)
        Case MeGlob.Glob.ResultList.idxFiled
          res = pat1.Filed.CompareTo(pat2.Filed)
        Case MeGlob.Glob.ResultList.idxLs
          res = CType(pat1.LegalStatus, Integer).CompareTo(CType(pat2.LegalStatus, Integer))
        Case MeGlob.Glob.ResultList.idxDocLnk
          res = pat1.HasDocLinks.CompareTo(pat2.HasDocLinks)
        Case MeGlob.Glob.ResultList.idxBlank
          res = 0
        Case MeGlob.Glob.ResultList.idxTitle
          res = pat1.Title.CompareTo(pat2.Title)
        Case MeGlob.Glob.ResultList.idxPdf
          res = 0
        Case Else
          s1 = CStr(row1.Cells(colIdx).Value)
          s2 = CStr(row2.Cells(colIdx).Value)
          ' Empty cells become empty strings, so they sort before any text.
          If s1 Is Nothing Then s1 = ""
          If s2 Is Nothing Then s2 = ""
          res = s1.CompareTo(s2)
      End Select
    Catch ex As Exception
      ' On any exception this column counts as equal, and Compare moves on to the next key.
      res = 0
    End Try
    Return res
  End Function
  Private Function CompareDocCmt(ByVal x As SipResultListRow, ByVal y As SipResultListRow) As Integer
    Return GetDocCmtVal(x).CompareTo(GetDocCmtVal(y))
  End Function
  Private Function GetDocCmtVal(ByVal r As SipResultListRow) As Integer
    Dim res As DocCmtStatus = Nothing
    If MeGlob.Glob.ResultList.GetDocCmtStat(r.Key, True, res) Then
      Return CInt(res.Value)
    End If
    ' Rows without a comment status compare as 0.
    Return 0
  End Function
End Class
