''' <summary>
''' Quantity label name choices: Common 0, Botanical 1 and Abbreviation 2.
''' </summary>
Public Enum CsQuantityLabelNameType
    Common
    Botanical
    Abbreviation
End Enum
