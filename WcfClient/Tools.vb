''' <summary>
''' Reads values from an ini file such as config.ini.
''' </summary>
Public Class Tools

    ' The config folder is the folder of the running program.
    Public Function GetConfigPath() As String
        Return AppDomain.CurrentDomain.BaseDirectory
    End Function

    Public Function GetIniVal(file As String, section As String, key As String, defVal As String, path As String) As String
        Dim fullPath As String = IO.Path.Combine(path, file)
        ' A missing file gives defVal, as does a section or key that is not found.
        If Not IO.File.Exists(fullPath) Then Return defVal
        Dim inSection As Boolean = False
        For Each line As String In IO.File.ReadAllLines(fullPath)
            Dim l As String = line.Trim
            If l.StartsWith("[") AndAlso l.EndsWith("]") Then
                ' Section names match ignoring case and surrounding spaces; each later header
                ' resets inSection, so only keys up to the next header count.
                inSection = String.Compare(l.Substring(1, l.Length - 2).Trim, section, True) = 0
            ElseIf inSection AndAlso l.Contains("=") AndAlso Not l.StartsWith(";") Then
                Dim pos As Integer = l.IndexOf("=")
                ' The key is the text before the first '=', so a value may contain '=' ('Name =
                ' A=B' gives 'A=B'); the first matching line wins.
                If String.Compare(l.Substring(0, pos).Trim, key, True) = 0 Then
                    Return l.Substring(pos + 1).Trim
                End If
            End If
        Next
        Return defVal
    End Function

End Class
