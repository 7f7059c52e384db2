''' <summary>
''' Drip tubing layouts: SingleLine 0, Area 1 and Boundary 2, in declaration order.
''' </summary>
Public Enum CsDripTubingType
    SingleLine
    Area
    Boundary
End Enum
