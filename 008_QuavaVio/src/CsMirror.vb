''' <summary>
''' Declares no members, so nothing here affects drawing or output.
''' </summary>
Public Class CsMirror

End Class
