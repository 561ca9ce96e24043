Namespace My

    ''' <summary>
    ''' My.Settings, which MySettings.Designer.vb's auto-save handler reads.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        ''' <summary>
        ''' Returns the shared MySettings.Default instance. The HideModuleName attribute lets
        ''' callers write My.Settings rather than naming this module.
        ''' </summary>
        Friend ReadOnly Property Settings() As Global.Altabex.My.MySettings
            Get
                Return Global.Altabex.My.MySettings.Default
            End Get
        End Property

    End Module

End Namespace
