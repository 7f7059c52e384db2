''' <summary>
''' Four accessory types, numbered 0 through 3 in declaration order.
''' </summary>
Public Enum CsAccessoryType

    Irrigation
    Landscape
    Lighting
    Drainage


End Enum
