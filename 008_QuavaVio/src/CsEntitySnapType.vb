''' <summary>
''' Entity snap kinds numbered 0 to 6, where None (0) is the default.
''' </summary>
Public Enum CsEntitySnapType
    None
    EndPoint
    MidPoint
    PolarPoint
    PerpendicularPoint
    QuadrantPoint
    NearestPoint
End Enum
