''' <summary>
''' Regeneration scopes: All is 0 and IrrigationOnly is 1.
''' </summary>
Public Enum CsRegenType
    All
    IrrigationOnly
End Enum
