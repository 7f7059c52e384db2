''' <summary>
''' Drawing load kinds numbered 0 to 3, with Normal as the zero default.
''' </summary>
Public Enum CsDrawingLoadType
    Normal
    Template
    Backup
    LoadSymbol
End Enum
