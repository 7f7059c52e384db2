''' <summary>
''' Line styles 0 to 7 matching CsLayerLineStyle, plus Inherited set apart at 100.
''' </summary>
Public Enum CsLineStyle
    Continuous
    Dot
    Dash
    LongDash
    LongDashDash
    DashDot
    DashDotX2
    DashDotX3
    Inherited = 100
End Enum
