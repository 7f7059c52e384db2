''' <summary>
''' Leader end styles: NoArrow 0, Arrow 1 and FilledArrow 2.
''' </summary>
Public Enum CsLeaderType
    NoArrow
    Arrow
    FilledArrow
End Enum
