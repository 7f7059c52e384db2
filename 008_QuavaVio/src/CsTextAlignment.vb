''' <summary>
''' Each value is row times three plus column (Bottom, Middle, Top by Left, Center, Right), so
''' MiddleRight is 1·3+2 = 5.
''' </summary>
Public Enum CsTextAlignment
    BottomLeft
    BottomCenter
    BottomRight
    MiddleLeft
    MiddleCenter
    MiddleRight
    TopLeft
    TopCenter
    TopRight
End Enum
