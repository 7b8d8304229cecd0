''' <summary>
''' Window without caption that ImagePreView fills with a patent image and places beside the cursor
''' while the mouse rests on a result list thumbnail.
''' </summary>
Public Class FormImagePreView

    ''' <summary>
    ''' Showing the preview leaves the focus in the result list.
    ''' </summary>
    Protected Overrides ReadOnly Property ShowWithoutActivation As Boolean
        Get
            Return True
        End Get
    End Property
End Class
