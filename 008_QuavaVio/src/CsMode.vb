''' <summary>
''' Editor modes numbered 0 to 44 in declaration order, so inserting or moving a member shifts every
''' later value; CsLastRepeatableMode holds matching numbers such as Polyline 6 and Trim 20.
''' </summary>
Public Enum CsMode
    Selection
    AddPoint
    DeletePoint
    Move
    Rotate
    Scale
    Polyline
    Curve
    Arc
    Ellipse
    Text
    Image
    Symbol
    Leader
    SprinklerLayout
    VanPlacement
    LegendPlacement
    SleevePlacement
    Paste
    BreakLine
    Trim
    Combine
    Offset
    PipeLabel
    WireLabel
    PipeHop
    QuantityLabelBoundary
    QuantityLabelLeader
    Table
    GetPoint
    GetAngle
    GetDistance
    Mirror
    MovePaper
    MovePipeLabels
    Dimension
    DoorWindow
    RemoveDoorWindow
    RevisionCloud
    Boundary
    TextEdit
    ClippingRegionEdit
    FilletChamfer
    Measurement
    Rectangle
End Enum
