Namespace My.Resources

    ''' <summary>
    ''' The program's images, embedded from My\Resources as PNG files.
    ''' </summary>
    Friend Module Resources

        Private Function GetImage(ByVal name As String) As System.Drawing.Bitmap
            Using stream As System.IO.Stream = GetType(Resources).Assembly.GetManifestResourceStream("Altabex." & name & ".png")
                Return New System.Drawing.Bitmap(stream)
            End Using
        End Function

        ''' <summary>
        ''' The splash image of the main window.
        ''' </summary>
        Friend ReadOnly Property nhs_altabex_splash() As System.Drawing.Bitmap
            Get
                Return GetImage("nhs_altabex_splash")
            End Get
        End Property

        ''' <summary>
        ''' The reporting logo of the main window.
        ''' </summary>
        Friend ReadOnly Property hi_logo() As System.Drawing.Bitmap
            Get
                Return GetImage("hi_logo")
            End Get
        End Property

    End Module

End Namespace
