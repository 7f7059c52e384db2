''' <summary>
''' Left is 0, so an unset orientation turns positive angles counter-clockwise.
''' </summary>
Public Enum CsAngleOrientation
    Left        ' rotates positive angle to left (conter-clockwise)
    Right       ' rotates positive angle to right (clockwise)
End Enum
