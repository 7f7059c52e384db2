''' <summary>
''' Drawing units numbered 0 to 4, with Inches as the zero default.
''' </summary>
Public Enum CsDwgUnits
    Inches
    Feet
    Meters
    Centimeters
    Millimeters
End Enum
