''' <summary>
''' Boundary error kinds numbered 0 to 3; None is 0, the default of an unset field.
''' </summary>
Public Enum CsBoundaryErrorType
    None
    NoLoopsError
    LoopFoundError
    CellExpansionError
End Enum
