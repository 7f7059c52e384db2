''' <summary>
''' Plant area patterns: Triangular is 0 and Square is 1.
''' </summary>
Public Enum CsPlantAreaType
    Triangular
    Square
End Enum
