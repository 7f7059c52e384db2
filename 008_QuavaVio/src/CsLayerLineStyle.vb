''' <summary>
''' Layer line styles numbered 0 to 7, with the same names and order as the first eight members of
''' CsLineStyle.
''' </summary>
Public Enum CsLayerLineStyle
    Continuous
    Dot
    Dash
    LongDash
    LongDashDash
    DashDot
    DashDotX2
    DashDotX3
End Enum
