Namespace SipImageDownload.Upload
''' <summary>
''' Keeps the pages of original documents in the image folder as &lt;CC&gt;&lt;DOCNO&gt;&lt;KD&gt;_&lt;page&gt;.png,
''' e.g. EP1234567A1_0.png for the front page.
''' </summary>
Public Class PageStore

    Public Shared Function FileName(ByVal cc As String, ByVal docNo As String, ByVal kd As String, ByVal index As Integer) As String
        Return IO.Path.Combine((New INavOptions.TempDirectory).ImageDirectory, (cc & docNo & kd).ToUpper() & "_" & index & ".png")
    End Function

    Public Shared Sub Save(ByVal cc As String, ByVal docNo As String, ByVal kd As String, ByVal index As Integer, ByVal data() As Byte)
        Dim f As String = FileName(cc, docNo, kd, index)
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(f))
        IO.File.WriteAllBytes(f, data)
    End Sub

    ''' <summary>
    ''' Nothing when the page is not kept.
    ''' </summary>
    Public Shared Function Load(ByVal cc As String, ByVal docNo As String, ByVal kd As String, ByVal index As Integer) As Byte()
        Dim f As String = FileName(cc, docNo, kd, index)
        If IO.File.Exists(f) Then Return IO.File.ReadAllBytes(f)
        Return Nothing
    End Function

    ''' <summary>
    ''' The pages kept from the front page on without a gap.
    ''' </summary>
    Public Shared Function Count(ByVal cc As String, ByVal docNo As String, ByVal kd As String) As Integer
        Dim n As Integer = 0
        While IO.File.Exists(FileName(cc, docNo, kd, n))
            n += 1
        End While
        Return n
    End Function

End Class
End Namespace
