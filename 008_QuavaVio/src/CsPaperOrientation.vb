''' <summary>
''' Paper orientations: Portrait is 0, so an unset field defaults to Portrait.
''' </summary>
Public Enum CsPaperOrientation
    Portrait
    Landscape
End Enum
