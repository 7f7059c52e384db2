Imports ADODB
''' <summary>
''' Declares no members, so an instance holds no state and does nothing.
''' </summary>
Public Class CsSettingsBackup

End Class
