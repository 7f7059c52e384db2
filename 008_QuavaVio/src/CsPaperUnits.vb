''' <summary>
''' Paper units: Inches is 0 and MM is 1.
''' </summary>
Public Enum CsPaperUnits
    Inches
    MM
End Enum
