Imports IxsaLix
Imports IxsaLix.Diagnostics

''' <summary>
''' Dictionary from text id to text. Entries are added on first lookup. Changing ActLng does not
''' clear them, so ids already read keep their old language.
''' </summary>
Public Class LanguageListBasic
    Inherits Dictionary(Of Long, String)

#Region "Member"
    Protected m_actLng As String = Nothing
    Protected meDBPath As String = ""
#End Region ' Member

#Region "Constructor"
    Public Sub New()
        MyBase.New()
        ' Init replaces this at once with the result of GetSelectedLng.
        m_actLng = "DE"
        ' Init calls overridable methods from the base constructor. A derived class's overrides
        ' therefore run before its own field initialisers and constructor body.
        Init()
    End Sub
#End Region ' Constructor

#Region "Properties"

    Public Property ActLng() As String
        Get
            Return m_actLng
        End Get
        Set(ByVal value As String)
            m_actLng = value
        End Set
    End Property

    Public Property DbPath() As String
        Get
            Return meDBPath
        End Get
        Set(ByVal value As String)
            meDBPath = value
        End Set
    End Property

#End Region ' Properties

#Region "Init"
    Protected Sub Init()
        ' The base GetDbpath can overwrite m_actLng from the settings file, so it must run after
        ' GetSelectedLng for the file to take precedence.
        m_actLng = GetSelectedLng()
        meDBPath = GetDbpath()
    End Sub
#End Region ' Init

#Region "Methods"

    ''' <summary>
    ''' method, that returns language defined in the documents directory 
    ''' </summary>
    ''' <returns>language and path of the language file</returns>
    ''' <remarks>
    ''' </remarks>
    Protected Overridable Function GetDbpath() As String
        ' The settings file holds "<language>|<database path>", for example "EN|<path>".
        Dim path As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments + "\inavlng.txt"
        Dim rvariable As String = ""

        If (IO.File.Exists(path)) Then
            rvariable = IO.File.ReadAllText(path, System.Text.Encoding.ASCII)

            Dim values As String() = rvariable.Split("|".ToCharArray)
            ' Text without exactly one "|" is ignored and an empty path is returned.
            If (values.Length = 2) Then
                ' Matched in any case but stored as written. GetItemFromDb also compares
                ' case-insensitively.
                If (values(0).ToLower() = "de" Or values(0).ToLower() = "en") Then
                    m_actLng = values(0)
                End If
                ' If the database file is missing, the language from the file still applies, but
                ' an empty path is returned.
                If (IO.File.Exists(values(1))) Then
                    meDBPath = values(1)
                    Return (meDBPath)
                End If
            End If
        Else
            ' This writes a template on first run. Its placeholder path fails the File.Exists
            ' check until it is replaced.
            IO.File.WriteAllText(path, "DE|<Insert Lng Path here>", System.Text.Encoding.ASCII)
        End If

        Return ("")
    End Function

    ''' <summary>
    ''' Without an override this returns Nothing, which Init assigns to m_actLng.
    ''' </summary>
    Protected Overridable Function GetSelectedLng()
    End Function


#End Region ' Methods

#Region "GetLng"
    Default Public Overloads ReadOnly Property Item(ByVal lngId As Long) As String
        Get
            Return GetLng(lngId)
        End Get
    End Property

    ''' <summary>
    ''' Create a Dictionary to read the language-texts of the LngSelect-Database
    ''' </summary>
    ''' <param name="lngId">Id of the Text</param>
    ''' <returns>the Text</returns>
    ''' <remarks>
    ''' If the language-text is not loaded to the dictionary, the text of the lngId will be read from the LngSelect-Database
    ''' </remarks>
    Protected Overridable Function GetLng(ByVal lngId As Long) As String
        ' A cached entry is returned even when it is empty, without querying the database again.
        If ContainsKey(lngId) Then
            Dim txt As String = MyBase.Item(lngId)
            Log.Write("GetText - ID: " & lngId.ToString & " ; Text: " & txt)
            Return txt
        Else
            Dim s As String = GetItemFromDb(lngId)
            If s Is Nothing Then Return ""
            'wir greifen direkt auf die Datenbank zu um zu sehen ob der Text leer ist oder nicht
            Try
                ' This is checked again because Dictionary.Add throws on a duplicate key.
                If Not ContainsKey(lngId) Then
                    Add(lngId, s)
                End If
                Log.Write("GetText - ID: " & lngId.ToString & " ; Text: " & IIf(s.Length = 0, "<Empty>", s))
            Catch ex As Exception
                Log.Write("GetText - ID: " & lngId.ToString & " ; Error: " & ex.Message)
            End Try
            Return s
        End If
    End Function

    ''' <summary>
    ''' Reads the DE or EN column of table lng. Any language other than "de" (trimmed, any case)
    ''' reads EN. A missing row gives an empty string; any error gives Nothing.
    ''' </summary>
    Protected Overridable Function GetItemFromDb(ByVal lngId As Long) As String
        Dim ret As String

        Dim sql As String = ""
        Dim erg As String = ""

        If m_actLng IsNot Nothing AndAlso m_actLng.Trim.ToLower.Equals("de") Then
            sql = "select DE as val from lng where id = " & lngId.ToString
        Else
            sql = "select EN as val from lng where id = " & lngId.ToString
        End If

        Try
            ' A new connector is opened for each uncached id.
            Dim db As IxsaLix.Data.Database.Connector = New IxsaLix.Data.Database.Connector
            db.Connect(meDBPath)
            Dim rs As IxsaLix.Data.Database.RecordSet = db.GetRecordSet(sql)

            If rs.ReadNext Then
                erg = rs.ValStr("val")
            Else
                erg = ""
            End If

            rs.Close()
            db.Close()
            ret = erg
        Catch ex As Exception
            Log.Write("GetText - ID: " & lngId.ToString & " ; Error: " & ex.Message)
            ret = Nothing
        End Try

        Return ret
    End Function
#End Region ' GetLng

End Class
