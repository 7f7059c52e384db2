''' <summary>
''' CenterPoint is 0 and so the default; both types take three points.
''' </summary>
Public Enum CsArcType

    CenterPoint     ' center point, start point, and end point
    ThroughPoint        ' start point, a through point and the end point

End Enum
