''' <summary>
''' Codes grouped by tens, where unlisted members count up from the last explicit value, so
''' CsWaterSource is 2 and CsDripTubing 11; no member is 0.
''' </summary>
Public Enum CsDataObjectType
    CsSprinkler = 1
    CsWaterSource
    CsBackflow
    CsValve
    CsAccessory
    CsFilter

    CsPipe = 10
    CsDripTubing
    CsWire

    CsPlant = 20
    CsMiscLandscape
    CsArea

    CsFixture = 30
    CsTransformer

    CsDrainageEquipment = 40
    CsLinearDrain
    CsDrainageArea
    CsDrainagePipe

    CsDoorWindow = 50
    CsNone = 100
End Enum
