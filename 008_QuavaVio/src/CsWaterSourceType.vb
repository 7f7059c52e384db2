''' <summary>
''' Water source kinds: Meter is 0 and Pump is 1.
''' </summary>
Public Enum CsWaterSourceType
    Meter
    Pump
End Enum
