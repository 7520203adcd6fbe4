Namespace My.Resources

    ''' <summary>
    ''' The project's images, embedded as PNG files beside this file.
    ''' </summary>
    Friend Module Resources

        ''' <summary>
        ''' Looks up the embedded stream by the bare name plus ".png", so each image must be
        ''' embedded under exactly that name with no namespace prefix.
        ''' </summary>
        Private Function GetBitmap(name As String) As System.Drawing.Bitmap
            Return New System.Drawing.Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(name & ".png"))
        End Function

        ''' <summary>
        ''' Each read builds a fresh Bitmap from the stream, so repeated reads give separate
        ''' objects.
        ''' </summary>
        Friend ReadOnly Property countdowntimer_logo_facebook_profile As System.Drawing.Bitmap
            Get
                Return GetBitmap("countdowntimer_logo_facebook_profile")
            End Get
        End Property

        Friend ReadOnly Property bitfocus_icon As System.Drawing.Bitmap
            Get
                Return GetBitmap("bitfocus_icon")
            End Get
        End Property

    End Module

End Namespace
