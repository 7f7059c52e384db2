''' <summary>
''' Two control point positions: PreviousToPoint is 0 and AfterPoint is 1.
''' </summary>
Public Enum CsControlPointType
    PreviousToPoint
    AfterPoint
End Enum
