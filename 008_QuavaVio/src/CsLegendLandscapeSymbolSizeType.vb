''' <summary>
''' Legend landscape symbol sizing: Relative is 0 and Absolute is 1.
''' </summary>
Public Enum CsLegendLandscapeSymbolSizeType
    Relative
    Absolute
End Enum
