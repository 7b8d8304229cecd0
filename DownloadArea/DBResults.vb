''' <summary>
''' Holds results as nested dictionaries: PatentList maps a family id to a PatentMemberList, which
''' maps a member id to a PatentMember. Reading an unknown family id from PatentList creates, stores
''' and returns an empty member list, whereas reading an unknown member id returns Nothing and adds
''' nothing. PatentMember carries one document's text fields, dates and a Status bit set kept by
''' AddStatus and RemStatus, in which at most one of new, updated and old is set; VSN turns that
''' into a label. MemberDataStatusList likewise stores a default MemberDataStatus on any read of an
''' unknown id.
''' </summary>
Public Class PatentList
    Inherits System.Collections.Generic.Dictionary(Of Long, PatentMemberList)

    ''' <summary>
    ''' The getter assigns through its own setter, which adds the new empty list, so even a plain
    ''' read of a missing famId grows Count.
    ''' </summary>
    Default Property MemberList(ByVal famId As Long) As PatentMemberList
        Get
            If Me.ContainsKey(famId) Then Return (MyBase.Item(famId))
            Me.MemberList(famId) = New PatentMemberList
            Return (MyBase.Item(famId))
        End Get
        Set(ByVal value As PatentMemberList)
            If Me.ContainsKey(famId) Then MyBase.Item(famId) = value Else MyBase.Add(famId, value)
        End Set

    End Property

    ''' <summary>
    ''' Assigns through the base indexer, so a duplicate famId replaces the existing list instead of
    ''' throwing as Dictionary.Add would.
    ''' </summary>
    Public Overloads Sub Add(ByVal famId As Long, ByVal newMemLst As PatentMemberList)
        MyBase.Item(famId) = newMemLst
    End Sub
End Class

Public Class PatentMemberList
    Inherits System.Collections.Generic.Dictionary(Of Long, PatentMember)

    ''' <summary>
    ''' Unlike PatentList, a missing memId is not inserted on read; callers must handle Nothing.
    ''' </summary>
    Default Property Member(ByVal memId As Long) As PatentMember
        Get
            If Me.ContainsKey(memId) Then
                Return (MyBase.Item(memId))
            Else
                Return Nothing
            End If
        End Get

        Set(ByVal value As PatentMember)
            If Me.ContainsKey(memId) Then
                MyBase.Item(memId) = value
            Else : Me.Add(memId, value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Starts with the same initial status values as PatentMember.DocStatus.
    ''' </summary>
    Public FamMaxDocStatus As New SipServerComm.DocCmtStatus(-99, "", Long.MinValue, Drawing.Color.Black)

    ''' <summary>
    ''' Both id arrays line up index by index, because a Dictionary enumerates Keys and Values in
    ''' the same order; an empty list gives empty arrays.
    ''' </summary>
    Public Function GetMemIds() As Long()
        Dim memLst As New System.Collections.Generic.List(Of Long)
        For Each memId As Long In Me.Keys
            memLst.Add(memId)
        Next
        Return memLst.ToArray
    End Function

    Public Function GetDocIds() As Long()
        Dim docLst As New System.Collections.Generic.List(Of Long)
        For Each mem As PatentMember In Me.Values
            docLst.Add(mem.DocId)
        Next
        Return docLst.ToArray
    End Function

End Class

Public Class PatentMember
    Enum MemberStatus
        [new] = 1
        updated = 2
        old = 4
        read = 8
        notrelevant = 16
    End Enum

    Public FamId As Long
    Public MemId As Long
    Public DocId As Long
    Public Rank As Long
    Public AppCC As String
    Public AppNo As String
    Public CC As String
    Public DocNo As String
    Public KD As String

    Public Title As String
    Public Applicant As String
    Public Inventor As String
    Public Clipping As String
    Public [Abstract] As String
    Public Filed As Date
    Public ServerVersion As Date
    Public LocalVersion As Date
    Public LegalStatusVersion As Date
    Public Image As Drawing.Image
    Public IsRead As Boolean
    Public IsIncorrect As Boolean
    Public LegalStatus As SipServerComm.LSType
    Public SgtLmod As Date
    Public SgtLmodUsr As IxsaLix.Types.User
    Public DocStatus As New SipServerComm.DocCmtStatus(-99, "", Long.MinValue, Drawing.Color.Black)
    Public AddFldData As New SipServerComm.AdditionalFieldDataList
    Public HasDocLinks As Boolean

    Private meStat As MemberStatus
    ReadOnly Property Status As MemberStatus
        Get
            Return meStat
        End Get
    End Property


    ''' <summary>
    ''' Adding new, updated or old first clears all three, keeping them exclusive. With new|read
    ''' (9), AddStatus(updated) removes new to give 8, then adds 2 to give 10. The bit check makes
    ''' adding a flag that is already set do nothing.
    ''' </summary>
    Sub AddStatus(ByVal inStat As MemberStatus)
        If inStat = MemberStatus.new Or inStat = MemberStatus.updated Or inStat = MemberStatus.old Then
            RemStatus(MemberStatus.new) : RemStatus(MemberStatus.updated) : RemStatus(MemberStatus.old)
        End If

        If (Status And inStat) <> inStat Then
            meStat += inStat
        End If


    End Sub

    ''' <summary>
    ''' Subtracts only when the bits are present, so removing an absent flag leaves the status
    ''' unchanged.
    ''' </summary>
    Sub RemStatus(ByVal inStat As MemberStatus)
        If (Status And inStat) = inStat Then
            meStat -= inStat
        End If
    End Sub



    ''' <summary>
    ''' Checks new, then updated, then old; an incorrect member or one with none of these gets an
    ''' empty label.
    ''' </summary>
    ReadOnly Property VSN As String
        Get
            If IsIncorrect Then Return ""
            If (meStat And MemberStatus.new) = MemberStatus.new Then
                Return ("new")
            ElseIf (meStat And MemberStatus.updated) = MemberStatus.updated Then
                Return ("updated")
            ElseIf (meStat And MemberStatus.old) = MemberStatus.old Then
                Return ("old")
            Else : Return ("")
            End If
        End Get
    End Property

    ''' <summary>
    ''' CC "ep", DocNo "123" and KD "b1" give "EP 123 B1".
    ''' </summary>
    ReadOnly Property FullName As String
        Get
            Return (Me.CC & " " & Me.DocNo & " " & Me.KD).ToUpper

        End Get
    End Property

    ReadOnly Property FullAppNo As String
        Get
            Return (Me.AppCC & " " & Me.AppNo).ToUpper

        End Get
    End Property

    ''' <summary>
    ''' Expects eight digits, year then month then day, parsed with the current culture. On failure
    ''' the exception is swallowed and ServerVersion keeps its previous value; StrFiled below
    ''' behaves the same for Filed.
    ''' </summary>
    WriteOnly Property StrServerVersion As String
        Set(ByVal s As String)
            Try
                ServerVersion = Date.ParseExact(s, "yyyyMMdd", Nothing)
            Catch ex As System.Exception
                Dim s1 As String = ex.Message
            End Try
        End Set
    End Property
    WriteOnly Property StrFiled As String
        Set(ByVal s As String)
            Try
                Filed = Date.ParseExact(s, "yyyyMMdd", Nothing)
            Catch ex As System.Exception
                Dim s1 As String = ex.Message
            End Try
        End Set
    End Property

End Class

#Region "TypeCheck Setting- VSN"

''' <summary>
''' Reading an unknown memId adds a default entry with all flags false (also through .Item).
''' </summary>
Public Class MemberDataStatusList
    Inherits System.Collections.Generic.Dictionary(Of Long, MemberDataStatus)

    ''' <summary>
    ''' Locking on the list makes the getter's check-and-add atomic among readers, so two threads
    ''' reading a new memId cannot both call Add and hit a duplicate-key exception.
    ''' </summary>
    Default Shadows Property Item(ByVal memId As Long) As MemberDataStatus
        Get
            Dim sm As MemberDataStatus
            SyncLock Me
                If Not Me.ContainsKey(memId) Then
                    Me.Add(memId, New MemberDataStatus)
                End If
                sm = MyBase.Item(memId)
            End SyncLock
            Return (sm)
        End Get
        Set(ByVal value As MemberDataStatus)
            If Not Me.ContainsKey(memId) Then
                Me.Add(memId, New MemberDataStatus)
            End If
            MyBase.Item(memId) = value
        End Set
    End Property


End Class

Public Class MemberDataStatus

    Sub New()

    End Sub
    Public Clipping As Boolean = False
    Public Abstract As Boolean = False
    Public Title As Boolean = False
    Public Image As Boolean = False
    Public FamCmt As Boolean = False
End Class

#End Region
