''' <summary>
''' Enumerations that settings and conversions read by name. The settings hold them as Integer
''' (Boolean for LeaderExtend), so the values run from 0 in list order and must not be renumbered:
''' saved settings keep the numbers.
''' </summary>
Public Enum CsAutoSaveDrawingFrequency
    Off
    _15Minutes
    _30Minutes
    _45Minutes
    _1Hour
End Enum

''' <summary>
''' Metric flow display unit (FlowDisplayUnits). English units always show gpm.
''' </summary>
Public Enum CsFlowDisplayUnits
    Liters_Minute
    CubicMeters_Hour
End Enum

''' <summary>
''' Default of the Boolean LeaderExtend setting: ByObject (0, False) leaves the leader unextended
''' unless the leader itself asks for it.
''' </summary>
Public Enum CsLeaderExtendType
    ByObject
End Enum

''' <summary>
''' Which side ImageArrayMaxSize limits, in the order of the image array window's combo box.
''' </summary>
Public Enum ImageArrayMaxSizeSideType
    Width
    Height
End Enum

''' <summary>
''' Where a new dimension goes (DimPresetLayerPlacement): the active layer, or the preset dimension
''' layer named in settings.
''' </summary>
Public Enum CsDimAddToLayer
    CsLayerBase
    UseLayer
End Enum

''' <summary>
''' 2D door and window defaults (DwDoorWindow* settings). The Type values index DwDoorWindowWidth,
''' whose saved keys end in the number, so they must stay 0 to 4 in this order.
''' </summary>
Public Enum Cs2DDoorWindowStyle
    Rectangle
End Enum

Public Enum Cs2DDoorWindowType
    Window
    SingleDoor
    DoubleDoor
    XWindow
    Vent
End Enum

Public Enum Cs2DDoorWindowAlignment
    CenterOnPointer
End Enum
