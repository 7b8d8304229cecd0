''' <summary>
''' The program's folder for temporary files (the options' TempPath) and its image folder.
''' </summary>
Public Class TempDirectory

    Public ReadOnly Property Directory As String
        Get
            Return ExtendedInterface.Default.TempPath
        End Get
    End Property

    ''' <summary>
    ''' Downloaded PDF files go here.
    ''' </summary>
    Public ReadOnly Property ImageDirectory As String
        Get
            Return IO.Path.Combine(Directory, "Images")
        End Get
    End Property

    ''' <summary>
    ''' Creates the temp folder and its image folder when they are missing; nothing is removed.
    ''' </summary>
    Public Sub CreateDirectory()
        IO.Directory.CreateDirectory(ImageDirectory)
    End Sub

End Class
