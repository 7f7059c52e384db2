''' <summary>
''' Five fixture component slots, numbered 0 through 4 in declaration order.
''' </summary>
Public Enum CsFixtureComponentType
    Finish
    Stake
    Lens
    Misc1
    Misc2
End Enum
