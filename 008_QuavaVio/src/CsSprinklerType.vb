''' <summary>
''' Sprinkler kinds numbered 0 to 7 in declaration order, with TurfSpray as 0.
''' </summary>
Public Enum CsSprinklerType
    TurfSpray
    ShrubSpray
    ShrubRiser
    TurfRotor
    ShrubRotor
    Bubbler
    LowVolume
    Golf
End Enum
