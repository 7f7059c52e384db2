''' <summary>
''' Leader alignments: Bottom 0, Middle 1 and Top 2, in declaration order.
''' </summary>
Public Enum CsLeaderAlignment
    Bottom
    Middle
    Top
End Enum
