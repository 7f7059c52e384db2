''' <summary>
''' Two ellipse input styles: CenterAndRadius is 0 and BoundingBox is 1.
''' </summary>
Public Enum CsEllipseType
    CenterAndRadius
    BoundingBox
End Enum
