''' <summary>
''' Pipe kinds: Lateral 0, Mainline 1 and Sleeving 2, in declaration order.
''' </summary>
Public Enum CsPipeType
    Lateral
    Mainline
    Sleeving
End Enum
