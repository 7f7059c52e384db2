''' <summary>
''' Inside diameter units: Inches is 0 and MM is 1.
''' </summary>
Public Enum CsInsideDiameterType
    Inches
    MM
End Enum
