Namespace My.Resources

    ''' <summary>
    ''' The program's resources (My\Resources.resx): the images of the main window.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("Altabex.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property hi_logo() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("hi_logo"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property nhs_altabex_splash() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("nhs_altabex_splash"), System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
