''' <summary>
''' Wire label placements: AllWire is 0 and Transitions is 1.
''' </summary>
Public Enum CsWireLabelLocationType
    AllWire
    Transitions
End Enum
