''' <summary>
''' Rectangle input styles: CenterAndCorner is 0 and CornerAndCorner is 1.
''' </summary>
Public Enum CsRectangleType
    CenterAndCorner
    CornerAndCorner
End Enum
