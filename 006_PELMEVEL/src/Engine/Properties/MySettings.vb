Namespace My
    ''' <summary>My.Settings: the engine's application settings (Engine.Properties.Settings).</summary>
    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.PELMEVEL.Engine.Properties.Settings
            Get
                ' Settings.Default is one shared instance, so every My.Settings read and write in
                ' the engine goes to the same settings object.
                Return Global.PELMEVEL.Engine.Properties.Settings.Default
            End Get
        End Property
    End Module
End Namespace
