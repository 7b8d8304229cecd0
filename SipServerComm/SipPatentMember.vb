' Represents one patent document within a family as public fields: document, application and
' priority numbers, texts, dates, read flags, legal status, and lists of added fields and
' comments. Helper members derive display values from these fields: status text, upper-case full
' names, the end of an opposition period, and a localized name and colour for the legal status.
' Instances sort by publication date with the newest first.
Imports System.Drawing
Imports LngSelect.ExtendedInterface

Public Class SipPatentMember
    Implements IComparable(Of SipPatentMember)

#Region "Declarations"
    Public FamId As Long
    Public MemId As Long
    Public DocId As Long
    Public Rank As Long
    Public CC As String
    Public DocNo As String
    Public KD As String
    Public AppCC As String
    Public AppNo As String
    Public AppKD As String
    Public PrioCC As String
    Public PrioAppNo As String
    Public PrioKD As String
    Public PrioFiled As DateTime
    Public Title As String
    Public StatusText As String
    Public Applicant As String
    Public Inventor As String
    Public Clipping As String
    Public Abstract As String
    Public Filed As DateTime
    Public Published As DateTime
    Public ServerVersion As DateTime
    Public LocalVersion As DateTime
    Public LegalStatusVersion As DateTime
    Public IsRead As Boolean
    Public IsIncorrect As Boolean
    Public LegalStatus As LSType
    Public HasDocLinks As Boolean
    Public AddFldList As AdditionalFieldList
    Public AddFldData As AdditionalFieldDataList
    Public DocCmtStatList As DocCmtStatusList
    Public DocCmtCmtList As DocCommentList

    Public Sub New()
    End Sub

    Public Sub New(ByVal inMemId As Long, ByVal inDocId As Long, ByVal inCC As String, ByVal inDocNo As String, ByVal inKD As String)
        MemId = inMemId : DocId = inDocId : CC = inCC : DocNo = inDocNo : KD = inKD
    End Sub

    Public Enum MemberStatus
        [new] = 1
        updated = 2
        old = 3
    End Enum

    ''' <summary>
    ''' Starts at 0, which matches no MemberStatus value, so StatusText stays unset until Status is
    ''' assigned.
    ''' </summary>
    Private meStat As MemberStatus

    Public Property Status() As MemberStatus
        Get
            Return meStat
        End Get
        Set(ByVal Value As MemberStatus)
            ' Keeps StatusText in step with the enum; a value outside the three members is stored,
            ' but StatusText keeps its old text.
            meStat = Value
            If meStat = MemberStatus.new Then
                StatusText = "new"
            ElseIf meStat = MemberStatus.updated Then
                StatusText = "updated"
            ElseIf meStat = MemberStatus.old Then
                StatusText = "old"
            End If
        End Set
    End Property

    Public WriteOnly Property StrServerVersion() As String
        Set(ByVal Value As String)
            ' Expects an eight-digit year-month-day string parsed with the current culture; on a
            ' parse error the exception is swallowed and ServerVersion keeps its previous value.
            Try
                ServerVersion = DateTime.ParseExact(Value, "yyyyMMdd", Nothing)
            Catch ex As Exception
                Dim msg As String = ex.Message
            End Try
        End Set
    End Property

    Public WriteOnly Property StrFiled() As String
        Set(ByVal Value As String)
            ' Parses the same way as StrServerVersion; an unparsable value leaves Filed unchanged.
            Try
                Filed = DateTime.ParseExact(Value, "yyyyMMdd", Nothing)
            Catch ex As Exception
                Dim msg As String = ex.Message
            End Try
        End Set
    End Property

    Public ReadOnly Property FullName() As String
        Get
            Return (CC + " " + DocNo + " " + KD).ToUpper
        End Get
    End Property

    Public ReadOnly Property FullAppNo() As String
        Get
            Return (AppCC + " " + AppNo).ToUpper
        End Get
    End Property
#End Region


#Region "Opposition"
    Public ReadOnly Property Opposition() As DateTime
        Get
            Return GetOpposition(Published, CC, KD)
        End Get
    End Property

    Public Shared Function GetOpposition(ByVal inPubDate As Date, ByVal inCC As String, ByVal inKD As String) As DateTime
        ' Date(0) equals DateTime.MinValue and is the result for any country and kind pair not
        ' handled below.
        Dim outDate As New Date(0)
        ' Only these pairs yield a period: AT with B, B1 or B2 adds four months, DE with B3 or B4
        ' adds three, and EP with B1 or B2 adds nine; AddMonths moves to a shorter month's last
        ' day when the day doesn't exist.
        Select Case inCC
            Case "AT"
                If inKD = "B" Or inKD = "B1" Or inKD = "B2" Then outDate = inPubDate.AddMonths(4)
            Case "DE"
                If inKD = "B3" Or inKD = "B4" Then outDate = inPubDate.AddMonths(3)
            Case "EP"
                If inKD = "B1" Or inKD = "B2" Then outDate = inPubDate.AddMonths(9)
        End Select
        Return outDate
    End Function
#End Region

#Region "Fct"
    Public Function Equals(ByVal inCC As String, ByVal inDocNo As String, ByVal inKD As String) As Boolean
        ' Compares country, number and kind after trimming and lowercasing both sides, so " ep "
        ' matches "EP"; And evaluates all three parts, and Nothing in any argument or field raises
        ' an exception.
        Return inCC.Trim.ToLower.Equals(CC.Trim.ToLower) And _
                inDocNo.Trim.ToLower.Equals(DocNo.Trim.ToLower) And _
                inKD.Trim.ToLower.Equals(KD.Trim.ToLower)

    End Function
#End Region

#Region "Legal Status"
    Public ReadOnly Property LegalStatusName() As String
        Get
            ' Creates a new ExtendedInterface on each read and passes it to GetLsName.
            Dim lng As New LngSelect.ExtendedInterface()
            Return GetLsName(LegalStatus, lng)
        End Get
    End Property

    Public ReadOnly Property LegalStatusColor() As System.Drawing.Color
        Get
            Return GetLsColor(LegalStatus)
        End Get
    End Property

    Public Shared Function GetLsName(ByVal ls As LSType, ByVal lng As LngSelect.ExtendedInterface) As String
        ' Texts are lowercased, except Utility under a DE language setting, which keeps its case;
        ' an unlisted LSType value falls back to the NotSpecified text.
        If ls = LSType.NotSpecified Then
            Return lng.NotSpecified.ToLower
        ElseIf ls = LSType.Published Then
            Return lng.Published.ToLower()
        ElseIf ls = LSType.Granted Then
            Return lng.Granted.ToLower()
        ElseIf ls = LSType.Dead Then
            Return lng.Dead.ToLower()
        ElseIf ls = LSType.Utility Then
            If lng.Language.ToUpper = "DE" Then
                Return lng.Utility
            Else
                Return lng.Utility.ToLower()
            End If
        End If
        Return lng.NotSpecified.ToLower()
    End Function

    Public Shared Function GetLsColor(ByVal ls As LSType) As System.Drawing.Color
        ' Every value not matched here gets Gray, as NotSpecified does.
        If ls = LSType.Published Then
            Return Color.Orange
        ElseIf ls = LSType.Granted Then
            Return Color.Green
        ElseIf ls = LSType.Dead Then
            Return Color.DarkRed
        ElseIf ls = LSType.Utility Then
            Return Color.Blue
        ElseIf ls = LSType.NotSpecified Then
            Return Color.Gray
        End If
        Return Color.Gray
    End Function
#End Region
#Region "Sort"
    Public Function CompareTo(ByVal other As SipServerComm.SipPatentMember) As Integer Implements System.IComparable(Of SipServerComm.SipPatentMember).CompareTo
        ' Orders by Published descending: a later date on other returns 1, placing this item after
        ' it, so a sort puts the newest first; equal dates give 0.
        If other.Published > Published Then
            Return 1
        ElseIf other.Published = Published Then
            Return 0
        Else
            Return -1
        End If
    End Function
#End Region

End Class
