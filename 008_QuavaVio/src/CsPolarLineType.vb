''' <summary>
''' Polar line kinds: Polar is 0 and Extension is 1.
''' </summary>
Public Enum CsPolarLineType
    Polar
    Extension
End Enum
