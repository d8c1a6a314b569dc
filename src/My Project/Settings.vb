Namespace My
    ''' <summary>
    ''' Exposes the shared default instance of the Stopwatch settings class, so code reaches it as
    ''' My.Settings.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.Stopwatch.Settings
            Get
                Return Global.Stopwatch.Settings.Default
            End Get
        End Property
    End Module
End Namespace
