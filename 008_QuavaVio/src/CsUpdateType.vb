''' <summary>
''' Update kinds numbered 0 to 3, with Redraw as the zero default.
''' </summary>
Public Enum CsUpdateType
    Redraw
    SelectionWithGrips
    SelectionWithNoGrips
    SelectionMove
End Enum
