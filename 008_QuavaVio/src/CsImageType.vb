''' <summary>
''' Image placements: Background is 0 and Floating is 1, in declaration order.
''' </summary>
Public Enum CsImageType
    Background
    Floating
End Enum
