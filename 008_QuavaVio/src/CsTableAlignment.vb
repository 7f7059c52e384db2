''' <summary>
''' Left is 0, so an unset table alignment reads as Left.
''' </summary>
Public Enum CsTableAlignment
    Left        ' left aligns the PipeDiameter column with pipe size label
    Center        ' center aligns the PipeDiameter column with pipe size label
    Right       ' right aligns the PipeDiameter column with pipe size label
End Enum
