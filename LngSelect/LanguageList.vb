Imports IxsaLix
Imports IxsaLix.Diagnostics
Imports IxsaLix.Data.Database
Imports IxsaLix.Data.Database.RecordSet
Imports System.IO


''' <summary>
''' Takes the language and database path from the INavOptions extended options instead of
''' inavlng.txt, and keeps a single connector for all lookups.
''' </summary>
Public Class LanguageList
    Inherits LanguageListBasic

#Region "Member"
    ''' <summary>
    ''' Created on first use of Database and kept afterwards, even if connecting failed, so a failed
    ''' connect is not retried.
    ''' </summary>
    Private meDB As IxsaLix.Data.Database.Connector = Nothing
#End Region ' Member

#Region "Constructor"
    Public Sub New()
        MyBase.New()
    End Sub
#End Region ' Constructor

#Region "Properties"
    ''' <summary>
    ''' Create a Dictionary to read the language-texts of the LngSelect-Database
    ''' </summary>
    ''' <param name="lngId">Id of the Text</param>
    ''' <value>Sets the Text to the given language</value>
    ''' <remarks>
    ''' Default language is defined in the extended options of nav_options
    ''' </remarks>
    Default Public Overloads ReadOnly Property Item(ByVal lngId As Long) As String
        Get
            ' This hides the base indexer but repeats its logic. Both paths end in the overridden
            ' GetItemFromDb, so results agree whichever static type is used.
            If ContainsKey(lngId) Then
                Dim txt As String = MyBase.Item(lngId)
                Log.Write("GetText - ID: " & lngId.ToString & " ; Text: " & txt)
                Return txt
            Else
                Dim s As String = GetItemFromDb(lngId)
                'wir greifen direkt auf die Datenbank zu um zu sehen ob der Text leer ist oder nicht
                Try
                    If Not ContainsKey(lngId) Then
                        ' Empty results are cached too, so an id that failed or had no row is not
                        ' queried again by this list.
                        Add(lngId, s)
                    End If
                    Log.Write("GetText - ID: " & lngId.ToString & " ; Text: " & IIf(s.Length = 0, "<Empty>", s))
                Catch ex As Exception
                    Log.Write("GetText - ID: " & lngId.ToString & " ; Error: " & ex.Message)
                End Try
                Return s
            End If
        End Get
    End Property
#End Region ' Properties

#Region "GetItemFromDb"
    ''' <summary>
    ''' Reads the text of the given id from the language database
    ''' </summary>
    ''' <param name="lngId">Id of the Text</param>
    ''' <returns>the text in the active language</returns>
    Protected Overrides Function GetItemFromDb(ByVal lngId As Long) As String
        ' Falls back to the option language if construction left the language unset.
        If m_actLng Is Nothing Then
            ActLng = INavOptions.ExtendedInterface.Default.Language
        End If

        Dim ex As Exception
        Dim ret As String
        Dim rs As IxsaLix.Data.Database.RecordSet = Nothing
        Dim sql As String = ""

        ret = ""
        If m_actLng.Trim.ToLower.Equals("de") Then
            sql = "select DE as val from lng where id = " & lngId.ToString
        Else
            sql = "select EN as val from lng where id = " & lngId.ToString
        End If

        ex = Nothing
        rs = Database.GetRecordSet(sql, ex)
        ' On a failed query or a missing row, ret stays empty.
        If rs.LastQuerySuccessful Then
            If rs.ReadNext Then
                ret = rs.ValStr("val")
            End If
        ElseIf ex Is Nothing Then
            Log.Write("GetTextFromDB - ID: " & lngId.ToString & " ; UNKONWN ERROR")
        Else
            Log.Write("GetTextFromDB - ID: " & lngId.ToString & " ; Error: " & ex.Message)
        End If
        rs.Close()

        Return ret
    End Function
#End Region ' GetItemFromDb

#Region "Property Database"
    ''' <summary>
    ''' Wrapper for IxsaLix.Database.Connector
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Private ReadOnly Property Database() As IxsaLix.Data.Database.Connector
        Get
            If meDB Is Nothing Then
                ' An empty or missing stored path falls back to the options path. That fallback is
                ' used even if it does not exist either, in which case only FILE NOT FOUND is
                ' logged.
                If meDBPath.Trim.Length = 0 Then
                    ' the path is in the ExtendedInterface
                    meDBPath = INavOptions.ExtendedInterface.Default.LanguageDbPath
                ElseIf Not IO.File.Exists(meDBPath) Then
                    meDBPath = INavOptions.ExtendedInterface.Default.LanguageDbPath
                End If
                Log.Write("Language-Database: " & meDBPath)
                meDB = New IxsaLix.Data.Database.Connector

                Dim ex As Exception = Nothing
                If IO.File.Exists(meDBPath) Then
                    If meDB.Connect(meDBPath, ex) Then
                        Log.Write("Connect successfull")
                    Else
                        If ex Is Nothing Then
                            Log.Write("Connect failed, Unknown error")
                        Else
                            Log.Write("Connect failed, Error-Message:" & ex.Message)
                        End If
                    End If
                Else
                    Log.Write("Connect failed, Error: FILE NOT FOUND")
                End If
            End If
            Return meDB
        End Get
    End Property
#End Region ' Property Database

#Region "SetDBPath"
    ''' <summary>
    ''' Takes effect only before the first lookup, because Database keeps the connector once it has
    ''' been created.
    ''' </summary>
    Public Sub SetDBPath(ByVal inPath As String)
        meDBPath = inPath
    End Sub
#End Region ' SetDBPath


#Region "GetSelectedLng"
    ''' <summary>
    ''' Overrides the GetSelectedLng function, so that the user defines the language in the extended options of nav_options
    ''' </summary>
    ''' <returns>the language</returns>
    ''' <remarks>
    ''' Default language is defined in the extended options of nav_options
    ''' </remarks>
    Protected Overrides Function GetSelectedLng()
        ' The result becomes ActLng at construction. Later option changes do not reach an existing
        ' list.
        Return (INavOptions.ExtendedInterface.Default.Language)
    End Function
#End Region ' overrides GetSelectedLng

#Region "GetDbpath"
    ''' <summary>
    ''' Method that returns the language path set in the extended options of nav_options
    ''' </summary>
    ''' <returns>path to the language database</returns>
    ''' <remarks>
    ''' Default dblpath is defined in the extended options of nav_options
    ''' </remarks>
    Protected Overrides Function GetDbpath() As String
        ' Replaces the settings-file logic of the base, so this class neither reads nor creates
        ' inavlng.txt.
        Return (INavOptions.ExtendedInterface.Default.LanguageDbPath)
    End Function
#End Region ' overrides GetDbpath

End Class
