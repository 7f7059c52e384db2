''' <summary>
''' Grid snap settings numbered 0 to 2; Off is 0, the default of an unset field.
''' </summary>
Public Enum CsGridSnapType
    Off
    InchCentimeter
    FootMeter
End Enum
