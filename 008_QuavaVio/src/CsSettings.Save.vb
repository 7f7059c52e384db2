' Writes the current preferences of the settings object out through SaveSetting. Each value goes
' under a fixed string key, one call per value, in a single straight pass with no branching or
' early exit. Colors are split into one key per channel and enum-like values are turned into
' integers. Arrays are written under indexed keys built inside loops. Two snap values are read
' from csApp rather than from this class, and Save assigns nothing to any property, so calling it
' twice rewrites the same keys with the same values.
Imports QuavaVio.My.Resources
Imports RainCAD.Common.CsPrj

Partial Public Class CsSettings
    ''' <summary>
    ''' Every call passes a key string and a value, and the key text is the only link between a
    ''' stored value and whatever reads it back later. Renaming a key, even to change its spelling
    ''' or casing, means an older stored value under the old name is no longer picked up. Keep every
    ''' key exactly as written when moving or adding lines.
    ''' </summary>
    Public Sub Save()

        ' t is paired with t2 at the end of the method, and the TimeSpan d between them covers
        ' every SaveSetting call made here.
        Dim t As DateTime = DateTime.Now   ' Declare current time

        ' The one loop counter serves every For below. Each For sets i to its start value again,
        ' so no loop depends on where the previous loop left it.
        Dim i As Integer

        ' Simple values are handed to SaveSetting as they are, so the stored type follows the
        ' property's own type, with no conversion at this point.
        SaveSetting("CrosshairSize", CrosshairSize)

        SaveSetting("AnchorSize", AnchorSize)

        ' CInt turns the value into an Integer before it is written, so a number is stored rather
        ' than a name. If this is an enum whose members get renumbered, an older stored number
        ' will map to a different member when read back.
        SaveSetting("DefaultUnits", CInt(DefaultUnits))

        ' Display format and the two precision values are stored as separate keys. Feet and meter
        ' precision are therefore kept independently, whichever unit is current.
        SaveSetting("FeetFormat", FeetDisplayFormat)
        SaveSetting("FeetPrecision", FeetPrecision)
        SaveSetting("MeterPrecision", MeterPrecision)

        ' Both snap values come from csApp, not from this class, so what is saved is the
        ' application's snap state at the moment Save runs. CInt stores each one as an Integer.
        SaveSetting("Snap", CInt(csApp.Snap))
        SaveSetting("PolarSnap", CInt(csApp.PolarSnap))

        ' LastPolarSnap is a member of this class, unlike the two csApp values above it, and it is
        ' converted to Integer the same way.
        SaveSetting("LastPolarSnap", CInt(LastPolarSnap))

        ' The remembered paths and names in this stretch are written as they stand. An empty path
        ' is stored the same way as any other string.
        SaveSetting("LastDrawingPath", LastDrawingPath)

        SaveSetting("LastDWGImportPath", LastDWGImportPath)

        SaveSetting("LastPdfImportPath", LastPdfImportPath)

        SaveSetting("LastSymbolPath", LastSymbolPath)
        SaveSetting("LastSymbol", LastSymbol)

        SaveSetting("LastImagePath", LastImagePath)
        SaveSetting("ImageStoragePath", ImageStoragePath)

        ' LastDatabaseUpdate is passed without conversion, so its stored form depends on its
        ' declared type and on the SaveSetting overload it reaches.
        SaveSetting("LastDatabaseUpdate", LastDatabaseUpdate)

        SaveSetting("LastTitleBlock", LastTitleBlock)

        SaveSetting("LastPrinter", LastPrinter)
        SaveSetting("LastPaperSize", LastPaperSize)
        SaveSetting("LastPaperWidth", LastPaperWidth)
        SaveSetting("LastPaperHeight", LastPaperHeight)
        ' Paper units and orientation go through CInt, while size, scale and margin values pass
        ' unconverted. The printer setup is spread over nine separate keys rather than one
        ' combined value.
        SaveSetting("LastPaperUnits", CInt(LastPaperUnits))
        SaveSetting("LastPaperOrientation", CInt(LastPaperOrientation))
        SaveSetting("LastPaperScaleOutput", LastPaperScaleOutput)
        SaveSetting("LastPaperScaleUnits", LastPaperScaleUnits)
        SaveSetting("LastPaperMargin", LastPaperMargin)

        SaveSetting("LastDwgImportUnits", LastDwgImportUnits)
        SaveSetting("LastDwgImportUiType", LastDwgImportUiType)

        ' CStr on a Boolean yields the text "True" or "False". These two flags are therefore
        ' stored as strings, while other Booleans in this method, such as EmbedImages, are passed
        ' unconverted.
        SaveSetting("PropertiesVisible", CStr(PropertiesVisible))
        SaveSetting("FillVisible", CStr(FillVisible))

        ' PrRelativeToAnchor and PrintMode are passed as they are. PrintHatchResolution on the
        ' next lines is cast to Integer first.
        SaveSetting("PrRelativeToAnchor", PrRelativeToAnchor)
        SaveSetting("PrintMode", PrintMode)

        SaveSetting("PrintHatchResolution", CInt(PrintHatchResolution))

        SaveSetting("PrintPreProcessing", PrintPreProcessing)

        ' Grid colors are flattened into three keys per color, R, G and B, with no alpha key.
        ' Color channels are Bytes from 0 to 255, and CInt widens them to Integer. For example, a
        ' major line color with R=200, G=200, B=200 writes 200 under each of the three
        ' GridMajorLineColor keys.
        SaveSetting("GridMajorLineColor-R", CInt(GridMajorLineColor.R))
        SaveSetting("GridMajorLineColor-G", CInt(GridMajorLineColor.G))
        SaveSetting("GridMajorLineColor-B", CInt(GridMajorLineColor.B))
        SaveSetting("GridMinorLineColor-R", CInt(GridMinorLineColor.R))
        SaveSetting("GridMinorLineColor-G", CInt(GridMinorLineColor.G))
        SaveSetting("GridMinorLineColor-B", CInt(GridMinorLineColor.B))

        SaveSetting("PrintGridLines", PrintGridLines)
        SaveSetting("PrintGridLinesMinumumDistance", PrintGridLinesMinumumDistance)
        SaveSetting("PrintGridLinesMinumumDistanceUnits", PrintGridLinesMinumumDistanceUnits)

        SaveSetting("SessionAutoTimeout", SessionAutoTimeout)

        SaveSetting("AutoSaveDrawing", AutoSaveDrawing)
        SaveSetting("DrawingBackupDays", DrawingBackupDays)

        SaveSetting("EmbedImages", EmbedImages)
        SaveSetting("HideImageSizeWarning", HideImageSizeWarning)

        ' The value written here is the literal False, not a property. This key gets False on
        ' every Save, whatever state the object is in.
        SaveSetting("FixedDuplicateAccessories", False)

        SaveSetting("SprinklerFilterType", SprinklerFilterType)
        SaveSetting("ValveFilterType", ValveFilterType)
        SaveSetting("ControllerFilterType", ControllerFilterType)
        SaveSetting("BackflowFilterType", BackflowFilterType)
        SaveSetting("NozzleFilter", NozzleFilter)

        SaveSetting("LastSprinklerManufacturer", LastSprinklerManufacturer)
        ' Only the type fields in this list, LastSprinklerType, LastPipeType and LastTubingType,
        ' go through CInt. The manufacturer and item names beside them are passed as they are.
        SaveSetting("LastSprinklerType", CInt(LastSprinklerType))
        SaveSetting("LastSprinkler", LastSprinkler)
        SaveSetting("LastValveManufacturer", LastValveManufacturer)
        SaveSetting("LastValve", LastValve)
        SaveSetting("LastBackflowManufacturer", LastBackflowManufacturer)
        SaveSetting("LastBackflow", LastBackflow)
        SaveSetting("LastFilterManufacturer", LastFilterManufacturer)
        SaveSetting("LastFilter", LastFilter)
        SaveSetting("LastPipeCategory", LastPipeCategory)
        SaveSetting("LastPipe", LastPipe)
        SaveSetting("LastPipeType", CInt(LastPipeType))
        SaveSetting("LastTubingManufacturer", LastTubingManufacturer)
        SaveSetting("LastTubing", LastTubing)
        SaveSetting("LastTubingType", CInt(LastTubingType))
        SaveSetting("LastWire", LastWire)

        ' The arc color is stored as RGB only, while its line style is cast to Integer and stored
        ' next to it.
        SaveSetting("SprinklerArcColor-R", CInt(SprinklerArcColor.R))
        SaveSetting("SprinklerArcColor-G", CInt(SprinklerArcColor.G))
        SaveSetting("SprinklerArcColor-B", CInt(SprinklerArcColor.B))
        SaveSetting("SprinklerArcLineStyle", CInt(SprinklerArcLineStyle))
        ' Unlike the arc color above it, the layout arc fill writes an A key as well. A partly
        ' transparent fill therefore keeps its alpha, for example A=128 is written as 128.
        SaveSetting("SprinklerLayoutArcFillColor-A", CInt(SprinklerLayoutArcFillColor.A))
        SaveSetting("SprinklerLayoutArcFillColor-R", CInt(SprinklerLayoutArcFillColor.R))
        SaveSetting("SprinklerLayoutArcFillColor-G", CInt(SprinklerLayoutArcFillColor.G))
        SaveSetting("SprinklerLayoutArcFillColor-B", CInt(SprinklerLayoutArcFillColor.B))
        ' Tubing transparency lives in its own TubingFillAlpha key. The tubing boundary color that
        ' follows writes R, G and B only.
        SaveSetting("TubingFillAlpha", TubingFillAlpha)
        SaveSetting("TubingBoundaryColor-R", CInt(TubingBoundaryColor.R))
        SaveSetting("TubingBoundaryColor-G", CInt(TubingBoundaryColor.G))
        SaveSetting("TubingBoundaryColor-B", CInt(TubingBoundaryColor.B))

        ' The collapsed-state flags and the description column width record the sprinkler form
        ' layout. A second group of panel-collapsed keys appears further down, under different key
        ' names.
        SaveSetting("SprinklerFormSymbolCollapsed", SprinklerFormSymbolCollapsed)
        SaveSetting("SprinklerFormPropertiesCollapsed", SprinklerFormPropertiesCollapsed)
        SaveSetting("SprinklerFormCostCollapsed", SprinklerFormCostCollapsed)
        SaveSetting("SprinklerFormDescriptionColumnWidth", SprinklerFormDescriptionColumnWidth)

        SaveSetting("ZoneTextColor-R", CInt(ZoneTextColor.R))
        SaveSetting("ZoneTextColor-G", CInt(ZoneTextColor.G))
        SaveSetting("ZoneTextColor-B", CInt(ZoneTextColor.B))
        SaveSetting("ZoneSprinklerTextColor-R", CInt(ZoneTextColor.R))
        SaveSetting("ZoneSprinklerTextColor-G", CInt(ZoneTextColor.G))
        SaveSetting("ZoneSprinklerTextColor-B", CInt(ZoneTextColor.B))
        ' ZoneColorOpacity is a single scalar value, kept apart from the RGB color keys around it.
        SaveSetting("ZoneColorOpacity", ZoneColorOpacity)
        SaveSetting("PipeLabelColor-R", CInt(PipeLabelColor.R))
        SaveSetting("PipeLabelColor-G", CInt(PipeLabelColor.G))
        SaveSetting("PipeLabelColor-B", CInt(PipeLabelColor.B))
        SaveSetting("PipeLeaderColor-R", CInt(PipeLeaderColor.R))
        SaveSetting("PipeLeaderColor-G", CInt(PipeLeaderColor.G))
        SaveSetting("PipeLeaderColor-B", CInt(PipeLeaderColor.B))

        SaveSetting("ValveNotationSymbol", ValveNotationSymbol)

        ' MainlineLineStyle is cast to Integer. FittingLossPercent is passed unconverted, so its
        ' stored form follows its declared type.
        SaveSetting("MainlineLineStyle", CInt(MainlineLineStyle))
        SaveSetting("FittingLossPercent", FittingLossPercent)

        SaveSetting("PipeConnectionDistance", PipeConnectionDistance)

        SaveSetting("FlowDisplayUnits", FlowDisplayUnits)

        SaveSetting("ShowFlowLossOnSelect", ShowFlowLossOnSelect)

        ' These four panel-collapsed keys are separate from the three Collapsed keys written
        ' earlier for the same form. Each key name keeps its own value.
        SaveSetting("SprinklerFormSymbolPanelCollapsed", SprinklerFormSymbolPanelCollapsed)
        SaveSetting("SprinklerFormPropertiesPanelCollapsed", SprinklerFormPropertiesPanelCollapsed)
        SaveSetting("SprinklerFormNozzleBodyPanelCollapsed", SprinklerFormNozzleBodyPanelCollapsed)
        SaveSetting("SprinklerFormLayoutPanelCollapsed", SprinklerFormLayoutPanelCollapsed)

        ' The offset distance and the flag that turns it on are stored separately, so the distance
        ' is kept even when the flag is False.
        SaveSetting("MultipleSprinklerOffset", MultipleSprinklerOffset)
        SaveSetting("UseMultipleSprinklerOffset", UseMultipleSprinklerOffset)

        SaveSetting("HydraulicsTransparency", HydraulicsTransparency)
        SaveSetting("HydraulicsFlowArrowSize", HydraulicsFlowArrowSize)

        SaveSetting("ShowWireLabel", ShowWireLabel)

        'IRRIGATION PIPE SELECTION
        SaveSetting("SleevingPipeCategory", SleevingPipeCategory)
        ' Category and pipe are saved as a pair, in the same pattern as the other category and
        ' item pairs in this method.
        SaveSetting("SleevingPipe", SleevingPipe)

        'FILL ATTRIBUTES
        SaveSetting("SleevingFillType", CInt(SleevingFillType))
        ' Every sleeving fill color is written with all four channels, A, R, G and B, so
        ' transparency is kept for solid, gradient and hatch colors alike. FillType is stored as
        ' an Integer. The keys for all fill types are written whichever type is active, so the
        ' settings for inactive types are kept too.
        SaveSetting("SleevingFillSolidColor-A", CInt(SleevingFillSolidColor.A))
        SaveSetting("SleevingFillSolidColor-R", CInt(SleevingFillSolidColor.R))
        SaveSetting("SleevingFillSolidColor-G", CInt(SleevingFillSolidColor.G))
        SaveSetting("SleevingFillSolidColor-B", CInt(SleevingFillSolidColor.B))
        SaveSetting("SleevingFillGradiantColor1-A", CInt(SleevingFillGradiantColor1.A))
        SaveSetting("SleevingFillGradiantColor1-R", CInt(SleevingFillGradiantColor1.R))
        SaveSetting("SleevingFillGradiantColor1-G", CInt(SleevingFillGradiantColor1.G))
        SaveSetting("SleevingFillGradiantColor1-B", CInt(SleevingFillGradiantColor1.B))
        SaveSetting("SleevingFillGradiantColor2-A", CInt(SleevingFillGradiantColor2.A))
        SaveSetting("SleevingFillGradiantColor2-R", CInt(SleevingFillGradiantColor2.R))
        SaveSetting("SleevingFillGradiantColor2-G", CInt(SleevingFillGradiantColor2.G))
        SaveSetting("SleevingFillGradiantColor2-B", CInt(SleevingFillGradiantColor2.B))
        ' CDbl stores the linear gradient angle as a Double whatever its declared numeric type,
        ' for example 45 is written as 45.0.
        SaveSetting("SleevingFillLinearGradiantAngle", CDbl(SleevingFillLinearGradiantAngle))
        ' The radial gradient center is a point, but it is split into separate X and Y keys. A
        ' reader has to combine the two to rebuild the point.
        SaveSetting("SleevingFillRadialGradiantCenterX", SleevingFillRadialGradiantCenter.X)
        SaveSetting("SleevingFillRadialGradiantCenterY", SleevingFillRadialGradiantCenter.Y)
        SaveSetting("SleevingFillHatchName", SleevingFillHatchName)
        SaveSetting("SleevingFillHatchAngle", SleevingFillHatchAngle)
        SaveSetting("SleevingFillHatchScale", SleevingFillHatchScale)
        SaveSetting("SleevingFillHatchColor-A", CInt(SleevingFillHatchColor.A))
        SaveSetting("SleevingFillHatchColor-R", CInt(SleevingFillHatchColor.R))
        SaveSetting("SleevingFillHatchColor-G", CInt(SleevingFillHatchColor.G))
        SaveSetting("SleevingFillHatchColor-B", CInt(SleevingFillHatchColor.B))
        SaveSetting("SleevingFillHatchBackgroundColor-A", CInt(SleevingFillHatchBackgroundColor.A))
        SaveSetting("SleevingFillHatchBackgroundColor-R", CInt(SleevingFillHatchBackgroundColor.R))
        SaveSetting("SleevingFillHatchBackgroundColor-G", CInt(SleevingFillHatchBackgroundColor.G))
        SaveSetting("SleevingFillHatchBackgroundColor-B", CInt(SleevingFillHatchBackgroundColor.B))
        SaveSetting("SleevingFillRenderType", CInt(SleevingFillRenderType))
        SaveSetting("SleevingFillRenderAngle", SleevingFillRenderAngle)

        'BRIDGE AND CULVERT PIPE SIZING
        SaveSetting("LastPipeSizingCategory", LastPipeSizingCategory)

        'PIPE SIZING CALULATION INPUTS
        SaveSetting("LateralVelocity", LateralVelocity)
        ' Lateral velocity, main velocity and pressure variance are three independent inputs, each
        ' stored under its own key.
        SaveSetting("MainVelocity", MainVelocity)
        SaveSetting("PressureVariance", PressureVariance)

        'IRRIGATION PIPE LABEL LOCATION
        SaveSetting("PipeLabelLocationType", CInt(PipeLabelLocationType))

        'IRRIGATION PIPE AUTOMATIC COLORING
        SaveSetting("AutoColorPipe", AutoColorPipe)
        ' The count comes from pAutoColor.Length, but the values are read through AutoColor(i), so
        ' the two must agree in size. With three entries, i runs from 0 to 2 and writes nine keys,
        ' AutoColor0-R through AutoColor2-B. With an empty array the range is 0 To -1, so nothing
        ' is written.
        For i = 0 To pAutoColor.Length - 1
            ' CStr(i) puts the index before the channel suffix, so index 1 gives the key
            ' "AutoColor1-R".
            SaveSetting("AutoColor" & CStr(i) & "-R", CInt(AutoColor(i).R))
            SaveSetting("AutoColor" & CStr(i) & "-G", CInt(AutoColor(i).G))
            SaveSetting("AutoColor" & CStr(i) & "-B", CInt(AutoColor(i).B))
        Next

        'ZONE MAP COLORS
        For i = 0 To pZoneMapAutoColor.Length - 1
            ' The zone map palette follows the same scheme as AutoColor, with its length from
            ' pZoneMapAutoColor. Its indexes start again at 0 under the ZoneMapAutoColor prefix,
            ' so the two palettes never share a key.
            SaveSetting("ZoneMapAutoColor" & CStr(i) & "-R", CInt(ZoneMapAutoColor(i).R))
            SaveSetting("ZoneMapAutoColor" & CStr(i) & "-G", CInt(ZoneMapAutoColor(i).G))
            SaveSetting("ZoneMapAutoColor" & CStr(i) & "-B", CInt(ZoneMapAutoColor(i).B))
        Next

        'LANDSCAPE SELECTION TOOL
        SaveSetting("LastPlantCategory", LastPlantCategory)
        ' The three name-type values here are cast to Integer, and the category, plant and palette
        ' names are stored as strings.
        SaveSetting("LastPlant", LastPlant)
        SaveSetting("PlantNameType", CInt(PlantNameType))
        SaveSetting("ReportPlantNameType", CInt(ReportPlantNameType))
        SaveSetting("QuantityLabelNameType", CInt(QuantityLabelNameType))
        SaveSetting("LastPlantPalette", LastPlantPalette)

        'LANDSCAPE ADD/DELETE TOOL
        SaveSetting("PlantSizeAddDeleteType", PlantSizeAddDeleteType)
        ' These two filter settings sit next to the plant selection keys but are stored under
        ' their own names.
        SaveSetting("PlantFilterType", PlantFilterType)

        ' The fill material category and item pair follows the same category and item pattern as
        ' the other pairs in this method.
        SaveSetting("LastFillMaterialCategory", LastFillMaterialCategory)
        SaveSetting("LastFillMaterial", LastFillMaterial)
        'LIGHTING
        SaveSetting("FixtureFilterType", FixtureFilterType)
        ' The lighting selection keeps its filter types and its manufacturer, category, base and
        ' item names. LastLampManufacturer is stored with no matching lamp item key.
        SaveSetting("LampFilterType", LampFilterType)
        SaveSetting("LastFixtureManufacturer", LastFixtureManufacturer)
        SaveSetting("LastFixtureCategory", LastFixtureCategory)
        SaveSetting("LastFixtureBase", LastFixtureBase)
        SaveSetting("LastFixture", LastFixture)
        SaveSetting("LastLampManufacturer", LastLampManufacturer)
        SaveSetting("LastTransformerManufacturer", LastTransformerManufacturer)
        SaveSetting("LastTransformer", LastTransformer)
        'LIGHTING CALCUULATIONS
        SaveSetting("LightingCalcSizeWire", LightingCalcSizeWire)
        ' Only the label location type goes through CInt here. The wire sizing flag and the
        ' voltage-drop limit are passed as they are.
        SaveSetting("LightingLabelLocationType", CInt(LightingLabelLocationType))
        SaveSetting("LightingCalcMaximumAllowableVoltageDrop", LightingCalcMaximumAllowableVoltageDrop)
        'LIGHTING WIRES
        SaveSetting("WireConnectionDistance", WireConnectionDistance)
        'LIGHTING MARKERS - FIXTURES/LAMPS/TRANSFORMERS
        SaveSetting("LightingMarkersVisible", LightingMarkersVisible)
        SaveSetting("LightingMarkerSize", LightingMarkerSize)
        SaveSetting("ShowLightingWireLabel", ShowLightingWireLabel)
        'LIGHTING WIRE AUTOMATIC COLORING
        SaveSetting("AutoColorWire", AutoColorWire)
        ' The wire palette uses the same indexed-key scheme as AutoColor, with its length from
        ' pWireAutoColor and its values from WireAutoColor(i). For example, index 2 writes
        ' WireAutoColor2-R, WireAutoColor2-G and WireAutoColor2-B.
        For i = 0 To pWireAutoColor.Length - 1
            SaveSetting("WireAutoColor" & CStr(i) & "-R", CInt(WireAutoColor(i).R))
            SaveSetting("WireAutoColor" & CStr(i) & "-G", CInt(WireAutoColor(i).G))
            SaveSetting("WireAutoColor" & CStr(i) & "-B", CInt(WireAutoColor(i).B))
        Next
        ' Wire label and leader colors are written as RGB only, the same as the pipe label and
        ' leader colors earlier in the method.
        SaveSetting("WireLabelColor-R", CInt(WireLabelColor.R))
        SaveSetting("WireLabelColor-G", CInt(WireLabelColor.G))
        SaveSetting("WireLabelColor-B", CInt(WireLabelColor.B))
        SaveSetting("WireLeaderColor-R", CInt(WireLeaderColor.R))
        SaveSetting("WireLeaderColor-G", CInt(WireLeaderColor.G))
        SaveSetting("WireLeaderColor-B", CInt(WireLeaderColor.B))

        'DRAINAGE
        SaveSetting("LastDrainageEquipmentManufacturer", LastDrainageEquipmentManufacturer)
        ' Drainage equipment, linear drain and pipe each store a manufacturer and item pair.
        ' DrainagePipeLineStyle is cast to Integer.
        SaveSetting("LastDrainageEquipment", LastDrainageEquipment)
        SaveSetting("LastDrainageLinearDrainManufacturer", LastDrainageLinearDrainManufacturer)
        SaveSetting("LastDrainageLinearDrain", LastDrainageLinearDrain)
        SaveSetting("LastDrainagePipeManufacturer", LastDrainagePipeManufacturer)
        SaveSetting("LastDrainagePipe", LastDrainagePipe)
        SaveSetting("DrainagePipeLineStyle", CInt(DrainagePipeLineStyle))
        'DRAINAGE FILL MATERIALS
        SaveSetting("LastFillCategory", LastFillCategory)
        'FILL ATTRIBUTES
        SaveSetting("FillType", CInt(FillType))
        ' The general fill group repeats the sleeving fill key layout without the Sleeving prefix.
        ' It also has image opacity, angle and scale, a render scale and an outline flag, which
        ' the sleeving group does not write.
        SaveSetting("FillSolidColor-A", CInt(FillSolidColor.A))
        SaveSetting("FillSolidColor-R", CInt(FillSolidColor.R))
        SaveSetting("FillSolidColor-G", CInt(FillSolidColor.G))
        SaveSetting("FillSolidColor-B", CInt(FillSolidColor.B))
        SaveSetting("FillGradiantColor1-A", CInt(FillGradiantColor1.A))
        SaveSetting("FillGradiantColor1-R", CInt(FillGradiantColor1.R))
        SaveSetting("FillGradiantColor1-G", CInt(FillGradiantColor1.G))
        SaveSetting("FillGradiantColor1-B", CInt(FillGradiantColor1.B))
        SaveSetting("FillGradiantColor2-A", CInt(FillGradiantColor2.A))
        SaveSetting("FillGradiantColor2-R", CInt(FillGradiantColor2.R))
        SaveSetting("FillGradiantColor2-G", CInt(FillGradiantColor2.G))
        SaveSetting("FillGradiantColor2-B", CInt(FillGradiantColor2.B))
        ' The angle is stored as a Double, and the radial center on the next lines is split into X
        ' and Y, the same as in the sleeving fill.
        SaveSetting("FillLinearGradiantAngle", CDbl(FillLinearGradiantAngle))
        SaveSetting("FillRadialGradiantCenterX", FillRadialGradiantCenter.X)
        SaveSetting("FillRadialGradiantCenterY", FillRadialGradiantCenter.Y)
        SaveSetting("FillHatchName", FillHatchName)
        SaveSetting("FillHatchAngle", FillHatchAngle)
        SaveSetting("FillHatchScale", FillHatchScale)
        SaveSetting("FillHatchColor-A", CInt(FillHatchColor.A))
        SaveSetting("FillHatchColor-R", CInt(FillHatchColor.R))
        SaveSetting("FillHatchColor-G", CInt(FillHatchColor.G))
        SaveSetting("FillHatchColor-B", CInt(FillHatchColor.B))
        SaveSetting("FillHatchBackgroundColor-A", CInt(FillHatchBackgroundColor.A))
        SaveSetting("FillHatchBackgroundColor-R", CInt(FillHatchBackgroundColor.R))
        SaveSetting("FillHatchBackgroundColor-G", CInt(FillHatchBackgroundColor.G))
        SaveSetting("FillHatchBackgroundColor-B", CInt(FillHatchBackgroundColor.B))
        ' The image fill values are passed as they are, unconverted, unlike FillRenderType two
        ' lines below, which is cast to Integer.
        SaveSetting("FillImageOpacity", FillImageOpacity)
        SaveSetting("FillImageAngle", FillImageAngle)
        SaveSetting("FillImageScale", FillImageScale)
        SaveSetting("FillRenderType", CInt(FillRenderType))
        SaveSetting("FillRenderAngle", FillRenderAngle)
        SaveSetting("FillRenderScale", FillRenderScale)
        SaveSetting("FillHideEntityOutline", FillHideEntityOutline)

        'LEADER ATTRIBUTES
        SaveSetting("LeaderType", CInt(LeaderType))
        ' LeaderType is cast to Integer just above this. Extend and arrow size are passed as they
        ' are.
        SaveSetting("LeaderExtend", LeaderExtend)
        SaveSetting("LeaderArrowSize", LeaderArrowSize)
        SaveSetting("LeaderTextFont", LeaderTextFont)
        ' Alignment is cast to Integer for the leader text. The plain text TextAlignment below is
        ' passed without conversion.
        SaveSetting("LeaderTextAlignment", CInt(LeaderTextAlignment))
        SaveSetting("LeaderTextBold", LeaderTextBold)
        SaveSetting("LeaderTextItalic", LeaderTextItalic)

        'TEXT ATTRIBUTES
        SaveSetting("TextFont", TextFont)
        SaveSetting("TextAlignment", TextAlignment)
        ' TextRotation is forced to Double, so whatever its declared numeric type, the stored
        ' value is a Double.
        SaveSetting("TextRotation", CDbl(TextRotation))
        SaveSetting("TextBold", TextBold)
        SaveSetting("TextItalic", TextItalic)
        SaveSetting("TextUnderline", TextUnderline)

        'LAYERS ON DEMMAND
        SaveSetting("LastDrawing1", LastDrawing1)
        ' The recent drawings are four fixed slots under numbered keys written one by one, not in
        ' a loop, so adding a fifth slot means adding another line.
        SaveSetting("LastDrawing2", LastDrawing2)
        SaveSetting("LastDrawing3", LastDrawing3)
        SaveSetting("LastDrawing4", LastDrawing4)

        'IMAGES
        SaveSetting("ImageType", CInt(ImageType))
        ' Image type and rotation go through CInt. Opacity and the fit and embed settings pass as
        ' they are.
        SaveSetting("ImageRotation", CInt(ImageRotation))
        SaveSetting("ImageOpacity", ImageOpacity)
        SaveSetting("ImageFitSize", ImageFitSize)
        SaveSetting("ImageFitType", ImageFitType)
        SaveSetting("ImageEmbed", ImageEmbed)
        SaveSetting("ImagePreviewSize", ImagePreviewSize)
        SaveSetting("ImageManagementPreviewSize", ImageManagementPreviewSize)
        SaveSetting("PdfExportDpi", PdfExportDpi)

        ' The image array layout keeps orientation, both alignments, spacing, the maximum size and
        ' the side it applies to, and its own embed flag, separate from ImageEmbed above.
        SaveSetting("ImageArrayOrientation", ImageArrayOrientation)
        SaveSetting("ImageArrayHorizontalAlignment", ImageArrayHorizontalAlignment)
        SaveSetting("ImageArrayVerticalAlignment", ImageArrayVerticalAlignment)
        SaveSetting("ImageArraySpacing", ImageArraySpacing)
        SaveSetting("ImageArrayMaxSize", ImageArrayMaxSize)
        SaveSetting("ImageArrayMaxSizeSide", ImageArrayMaxSizeSide)
        SaveSetting("ImageArrayEmbed", ImageArrayEmbed)

        'LEGENDS
        SaveSetting("LegendShowIrrigation", LegendShowIrrigation)
        ' Each legend section has its own show flag, so sections can be hidden one at a time.
        SaveSetting("LegendShowLandscape", LegendShowLandscape)
        SaveSetting("LegendShowLighting", LegendShowLighting)
        SaveSetting("LegendShowDrainage", LegendShowDrainage)
        SaveSetting("LegendRotation", LegendRotation)
        SaveSetting("LegendFont", LegendFont)
        SaveSetting("LegendBold", LegendBold)
        ' Legend color channels are passed without CInt, so SaveSetting receives the Byte channel
        ' value directly. No alpha key is written.
        SaveSetting("LegendTextColor-R", LegendTextColor.R)
        SaveSetting("LegendTextColor-G", LegendTextColor.G)
        SaveSetting("LegendTextColor-B", LegendTextColor.B)
        SaveSetting("LegendHeaderBackColor-R", LegendHeaderBackColor.R)
        SaveSetting("LegendHeaderBackColor-G", LegendHeaderBackColor.G)
        SaveSetting("LegendHeaderBackColor-B", LegendHeaderBackColor.B)
        SaveSetting("LegendHeaderTextColor-R", LegendHeaderTextColor.R)
        SaveSetting("LegendHeaderTextColor-G", LegendHeaderTextColor.G)
        SaveSetting("LegendHeaderTextColor-B", LegendHeaderTextColor.B)
        SaveSetting("LegendGrid", LegendGrid)
        SaveSetting("LegendGridColor-R", LegendGridColor.R)
        SaveSetting("LegendGridColor-G", LegendGridColor.G)
        SaveSetting("LegendGridColor-B", LegendGridColor.B)
        ' The quantity, part number and abbreviation flags are stored independently of the section
        ' show flags above.
        SaveSetting("LegendShowQuantity", LegendShowQuantity)
        SaveSetting("LegendShowPartNumber", LegendShowPartNumber)
        SaveSetting("LegendLandscapeShowAbbreviation", LegendLandscapeShowAbbreviation)

        'TABLES
        SaveSetting("TableFont", TableFont)
        ' Table colors follow the same RGB-only scheme as the legend colors, with the channels
        ' passed as Bytes, and TableGrid stores the grid flag next to its color.
        SaveSetting("TablePadding", TablePadding)
        SaveSetting("TableTextColor-R", TableTextColor.R)
        SaveSetting("TableTextColor-G", TableTextColor.G)
        SaveSetting("TableTextColor-B", TableTextColor.B)
        SaveSetting("TableHeaderBackColor-R", TableHeaderBackColor.R)
        SaveSetting("TableHeaderBackColor-G", TableHeaderBackColor.G)
        SaveSetting("TableHeaderBackColor-B", TableHeaderBackColor.B)
        SaveSetting("TableHeaderTextColor-R", TableHeaderTextColor.R)
        SaveSetting("TableHeaderTextColor-G", TableHeaderTextColor.G)
        SaveSetting("TableHeaderTextColor-B", TableHeaderTextColor.B)
        SaveSetting("TableGrid", TableGrid)
        SaveSetting("TableGridColor-R", TableGridColor.R)
        SaveSetting("TableGridColor-G", TableGridColor.G)
        SaveSetting("TableGridColor-B", TableGridColor.B)

        'ACCESSORIES
        SaveSetting("LastIrrigationAccessoryCategory", LastIrrigationAccessoryCategory)
        ' Irrigation, landscape, lighting and drainage accessories each store their own category,
        ' manufacturer and item, so switching discipline does not overwrite another discipline's
        ' last choice.
        SaveSetting("LastIrrigationAccessoryManufacturer", LastIrrigationAccessoryManufacturer)
        SaveSetting("LastIrrigationAccessory", LastIrrigationAccessory)

        SaveSetting("LastLandscapeAccessoryCategory", LastLandscapeAccessoryCategory)
        SaveSetting("LastLandscapeAccessoryManufacturer", LastLandscapeAccessoryManufacturer)
        SaveSetting("LastLandscapeAccessory", LastLandscapeAccessory)

        SaveSetting("LastLightingAccessoryCategory", LastLightingAccessoryCategory)
        SaveSetting("LastLightingAccessoryManufacturer", LastLightingAccessoryManufacturer)
        SaveSetting("LastLightingAccessory", LastLightingAccessory)

        SaveSetting("LastDrainageAccessoryCategory", LastDrainageAccessoryCategory)
        SaveSetting("LastDrainageAccessoryManufacturer", LastDrainageAccessoryManufacturer)
        SaveSetting("LastDrainageAccessory", LastDrainageAccessory)

        'COMPANY DETAILS
        SaveSetting("CompanyLogo", CompanyLogo)
        ' The company fields are stored as individual keys in the same order as an address block.
        ' CompanyLogo above them is passed as it is.
        SaveSetting("CompanyName", CompanyName)
        SaveSetting("CompanyAddress", CompanyAddress)
        SaveSetting("CompanyCity", CompanyCity)
        SaveSetting("CompanyState", CompanyState)
        SaveSetting("CompanyZip", CompanyZip)
        SaveSetting("CompanyPhone", CompanyPhone)
        SaveSetting("CompanyFax", CompanyFax)
        SaveSetting("CompanyEmail", CompanyEmail)

        'REPORTS
        SaveSetting("ReportType", ReportType)
        ' The report type, format and output choices are three separate keys.
        SaveSetting("ReportFormat", ReportFormat)
        SaveSetting("ReportOutput", ReportOutput)

        ' The Me-prefixed keys hold a separate set of report options, covering which disciplines
        ' appear, how tax, discount and fittings apply, and the page and color layout.
        SaveSetting("MeShowIrrigation", MeShowIrrigation)
        SaveSetting("MeShowLandscape", MeShowLandscape)
        SaveSetting("MeShowLighting", MeShowLighting)
        SaveSetting("MeShowDrainage", MeShowDrainage)
        SaveSetting("MeShowCompanyInformation", MeShowCompanyInformation)
        SaveSetting("MeTaxDirectLabor", MeTaxDirectLabor)
        SaveSetting("MeApplyDiscountRate", MeApplyDiscountRate)
        SaveSetting("MeFillMaterialsByArea", MeFillMaterialsByArea)
        SaveSetting("MeShowPartNumberInMaterialList", MeShowPartNumberInMaterialList)
        ' MeReportType is its own key, distinct from ReportType above, so the two hold separate
        ' values.
        SaveSetting("MeReportType", MeReportType)
        SaveSetting("MeFittingsType", MeFittingsType)
        SaveSetting("MeFittingsPercent", MeFittingsPercent)

        ' The Me paper settings are kept apart from the LastPaper keys used for printing, so each
        ' keeps its own size and orientation.
        SaveSetting("MePaperOrientation", MePaperOrientation)
        SaveSetting("MePaperWidth", MePaperWidth)
        SaveSetting("MePaperHeight", MePaperHeight)
        SaveSetting("MePaperUnits", MePaperUnits)

        SaveSetting("MeFont", MeFont)

        ' Each Me color writes three RGB keys with Byte channels and no alpha. There are nine such
        ' colors, from title background through item highlight, which makes 27 keys.
        SaveSetting("MeTitleBackgroundColor-R", MeTitleBackgroundColor.R)
        SaveSetting("MeTitleBackgroundColor-G", MeTitleBackgroundColor.G)
        SaveSetting("MeTitleBackgroundColor-B", MeTitleBackgroundColor.B)

        SaveSetting("MeTitleTextColor-R", MeTitleTextColor.R)
        SaveSetting("MeTitleTextColor-G", MeTitleTextColor.G)
        SaveSetting("MeTitleTextColor-B", MeTitleTextColor.B)

        SaveSetting("MeGroupBackgroundColor-R", MeGroupBackgroundColor.R)
        SaveSetting("MeGroupBackgroundColor-G", MeGroupBackgroundColor.G)
        SaveSetting("MeGroupBackgroundColor-B", MeGroupBackgroundColor.B)

        SaveSetting("MeGroupTextColor-R", MeGroupTextColor.R)
        SaveSetting("MeGroupTextColor-G", MeGroupTextColor.G)
        SaveSetting("MeGroupTextColor-B", MeGroupTextColor.B)

        SaveSetting("MeColumnBackgroundColor-R", MeColumnBackgroundColor.R)
        SaveSetting("MeColumnBackgroundColor-G", MeColumnBackgroundColor.G)
        SaveSetting("MeColumnBackgroundColor-B", MeColumnBackgroundColor.B)

        SaveSetting("MeColumnTextColor-R", MeColumnTextColor.R)
        SaveSetting("MeColumnTextColor-G", MeColumnTextColor.G)
        SaveSetting("MeColumnTextColor-B", MeColumnTextColor.B)

        SaveSetting("MeItemTypeBackgroundColor-R", MeItemTypeBackgroundColor.R)
        SaveSetting("MeItemTypeBackgroundColor-G", MeItemTypeBackgroundColor.G)
        SaveSetting("MeItemTypeBackgroundColor-B", MeItemTypeBackgroundColor.B)

        SaveSetting("MeItemTypeTextColor-R", MeItemTypeTextColor.R)
        SaveSetting("MeItemTypeTextColor-G", MeItemTypeTextColor.G)
        SaveSetting("MeItemTypeTextColor-B", MeItemTypeTextColor.B)

        SaveSetting("MeItemBackgroundColor-R", MeItemBackgroundColor.R)
        SaveSetting("MeItemBackgroundColor-G", MeItemBackgroundColor.G)
        SaveSetting("MeItemBackgroundColor-B", MeItemBackgroundColor.B)

        SaveSetting("MeItemTextColor-R", MeItemTextColor.R)
        SaveSetting("MeItemTextColor-G", MeItemTextColor.G)
        SaveSetting("MeItemTextColor-B", MeItemTextColor.B)

        SaveSetting("MeItemHighlightColor-R", MeItemHighlightColor.R)
        SaveSetting("MeItemHighlightColor-G", MeItemHighlightColor.G)
        SaveSetting("MeItemHighlightColor-B", MeItemHighlightColor.B)

        ' Alternating highlight and grid are plain flags stored next to the highlight color they
        ' relate to.
        SaveSetting("MeHighlightAlternatingItems", MeHighlightAlternatingItems)

        SaveSetting("MeShowGrid", MeShowGrid)

        SaveSetting("MeShowPlantCareGeneralNotes", MeShowPlantCareGeneralNotes)

        ' The bounds are fixed at 0 To 8 rather than taken from a length, so whatever backs
        ' MeFieldKey and MeFieldChecked must answer indexes 0 through 8. Each pass writes one pair
        ' of keys, for example i=3 gives MeFieldKey3 and MeFieldChecked3, for nine pairs in all.
        For i = 0 To 8
            SaveSetting("MeFieldKey" & CStr(i), MeFieldKey(i))
            SaveSetting("MeFieldChecked" & CStr(i), MeFieldChecked(i))
        Next

        ' Each report field label is stored as its own key, one call per label, with nothing
        ' looping over them.
        SaveSetting("MeFieldLabelMaterialTakeoff", MeFieldLabelMaterialTakeoff)
        SaveSetting("MeFieldLabelEstimateProposal", MeFieldLabelEstimateProposal)
        SaveSetting("MeFieldLabelPlantCareTitle", MeFieldLabelPlantCareTitle)
        SaveSetting("MeFieldLabelIrrigation", MeFieldLabelIrrigation)
        SaveSetting("MeFieldLabelLandscape", MeFieldLabelLandscape)
        SaveSetting("MeFieldLabelLighting", MeFieldLabelLighting)
        SaveSetting("MeFieldLabelDrainage", MeFieldLabelDrainage)
        SaveSetting("MeFieldLabelGeneral", MeFieldLabelGeneral)
        SaveSetting("MeFieldLabelQuantity", MeFieldLabelQuantity)
        SaveSetting("MeFieldLabelDescription", MeFieldLabelDescription)
        SaveSetting("MeFieldLabelPartNumber", MeFieldLabelPartNumber)
        SaveSetting("MeFieldLabelListPrice", MeFieldLabelListPrice)
        SaveSetting("MeFieldLabelDiscountRate", MeFieldLabelDiscountRate)
        SaveSetting("MeFieldLabelLaborRate", MeFieldLabelLaborRate)
        SaveSetting("MeFieldLabelWholesaleCost", MeFieldLabelWholesaleCost)
        SaveSetting("MeFieldLabelSubtotal", MeFieldLabelSubtotal)
        SaveSetting("MeFieldLabelTotal", MeFieldLabelTotal)
        SaveSetting("MeFieldLabelMaterialCost", MeFieldLabelMaterialCost)
        SaveSetting("MeFieldLabelOverheadForMaterials", MeFieldLabelOverheadForMaterials)
        SaveSetting("MeFieldLabelDirectLabor", MeFieldLabelDirectLabor)
        SaveSetting("MeFieldLabelContractLabor", MeFieldLabelContractLabor)
        SaveSetting("MeFieldLabelOverheadForLabor", MeFieldLabelOverheadForLabor)
        SaveSetting("MeFieldLabelFeesPermits", MeFieldLabelFeesPermits)
        SaveSetting("MeFieldLabelSalesTax", MeFieldLabelSalesTax)
        SaveSetting("MeFieldLabelFooterSubtotal", MeFieldLabelFooterSubtotal)
        SaveSetting("MeFieldLabelProfit", MeFieldLabelProfit)
        SaveSetting("MeFieldLabelGrandTotal", MeFieldLabelGrandTotal)
        SaveSetting("MeFieldLabelCommonName", MeFieldLabelCommonName)
        SaveSetting("MeFieldLabelBotanicalName", MeFieldLabelBotanicalName)
        SaveSetting("MeFieldLabelClimateZone", MeFieldLabelClimateZone)
        SaveSetting("MeFieldLabelPlantType", MeFieldLabelPlantType)
        SaveSetting("MeFieldLabelWaterRequirement", MeFieldLabelWaterRequirement)
        SaveSetting("MeFieldLabelExposure", MeFieldLabelExposure)
        SaveSetting("MeFieldLabelSoilPreference", MeFieldLabelSoilPreference)
        SaveSetting("MeFieldLabelMatureHeight", MeFieldLabelMatureHeight)
        SaveSetting("MeFieldLabelMatureDiameter", MeFieldLabelMatureDiameter)
        SaveSetting("MeFieldLabelGrowthRate", MeFieldLabelGrowthRate)
        SaveSetting("MeFieldLabelLifeSpan", MeFieldLabelLifeSpan)
        SaveSetting("MeFieldLabelFireResistance", MeFieldLabelFireResistance)
        SaveSetting("MeFieldLabelFoliageColor", MeFieldLabelFoliageColor)
        SaveSetting("MeFieldLabelFallColor", MeFieldLabelFallColor)
        SaveSetting("MeFieldLabelFlowerColor", MeFieldLabelFlowerColor)
        SaveSetting("MeFieldLabelFlowerSize", MeFieldLabelFlowerSize)
        SaveSetting("MeFieldLabelFlowerSeason", MeFieldLabelFlowerSeason)
        SaveSetting("MeFieldLabelFragrance", MeFieldLabelFragrance)
        SaveSetting("MeFieldLabelGeneralNotes", MeFieldLabelGeneralNotes)
        ' The last equipment type and its two sub-types are three separate keys. They sit in the
        ' report block but are saved like any other remembered selection.
        SaveSetting("LastEquipmentType", LastEquipmentType)
        SaveSetting("LastEquipmentSubType", LastEquipmentSubType)
        SaveSetting("LastEquipmentSubType2", LastEquipmentSubType2)

        'TITLE BLOCKS
        SaveSetting("LastTitleBlockOrientation", LastTitleBlockOrientation)

        'SHADOW
        SaveSetting("ShadowVisible", ShadowVisible)
        ' Offset, angle, opacity and clip are kept as separate values next to the visibility flag.
        SaveSetting("ShadowOffset", ShadowOffset)
        SaveSetting("ShadowAngle", ShadowAngle)
        SaveSetting("ShadowOpacity", ShadowOpacity)
        SaveSetting("ShadowClip", ShadowClip)

        ' The bounds are fixed at 0 To 15, sixteen custom colors written as 48 RGB keys, from
        ' CustomColors0-R to CustomColors15-B. The channels are passed as Bytes, and no alpha key
        ' is written.
        For i = 0 To 15
            SaveSetting("CustomColors" & CStr(i) & "-R", CustomColors(i).R)
            SaveSetting("CustomColors" & CStr(i) & "-G", CustomColors(i).G)
            SaveSetting("CustomColors" & CStr(i) & "-B", CustomColors(i).B)

        Next

        'ASL TOOL
        SaveSetting("ASLSelectionType", ASLSelectionType)
        ' Selection and description types, the full-description flag, label offset and angle, and
        ' the text styling are each stored under an ASL-prefixed key.
        SaveSetting("ASLDescriptionType", ASLDescriptionType)
        SaveSetting("ASLUseFullDescription", ASLUseFullDescription)
        SaveSetting("ASLLabelOffset", ASLLabelOffset)
        SaveSetting("ASLLabelAngle", ASLLabelAngle)
        SaveSetting("ASLTextFont", ASLTextFont)
        SaveSetting("ASLTextBold", ASLTextBold)
        SaveSetting("ASLTextItalic", ASLTextItalic)
        SaveSetting("ASLTextUnderline", ASLTextUnderline)

        'DENSOGRAM ADJUSTMENT TOOL
        SaveSetting("AdjustDensogram", AdjustDensogram)

        'ARRAYS
        SaveSetting("ArrayType", ArrayType)
        ' The array settings keep values for rectangular, polar and path layouts all together, so
        ' each layout's last values survive while ArrayType picks which one is current.
        SaveSetting("ArrayRectNumRows", ArrayRectNumRows)
        SaveSetting("ArrayRectRowSpacing", ArrayRectRowSpacing)
        SaveSetting("ArrayRectNumCols", ArrayRectNumCols)
        SaveSetting("ArrayRectColSpacing", ArrayRectColSpacing)
        SaveSetting("ArrayRectRowAngle", ArrayRectRowAngle)
        ' Polar and path item counts are separate keys, so changing one does not affect the other.
        SaveSetting("ArrayPolarNumItems", ArrayPolarNumItems)
        SaveSetting("ArrayPolarAngleToFill", ArrayPolarAngleToFill)
        SaveSetting("ArrayPolarRotate", ArrayPolarRotate)
        SaveSetting("ArrayPathNumItems", ArrayPathNumItems)
        SaveSetting("ArrayPathDesiredSpacing", ArrayPathDesiredSpacing)
        SaveSetting("ArrayPathForceEvenSpacing", ArrayPathForceEvenSpacing)
        SaveSetting("ArrayPathRotate", ArrayPathRotate)

        'DIMENSION TOOLS
        SaveSetting("DimPresetLayerPlacement", DimPresetLayerPlacement)
        ' The dimension preset layer color is RGB only. The layer name and placement are stored as
        ' they are.
        SaveSetting("DimPresetLayerName", DimPresetLayerName)
        SaveSetting("DimPresetLayerColor-R", DimPresetLayerColor.R)
        SaveSetting("DimPresetLayerColor-G", DimPresetLayerColor.G)
        SaveSetting("DimPresetLayerColor-B", DimPresetLayerColor.B)
        ' Text alignment and arrow type are cast to Integer, and the remaining dimension settings
        ' pass unconverted.
        SaveSetting("DimTextAlignment", CInt(DimTextAlignment))
        SaveSetting("DimArrowType", CInt(DimArrowType))
        ' Dimension precision for feet and meters is kept apart from the general FeetPrecision and
        ' MeterPrecision keys saved at the top.
        SaveSetting("DimFeetPrecision", DimFeetPrecision)
        SaveSetting("DimMeterPrecision", DimMeterPrecision)
        SaveSetting("DimFont", DimFont)
        SaveSetting("DimFontBold", DimFontBold)
        SaveSetting("DimFontItalic", DimFontItalic)
        SaveSetting("DimTextColor-R", DimTextColor.R)
        SaveSetting("DimTextColor-G", DimTextColor.G)
        SaveSetting("DimTextColor-B", DimTextColor.B)
        SaveSetting("DimTextColorByEntity", DimTextColorByEntity)
        SaveSetting("DimExtensionSnapDistance", DimExtensionSnapDistance)

        ' Chamfer type and distance and the fillet radius are stored as independent values.
        SaveSetting("ChamferType", ChamferType)
        SaveSetting("ChamferDistance", ChamferDistance)
        SaveSetting("FilletRadius", FilletRadius)

        ' The multiline export flag and its tolerance are stored together, so the tolerance is
        ' kept even while the flag is False.
        SaveSetting("ExportMultiline", ExportMultiline)
        SaveSetting("ExportMultilineTolerance", ExportMultilineTolerance)

        ' DisablePlantFills is a single flag, stored apart from the fill attribute groups.
        SaveSetting("DisablePlantFills", DisablePlantFills)

        'BUILDING
        SaveSetting("DwDoorWindowStyle", DwDoorWindowStyle)
        ' The bounds are fixed at 0 To 4, five widths. The & operator turns i into text, giving
        ' keys DwDoorWindowWidth-0 through DwDoorWindowWidth-4, with the dash before the index,
        ' unlike the color loops where the index comes before the channel suffix.
        For i = 0 To 4
            SaveSetting("DwDoorWindowWidth-" & i, DwDoorWindowWidth(i))
        Next
        ' Alignment is saved after the width loop as one key, separate from the indexed widths.
        SaveSetting("DwDoorWindowAlignment", DwDoorWindowAlignment)

        'DRIP TUBING AREA - Mode for Add Area and Remove Area
        SaveSetting("DripTubingAreaAddMode", DripTubingAreaAddMode)

        'PLANT AREA - Mode for Add Area and Remove Area
        SaveSetting("PlantAreaAddMode", PlantAreaAddMode)

        'PATTERN AREA - Mode for Add Area and Remove Area
        SaveSetting("AreaAddMode", AreaAddMode)

        ' t2 is taken after the last write, and Subtract gives d as t2 minus t, the time spent in
        ' all the SaveSetting calls above.
        Dim t2 As DateTime = DateTime.Now   ' Declare current time
        Dim d As TimeSpan = t2.Subtract(t) ' Declare difference

    End Sub

End Class
