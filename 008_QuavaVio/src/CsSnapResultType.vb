''' <summary>
''' Snap result kinds numbered 0 to 3; None is 0, the default.
''' </summary>
Public Enum CsSnapResultType
    None
    Grid
    Polar
    Extension
End Enum
