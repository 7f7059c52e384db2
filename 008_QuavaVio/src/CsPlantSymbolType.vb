''' <summary>
''' Plant symbol kinds: Symbol is 0 and Area is 1.
''' </summary>
Public Enum CsPlantSymbolType
    Symbol
    Area
End Enum
