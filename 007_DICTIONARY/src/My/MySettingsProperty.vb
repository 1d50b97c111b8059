Namespace My

    ''' <summary>
    ''' My.Settings: the shared MySettings instance that AutoSaveSettings saves on shutdown.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.DICTIONARY.My.MySettings
            Get
                Return Global.DICTIONARY.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
