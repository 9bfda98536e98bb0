' Names the WinForms utilities take from StringCodec: the isolated-storage store of the user settings and the base
' name of the forms' resources.
Partial Public Class StringCodec
    Public Const SettingsStoreName As String = "PELMEVEL.Windows.Forms.UserSettings"
    Public Const ResourceBaseName As String = "PELMEVEL.Windows.Forms.Resources"
End Class
