''' <summary>
''' Grid visibility flags; GridOn is 0, so an unset field defaults to GridOn.
''' </summary>
Public Enum CsGridVisibility
    GridOn
    GridOff
End Enum
