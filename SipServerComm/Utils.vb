''' <summary>
''' Declares shared codes for permissions, types, notification intervals and translation status,
''' plus plain data holders for document comments, family comments and additional field values, each
''' with its last-modified user and time. SegmentPermission, LSType, NotifyInterval and
''' DocTranslationStat give their positive members distinct power-of-two values, so they can be
''' combined with Or: for example, Read Or Write gives 5.
''' </summary>
Public Enum DocCmtStatPms
    notSet = 0
    read = 1
    add = 2
    write = 3
    ''' <summary>
    ''' max shares the value 3 with write, so the two compare equal and max marks the top level.
    ''' </summary>
    max = 3
End Enum

Public Enum SegmentPermission
    None = 0
    Read = 1
    Assign = 2
    Write = 4
    Admin = 8
    Super = 16
    xMissSgt = -1001
    xVisible = -199
    xUserDef = -101
End Enum

Public Enum LSType
    NotSet = 0
    NotSpecified = 1
    Published = 2
    Granted = 4
    Dead = 8
    Utility = 16
End Enum

Public Enum NotifyInterval
    NotSet = 0
    Day = 1
    Week = 2
    Month = 4
End Enum

Public Enum DocTranslationStat
    NONE = 0
    OK = 1
    PROGRESS = 2
    FAILED = 4
End Enum


#Region "Comments & Images"
Public Class DocumentComment
    Public CmtId As Long
    Public FamId As Long
    Public DocId As Long
    Public CC As String
    Public DocNo As String
    Public KD As String
    Public LMod As Date
    Public LModUsr As IxsaLix.Types.User
    Public CrDate As Date
    Public CrUsr As IxsaLix.Types.User
    Public StatId As Long
    Public Comment As String
End Class

Public Class FamilyComment
    Public FamId As Long
    Public Comment As String
    Public LastModified As Date
    Public Created As Date
    Public LastModUser As IxsaLix.Types.User
    Public CreationUser As IxsaLix.Types.User
End Class

Public Class AdditionalFieldData
    Public FldId As Long
    Public DocId As Long
    Public MemId As Long
    Public LModUser As IxsaLix.Types.User
    Public LModTime As Date
    Public Value As String

    Public Sub New(ByVal inFldId As Long, ByVal inValue As String, ByVal inDocId As Long, ByVal inMemId As Long, ByVal inLModUser As IxsaLix.Types.User, ByVal inLModTime As Date)
        FldId = inFldId : Value = inValue : DocId = inDocId : MemId = inMemId : LModUser = inLModUser : LModTime = inLModTime
    End Sub
End Class
#End Region
