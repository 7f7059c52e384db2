''' <summary>
''' Plant name choices: Common is 0 and Botanical is 1.
''' </summary>
Public Enum CsPlantNameType
    Common
    Botanical
End Enum
