''' <summary>
''' Parent kinds numbered 0 to 4; IsNothing is 0, the default when unset.
''' </summary>
Public Enum CsParentType
    IsNothing
    Document
    Symbol
    SymbolReference
    Legend
End Enum
