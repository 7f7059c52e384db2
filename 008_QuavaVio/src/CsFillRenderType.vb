''' <summary>
''' Fill render styles numbered 0 to 8, with None as the zero default.
''' </summary>
Public Enum CsFillRenderType
    None
    PencilLight
    PencilMedium
    PencilHeavy
    WaterColorLight
    WaterColorMedium
    WaterColorHeavy
    RoughSoft
    RoughHard
End Enum
