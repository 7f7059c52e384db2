''' <summary>
''' Paper move targets: Entity is 0 and Sheet is 1.
''' </summary>
Public Enum CsMovePaperType
    Entity
    Sheet
End Enum
