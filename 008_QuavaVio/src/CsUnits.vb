''' <summary>
''' Unit systems: English is 0 and Metric is 1.
''' </summary>
Public Enum CsUnits
    English
    Metric
End Enum
