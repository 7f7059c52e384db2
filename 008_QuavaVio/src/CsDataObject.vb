Imports System.Windows.Media

''' <summary>
''' Base for every drawing object. Subclasses supply the binary save and load, the WPF drawing and
''' the GDI+ printing.
''' </summary>
Public MustInherit Class CsDataObject

    ''' <summary>
    ''' Key, Description and SymbolLabel start as empty strings, but ReportKey below has no
    ''' initializer and so starts as Nothing. Code that reads both kinds of field should allow for
    ''' that difference.
    ''' </summary>
    Public Key As String = ""
    Public Description As String = ""
    Public SymbolLabel As String = ""
    Public Color As System.Windows.Media.Color = Colors.Black
    Public LegendColor As System.Windows.Media.Color = Colors.Black
    ''' <summary>
    ''' LegendLineStyle and the numeric legend and report fields have no initializers, so a new
    ''' object has the enum's zero value and 0.0 until a subclass or Load sets them.
    ''' </summary>
    Public LegendLineStyle As CsLineStyle
    Public LegendLineThickness As Double
    Public LegendLineScale As Double
    Public ReportQuantity As Double
    Public ReportKey As String

    ''' <summary>
    ''' The geometry and visual are created once per object and exposed read-only, so callers change
    ''' these same instances rather than replace them.
    ''' </summary>
    Private pPath As New PathGeometry
    Private dv As New DrawingVisual

    ''' <summary>
    ''' BinaryReader reads values by position, so each subclass's Load must read values in the same
    ''' order and with the same types that its Save writes them. The rev argument is what lets Load
    ''' branch on the layout of an older file.
    ''' </summary>
    Friend MustOverride Sub Save(ByRef bw As IO.BinaryWriter)
    Friend MustOverride Sub Load(ByRef br As IO.BinaryReader, rev As Integer)
    ''' <summary>
    ''' Update draws with the WPF DrawingContext that the caller passes in. UpdateType is handed to
    ''' the subclass unchanged, and the subclass decides what each value means.
    ''' </summary>
    Friend MustOverride Sub Update(ByRef dc As DrawingContext, UpdateType As CsUpdateType)
    ''' <summary>
    ''' GDI+ printing is a separate drawing path from the WPF Update above. A change to how an
    ''' object looks may need to be made in both overrides.
    ''' </summary>
    Public MustOverride Sub PrintGDIPlus(ByRef g As Graphics)

    ''' <summary>
    ''' GetType returns the runtime class, so the name is matched again on every access. For
    ''' example, a CsValve instance gives CsDataObjectType.CsValve, but a further subclass of
    ''' CsValve with its own name would not match any case.
    ''' </summary>
    Public ReadOnly Property ObjectType As CsDataObjectType
        Get
            ' The kind is matched on the runtime class name as a string, so renaming a subclass
            ' breaks the match. An unlisted name falls through and returns the enum's default
            ' value.
            Select Case Me.GetType.Name
                Case "CsSprinkler"
                    Return CsDataObjectType.CsSprinkler
                Case "CsWaterSource"
                    Return CsDataObjectType.CsWaterSource
                Case "CsBackflow"
                    Return CsDataObjectType.CsBackflow
                Case "CsValve"
                    Return CsDataObjectType.CsValve
                Case "CsFilter"
                    Return CsDataObjectType.CsFilter
                Case "CsAccessory"
                    Return CsDataObjectType.CsAccessory
                Case "CsPipe"
                    Return CsDataObjectType.CsPipe
                Case "CsDripTubing"
                    Return CsDataObjectType.CsDripTubing
                Case "CsWire"
                    Return CsDataObjectType.CsWire
                Case "CsPlant"
                    Return CsDataObjectType.CsPlant
                Case "CsArea"
                    Return CsDataObjectType.CsArea
                Case "CsFixture"
                    Return CsDataObjectType.CsFixture
                Case "CsTransformer"
                    Return CsDataObjectType.CsTransformer
                ' Here the class name is plural (CsDoorsWindows) while the enum member is singular
                ' (CsDoorWindow). The mapping therefore cannot be derived from the names alone.
                Case "CsDoorsWindows"
                    Return CsDataObjectType.CsDoorWindow
                Case "CsDrainageEquipment"
                    Return CsDataObjectType.CsDrainageEquipment
                Case "CsLinearDrain"
                    Return CsDataObjectType.CsLinearDrain
                Case "CsDrainagePipe"
                    Return CsDataObjectType.CsDrainagePipe
                Case "CsDrainageArea"
                    Return CsDataObjectType.CsDrainageArea
                Case Else
            End Select
        End Get
    End Property

    Public ReadOnly Property ObjectTypeDisplayName As String
        Get
            ' Same name matching as ObjectType. An unlisted class name returns Nothing.
            Select Case Me.GetType.Name
                Case "CsSprinkler"
                    Return "Sprinkler"
                Case "CsWaterSource"
                    Return "Water Source"
                Case "CsBackflow"
                    Return "Backflow"
                Case "CsValve"
                    Return "Valve"
                Case "CsFilter"
                    Return "Filter"
                Case "CsAccessory"
                    Return "Accessory"
                Case "CsPipe"
                    Return "Pipe"
                Case "CsDripTubing"
                    Return "Drip Tubing"
                Case "CsWire"
                    Return "Wire"
                Case "CsPlant"
                    Return "Plant"
                Case "CsArea"
                    Return "Area"
                Case "CsFixture"
                    Return "Fixture"
                Case "CsTransformer"
                    Return "Transformer"
                ' The display text follows the singular form, not the plural class name.
                Case "CsDoorsWindows"
                    Return "Door Window"
                Case "CsDrainageEquipment"
                    Return "Drainage Equipment"
                Case "CsLinearDrain"
                    Return "Linear Drain"
                Case "CsDrainagePipe"
                    Return "Drainage Pipe"
                Case "CsDrainageArea"
                    Return "Drainage Area"
                Case Else
            End Select
        End Get
    End Property

    Public ReadOnly Property IsIrrigationObject As Boolean
        Get
            ' Wires are never counted as irrigation here, whatever their Type.
            If ObjectType = CsDataObjectType.CsSprinkler Or ObjectType = CsDataObjectType.CsWaterSource Or ObjectType = CsDataObjectType.CsBackflow Or ObjectType = CsDataObjectType.CsValve Or ObjectType = CsDataObjectType.CsFilter Or ObjectType = CsDataObjectType.CsAccessory Or ObjectType = CsDataObjectType.CsPipe Or ObjectType = CsDataObjectType.CsDripTubing Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public ReadOnly Property IsLightingObject As Boolean
        Get
            ' Lighting covers transformers and fixtures, plus wires only when the wire's Type is
            ' Lighting.
            If ObjectType = CsDataObjectType.CsTransformer Or ObjectType = CsDataObjectType.CsFixture Then
                Return True
            ElseIf ObjectType = CsDataObjectType.CsWire Then
                ' ObjectType reports CsWire only for an instance whose runtime class is named
                ' CsWire, and this cast relies on that.
                Dim w As CsWire = CType(Me, CsWire)
                If w.Type = CsWireType.Lighting Then
                    Return True
                Else
                    ' A wire of any other Type falls here. Because IsIrrigationObject never counts
                    ' wires and IsDrainageObject never lists them, such a wire belongs to none of
                    ' the three categories.
                    Return False
                End If
            Else
                Return False
            End If
        End Get
    End Property

    Public ReadOnly Property IsDrainageObject As Boolean
        Get
            ' The three category sets are disjoint, so an object is in at most one of them.
            ' Plants, areas and doors/windows are in none.
            If ObjectType = CsDataObjectType.CsDrainageEquipment Or ObjectType = CsDataObjectType.CsDrainagePipe Or ObjectType = CsDataObjectType.CsDrainageArea Or ObjectType = CsDataObjectType.CsLinearDrain Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public ReadOnly Property Path As PathGeometry
        Get
            ' The same PathGeometry instance is returned every time, so edits that callers make to
            ' its figures change this object's stored geometry directly.
            Return pPath
        End Get
    End Property

    ''' <summary>
    ''' This visual is the node that CsDoorsWindows.ParentEntity adds to and removes from the parent
    ''' entity's visual tree.
    ''' </summary>
    Public ReadOnly Property DataVisual As DrawingVisual
        Get
            Return dv
        End Get
    End Property

End Class
