''' <summary>
''' Feet display formats: ArchitectualFormat is 0 and DecimalFormat is 1.
''' </summary>
Public Enum CsFeetFormat
    ArchitectualFormat
    DecimalFormat
End Enum
