''' <summary>
''' Codes such as Polyline 6, Offset 22 and Mirror 32 equal the same-named CsMode values; NotSet is
''' 0, the default, and declaration order does not follow value order.
''' </summary>
Public Enum CsLastRepeatableMode
    NotSet = 0
    Polyline = 6
    Curve = 7
    Arc = 8
    Ellipse = 9
    Text = 10
    Image = 11
    Symbol = 12
    Leader = 13
    Paste = 18
    BreakLine = 19
    Trim = 20
    Combine = 21
    PipeHop = 24
    Dimension = 28
    RevisionCloud = 37
    Offset = 22
    Mirror = 32
    DoorsWindows = 36
    Boundary = 39
    FilletChamfer = 42

End Enum
