''' <summary>
''' Report kinds start at 1, so the 0 of an unset field matches no member.
''' </summary>
Public Enum CsReportType
    Takeoff = 1
    Estimate
    PlantCare
End Enum
