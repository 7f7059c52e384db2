''' <summary>
''' Wire kinds: Irrigation is 0 and Lighting is 1.
''' </summary>
Public Enum CsWireType
    Irrigation
    Lighting
End Enum
