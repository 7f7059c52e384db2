''' <summary>
''' Legend scopes numbered 0 to 4, with EntireDrawing as the zero default.
''' </summary>
Public Enum CsLegendType
    EntireDrawing
    Irrigation
    Landscape
    Lighting
    Drainage
End Enum
