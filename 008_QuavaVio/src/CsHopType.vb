''' <summary>
''' Two hop kinds: Pipe is 0 and Wire is 1.
''' </summary>
Public Enum CsHopType
    Pipe
    Wire
End Enum
