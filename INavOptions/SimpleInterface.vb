Imports Mono.Data.Sqlite

''' <summary>
''' Options read and written by name. They are kept as "name=value" lines in one settings file in
''' the user's data folder; every access reads the file, so all instances share the same values.
''' </summary>
Public Class SimpleInterface

    Private ReadOnly Property SettingsFile As String
        Get
            Return IO.Path.Combine((New Registry).GetAppDataPath, "Options.ini")
        End Get
    End Property

    Private Function ReadOptions() As Dictionary(Of String, String)
        Dim opts As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        If IO.File.Exists(SettingsFile) Then
            For Each line As String In IO.File.ReadAllLines(SettingsFile)
                Dim pos As Integer = line.IndexOf("="c)
                If pos > 0 Then opts(line.Substring(0, pos)) = line.Substring(pos + 1)
            Next
        End If
        Return opts
    End Function

    ''' <summary>
    ''' An option that is not set reads as "".
    ''' </summary>
    Public Property OptionText(ByVal name As String) As String
        Get
            Dim val As String = Nothing
            ReadOptions().TryGetValue(name, val)
            Return If(val, "")
        End Get
        Set(ByVal value As String)
            Dim opts As Dictionary(Of String, String) = ReadOptions()
            opts(name) = value
            IO.File.WriteAllLines(SettingsFile, opts.Select(Function(o) o.Key & "=" & o.Value))
        End Set
    End Property

    ''' <summary>
    ''' True only for a stored "true" (any case); an option that is not set reads as False.
    ''' </summary>
    Public Property OptionBool(ByVal name As String) As Boolean
        Get
            Return IsTrue(OptionText(name))
        End Get
        Set(ByVal value As Boolean)
            OptionText(name) = value.ToString
        End Set
    End Property

    ''' <summary>
    ''' An option that is not set, or not a number, reads as 0.
    ''' </summary>
    Public Property OptionNum(ByVal name As String) As Integer
        Get
            Dim val As Integer = 0
            Integer.TryParse(OptionText(name), val)
            Return val
        End Get
        Set(ByVal value As Integer)
            OptionText(name) = value.ToString
        End Set
    End Property

    ''' <summary>
    ''' Reads an init parameter from table init (Par, value) of the init database. A missing
    ''' database, table or row reads as False, like GlobalMethods.InitParBool.
    ''' </summary>
    Public Function InitParamBool(ByVal name As String) As Boolean
        Try
            Using cn As New SqliteConnection("Data Source=" & (New ExtendedInterface(Me)).InitDbPath & ";FailIfMissing=True")
                cn.Open()
                Dim cmd As SqliteCommand = cn.CreateCommand
                cmd.CommandText = "select value from init where lower(Par) = lower(@par)"
                cmd.Parameters.AddWithValue("@par", name)
                Return IsTrue(Convert.ToString(cmd.ExecuteScalar))
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Shared Function IsTrue(ByVal val As String) As Boolean
        Return val.Trim.Equals("true", StringComparison.OrdinalIgnoreCase)
    End Function

End Class
