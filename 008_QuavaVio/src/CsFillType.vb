''' <summary>
''' Fill kinds numbered 0 to 6, where None is 0 and Inherited is 5.
''' </summary>
Public Enum CsFillType
    None
    Solid
    LinearGradiant
    RadialGradiant
    Hatch
    Inherited
    Image
End Enum
