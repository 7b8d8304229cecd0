''' <summary>
''' Ranks country codes by numbers from the server's SetToTopList options and picks the
''' lowest-ranked member of a patent member list. Init runs from the constructor. It maps each
''' trimmed, lower-case code in the local CountryCode table to the Val2 of the option whose Val1
''' equals that code's ccid.
''' </summary>
Public Class SetToTopList : Inherits Hashtable

  Public Sub New()
    MyBase.New()
    Me.Init()
  End Sub

  Public Sub Init()
    Dim tList As New SipServerComm.ServerOptionList(glob.Server.Options, "SetToTopList")
    Dim ccs As SipServerComm.ServerOptionList.SvrOpt() = tList.GetOptionList()
    Dim myCon As New IxsaLix.Data.Database.Connector
    Dim Rset As New IxsaLix.Data.Database.RecordSet

    If myCon.Connect(glob.Options.ConstDbPath) = True Then

      ' Codes with no matching option are left out, and a code listed twice makes Add throw.
      If MeGlob.Methods.GetRecordset(myCon, "Select * from CountryCode", Rset) Then
        While Rset.ReadNext()
          For Each opt As SipServerComm.ServerOptionList.SvrOpt In ccs
            If opt.Val1 = Rset.ValNum("ccid") Then
              Me.Add(Rset.ValStr("CC").Trim.ToLower, opt.Val2)
              Exit For
            End If
          Next
        End While
      End If
      If Rset Is Nothing = False Then
        Rset.Close()
      End If
      myCon.Close()
    End If
  End Sub

  ''' <summary>
  ''' The lowest value wins, and ties keep the member seen first. Members with unlisted codes are
  ''' skipped, and if none match, the first member from the enumerator is returned.
  ''' </summary>
  Default Public Overloads ReadOnly Property Item(ByVal memList As PatentMemberList) As PatentMember
    Get
      Dim tIdx As Long
      Dim tEnum As IEnumerator
      Dim _pubMem As PatentMember = Nothing
      Dim _minIdx As Long = Long.MaxValue

      tIdx = 0

      tEnum = CType(memList.Values.GetEnumerator(), IEnumerator)
      tEnum.MoveNext()
      _pubMem = CType(tEnum.Current, PatentMember)

      For Each pMem As PatentMember In memList.Values
        If Not Me.Item(pMem.CC.Trim.ToLower) Is Nothing Then
          tIdx = CLng(Me.Item(pMem.CC.Trim.ToLower))
          If tIdx < _minIdx Then
            _minIdx = tIdx
            _pubMem = pMem
          End If
        End If
      Next
      Return _pubMem
    End Get
  End Property


End Class
