''' <summary>
''' Price units numbered 0 to 6; NA is 0, the default of an unset field.
''' </summary>
Public Enum CsFillMaterialPriceType
    NA
    SquareFeet
    CubicFeet
    SquareYards
    CubicYards
    SquareMeters
    CubicMeters
End Enum
