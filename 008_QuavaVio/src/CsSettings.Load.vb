Imports System.Windows.Media
Imports System.Windows.Media.Imaging

Partial Public Class CsSettings

#Region "Methods"
    'Loads the user settings from the database
    Public Sub Load()
        ' Reads every saved setting into memory first, then assigns each property from that copy.
        ' A name with no row falls back to the default given beside it.
        Dim rsSettings As ADODB.Recordset = New ADODB.Recordset

        ' The whole Settings table is read in a single query, but only the Name and Value columns
        ' are used.
        rsSettings.Open("SELECT * FROM Settings", sConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        ' On an empty table ADO sets both BOF and EOF, so the loop never runs and every property
        ' below gets its built-in default.
        Do Until rsSettings.EOF Or rsSettings.BOF
            ' Each row becomes one entry, with Value as the item and Name as the key. Every
            ' LoadPreloadedSetting call below then reads from memory instead of querying the table
            ' once per setting.
            preLoadedSettings.Add(rsSettings.Fields("Value").Value, rsSettings.Fields("Name").Value, Nothing, Nothing)
            ' MoveNext is the loop's only way forward. Without it the same first row would be
            ' added on every pass and EOF would never be reached. With a keyset cursor, the rows
            ' visited are the ones that existed when Open ran.
            rsSettings.MoveNext()
        Loop
        ' The recordset is closed as soon as all rows are copied, and nothing after this point
        ' touches the database.
        rsSettings.Close()

        ' The flag stays raised for the whole load. With the Clear at the end, filling the
        ' properties from storage leaves nothing behind in changedProperties.
        cancelChangedPropertiesEvent = True
        ' free form borders/crosshairs
        CrosshairSize = LoadPreloadedSetting("CrosshairSize", 0)
        ' The defaults here differ: 0 for CrosshairSize and 1 for AnchorSize. A table with neither
        ' row therefore leaves the crosshair size at zero while the anchor size starts at one.
        AnchorSize = LoadPreloadedSetting("AnchorSize", 1)
        'drawing defaults (line styles, colors, etc)
        DefaultUnits = LoadPreloadedSetting("DefaultUnits", 0)
        ' The key here is "FeetFormat" while the property is FeetDisplayFormat. Keys do not always
        ' match property names, so go by the string when tracing a setting.
        FeetDisplayFormat = LoadPreloadedSetting("FeetFormat", 0)
        ' FeetPrecision and MeterPrecision start at different values, 0 and 2, and are read under
        ' separate keys, so loading one never alters the other. DimFeetPrecision and
        ' DimMeterPrecision further down repeat these same two defaults under their own keys.
        FeetPrecision = LoadPreloadedSetting("FeetPrecision", 0)
        MeterPrecision = LoadPreloadedSetting("MeterPrecision", 2)
        ' Snap and PolarSnap are assigned on csApp rather than on this object. LastPolarSnap is
        ' kept here under its own key with the same default of 3.
        csApp.Snap = LoadPreloadedSetting("Snap", 0)
        ' csApp must already be usable when Load runs. This line writes to it, and several path
        ' settings below read csApp.Path for their defaults.
        csApp.PolarSnap = LoadPreloadedSetting("PolarSnap", 3)
        ' On a table with neither key, PolarSnap and LastPolarSnap both end up at 3. Once their
        ' rows are saved they can differ, because this method does nothing to keep them in step.
        LastPolarSnap = LoadPreloadedSetting("LastPolarSnap", 3)

        'session defaults
        LastDrawingPath = LoadPreloadedSetting("LastDrawingPath", csApp.Path)
        ' Arguments are evaluated before the call, so csApp.Path is read on this line and the
        ' other csApp.Path lines whether or not a saved row exists. Five path settings here fall
        ' back to csApp.Path: the drawing, DWG import, PDF import, image and image storage paths.
        LastDWGImportPath = LoadPreloadedSetting("LastDWGImportPath", csApp.Path)
        LastPdfImportPath = LoadPreloadedSetting("LastPdfImportPath", csApp.Path)
        ' Unlike the neighbouring path settings, LastSymbolPath and LastSymbol fall back to an
        ' empty string. A table without these rows therefore gives "" rather than a folder.
        LastSymbolPath = LoadPreloadedSetting("LastSymbolPath", "")
        LastSymbol = LoadPreloadedSetting("LastSymbol", "")
        LastImagePath = LoadPreloadedSetting("LastImagePath", csApp.Path)
        ImageStoragePath = LoadPreloadedSetting("ImageStoragePath", csApp.Path)
        LastDatabaseUpdate = LoadPreloadedSetting("LastDatabaseUpdate", "7/1/2008")
        ' A missing row gives the title block name "Standard Title Block".
        ' LastTitleBlockOrientation, loaded much further down, is a separate key with its own
        ' default and is not derived from this name.
        LastTitleBlock = LoadPreloadedSetting("LastTitleBlock", "Standard Title Block")
        LastPrinter = LoadPreloadedSetting("LastPrinter", "")
        LastPaperSize = LoadPreloadedSetting("LastPaperSize", "")
        ' Width, height and units are three independent keys. If only LastPaperWidth was saved,
        ' the result mixes that saved width with the default height of 11 and the default units of
        ' 0.
        LastPaperWidth = LoadPreloadedSetting("LastPaperWidth", 8.5)
        LastPaperHeight = LoadPreloadedSetting("LastPaperHeight", 11)
        LastPaperUnits = LoadPreloadedSetting("LastPaperUnits", 0)
        ' LastPaperOrientation falls back to a plain 0. LastTitleBlockOrientation below falls back
        ' to the enum member CsPaperOrientation.Landscape, and the two are not linked during load.
        LastPaperOrientation = LoadPreloadedSetting("LastPaperOrientation", 0)
        LastPaperScaleOutput = LoadPreloadedSetting("LastPaperScaleOutput", 1)
        ' LastPaperScaleOutput and LastPaperScaleUnits are separate numbers with defaults of 1 and
        ' 10. Neither is computed from the other here, so a saved value for one leaves the other
        ' at whatever it holds.
        LastPaperScaleUnits = LoadPreloadedSetting("LastPaperScaleUnits", 10)
        LastPaperMargin = LoadPreloadedSetting("LastPaperMargin", 0.25)
        LastDwgImportUnits = LoadPreloadedSetting("LastDwgImportUnits", 1)
        LastDwgImportUiType = LoadPreloadedSetting("LastDwgImportUiType", 1)
        PropertiesVisible = LoadPreloadedSetting("PropertiesVisible", False)
        FillVisible = LoadPreloadedSetting("FillVisible", False)
        ' Among the Boolean settings in this session group, PrRelativeToAnchor is the only one
        ' whose default is True. PropertiesVisible, FillVisible, PrintPreProcessing,
        ' PrintGridLines, EmbedImages, HideImageSizeWarning and FixedDuplicateAccessories all fall
        ' back to False.
        PrRelativeToAnchor = LoadPreloadedSetting("PrRelativeToAnchor", True)
        PrintMode = LoadPreloadedSetting("PrintMode", 0)
        PrintHatchResolution = LoadPreloadedSetting("PrintHatchResolution", 1)
        PrintPreProcessing = LoadPreloadedSetting("PrintPreProcessing", False)
        ' The major and minor grid colours share the same default components but are stored under
        ' separate keys, so each can be changed alone.
        GridMajorLineColor = Color.FromRgb(LoadPreloadedSetting("GridMajorLineColor-R", 176), LoadPreloadedSetting("GridMajorLineColor-G", 196), LoadPreloadedSetting("GridMajorLineColor-B", 222))
        GridMinorLineColor = Color.FromRgb(LoadPreloadedSetting("GridMinorLineColor-R", 176), LoadPreloadedSetting("GridMinorLineColor-G", 196), LoadPreloadedSetting("GridMinorLineColor-B", 222))
        PrintGridLines = LoadPreloadedSetting("PrintGridLines", False)
        ' The key keeps the spelling "Minumum". A key string has to match the Name stored in the
        ' Settings table, so correcting the spelling in the string alone would stop the saved row
        ' from being found, and 0.125 would be used instead. The same applies to the "Gradiant"
        ' keys further down.
        PrintGridLinesMinumumDistance = LoadPreloadedSetting("PrintGridLinesMinumumDistance", 0.125)
        PrintGridLinesMinumumDistanceUnits = LoadPreloadedSetting("PrintGridLinesMinumumDistanceUnits", 0)
        SessionAutoTimeout = LoadPreloadedSetting("SessionAutoTimeout", 300)
        ' AutoSaveDrawing and DrawingBackupDays both fall back to 0, whereas SessionAutoTimeout
        ' just above falls back to 300. All three are read as plain numbers with no range check
        ' here.
        AutoSaveDrawing = LoadPreloadedSetting("AutoSaveDrawing", 0)
        DrawingBackupDays = LoadPreloadedSetting("DrawingBackupDays", 0)
        EmbedImages = LoadPreloadedSetting("EmbedImages", False)
        HideImageSizeWarning = LoadPreloadedSetting("HideImageSizeWarning", False)
        FixedDuplicateAccessories = LoadPreloadedSetting("FixedDuplicateAccessories", False)
        'global filters (universal for each product category)
        SprinklerFilterType = LoadPreloadedSetting("SprinklerFilterType", 0)
        ValveFilterType = LoadPreloadedSetting("ValveFilterType", 0)
        ControllerFilterType = LoadPreloadedSetting("ControllerFilterType", 0)
        BackflowFilterType = LoadPreloadedSetting("BackflowFilterType", 0)
        NozzleFilter = LoadPreloadedSetting("NozzleFilter", "")

        'irrigation defaults
        LastSprinklerManufacturer = LoadPreloadedSetting("LastSprinklerManufacturer", "")
        ' The manufacturer and item names in this group all fall back to empty strings.
        ' LastSprinklerType, LastPipeType and LastTubingType are the exceptions: they are numbers
        ' that default to 0.
        LastSprinklerType = LoadPreloadedSetting("LastSprinklerType", 0)
        LastSprinkler = LoadPreloadedSetting("LastSprinkler", "")
        LastValveManufacturer = LoadPreloadedSetting("LastValveManufacturer", "")
        LastValve = LoadPreloadedSetting("LastValve", "")
        LastBackflowManufacturer = LoadPreloadedSetting("LastBackflowManufacturer", "")
        LastBackflow = LoadPreloadedSetting("LastBackflow", "")
        LastFilterManufacturer = LoadPreloadedSetting("LastFilterManufacturer", "")
        LastFilter = LoadPreloadedSetting("LastFilter", "")
        LastPipeCategory = LoadPreloadedSetting("LastPipeCategory", "")
        LastPipe = LoadPreloadedSetting("LastPipe", "")
        LastPipeType = LoadPreloadedSetting("LastPipeType", 0)
        LastTubingManufacturer = LoadPreloadedSetting("LastTubingManufacturer", "")
        LastTubing = LoadPreloadedSetting("LastTubing", "")
        LastTubingType = LoadPreloadedSetting("LastTubingType", 0)
        LastWire = LoadPreloadedSetting("LastWire", "")
        ' Color.FromRgb takes Byte channels, so each stored component must lie between 0 and 255.
        ' A value outside that range fails the conversion with an overflow error and ends the load
        ' at this line.
        SprinklerArcColor = Color.FromRgb(LoadPreloadedSetting("SprinklerArcColor-R", 0), LoadPreloadedSetting("SprinklerArcColor-G", 0), LoadPreloadedSetting("SprinklerArcColor-B", 255))
        ' The fixed fill colour below uses the same blue channels, 0, 0 and 255, as this outline's
        ' default. Changing the saved arc colour does not change that fill.
        SprinklerArcLineStyle = LoadPreloadedSetting("SprinklerArcLineStyle", 0)
        ' This colour is fixed and never read from the settings. An alpha of 20 out of 255 makes
        ' it about 8% opaque (20 / 255 ≈ 0.078).
        SprinklerLayoutArcFillColor = Color.FromArgb(20, 0, 0, 255)
        ' TubingFillAlpha is loaded as one separate number with a default of 50. The boundary
        ' colour on the next line has no alpha key of its own; it is built with FromRgb, which
        ' gives a fully opaque colour.
        TubingFillAlpha = LoadPreloadedSetting("TubingFillAlpha", 50)
        TubingBoundaryColor = Color.FromRgb(LoadPreloadedSetting("TubingBoundaryColor-R", 255), LoadPreloadedSetting("TubingBoundaryColor-G", 255), LoadPreloadedSetting("TubingBoundaryColor-B", 0))
        'sprinkler form settings
        SprinklerFormSymbolCollapsed = LoadPreloadedSetting("SprinklerFormSymbolCollapsed", False)
        SprinklerFormPropertiesCollapsed = LoadPreloadedSetting("SprinklerFormPropertiesCollapsed", False)
        ' Of the three ...Collapsed keys in this first sprinkler form group, only
        ' SprinklerFormCostCollapsed defaults to True. The symbol and properties flags fall back
        ' to False.
        SprinklerFormCostCollapsed = LoadPreloadedSetting("SprinklerFormCostCollapsed", True)
        SprinklerFormDescriptionColumnWidth = LoadPreloadedSetting("SprinklerFormDescriptionColumnWidth", 120)
        ' Zone text and zone sprinkler text share the default colour (0, 128, 255) but are read
        ' under separate keys, so one can be changed without the other.
        ZoneTextColor = Color.FromRgb(LoadPreloadedSetting("ZoneTextColor-R", 0), LoadPreloadedSetting("ZoneTextColor-G", 128), LoadPreloadedSetting("ZoneTextColor-B", 255))
        ZoneSprinklerTextColor = Color.FromRgb(LoadPreloadedSetting("ZoneSprinklerTextColor-R", 0), LoadPreloadedSetting("ZoneSprinklerTextColor-G", 128), LoadPreloadedSetting("ZoneSprinklerTextColor-B", 255))
        ' ZoneColorOpacity falls back to 80, a different number from TubingFillAlpha's 50 and
        ' ImageOpacity's 100. Each is loaded as a plain number, and nothing here checks its range.
        ZoneColorOpacity = LoadPreloadedSetting("ZoneColorOpacity", 80)
        ' Pipe label and pipe leader colours both default to black (0, 0, 0). The wire label and
        ' wire leader colours in the lighting group repeat that default under their own keys.
        PipeLabelColor = Color.FromRgb(LoadPreloadedSetting("PipeLabelColor-R", 0), LoadPreloadedSetting("PipeLabelColor-G", 0), LoadPreloadedSetting("PipeLabelColor-B", 0))
        PipeLeaderColor = Color.FromRgb(LoadPreloadedSetting("PipeLeaderColor-R", 0), LoadPreloadedSetting("PipeLeaderColor-G", 0), LoadPreloadedSetting("PipeLeaderColor-B", 0))
        ValveNotationSymbol = LoadPreloadedSetting("ValveNotationSymbol", "1-S")
        ' Line styles are stored as plain numbers: 2 here for the mainline, 0 for the sprinkler
        ' arc above and 7 for drainage pipe further down.
        MainlineLineStyle = LoadPreloadedSetting("MainlineLineStyle", 2)
        ' FittingLossPercent starts at 10, while MeFittingsPercent further down starts at 0. They
        ' are separate keys and are not linked during load.
        FittingLossPercent = LoadPreloadedSetting("FittingLossPercent", 10)
        PipeConnectionDistance = LoadPreloadedSetting("PipeConnectionDistance", 0)
        FlowDisplayUnits = LoadPreloadedSetting("FlowDisplayUnits", 0)
        ShowFlowLossOnSelect = LoadPreloadedSetting("ShowFlowLossOnSelect", True)
        ' These four ...PanelCollapsed keys are distinct from the SprinklerFormSymbolCollapsed and
        ' SprinklerFormPropertiesCollapsed keys above. Both sets are read, and a value saved under
        ' one name has no effect on the other.
        SprinklerFormSymbolPanelCollapsed = LoadPreloadedSetting("SprinklerFormSymbolPanelCollapsed", False)
        SprinklerFormPropertiesPanelCollapsed = LoadPreloadedSetting("SprinklerFormPropertiesPanelCollapsed", False)
        SprinklerFormNozzleBodyPanelCollapsed = LoadPreloadedSetting("SprinklerFormNozzleBodyPanelCollapsed", False)
        SprinklerFormLayoutPanelCollapsed = LoadPreloadedSetting("SprinklerFormLayoutPanelCollapsed", False)
        'add multiple sprins defaults
        MultipleSprinklerOffset = LoadPreloadedSetting("MultipleSprinklerOffset", 0.5)
        ' The offset of 0.5 is loaded whether or not UseMultipleSprinklerOffset is True, so a
        ' stored offset survives while the flag stays False.
        UseMultipleSprinklerOffset = LoadPreloadedSetting("UseMultipleSprinklerOffset", False)
        'hydraulic defaults
        HydraulicsTransparency = LoadPreloadedSetting("HydraulicsTransparency", 3)
        HydraulicsFlowArrowSize = LoadPreloadedSetting("HydraulicsFlowArrowSize", 1)
        ' ShowWireLabel falls back to False. ShowLightingWireLabel, loaded in the lighting group,
        ' falls back to True under its own key.
        ShowWireLabel = LoadPreloadedSetting("ShowWireLabel", False)
        'sleeving default pipe settings
        SleevingPipeCategory = LoadPreloadedSetting("SleevingPipeCategory", "")
        SleevingPipe = LoadPreloadedSetting("SleevingPipe", "")
        ' The sleeving fill type defaults to the enum member CsFillType.Hatch, whereas the general
        ' FillType further down falls back to a plain 0.
        SleevingFillType = LoadPreloadedSetting("SleevingFillType", CsFillType.Hatch)
        ' Color.FromArgb takes alpha first, then R, G and B. The default alpha of 255 makes these
        ' sleeving colours fully opaque.
        SleevingFillSolidColor = Color.FromArgb(LoadPreloadedSetting("SleevingFillSolidColor-A", 255), LoadPreloadedSetting("SleevingFillSolidColor-R", 0), LoadPreloadedSetting("SleevingFillSolidColor-G", 0), LoadPreloadedSetting("SleevingFillSolidColor-B", 0))
        ' Both sleeving gradient colours default to opaque black (255, 0, 0, 0). Without saved
        ' values, the two gradient ends are therefore identical.
        SleevingFillGradiantColor1 = Color.FromArgb(LoadPreloadedSetting("SleevingFillGradiantColor1-A", 255), LoadPreloadedSetting("SleevingFillGradiantColor1-R", 0), LoadPreloadedSetting("SleevingFillGradiantColor1-G", 0), LoadPreloadedSetting("SleevingFillGradiantColor1-B", 0))
        SleevingFillGradiantColor2 = Color.FromArgb(LoadPreloadedSetting("SleevingFillGradiantColor2-A", 255), LoadPreloadedSetting("SleevingFillGradiantColor2-R", 0), LoadPreloadedSetting("SleevingFillGradiantColor2-G", 0), LoadPreloadedSetting("SleevingFillGradiantColor2-B", 0))
        SleevingFillLinearGradiantAngle = LoadPreloadedSetting("SleevingFillLinearGradiantAngle", 0)
        ' X and Y are stored under two separate keys, and each falls back to 0.5 on its own. A
        ' saved X with a missing Y still yields a valid point.
        SleevingFillRadialGradiantCenter = New System.Windows.Point(LoadPreloadedSetting("SleevingFillRadialGradiantCenterX", 0.5), LoadPreloadedSetting("SleevingFillRadialGradiantCenterY", 0.5))
        ' The sleeving and general fill hatch names both default to "ANSI31", but they are stored
        ' under different keys and load independently.
        SleevingFillHatchName = LoadPreloadedSetting("SleevingFillHatchName", "ANSI31")
        SleevingFillHatchAngle = LoadPreloadedSetting("SleevingFillHatchAngle", 0)
        SleevingFillHatchColor = Color.FromArgb(LoadPreloadedSetting("SleevingFillHatchColor-A", 255), LoadPreloadedSetting("SleevingFillHatchColor-R", 0), LoadPreloadedSetting("SleevingFillHatchColor-G", 0), LoadPreloadedSetting("SleevingFillHatchColor-B", 0))
        ' The default alpha here is 0, so the hatch background starts fully transparent. Its 255,
        ' 255, 255 components have no visible effect until the alpha is raised.
        SleevingFillHatchBackgroundColor = Color.FromArgb(LoadPreloadedSetting("SleevingFillHatchBackgroundColor-A", 0), LoadPreloadedSetting("SleevingFillHatchBackgroundColor-R", 255), LoadPreloadedSetting("SleevingFillHatchBackgroundColor-G", 255), LoadPreloadedSetting("SleevingFillHatchBackgroundColor-B", 255))
        SleevingFillRenderType = LoadPreloadedSetting("SleevingFillRenderType", 0)
        SleevingFillRenderAngle = LoadPreloadedSetting("SleevingFillRenderAngle", 0)
        'pipe sizing
        LastPipeSizingCategory = LoadPreloadedSetting("LastPipeSizingCategory", "")
        ' Lateral and main velocities share the default of 5 but are separate keys.
        ' PressureVariance falls back to 10.
        LateralVelocity = LoadPreloadedSetting("LateralVelocity", 5)
        MainVelocity = LoadPreloadedSetting("MainVelocity", 5)
        PressureVariance = LoadPreloadedSetting("PressureVariance", 10)

        'pipe label type
        PipeLabelLocationType = LoadPreloadedSetting("PipeLabelLocationType", CsPipeLabelLocationType.Transitions)

        'auto color defaults
        AutoColorPipe = LoadPreloadedSetting("AutoColorPipe", "True")
        ' There are ten pipe auto-colour slots. The three inline arrays hold the default red,
        ' green and blue for each slot, so entry i of each array together forms slot i's colour.
        ' Keys look like "AutoColor3-G".
        For i = 0 To 9
            ' Worked trace for slot 3: the keys are "AutoColor3-R", "AutoColor3-G" and
            ' "AutoColor3-B", with defaults 252, 97 and 3 taken from index 3 of each array. Each
            ' array literal is built anew on every call, so each pass creates three ten-element
            ' arrays just to pick one number from each.
            AutoColor(i) = Color.FromRgb(LoadPreloadedSetting("AutoColor" & i & "-R", {255, 0, 0, 252, 1, 145, 209, 0, 255, 138}(i)),
                                         LoadPreloadedSetting("AutoColor" & i & "-G", {0, 225, 0, 97, 216, 0, 193, 140, 0, 213}(i)),
                                         LoadPreloadedSetting("AutoColor" & i & "-B", {0, 0, 255, 3, 194, 240, 1, 193, 128, 0}(i)))
        Next i
        ' ZoneMapAutoColor has twelve slots, but the keys and default tables cover only ten.
        ' Math.Min(i, 9) sends slots 10 and 11 to slot 9, so i = 11 reads "ZoneMapAutoColor9-R"
        ' and takes default entry 9. The last three slots therefore always hold the same colour.
        ' Without the clamp, index 10 would run past the ten-element default arrays and throw
        ' IndexOutOfRangeException.
        For i = 0 To 11
            ' For i from 0 to 9, Math.Min returns i itself, so those slots work like the AutoColor
            ' loop under the "ZoneMapAutoColor" prefix. For example, i = 4 reads
            ' "ZoneMapAutoColor4-R" with default 1, then G with 216 and B with 194.
            ZoneMapAutoColor(i) = Color.FromRgb(LoadPreloadedSetting("ZoneMapAutoColor" & Math.Min(i, 9) & "-R", {255, 0, 0, 252, 1, 145, 209, 0, 255, 138}(Math.Min(i, 9))),
                                                LoadPreloadedSetting("ZoneMapAutoColor" & Math.Min(i, 9) & "-G", {0, 225, 0, 97, 216, 0, 193, 140, 0, 213}(Math.Min(i, 9))),
                                                LoadPreloadedSetting("ZoneMapAutoColor" & Math.Min(i, 9) & "-B", {0, 0, 255, 3, 194, 240, 1, 193, 128, 0}(Math.Min(i, 9))))
        Next

        'landscape
        LastPlantCategory = LoadPreloadedSetting("LastPlantCategory", "")
        LastPlant = LoadPreloadedSetting("LastPlant", "")
        ' PlantNameType and ReportPlantNameType both default to a member named Botanical, but from
        ' different enum types and under different keys. QuantityLabelNameType defaults to Common
        ' instead.
        PlantNameType = LoadPreloadedSetting("PlantNameType", CsPlantNameType.Botanical)
        ReportPlantNameType = LoadPreloadedSetting("ReportPlantNameType", CsReportPlantNameType.Botanical)
        QuantityLabelNameType = LoadPreloadedSetting("QuantityLabelNameType", CsQuantityLabelNameType.Common)
        LastPlantPalette = LoadPreloadedSetting("LastPlantPalette", "")
        PlantSizeAddDeleteType = LoadPreloadedSetting("PlantSizeAddDeleteType", 0)
        PlantFilterType = LoadPreloadedSetting("PlantFilterType", 0)
        LastFillMaterialCategory = LoadPreloadedSetting("LastFillMaterialCategory", "")
        LastFillMaterial = LoadPreloadedSetting("LastFillMaterial", "")
        'lighting
        FixtureFilterType = LoadPreloadedSetting("FixtureFilterType", 0)
        LampFilterType = LoadPreloadedSetting("LampFilterType", 0)
        LastFixtureManufacturer = LoadPreloadedSetting("LastFixtureManufacturer", "")
        LastFixtureCategory = LoadPreloadedSetting("LastFixtureCategory", "")
        LastFixtureBase = LoadPreloadedSetting("LastFixtureBase", "")
        LastFixture = LoadPreloadedSetting("LastFixture", "")
        LastLampManufacturer = LoadPreloadedSetting("LastLampManufacturer", "")
        LastTransformerManufacturer = LoadPreloadedSetting("LastTransformerManufacturer", "")
        LastTransformer = LoadPreloadedSetting("LastTransformer", "")
        LightingCalcSizeWire = LoadPreloadedSetting("LightingCalcSizeWire", True)

        ' Pipe and lighting label locations both default to a member named Transitions, but from
        ' different enum types, CsPipeLabelLocationType and CsWireLabelLocationType.
        LightingLabelLocationType = LoadPreloadedSetting("LightingLabelLocationType", CsWireLabelLocationType.Transitions)
        LightingCalcMaximumAllowableVoltageDrop = LoadPreloadedSetting("LightingCalcMaximumAllowableVoltageDrop", 1.68)
        ' WireConnectionDistance falls back to 1, whereas PipeConnectionDistance falls back to 0.
        ' They are independent keys.
        WireConnectionDistance = LoadPreloadedSetting("WireConnectionDistance", 1)
        LightingMarkersVisible = LoadPreloadedSetting("LightingMarkersVisible", True)
        LightingMarkerSize = LoadPreloadedSetting("LightingMarkerSize", 1)
        ShowLightingWireLabel = LoadPreloadedSetting("ShowLightingWireLabel", True)

        ' AutoColorWire's default is the Boolean True, while AutoColorPipe above is given the
        ' string "True". The two defaults read alike but have different types.
        AutoColorWire = LoadPreloadedSetting("AutoColorWire", True)
        ' These use the same ten default colours as AutoColor, but under "WireAutoColor" keys.
        ' Pipe and wire palettes are saved and changed separately.
        For i = 0 To 9
            ' Worked trace for slot 7: the keys are "WireAutoColor7-R", "WireAutoColor7-G" and
            ' "WireAutoColor7-B", with defaults 0, 140 and 193 taken from index 7 of each array.
            WireAutoColor(i) = Color.FromRgb(LoadPreloadedSetting("WireAutoColor" & i & "-R", {255, 0, 0, 252, 1, 145, 209, 0, 255, 138}(i)),
                                             LoadPreloadedSetting("WireAutoColor" & i & "-G", {0, 225, 0, 97, 216, 0, 193, 140, 0, 213}(i)),
                                             LoadPreloadedSetting("WireAutoColor" & i & "-B", {0, 0, 255, 3, 194, 240, 1, 193, 128, 0}(i)))
        Next i
        WireLabelColor = Color.FromRgb(LoadPreloadedSetting("WireLabelColor-R", 0), LoadPreloadedSetting("WireLabelColor-G", 0), LoadPreloadedSetting("WireLabelColor-B", 0))
        WireLeaderColor = Color.FromRgb(LoadPreloadedSetting("WireLeaderColor-R", 0), LoadPreloadedSetting("WireLeaderColor-G", 0), LoadPreloadedSetting("WireLeaderColor-B", 0))
        'drainage
        LastDrainageEquipmentManufacturer = LoadPreloadedSetting("LastDrainageEquipmentManufacturer", "")
        ' Drainage equipment, linear drain and pipe each load a manufacturer and an item name, six
        ' keys in all, each falling back to an empty string.
        LastDrainageEquipment = LoadPreloadedSetting("LastDrainageEquipment", "")
        LastDrainageLinearDrainManufacturer = LoadPreloadedSetting("LastDrainageLinearDrainManufacturer", "")
        LastDrainageLinearDrain = LoadPreloadedSetting("LastDrainageLinearDrain", "")
        LastDrainagePipeManufacturer = LoadPreloadedSetting("LastDrainagePipeManufacturer", "")
        LastDrainagePipe = LoadPreloadedSetting("LastDrainagePipe", "")
        DrainagePipeLineStyle = LoadPreloadedSetting("DrainagePipeLineStyle", 7)

        'fill defaults
        LastFillCategory = LoadPreloadedSetting("LastFillCategory", "")
        FillType = LoadPreloadedSetting("FillType", 0)
        ' The general fill colours use the same defaults as the sleeving fill: opaque black for
        ' the solid colour, both gradient ends and the hatch, and a transparent white background
        ' for the hatch.
        FillSolidColor = Color.FromArgb(LoadPreloadedSetting("FillSolidColor-A", 255), LoadPreloadedSetting("FillSolidColor-R", 0), LoadPreloadedSetting("FillSolidColor-G", 0), LoadPreloadedSetting("FillSolidColor-B", 0))
        FillGradiantColor1 = Color.FromArgb(LoadPreloadedSetting("FillGradiantColor1-A", 255), LoadPreloadedSetting("FillGradiantColor1-R", 0), LoadPreloadedSetting("FillGradiantColor1-G", 0), LoadPreloadedSetting("FillGradiantColor1-B", 0))
        FillGradiantColor2 = Color.FromArgb(LoadPreloadedSetting("FillGradiantColor2-A", 255), LoadPreloadedSetting("FillGradiantColor2-R", 0), LoadPreloadedSetting("FillGradiantColor2-G", 0), LoadPreloadedSetting("FillGradiantColor2-B", 0))
        FillLinearGradiantAngle = LoadPreloadedSetting("FillLinearGradiantAngle", 0)
        FillRadialGradiantCenter = New System.Windows.Point(LoadPreloadedSetting("FillRadialGradiantCenterX", 0.5), LoadPreloadedSetting("FillRadialGradiantCenterY", 0.5))
        FillHatchName = LoadPreloadedSetting("FillHatchName", "ANSI31")
        FillHatchAngle = LoadPreloadedSetting("FillHatchAngle", 0)
        ' This general fill group also loads FillHatchScale, FillImageOpacity, FillImageAngle,
        ' FillImageScale, FillRenderScale and FillHideEntityOutline. None of these has a sleeving
        ' counterpart in this method.
        FillHatchScale = LoadPreloadedSetting("FillHatchScale", 1)
        FillHatchColor = Color.FromArgb(LoadPreloadedSetting("FillHatchColor-A", 255), LoadPreloadedSetting("FillHatchColor-R", 0), LoadPreloadedSetting("FillHatchColor-G", 0), LoadPreloadedSetting("FillHatchColor-B", 0))
        ' As with the sleeving hatch background, the default alpha of 0 leaves this background
        ' transparent.
        FillHatchBackgroundColor = Color.FromArgb(LoadPreloadedSetting("FillHatchBackgroundColor-A", 0), LoadPreloadedSetting("FillHatchBackgroundColor-R", 255), LoadPreloadedSetting("FillHatchBackgroundColor-G", 255), LoadPreloadedSetting("FillHatchBackgroundColor-B", 255))
        ' FillImageOpacity and ImageOpacity both default to 100 but are separate keys, so the fill
        ' image and the image defaults can hold different opacities.
        FillImageOpacity = LoadPreloadedSetting("FillImageOpacity", 100)
        FillImageAngle = LoadPreloadedSetting("FillImageAngle", 0)
        FillImageScale = LoadPreloadedSetting("FillImageScale", 1)
        FillRenderType = LoadPreloadedSetting("FillRenderType", 0)
        FillRenderAngle = LoadPreloadedSetting("FillRenderAngle", 0)
        FillRenderScale = LoadPreloadedSetting("FillRenderScale", 1)
        FillHideEntityOutline = LoadPreloadedSetting("FillHideEntityOutline", False)

        'leader defaults
        LeaderType = LoadPreloadedSetting("LeaderType", CsLeaderType.Arrow)
        LeaderExtend = LoadPreloadedSetting("LeaderExtend", CsLeaderExtendType.ByObject)
        ' "Arial" is the default font for leaders, text, the legend, tables, the estimate, ASL and
        ' dimensions. Each is a separate key, so changing one font setting leaves the others
        ' unchanged.
        LeaderTextFont = LoadPreloadedSetting("LeaderTextFont", "Arial")
        ' LeaderTextAlignment defaults to CsLeaderAlignment.Bottom, and DimTextAlignment uses the
        ' same enum with Middle. Plain TextAlignment is a number defaulting to 0.
        LeaderTextAlignment = LoadPreloadedSetting("LeaderTextAlignment", CsLeaderAlignment.Bottom)
        LeaderTextBold = LoadPreloadedSetting("LeaderTextBold", False)
        LeaderTextItalic = LoadPreloadedSetting("LeaderTextItalic", False)
        ' text defaults
        TextFont = LoadPreloadedSetting("TextFont", "Arial")
        TextAlignment = LoadPreloadedSetting("TextAlignment", 0)
        TextRotation = LoadPreloadedSetting("TextRotation", 0)
        TextBold = LoadPreloadedSetting("TextBold", False)
        TextItalic = LoadPreloadedSetting("TextItalic", False)
        TextUnderline = LoadPreloadedSetting("TextUnderline", False)
        'last opened drawings
        LastDrawing1 = LoadPreloadedSetting("LastDrawing1", "")
        LastDrawing2 = LoadPreloadedSetting("LastDrawing2", "")
        LastDrawing3 = LoadPreloadedSetting("LastDrawing3", "")
        LastDrawing4 = LoadPreloadedSetting("LastDrawing4", "")
        'image defaults
        ImageType = LoadPreloadedSetting("ImageType", CsImageType.Background)
        ' Rotation is the WPF imaging enum from System.Windows.Media.Imaging, which is why that
        ' namespace is imported.
        ImageRotation = LoadPreloadedSetting("ImageRotation", Rotation.Rotate0)
        ImageOpacity = LoadPreloadedSetting("ImageOpacity", 100)
        ImageFitSize = LoadPreloadedSetting("ImageFitSize", 10)
        ImageFitType = LoadPreloadedSetting("ImageFitType", 0)
        ' ImageEmbed, ImageArrayEmbed and EmbedImages are three separate embed flags, all False by
        ' default. They are not tied to one another during load.
        ImageEmbed = LoadPreloadedSetting("ImageEmbed", False)
        ' The image preview size and the image management preview size both default to
        ' CsThumbnailImage.CsThumbnailImageSize.Small, under separate keys.
        ImagePreviewSize = LoadPreloadedSetting("ImagePreviewSize", CsThumbnailImage.CsThumbnailImageSize.Small)
        ImageManagementPreviewSize = LoadPreloadedSetting("ImageManagementPreviewSize", CsThumbnailImage.CsThumbnailImageSize.Small)
        PdfExportDpi = LoadPreloadedSetting("PdfExportDpi", 4)
        ' The image array layout defaults to Vertical orientation with Left and Bottom alignment.
        ' Spacing defaults to 1, and the maximum size defaults to 10, measured on the Height side.
        ImageArrayOrientation = LoadPreloadedSetting("ImageArrayOrientation", CsImageArrayWindow.OrientationEnum.Vertical)
        ImageArrayHorizontalAlignment = LoadPreloadedSetting("ImageArrayHorizontalAlignment", CsImageArrayWindow.HorizontalAlignmentEnum.Left)
        ImageArrayVerticalAlignment = LoadPreloadedSetting("ImageArrayVerticalAlignment", CsImageArrayWindow.VerticalAlignmentEnum.Bottom)
        ImageArraySpacing = LoadPreloadedSetting("ImageArraySpacing", 1)
        ImageArrayMaxSize = LoadPreloadedSetting("ImageArrayMaxSize", 10)
        ImageArrayMaxSizeSide = LoadPreloadedSetting("ImageArrayMaxSizeSide", ImageArrayMaxSizeSideType.Height)
        ImageArrayEmbed = LoadPreloadedSetting("ImageArrayEmbed", False)

        ' The four LegendShow... flags and the four MeShow... flags further down cover the same
        ' four disciplines and all default to True. They are still separate keys.
        LegendShowIrrigation = LoadPreloadedSetting("LegendShowIrrigation", True)
        LegendShowLandscape = LoadPreloadedSetting("LegendShowLandscape", True)
        LegendShowLighting = LoadPreloadedSetting("LegendShowLighting", True)
        LegendShowDrainage = LoadPreloadedSetting("LegendShowDrainage", True)

        LegendRotation = LoadPreloadedSetting("LegendRotation", 0)
        LegendFont = LoadPreloadedSetting("LegendFont", "Arial")
        LegendBold = LoadPreloadedSetting("LegendBold", False)
        LegendTextColor = Color.FromRgb(LoadPreloadedSetting("LegendTextColor-R", 0), LoadPreloadedSetting("LegendTextColor-G", 0), LoadPreloadedSetting("LegendTextColor-B", 0))
        ' Legend and table headers share the default back colour (200, 225, 225) with black header
        ' text, stored under separate keys.
        LegendHeaderBackColor = Color.FromRgb(LoadPreloadedSetting("LegendHeaderBackColor-R", 200), LoadPreloadedSetting("LegendHeaderBackColor-G", 225), LoadPreloadedSetting("LegendHeaderBackColor-B", 225))
        LegendHeaderTextColor = Color.FromRgb(LoadPreloadedSetting("LegendHeaderTextColor-R", 0), LoadPreloadedSetting("LegendHeaderTextColor-G", 0), LoadPreloadedSetting("LegendHeaderTextColor-B", 0))
        ' LegendGrid and TableGrid both default to CsGridVisibility.GridOn, and each grid line
        ' colour defaults to black.
        LegendGrid = LoadPreloadedSetting("LegendGrid", CsGridVisibility.GridOn)
        LegendGridColor = Color.FromRgb(LoadPreloadedSetting("LegendGridColor-R", 0), LoadPreloadedSetting("LegendGridColor-G", 0), LoadPreloadedSetting("LegendGridColor-B", 0))
        LegendShowQuantity = LoadPreloadedSetting("LegendShowQuantity", True)
        LegendShowPartNumber = LoadPreloadedSetting("LegendShowPartNumber", True)
        LegendLandscapeShowAbbreviation = LoadPreloadedSetting("LegendLandscapeShowAbbreviation", False)

        TableFont = LoadPreloadedSetting("TableFont", "Arial")
        TablePadding = LoadPreloadedSetting("TablePadding", 0)
        TableTextColor = Color.FromRgb(LoadPreloadedSetting("TableTextColor-R", 0), LoadPreloadedSetting("TableTextColor-G", 0), LoadPreloadedSetting("TableTextColor-B", 0))
        TableHeaderBackColor = Color.FromRgb(LoadPreloadedSetting("TableHeaderBackColor-R", 200), LoadPreloadedSetting("TableHeaderBackColor-G", 225), LoadPreloadedSetting("TableHeaderBackColor-B", 225))
        TableHeaderTextColor = Color.FromRgb(LoadPreloadedSetting("TableHeaderTextColor-R", 0), LoadPreloadedSetting("TableHeaderTextColor-G", 0), LoadPreloadedSetting("TableHeaderTextColor-B", 0))
        TableGrid = LoadPreloadedSetting("TableGrid", CsGridVisibility.GridOn)
        TableGridColor = Color.FromRgb(LoadPreloadedSetting("TableGridColor-R", 0), LoadPreloadedSetting("TableGridColor-G", 0), LoadPreloadedSetting("TableGridColor-B", 0))
        ' Four disciplines each load a category, a manufacturer and an accessory name. That makes
        ' twelve keys, every one defaulting to an empty string.
        LastIrrigationAccessoryCategory = LoadPreloadedSetting("LastIrrigationAccessoryCategory", "")
        LastIrrigationAccessoryManufacturer = LoadPreloadedSetting("LastIrrigationAccessoryManufacturer", "")
        LastIrrigationAccessory = LoadPreloadedSetting("LastIrrigationAccessory", "")
        LastLandscapeAccessoryCategory = LoadPreloadedSetting("LastLandscapeAccessoryCategory", "")
        LastLandscapeAccessoryManufacturer = LoadPreloadedSetting("LastLandscapeAccessoryManufacturer", "")
        LastLandscapeAccessory = LoadPreloadedSetting("LastLandscapeAccessory", "")
        LastLightingAccessoryCategory = LoadPreloadedSetting("LastLightingAccessoryCategory", "")
        LastLightingAccessoryManufacturer = LoadPreloadedSetting("LastLightingAccessoryManufacturer", "")
        LastLightingAccessory = LoadPreloadedSetting("LastLightingAccessory", "")
        LastDrainageAccessoryCategory = LoadPreloadedSetting("LastDrainageAccessoryCategory", "")
        LastDrainageAccessoryManufacturer = LoadPreloadedSetting("LastDrainageAccessoryManufacturer", "")
        LastDrainageAccessory = LoadPreloadedSetting("LastDrainageAccessory", "")

        ' The nine company fields all fall back to empty strings, CompanyLogo included, which is
        ' read as text like the others.
        CompanyLogo = LoadPreloadedSetting("CompanyLogo", "")
        CompanyName = LoadPreloadedSetting("CompanyName", "")
        CompanyAddress = LoadPreloadedSetting("CompanyAddress", "")
        CompanyCity = LoadPreloadedSetting("CompanyCity", "")
        CompanyState = LoadPreloadedSetting("CompanyState", "")
        CompanyZip = LoadPreloadedSetting("CompanyZip", "")
        CompanyPhone = LoadPreloadedSetting("CompanyPhone", "")
        CompanyFax = LoadPreloadedSetting("CompanyFax", "")
        CompanyEmail = LoadPreloadedSetting("CompanyEmail", "")

        ' Report type, format and output are plain numbers defaulting to 0. They are separate from
        ' MeReportType below, which also defaults to 0.
        ReportType = LoadPreloadedSetting("ReportType", 0)
        ReportFormat = LoadPreloadedSetting("ReportFormat", 0)
        ReportOutput = LoadPreloadedSetting("ReportOutput", 0)
        MeShowIrrigation = LoadPreloadedSetting("MeShowIrrigation", True)
        MeShowLandscape = LoadPreloadedSetting("MeShowLandscape", True)
        MeShowLighting = LoadPreloadedSetting("MeShowLighting", True)
        MeShowDrainage = LoadPreloadedSetting("MeShowDrainage", True)
        MeShowCompanyInformation = LoadPreloadedSetting("MeShowCompanyInformation", True)
        ' MeTaxDirectLabor, MeApplyDiscountRate and MeFillMaterialsByArea default to True, while
        ' MeShowPartNumberInMaterialList defaults to False. LegendShowPartNumber above defaults to
        ' True under its own key.
        MeTaxDirectLabor = LoadPreloadedSetting("MeTaxDirectLabor", True)
        MeApplyDiscountRate = LoadPreloadedSetting("MeApplyDiscountRate", True)
        MeFillMaterialsByArea = LoadPreloadedSetting("MeFillMaterialsByArea", True)
        MeShowPartNumberInMaterialList = LoadPreloadedSetting("MeShowPartNumberInMaterialList", False)
        MeReportType = LoadPreloadedSetting("MeReportType", 0)
        MeFittingsType = LoadPreloadedSetting("MeFittingsType", 0)
        MeFittingsPercent = LoadPreloadedSetting("MeFittingsPercent", 0)
        MePaperOrientation = LoadPreloadedSetting("MePaperOrientation", 0)
        ' The estimate paper size uses its own keys and does not follow LastPaperWidth or
        ' LastPaperHeight, even though the defaults match.
        MePaperWidth = LoadPreloadedSetting("MePaperWidth", 8.5)
        MePaperHeight = LoadPreloadedSetting("MePaperHeight", 11)
        MePaperUnits = LoadPreloadedSetting("MePaperUnits", 0)

        MeFont = LoadPreloadedSetting("MeFont", "Arial")
        ' The estimate colours come in background and text pairs. Title, item type and item
        ' default to a white background with black text. Group defaults to (0, 128, 192) with
        ' white text, and column to grey (96, 96, 96) with white text.
        MeTitleBackgroundColor = Color.FromRgb(LoadPreloadedSetting("MeTitleBackgroundColor-R", 255), LoadPreloadedSetting("MeTitleBackgroundColor-G", 255), LoadPreloadedSetting("MeTitleBackgroundColor-B", 255))
        MeTitleTextColor = Color.FromRgb(LoadPreloadedSetting("MeTitleTextColor-R", 0), LoadPreloadedSetting("MeTitleTextColor-G", 0), LoadPreloadedSetting("MeTitleTextColor-B", 0))
        MeGroupBackgroundColor = Color.FromRgb(LoadPreloadedSetting("MeGroupBackgroundColor-R", 0), LoadPreloadedSetting("MeGroupBackgroundColor-G", 128), LoadPreloadedSetting("MeGroupBackgroundColor-B", 192))
        MeGroupTextColor = Color.FromRgb(LoadPreloadedSetting("MeGroupTextColor-R", 255), LoadPreloadedSetting("MeGroupTextColor-G", 255), LoadPreloadedSetting("MeGroupTextColor-B", 255))
        MeColumnBackgroundColor = Color.FromRgb(LoadPreloadedSetting("MeColumnBackgroundColor-R", 96), LoadPreloadedSetting("MeColumnBackgroundColor-G", 96), LoadPreloadedSetting("MeColumnBackgroundColor-B", 96))
        MeColumnTextColor = Color.FromRgb(LoadPreloadedSetting("MeColumnTextColor-R", 255), LoadPreloadedSetting("MeColumnTextColor-G", 255), LoadPreloadedSetting("MeColumnTextColor-B", 255))
        MeItemTypeBackgroundColor = Color.FromRgb(LoadPreloadedSetting("MeItemTypeBackgroundColor-R", 255), LoadPreloadedSetting("MeItemTypeBackgroundColor-G", 255), LoadPreloadedSetting("MeItemTypeBackgroundColor-B", 255))
        MeItemTypeTextColor = Color.FromRgb(LoadPreloadedSetting("MeItemTypeTextColor-R", 0), LoadPreloadedSetting("MeItemTypeTextColor-G", 0), LoadPreloadedSetting("MeItemTypeTextColor-B", 0))
        MeItemBackgroundColor = Color.FromRgb(LoadPreloadedSetting("MeItemBackgroundColor-R", 255), LoadPreloadedSetting("MeItemBackgroundColor-G", 255), LoadPreloadedSetting("MeItemBackgroundColor-B", 255))
        MeItemTextColor = Color.FromRgb(LoadPreloadedSetting("MeItemTextColor-R", 0), LoadPreloadedSetting("MeItemTextColor-G", 0), LoadPreloadedSetting("MeItemTextColor-B", 0))
        ' MeItemHighlightColor falls back to light grey (230, 230, 230), and
        ' MeHighlightAlternatingItems below defaults to True.
        MeItemHighlightColor = Color.FromRgb(LoadPreloadedSetting("MeItemHighlightColor-R", 230), LoadPreloadedSetting("MeItemHighlightColor-G", 230), LoadPreloadedSetting("MeItemHighlightColor-B", 230))
        MeHighlightAlternatingItems = LoadPreloadedSetting("MeHighlightAlternatingItems", True)
        MeShowGrid = LoadPreloadedSetting("MeShowGrid", True)
        MeShowPlantCareGeneralNotes = LoadPreloadedSetting("MeShowPlantCareGeneralNotes", True)

        ' Index i of MeFieldKey and MeFieldChecked describe the same field, and both arrays have
        ' exactly nine slots here (0 to 8). Each slot's key is itself a saved setting, so a slot
        ' holds whatever key was last stored for it. The names below apply only when nothing was
        ' saved.
        MeFieldKey(0) = LoadPreloadedSetting("MeFieldKey0", "Quantity")
        MeFieldChecked(0) = LoadPreloadedSetting("MeFieldChecked0", True)
        MeFieldKey(1) = LoadPreloadedSetting("MeFieldKey1", "Description")
        MeFieldChecked(1) = LoadPreloadedSetting("MeFieldChecked1", True)
        MeFieldKey(2) = LoadPreloadedSetting("MeFieldKey2", "Part Number")
        MeFieldChecked(2) = LoadPreloadedSetting("MeFieldChecked2", True)
        MeFieldKey(3) = LoadPreloadedSetting("MeFieldKey3", "List Price")
        MeFieldChecked(3) = LoadPreloadedSetting("MeFieldChecked3", True)
        MeFieldKey(4) = LoadPreloadedSetting("MeFieldKey4", "Discount Rate")
        ' Of the nine checked flags, only slot 4 ("Discount Rate") and slot 6 ("Wholesale Cost")
        ' default to False. The other seven default to True.
        MeFieldChecked(4) = LoadPreloadedSetting("MeFieldChecked4", False)
        MeFieldKey(5) = LoadPreloadedSetting("MeFieldKey5", "Labor Rate")
        MeFieldChecked(5) = LoadPreloadedSetting("MeFieldChecked5", True)
        MeFieldKey(6) = LoadPreloadedSetting("MeFieldKey6", "Wholesale Cost")
        MeFieldChecked(6) = LoadPreloadedSetting("MeFieldChecked6", False)
        MeFieldKey(7) = LoadPreloadedSetting("MeFieldKey7", "Subtotal")
        MeFieldChecked(7) = LoadPreloadedSetting("MeFieldChecked7", True)
        MeFieldKey(8) = LoadPreloadedSetting("MeFieldKey8", "Total")
        MeFieldChecked(8) = LoadPreloadedSetting("MeFieldChecked8", True)

        ' The eight section titles and discipline headings each fall back to their own English
        ' text, such as "Estimate Proposal" or "Drainage".
        MeFieldLabelMaterialTakeoff = LoadPreloadedSetting("MeFieldLabelMaterialTakeoff", "Material Takeoff")
        MeFieldLabelEstimateProposal = LoadPreloadedSetting("MeFieldLabelEstimateProposal", "Estimate Proposal")
        MeFieldLabelPlantCareTitle = LoadPreloadedSetting("MeFieldLabelPlantCareTitle", "Plant Care Report")
        MeFieldLabelIrrigation = LoadPreloadedSetting("MeFieldLabelIrrigation", "Irrigation")
        MeFieldLabelLandscape = LoadPreloadedSetting("MeFieldLabelLandscape", "Landscape")
        MeFieldLabelLighting = LoadPreloadedSetting("MeFieldLabelLighting", "Lighting")
        MeFieldLabelDrainage = LoadPreloadedSetting("MeFieldLabelDrainage", "Drainage")
        MeFieldLabelGeneral = LoadPreloadedSetting("MeFieldLabelGeneral", "General")

        ' These display labels are separate settings from the field keys above, and their defaults
        ' can differ from the key text. For example, the label default "Discount" sits against the
        ' key "Discount Rate".
        MeFieldLabelQuantity = LoadPreloadedSetting("MeFieldLabelQuantity", "Quantity")
        MeFieldLabelDescription = LoadPreloadedSetting("MeFieldLabelDescription", "Description")
        MeFieldLabelPartNumber = LoadPreloadedSetting("MeFieldLabelPartNumber", "Part Number")
        MeFieldLabelListPrice = LoadPreloadedSetting("MeFieldLabelListPrice", "List Price")
        MeFieldLabelDiscountRate = LoadPreloadedSetting("MeFieldLabelDiscountRate", "Discount")
        MeFieldLabelLaborRate = LoadPreloadedSetting("MeFieldLabelLaborRate", "Labor Rate")
        ' This is another case where the label default is shorter than the field key: "Wholesale"
        ' against the key "Wholesale Cost".
        MeFieldLabelWholesaleCost = LoadPreloadedSetting("MeFieldLabelWholesaleCost", "Wholesale")
        MeFieldLabelSubtotal = LoadPreloadedSetting("MeFieldLabelSubtotal", "Subtotal")
        MeFieldLabelTotal = LoadPreloadedSetting("MeFieldLabelTotal", "Total")

        ' There are ten footer labels. MeFieldLabelFooterSubtotal shares the default "Subtotal"
        ' with MeFieldLabelSubtotal above but has its own key, so the two can be given different
        ' text.
        MeFieldLabelMaterialCost = LoadPreloadedSetting("MeFieldLabelMaterialCost", "Material Cost")
        MeFieldLabelOverheadForMaterials = LoadPreloadedSetting("MeFieldLabelOverheadForMaterials", "Overhead For Materials")
        MeFieldLabelDirectLabor = LoadPreloadedSetting("MeFieldLabelDirectLabor", "Direct Labor")
        MeFieldLabelContractLabor = LoadPreloadedSetting("MeFieldLabelContractLabor", "Contract Labor")
        MeFieldLabelOverheadForLabor = LoadPreloadedSetting("MeFieldLabelOverheadForLabor", "Overhead For Labor")
        MeFieldLabelFeesPermits = LoadPreloadedSetting("MeFieldLabelFeesPermits", "Fees/Permits")
        MeFieldLabelSalesTax = LoadPreloadedSetting("MeFieldLabelSalesTax", "Sales Tax")
        MeFieldLabelFooterSubtotal = LoadPreloadedSetting("MeFieldLabelFooterSubtotal", "Subtotal")
        MeFieldLabelProfit = LoadPreloadedSetting("MeFieldLabelProfit", "Profit")
        MeFieldLabelGrandTotal = LoadPreloadedSetting("MeFieldLabelGrandTotal", "Grand Total")

        ' Nineteen plant care labels follow. Each defaults to the spaced-out form of its key's
        ' suffix; for example, "MeFieldLabelFireResistance" falls back to "Fire Resistance".
        MeFieldLabelCommonName = LoadPreloadedSetting("MeFieldLabelCommonName", "Common Name")
        MeFieldLabelBotanicalName = LoadPreloadedSetting("MeFieldLabelBotanicalName", "Botanical Name")
        MeFieldLabelClimateZone = LoadPreloadedSetting("MeFieldLabelClimateZone", "Climate Zone")
        MeFieldLabelPlantType = LoadPreloadedSetting("MeFieldLabelPlantType", "Plant Type")
        MeFieldLabelWaterRequirement = LoadPreloadedSetting("MeFieldLabelWaterRequirement", "Water Requirement")
        MeFieldLabelExposure = LoadPreloadedSetting("MeFieldLabelExposure", "Exposure")
        MeFieldLabelSoilPreference = LoadPreloadedSetting("MeFieldLabelSoilPreference", "Soil Preference")
        MeFieldLabelMatureHeight = LoadPreloadedSetting("MeFieldLabelMatureHeight", "Mature Height")
        MeFieldLabelMatureDiameter = LoadPreloadedSetting("MeFieldLabelMatureDiameter", "Mature Diameter")
        MeFieldLabelGrowthRate = LoadPreloadedSetting("MeFieldLabelGrowthRate", "Growth Rate")
        MeFieldLabelLifeSpan = LoadPreloadedSetting("MeFieldLabelLifeSpan", "Life Span")
        MeFieldLabelFireResistance = LoadPreloadedSetting("MeFieldLabelFireResistance", "Fire Resistance")
        MeFieldLabelFoliageColor = LoadPreloadedSetting("MeFieldLabelFoliageColor", "Foliage Color")
        MeFieldLabelFallColor = LoadPreloadedSetting("MeFieldLabelFallColor", "Fall Color")
        MeFieldLabelFlowerColor = LoadPreloadedSetting("MeFieldLabelFlowerColor", "Flower Color")
        MeFieldLabelFlowerSize = LoadPreloadedSetting("MeFieldLabelFlowerSize", "Flower Size")
        MeFieldLabelFlowerSeason = LoadPreloadedSetting("MeFieldLabelFlowerSeason", "Flower Season")
        MeFieldLabelFragrance = LoadPreloadedSetting("MeFieldLabelFragrance", "Fragrance")
        MeFieldLabelGeneralNotes = LoadPreloadedSetting("MeFieldLabelGeneralNotes", "General Notes")

        LastEquipmentType = LoadPreloadedSetting("LastEquipmentType", "")
        LastEquipmentSubType = LoadPreloadedSetting("LastEquipmentSubType", "")
        ' LastEquipmentSubType2 defaults to the text "0", not to an empty string like the two keys
        ' before it. A test for "" does not treat this default as empty.
        LastEquipmentSubType2 = LoadPreloadedSetting("LastEquipmentSubType2", "0")

        LastTitleBlockOrientation = LoadPreloadedSetting("LastTitleBlockOrientation", CsPaperOrientation.Landscape)

        ShadowVisible = LoadPreloadedSetting("ShadowVisible", True)
        ShadowOffset = LoadPreloadedSetting("ShadowOffset", 1)
        ' The shadow defaults are visible, offset 1, angle 315, opacity 50 and clipped. Each value
        ' is its own key.
        ShadowAngle = LoadPreloadedSetting("ShadowAngle", 315)
        ShadowOpacity = LoadPreloadedSetting("ShadowOpacity", 50)
        ShadowClip = LoadPreloadedSetting("ShadowClip", True)

        ' There are sixteen custom colour slots, each defaulting to white (255, 255, 255) under
        ' keys such as "CustomColors15-B".
        For i = 0 To 15
            ' The & operator turns i into plain digits, so the keys run from "CustomColors0-R" to
            ' "CustomColors15-B" with no zero padding. The dash after the digits keeps
            ' "CustomColors1-R" distinct from "CustomColors15-R".
            CustomColors(i) = Color.FromRgb(LoadPreloadedSetting("CustomColors" & i & "-R", 255), LoadPreloadedSetting("CustomColors" & i & "-G", 255), LoadPreloadedSetting("CustomColors" & i & "-B", 255))
        Next i
        ASLSelectionType = LoadPreloadedSetting("ASLSelectionType", 0)
        ASLDescriptionType = LoadPreloadedSetting("ASLDescriptionType", 0)
        ASLUseFullDescription = LoadPreloadedSetting("ASLUseFullDescription", False)
        ' The ASL label offset defaults to 1 and the angle to 0. The ASL font is "Arial", and
        ' bold, italic and underline all fall back to False.
        ASLLabelOffset = LoadPreloadedSetting("ASLLabelOffset", 1)
        ASLLabelAngle = LoadPreloadedSetting("ASLLabelAngle", 0)
        ASLTextFont = LoadPreloadedSetting("ASLTextFont", "Arial")
        ASLTextBold = LoadPreloadedSetting("ASLTextBold", False)
        ASLTextItalic = LoadPreloadedSetting("ASLTextItalic", False)
        ASLTextUnderline = LoadPreloadedSetting("ASLTextUnderline", False)
        AdjustDensogram = LoadPreloadedSetting("AdjustDensogram", False)


        ' array tool defaults
        ArrayType = LoadPreloadedSetting("ArrayType", 0)
        ' The rectangular array defaults to 1 row by 4 columns, with a spacing of 1 in both
        ' directions and a row angle of 0.
        ArrayRectNumRows = LoadPreloadedSetting("ArrayRectNumRows", 1)
        ArrayRectRowSpacing = LoadPreloadedSetting("ArrayRectRowSpacing", 1)
        ArrayRectNumCols = LoadPreloadedSetting("ArrayRectNumCols", 4)
        ArrayRectColSpacing = LoadPreloadedSetting("ArrayRectColSpacing", 1)
        ArrayRectRowAngle = LoadPreloadedSetting("ArrayRectRowAngle", 0)
        ArrayPolarNumItems = LoadPreloadedSetting("ArrayPolarNumItems", 4)
        ArrayPolarAngleToFill = LoadPreloadedSetting("ArrayPolarAngleToFill", 360)
        ArrayPolarRotate = LoadPreloadedSetting("ArrayPolarRotate", False)
        ' The path array defaults to 0 items with a desired spacing of 1, and both even spacing
        ' and rotation are off.
        ArrayPathNumItems = LoadPreloadedSetting("ArrayPathNumItems", 0)
        ArrayPathDesiredSpacing = LoadPreloadedSetting("ArrayPathDesiredSpacing", 1)
        ArrayPathForceEvenSpacing = LoadPreloadedSetting("ArrayPathForceEvenSpacing", False)
        ArrayPathRotate = LoadPreloadedSetting("ArrayPathRotate", False)

        ' dimension defaults
        DimPresetLayerPlacement = LoadPreloadedSetting("DimPresetLayerPlacement", CsDimAddToLayer.CsLayerBase)
        DimPresetLayerName = LoadPreloadedSetting("DimPresetLayerName", "Dimensions")
        ' The dimension layer colour and the dimension text colour share the default (150, 151,
        ' 197) under separate keys. DimTextColorByEntity below defaults to True.
        DimPresetLayerColor = Color.FromRgb(LoadPreloadedSetting("DimPresetLayerColor-R", 150), LoadPreloadedSetting("DimPresetLayerColor-G", 151), LoadPreloadedSetting("DimPresetLayerColor-B", 197))
        DimTextAlignment = LoadPreloadedSetting("DimTextAlignment", CsLeaderAlignment.Middle)
        DimArrowType = LoadPreloadedSetting("DimArrowType", CsDimension.CsArrowType.ArrowOpen)
        DimFeetPrecision = LoadPreloadedSetting("DimFeetPrecision", 0)
        DimMeterPrecision = LoadPreloadedSetting("DimMeterPrecision", 2)
        DimFont = LoadPreloadedSetting("DimFont", "Arial")
        DimFontBold = LoadPreloadedSetting("DimFontBold", False)
        DimFontItalic = LoadPreloadedSetting("DimFontItalic", False)
        DimTextColor = Color.FromRgb(LoadPreloadedSetting("DimTextColor-R", 150), LoadPreloadedSetting("DimTextColor-G", 151), LoadPreloadedSetting("DimTextColor-B", 197))
        DimTextColorByEntity = LoadPreloadedSetting("DimTextColorByEntity", True)
        DimExtensionSnapDistance = LoadPreloadedSetting("DimExtensionSnapDistance", 5)

        ' chamfer/fillet tool defaults
        ChamferType = LoadPreloadedSetting("ChamferType", CsFilletChamfer.CsFilletChamferType.Chamfer)
        ' ChamferDistance and FilletRadius both default to 1 and are loaded whatever ChamferType
        ' holds, so each keeps its own stored value.
        ChamferDistance = LoadPreloadedSetting("ChamferDistance", 1)
        FilletRadius = LoadPreloadedSetting("FilletRadius", 1)

        'DWG Export Settings
        ExportMultiline = LoadPreloadedSetting("ExportMultiline", True)
        ' The multiline tolerance of 0.5 is loaded whether or not ExportMultiline is True.
        ExportMultilineTolerance = LoadPreloadedSetting("ExportMultilineTolerance", 0.5)

        DisablePlantFills = LoadPreloadedSetting("DisablePlantFills", True)

        'DwDoorWindowDefaults
        DwDoorWindowStyle = LoadPreloadedSetting("DwDoorWindowStyle", Cs2DDoorWindowStyle.Rectangle)
        ' One width is loaded for each name in Cs2DDoorWindowType. i is used both as the enum
        ' value matched in Select Case and as the index into DwDoorWindowWidth, so this relies on
        ' the enum values running 0, 1, 2 and so on without gaps. Saved widths are keyed by that
        ' number, for example "DwDoorWindowWidth-2", so renumbering the enum would hand stored
        ' widths to different types.
        For i = 0 To [Enum].GetNames(GetType(Cs2DDoorWindowType)).Length - 1
            ' defaultWidth has no initializer, and a VB local declared inside a loop body keeps
            ' its value between iterations. A type matched by no Case below therefore inherits the
            ' previous type's default, or 0 on the first pass.
            Dim defaultWidth As Integer
            ' Select Case compares the loop counter with the numeric values of the enum members.
            ' Whichever i equals Cs2DDoorWindowType.SingleDoor gets a default of 6, which is then
            ' looked up under "DwDoorWindowWidth-" followed by that number.
            Select Case i
                ' Window, XWindow and Vent default to a width of 3, while SingleDoor and
                ' DoubleDoor default to 6. A saved row under the matching numeric key replaces
                ' that value.
                Case Cs2DDoorWindowType.Window : defaultWidth = 3
                Case Cs2DDoorWindowType.SingleDoor : defaultWidth = 6
                Case Cs2DDoorWindowType.DoubleDoor : defaultWidth = 6
                Case Cs2DDoorWindowType.XWindow : defaultWidth = 3
                Case Cs2DDoorWindowType.Vent : defaultWidth = 3
            End Select
            ' Only the numeric index goes into the key, not the enum name.
            DwDoorWindowWidth(i) = LoadPreloadedSetting("DwDoorWindowWidth-" & i, defaultWidth)
        Next

        DwDoorWindowAlignment = LoadPreloadedSetting("DwDoorWindowAlignment", Cs2DDoorWindowAlignment.CenterOnPointer)

        ' These three add-mode settings all default to 0. They are the last values assigned while
        ' cancelChangedPropertiesEvent is still True.
        DripTubingAreaAddMode = LoadPreloadedSetting("DripTubingAreaAddMode", 0)
        PlantAreaAddMode = LoadPreloadedSetting("PlantAreaAddMode", 0)
        AreaAddMode = LoadPreloadedSetting("AreaAddMode", 0)

        ' This is lowered before the Clear. Any entry recorded while loading is dropped on the
        ' next line, and assignments made after Load returns are tracked as usual.
        cancelChangedPropertiesEvent = False
        ' This Clear and the flag reset above come at the very end with no Try or Finally. If any
        ' earlier assignment throws, such as a colour component outside 0 to 255, Load exits with
        ' the flag still True and changedProperties not cleared.
        changedProperties.Clear()
    End Sub
#End Region

End Class
