' Holds the program's user preferences as public fields and properties on one shared object, and
' fills them in a single pass through Load. Load reads each value by key with an inline fallback,
' and builds colors from channels stored under keys ending in -R, -G, -B and sometimes -A. Load
' must run before any array member is read, because the palette, report-field and symbol-scale
' arrays only get storage from its ReDim statements. Properties backed by a p-prefixed field route
' every assignment through SaveScaleSetting under a fixed key. Two read-only properties report the
' active sheet's paper scale from csApp, and Load also writes two snap settings straight into
' csApp.
Option Explicit On

Imports System.Collections.Generic
Imports System.Linq
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports WW.Math

''' <summary>
''' SymbolScaleIrrigation is the class's Default property, so indexing an instance directly, as
''' settings(3), reads or writes irrigation symbol scale 3 through that property's getter and
''' setter.
''' </summary>
Public Class CsRegistrySettings

    ''' <summary>
    ''' This is an upper bound, not a length. ReDim with 11 gives twelve irrigation scale slots,
    ''' indexes 0 through 11. A new value takes effect only at the next Load, since the ReDim in
    ''' Load is the only place it is used.
    ''' </summary>
    Private irrigationSymbolUpperBound As Integer = 11
    ''' <summary>
    ''' Bound 1 gives two lighting scale slots, indexes 0 and 1. SymbolScaleLighting(2) would throw
    ''' IndexOutOfRangeException.
    ''' </summary>
    Private lightingSymbolUpperBound As Integer = 1
    ''' <summary>
    ''' The drainage scale array gets two slots, indexes 0 and 1, the same as lighting.
    ''' </summary>
    Private drainageSymbolUpperBound As Integer = 1

    ''' <summary>
    ''' Rereads every stored preference into this object, in a fixed order. The ReDim block must
    ''' come first so that the later element assignments into AutoColor, WireAutoColor, MeFieldKey,
    ''' MeFieldChecked and CustomColors have storage. Each LoadSetting call passes a key and the
    ''' value to use by default, and its result is converted to the type of the field it lands in.
    ''' Calling Load again replaces the arrays and overwrites every field it touches.
    ''' </summary>
    Public Sub Load()

        '*******************************************************************************
        'these registry values must be loaded in code because they are arrays
        ReDim AutoColor(9)
        ' ReDim without Preserve allocates a fresh array with default elements and drops whatever
        ' a previous Load or caller stored. For Color that default is all four channels at zero. A
        ' bound of 9 means ten entries, indexes 0 to 9, matching the ten wire palette assignments
        ' below.
        ReDim WireAutoColor(9)
        ' MeFieldKey and MeFieldChecked are parallel arrays. Entry i of one pairs with entry i of
        ' the other, so both bounds and the nine key/checked pairs loaded later must change
        ' together.
        ReDim MeFieldKey(8)
        ReDim MeFieldChecked(8)
        ' Sixteen slots, indexes 0 to 15. The For loop near the end fills them, so its upper limit
        ' has to match this bound or the loop throws IndexOutOfRangeException.
        ReDim CustomColors(15)
        ' The symbol scale arrays take their bounds from the class fields. ReDim leaves every
        ' element at 0.0, so values set earlier through the indexed properties are lost when Load
        ' runs.
        ReDim pSymbolScaleIrrigation(irrigationSymbolUpperBound)
        ReDim pSymbolScaleLighting(lightingSymbolUpperBound)
        ReDim pSymbolScaleDrainage(drainageSymbolUpperBound)
        'end of registry values that must be loaded in specific code
        '*******************************************************************************

        CrosshairSize = LoadSetting("CrosshairSize", 0)
        AnchorSize = LoadSetting("AnchorSize", 1) 'default anchor size changed to 1MM, changed for SR2 from build 1835
        DefaultUnits = LoadSetting("DefaultUnits", 0)
        FeetDisplayFormat = LoadSetting("FeetFormat", 0)
        ' Feet and meter precision are kept as separate settings, so each unit system has its own
        ' default: 0 for feet and 2 for meters.
        FeetPrecision = LoadSetting("FeetPrecision", 0)
        MeterPrecision = LoadSetting("MeterPrecision", 2)

        ' These two values go into csApp rather than into fields of this class. Load therefore
        ' changes application state directly, and csApp must already exist when Load is called.
        csApp.Snap = LoadSetting("Snap", 0)
        csApp.PolarSnap = LoadSetting("PolarSnap", 3)
        ' The fallback is an enum member. The stored value comes back converted to CsPolarSnap, so
        ' a number with no matching member still converts and needs range checks where it is used.
        LastPolarSnap = LoadSetting("LastPolarSnap", CsPolarSnap.Snap_30_Degree)
        ' Most path settings use csApp.Path as their fallback, but LastSymbolPath falls back to an
        ' empty string. Code that reads these paths must handle both the application folder and an
        ' empty path.
        LastDrawingPath = LoadSetting("LastDrawingPath", csApp.Path)
        LastDWGImportPath = LoadSetting("LastDWGImportPath", csApp.Path)
        LastPdfImportPath = LoadSetting("LastPdfImportPath", csApp.Path)
        LastSymbolPath = LoadSetting("LastSymbolPath", "")
        LastSymbol = LoadSetting("LastSymbol", "")
        LastImagePath = LoadSetting("LastImagePath", csApp.Path)
        ImageStoragePath = LoadSetting("ImageStoragePath", csApp.Path)
        LastDatabaseUpdate = LoadSetting("LastDatabaseUpdate", "7/1/2008")
        LastTitleBlock = LoadSetting("LastTitleBlock", "Standard Title Block")
        LastPrinter = LoadSetting("LastPrinter", "")
        LastPaperSize = LoadSetting("LastPaperSize", "")
        ' The paper fallbacks describe an 8.5 by 11 sheet in CsPaperUnits.Inches, portrait, with a
        ' 0.25 margin. Width and height are stored apart from the LastPaperSize name, so each is
        ' read back on its own.
        LastPaperWidth = LoadSetting("LastPaperWidth", 8.5)
        LastPaperHeight = LoadSetting("LastPaperHeight", 11)
        LastPaperUnits = LoadSetting("LastPaperUnits", CsPaperUnits.Inches)
        LastPaperOrientation = LoadSetting("LastPaperOrientation", CsPaperOrientation.Portrait)
        ' Scale output and scale units are stored as a pair, with fallbacks 1 and 10. The two
        ' ActiveScale properties at the end of the class read the matching pair from the active
        ' sheet instead.
        LastPaperScaleOutput = LoadSetting("LastPaperScaleOutput", 1)
        LastPaperScaleUnits = LoadSetting("LastPaperScaleUnits", 10)
        LastPaperMargin = LoadSetting("LastPaperMargin", 0.25)
        LastDwgImportUnits = LoadSetting("LastDwgImportUnits", CsDwgImportUnits.FeetInches)
        LastDwgImportUiType = LoadSetting("LastDwgImportUiType", CsDwgImportUiType.Color)
        PropertiesVisible = LoadSetting("PropertiesVisible", False)
        FillVisible = LoadSetting("FillVisible", False)
        PrRelativeToAnchor = LoadSetting("PrRelativeToAnchor", True)
        PrintMode = LoadSetting("PrintMode", 0)
        PrintHatchResolution = LoadSetting("PrintHatchResolution", CsPrintHatchResolution.Medium)
        PrintPreProcessing = LoadSetting("PrintPreProcessing", False)
        ' Each color is rebuilt from three keys made by adding -R, -G and -B to a base name. For
        ' example, GridMajorLineColor-G falls back to 196. Every channel must convert to a Byte,
        ' so a stored value above 255 or below 0 would throw OverflowException during the
        ' conversion and stop Load part way.
        GridMajorLineColor = Color.FromRgb(LoadSetting("GridMajorLineColor-R", 176), _
                                           LoadSetting("GridMajorLineColor-G", 196), _
                                           LoadSetting("GridMajorLineColor-B", 222))
        ' Minor grid lines use the same fallback RGB as major lines (176, 196, 222), so the two
        ' look the same until one of them is stored with a different value.
        GridMinorLineColor = Color.FromRgb(LoadSetting("GridMinorLineColor-R", 176), _
                                           LoadSetting("GridMinorLineColor-G", 196), _
                                           LoadSetting("GridMinorLineColor-B", 222))
        PrintGridLines = LoadSetting("PrintGridLines", False)
        ' This distance and its units setting work as a pair. The fallback 0.125 is read together
        ' with CsGridUnitsType.Feet, so the number alone does not give a length.
        PrintGridLinesMinumumDistance = LoadSetting("PrintGridLinesMinumumDistance", 0.125)
        PrintGridLinesMinumumDistanceUnits = LoadSetting("PrintGridLinesMinumumDistanceUnits", CsGridUnitsType.Feet)
        ' The field initializer is also 300, but Load overwrites it, so after Load the effective
        ' default is the fallback given here.
        SessionAutoTimeout = LoadSetting("SessionAutoTimeout", 300)
        AutoSaveDrawing = LoadSetting("AutoSaveDrawing", 0)
        DrawingBackupDays = LoadSetting("DrawingBackupDays", 0)
        EmbedImages = LoadSetting("EmbedImages", False)
        HideImageSizeWarning = LoadSetting("HideImageSizeWarning", False)
        FixedDuplicateAccessories = LoadSetting("FixedDuplicateAccessories", False)

        '*******************************************************************************
        'equipment Manager
        SprinklerFilterType = LoadSetting("SprinklerFilterType", 0)
        ValveFilterType = LoadSetting("ValveFilterType", 0)
        ControllerFilterType = LoadSetting("ControllerFilterType", 0)
        BackflowFilterType = LoadSetting("BackflowFilterType", 0)
        NozzleFilter = LoadSetting("NozzleFilter", "")
        LastSprinklerManufacturer = LoadSetting("LastSprinklerManufacturer", "")
        ' This one falls back to the CsSprinklerType.Spray enum member, while the manufacturer and
        ' model names around it fall back to empty strings.
        LastSprinklerType = LoadSetting("LastSprinklerType", CsSprinklerType.Spray)
        LastSprinkler = LoadSetting("LastSprinkler", "")
        LastValveManufacturer = LoadSetting("LastValveManufacturer", "")
        LastValve = LoadSetting("LastValve", "")
        LastBackflowManufacturer = LoadSetting("LastBackflowManufacturer", "")
        LastBackflow = LoadSetting("LastBackflow", "")
        LastFilterManufacturer = LoadSetting("LastFilterManufacturer", "")
        LastFilter = LoadSetting("LastFilter", "")
        LastPipeCategory = LoadSetting("LastPipeCategory", "")
        LastPipe = LoadSetting("LastPipe", "")
        ' Pipe type and tubing type below take enum fallbacks, CsPipeType.EDR and
        ' CsDripTubingType.None, and are stored as enums rather than strings.
        LastPipeType = LoadSetting("LastPipeType", CsPipeType.EDR)
        LastTubingManufacturer = LoadSetting("LastTubingManufacturer", "")
        LastTubing = LoadSetting("LastTubing", "")
        LastTubingType = LoadSetting("LastTubingType", CsDripTubingType.None)
        LastWire = LoadSetting("LastWire", "")
        '*******************************************************************************

        '*******************************************************************************
        '       Irrigation Ribbon Tab
        SprinklerArcColor = Color.FromRgb(LoadSetting("SprinklerArcColor-R", 0), _
                                          LoadSetting("SprinklerArcColor-G", 0), _
                                          LoadSetting("SprinklerArcColor-B", 255))
        ' Arc color and line style are read here. SprinklerArcThickness, like every property with
        ' a p-prefixed backing field, is not assigned in Load, so it keeps its field value until
        ' its setter runs.
        SprinklerArcLineStyle = LoadSetting("SprinklerArcLineStyle", CsLineStyle.Dashed_0_5)
        ' This value is not read from settings. An alpha of 20 out of 255 makes a mostly
        ' transparent blue, about 8 percent opaque, and Load resets it to this same value every
        ' time.
        SprinklerLayoutArcFillColor = Color.FromArgb(20, 0, 0, 255)

        ' Alpha is held as an Integer here rather than built into a Color, which lets it be stored
        ' separately from the RGB-only TubingBoundaryColor read next.
        TubingFillAlpha = LoadSetting("TubingFillAlpha", 50)
        ' The fallback channels 255, 255, 0 give yellow. Color.FromRgb always makes the result
        ' fully opaque, because no alpha key exists for this color.
        TubingBoundaryColor = Color.FromRgb(LoadSetting("TubingBoundaryColor-R", 255), _
                                            LoadSetting("TubingBoundaryColor-G", 255), _
                                            LoadSetting("TubingBoundaryColor-B", 0))

        'All Systems Form
        SprinklerFormSymbolCollapsed = LoadSetting("SprinklerFormSymbolCollapsed", False)
        SprinklerFormPropertiesCollapsed = LoadSetting("SprinklerFormPropertiesCollapsed", False)
        SprinklerFormCostCollapsed = LoadSetting("SprinklerFormCostCollapsed", True)
        ' The column width falls back to 120 and is an Integer, so a stored fractional width is
        ' rounded when converted.
        SprinklerFormDescriptionColumnWidth = LoadSetting("SprinklerFormDescriptionColumnWidth", 120)

        'Zone Name
        ZoneTextColor = Color.FromRgb(LoadSetting("ZoneTextColor-R", 0), _
                                      LoadSetting("ZoneTextColor-G", 128), _
                                      LoadSetting("ZoneTextColor-B", 255))
        ' Zone sprinkler text uses the same fallback RGB as ZoneTextColor (0, 128, 255), but reads
        ' its own keys, so the two can be changed apart.
        ZoneSprinklerTextColor = Color.FromRgb(LoadSetting("ZoneSprinklerTextColor-R", 0), _
                                               LoadSetting("ZoneSprinklerTextColor-G", 128), _
                                               LoadSetting("ZoneSprinklerTextColor-B", 255))
        ' Zone opacity is an Integer, read separately from the zone colors, and falls back to 80.
        ZoneColorOpacity = LoadSetting("ZoneColorOpacity", 80)

        ' Pipe labels and pipe leaders both fall back to black (0, 0, 0) but have separate keys.
        PipeLabelColor = Color.FromRgb(LoadSetting("PipeLabelColor-R", 0), _
                                       LoadSetting("PipeLabelColor-G", 0), _
                                       LoadSetting("PipeLabelColor-B", 0))
        PipeLeaderColor = Color.FromRgb(LoadSetting("PipeLeaderColor-R", 0), _
                                        LoadSetting("PipeLeaderColor-G", 0), _
                                        LoadSetting("PipeLeaderColor-B", 0))
        ValveNotationSymbol = LoadSetting("ValveNotationSymbol", "1-S")
        MainlineLineStyle = LoadSetting("MainlineLineStyle", CsLineStyle.Solid_1_0) 'changed from PC_SSSSSS

        FittingLossPercent = LoadSetting("FittingLossPercent", 10) 'added for SR2 from build 1561
        ' PipeConnectionDistance is an Integer field. Under VB conversion rules a fractional
        ' stored value is rounded to the nearest even integer, so 0.5 becomes 0 and 1.5 becomes 2.
        PipeConnectionDistance = LoadSetting("PipeConnectionDistance", 0) ' changed to 0 from 0.5 for SR2 build 1660

        FlowDisplayUnits = LoadSetting("FlowDisplayUnits", 0) ' added for 1647
        ShowFlowLossOnSelect = LoadSetting("ShowFlowLossOnSelect", True) ' added for build 1560

        ' These four collapse flags describe panels of a sprinkler form and all fall back to
        ' expanded (False). They are separate from the three Collapsed flags read earlier.
        SprinklerFormSymbolPanelCollapsed = LoadSetting("SprinklerFormSymbolPanelCollapsed", False)
        SprinklerFormPropertiesPanelCollapsed = LoadSetting("SprinklerFormPropertiesPanelCollapsed", False)
        SprinklerFormNozzleBodyPanelCollapsed = LoadSetting("SprinklerFormNozzleBodyPanelCollapsed", False)
        SprinklerFormLayoutPanelCollapsed = LoadSetting("SprinklerFormLayoutPanelCollapsed", False)

        ' The offset value and its on/off flag are stored separately, so turning
        ' UseMultipleSprinklerOffset off keeps the stored 0.5 or custom offset for later.
        MultipleSprinklerOffset = LoadSetting("MultipleSprinklerOffset", 0.5)
        UseMultipleSprinklerOffset = LoadSetting("UseMultipleSprinklerOffset", False)

        ' Transparency is an Integer that falls back to 3. Arrow size is a Double that falls back
        ' to 1.
        HydraulicsTransparency = LoadSetting("HydraulicsTransparency", 3)
        HydraulicsFlowArrowSize = LoadSetting("HydraulicsFlowArrowSize", 1)
        ShowWireLabel = LoadSetting("ShowWireLabel", False)

        'added for build 1534 '******************
        '*********************************

        SleevingPipeCategory = LoadSetting("SleevingPipeCategory", "")
        ' The sleeving pipe category and pipe name are stored as strings and fall back to empty,
        ' as with the other last-selection fields.
        SleevingPipe = LoadSetting("SleevingPipe", "")

        'sleeving fill properties
        SleevingFillType = LoadSetting("SleevingFillType", 0)
        ' Sleeving fill colors read four channels, and Color.FromArgb takes alpha first. With the
        ' fallbacks, SleevingFillSolidColor-A 255 and R, G, B all 0 give opaque black.
        SleevingFillSolidColor = Color.FromArgb(LoadSetting("SleevingFillSolidColor-A", 255), _
                                                LoadSetting("SleevingFillSolidColor-R", 0), _
                                                LoadSetting("SleevingFillSolidColor-G", 0), _
                                                LoadSetting("SleevingFillSolidColor-B", 0))
        SleevingFillGradiantColor1 = Color.FromArgb(LoadSetting("SleevingFillGradiantColor1-A", 255), _
                                                   LoadSetting("SleevingFillGradiantColor1-R", 0), _
                                                   LoadSetting("SleevingFillGradiantColor1-G", 0), _
                                                   LoadSetting("SleevingFillGradiantColor1-B", 0))
        SleevingFillGradiantColor2 = Color.FromArgb(LoadSetting("SleevingFillGradiantColor2-A", 255), _
                                                    LoadSetting("SleevingFillGradiantColor2-R", 0), _
                                                    LoadSetting("SleevingFillGradiantColor2-G", 0), _
                                                    LoadSetting("SleevingFillGradiantColor2-B", 0))
        ' The linear gradient angle and the radial gradient center are separate settings, so
        ' switching the fill type keeps both.
        SleevingFillLinearGradiantAngle = LoadSetting("SleevingFillLinearGradiantAngle", 0)
        ' The center Point is built from two keys ending in X and Y, each falling back to 0.5.
        SleevingFillRadialGradiantCenter = New Point(LoadSetting("SleevingFillRadialGradiantCenterX", 0.5), _
                                                     LoadSetting("SleevingFillRadialGradiantCenterY", 0.5))
        ' The hatch is chosen by name, with "ANSI31" as the fallback name. The hatch angle and
        ' colors below are read separately.
        SleevingFillHatchName = LoadSetting("SleevingFillHatchName", "ANSI31")
        SleevingFillHatchAngle = LoadSetting("SleevingFillHatchAngle", 0)
        SleevingFillHatchColor = Color.FromArgb(LoadSetting("SleevingFillHatchColor-A", 255), _
                                                LoadSetting("SleevingFillHatchColor-R", 0), _
                                                LoadSetting("SleevingFillHatchColor-G", 0), _
                                                LoadSetting("SleevingFillHatchColor-B", 0))
        ' The hatch background falls back to alpha 0, so its 255, 255, 255 fallback is fully
        ' transparent white and shows nothing until a nonzero alpha is stored.
        SleevingFillHatchBackgroundColor = Color.FromArgb(LoadSetting("SleevingFillHatchBackgroundColor-A", 0), _
                                                          LoadSetting("SleevingFillHatchBackgroundColor-R", 255), _
                                                          LoadSetting("SleevingFillHatchBackgroundColor-G", 255), _
                                                          LoadSetting("SleevingFillHatchBackgroundColor-B", 255))
        ' The render type and render angle are read here. The render scale is a property that Load
        ' does not assign.
        SleevingFillRenderType = LoadSetting("SleevingFillRenderType", 0)
        SleevingFillRenderAngle = LoadSetting("SleevingFillRenderAngle", 0)

        LastPipeSizingCategory = LoadSetting("LastPipeSizingCategory", "")
        ' Lateral and main velocities both fall back to 5, and the pressure variance to 10. All
        ' three are Doubles.
        LateralVelocity = LoadSetting("LateralVelocity", 5)
        MainVelocity = LoadSetting("MainVelocity", 5)
        PressureVariance = LoadSetting("PressureVariance", 10)
        ' The enum fallback CsPipeLabelLocationType.Both is converted back into the enum-typed
        ' field.
        PipeLabelLocationType = LoadSetting("PipeLabelLocationType", CsPipeLabelLocationType.Both)
        AutoColorPipe = LoadSetting("AutoColorPipe", "True")
        ' Key names are built by joining strings, so index 0 reads AutoColor0-R, AutoColor0-G and
        ' AutoColor0-B. The digit in each key must match the array index, or a saved palette entry
        ' would load into the wrong slot.
        AutoColor(0) = Color.FromRgb(LoadSetting("AutoColor" & 0 & "-R", 255), _
                                     LoadSetting("AutoColor" & 0 & "-G", 0), _
                                     LoadSetting("AutoColor" & 0 & "-B", 0))
        AutoColor(1) = Color.FromRgb(LoadSetting("AutoColor" & 1 & "-R", 0), _
                                     LoadSetting("AutoColor" & 1 & "-G", 225), _
                                     LoadSetting("AutoColor" & 1 & "-B", 0))
        AutoColor(2) = Color.FromRgb(LoadSetting("AutoColor" & 2 & "-R", 0), _
                                     LoadSetting("AutoColor" & 2 & "-G", 0), _
                                     LoadSetting("AutoColor" & 2 & "-B", 255))
        AutoColor(3) = Color.FromRgb(LoadSetting("AutoColor" & 3 & "-R", 252), _
                                     LoadSetting("AutoColor" & 3 & "-G", 97), _
                                     LoadSetting("AutoColor" & 3 & "-B", 3))
        AutoColor(4) = Color.FromRgb(LoadSetting("AutoColor" & 4 & "-R", 1), _
                                     LoadSetting("AutoColor" & 4 & "-G", 216), _
                                     LoadSetting("AutoColor" & 4 & "-B", 194))
        AutoColor(5) = Color.FromRgb(LoadSetting("AutoColor" & 5 & "-R", 145), _
                                     LoadSetting("AutoColor" & 5 & "-G", 0), _
                                     LoadSetting("AutoColor" & 5 & "-B", 240))
        AutoColor(6) = Color.FromRgb(LoadSetting("AutoColor" & 6 & "-R", 209), _
                                     LoadSetting("AutoColor" & 6 & "-G", 193), _
                                     LoadSetting("AutoColor" & 6 & "-B", 1))
        AutoColor(7) = Color.FromRgb(LoadSetting("AutoColor" & 7 & "-R", 0), _
                                     LoadSetting("AutoColor" & 7 & "-G", 140), _
                                     LoadSetting("AutoColor" & 7 & "-B", 193))
        AutoColor(8) = Color.FromRgb(LoadSetting("AutoColor" & 8 & "-R", 255), _
                                     LoadSetting("AutoColor" & 8 & "-G", 0), _
                                     LoadSetting("AutoColor" & 8 & "-B", 128))
        ' Index 9 is the last slot allowed by ReDim AutoColor(9). Adding a tenth entry would need
        ' a larger bound there.
        AutoColor(9) = Color.FromRgb(LoadSetting("AutoColor" & 9 & "-R", 138), _
                                     LoadSetting("AutoColor" & 9 & "-G", 213), _
                                     LoadSetting("AutoColor" & 9 & "-B", 0))

        '******************************************************************************************

        '*******************************************************************************
        '       Landscape Ribbon Tab
        LastPlantCategory = LoadSetting("LastPlantCategory", "")
        LastPlant = LoadSetting("LastPlant", "")
        ' PlantNameType falls back to 0, while ReportPlantNameType and QuantityLabelNameType fall
        ' back to named enum members. The three are stored independently.
        PlantNameType = LoadSetting("PlantNameType", 0)
        ReportPlantNameType = LoadSetting("ReportPlantNameType", CsReportPlantNameType.Common_Name)
        QuantityLabelNameType = LoadSetting("QuantityLabelNameType", CsQuantityLabelNameType.None)
        LastPlantPalette = LoadSetting("LastPlantPalette", "")
        ' Both values are plain Integers that fall back to 0. PlantFilterType sits beside the
        ' equipment filter types read earlier.
        PlantSizeAddDeleteType = LoadSetting("PlantSizeAddDeleteType", 0)
        PlantFilterType = LoadSetting("PlantFilterType", 0)
        LastFillMaterialCategory = LoadSetting("LastFillMaterialCategory", "")
        LastFillMaterial = LoadSetting("LastFillMaterial", "")

        '*******************************************************************************

        '*******************************************************************************
        '       Lighting Ribbon Tab
        FixtureFilterType = LoadSetting("FixtureFilterType", 0)
        LampFilterType = LoadSetting("LampFilterType", 0)
        LastFixtureManufacturer = LoadSetting("LastFixtureManufacturer", "")
        LastFixtureCategory = LoadSetting("LastFixtureCategory", "")
        LastFixtureBase = LoadSetting("LastFixture", "")
        LastFixture = LoadSetting("LastFixture", "")
        LastLampManufacturer = LoadSetting("LastLampManufacturer", "")
        LastTransformerManufacturer = LoadSetting("LastTransformerManufacturer", "")
        LastTransformer = LoadSetting("LastTransformer", "")
        ' A Boolean flag that falls back to True. The label location that follows takes a
        ' CsWireLabelLocationType enum fallback.
        LightingCalcSizeWire = LoadSetting("LightingCalcSizeWire", True)
        LightingLabelLocationType = LoadSetting("LightingLabelLocationType", CsWireLabelLocationType.Both)
        LightingCalcMaximumAllowableVoltageDrop = LoadSetting("LightingCalcMaximumAllowableVoltageDrop", 1.68)
        ' A Double that falls back to 1, whereas PipeConnectionDistance is an Integer. Fractional
        ' wire distances therefore survive, while fractional pipe distances are rounded.
        WireConnectionDistance = LoadSetting("WireConnectionDistance", 1)
        ' The marker visibility flag and the Integer marker size are separate settings, so hiding
        ' markers keeps the stored size.
        LightingMarkersVisible = LoadSetting("LightingMarkersVisible", True)
        LightingMarkerSize = LoadSetting("LightingMarkerSize", 1)
        ShowLightingWireLabel = LoadSetting("ShowLightingWireLabel", True)
        AutoColorWire = LoadSetting("AutoColorWire", True)
        ' WireAutoColor repeats the AutoColor fallbacks entry for entry, but under keys starting
        ' with WireAutoColor. The pipe and wire palettes are therefore stored and changed
        ' independently.
        WireAutoColor(0) = Color.FromRgb(LoadSetting("WireAutoColor" & 0 & "-R", 255), _
                                         LoadSetting("WireAutoColor" & 0 & "-G", 0), _
                                         LoadSetting("WireAutoColor" & 0 & "-B", 0))
        WireAutoColor(1) = Color.FromRgb(LoadSetting("WireAutoColor" & 1 & "-R", 0), _
                                         LoadSetting("WireAutoColor" & 1 & "-G", 225), _
                                         LoadSetting("WireAutoColor" & 1 & "-B", 0))
        WireAutoColor(2) = Color.FromRgb(LoadSetting("WireAutoColor" & 2 & "-R", 0), _
                                         LoadSetting("WireAutoColor" & 2 & "-G", 0), _
                                         LoadSetting("WireAutoColor" & 2 & "-B", 255))
        WireAutoColor(3) = Color.FromRgb(LoadSetting("WireAutoColor" & 3 & "-R", 252), _
                                         LoadSetting("WireAutoColor" & 3 & "-G", 97), _
                                         LoadSetting("WireAutoColor" & 3 & "-B", 3))
        WireAutoColor(4) = Color.FromRgb(LoadSetting("WireAutoColor" & 4 & "-R", 1), _
                                         LoadSetting("WireAutoColor" & 4 & "-G", 216), _
                                         LoadSetting("WireAutoColor" & 4 & "-B", 194))
        WireAutoColor(5) = Color.FromRgb(LoadSetting("WireAutoColor" & 5 & "-R", 145), _
                                         LoadSetting("WireAutoColor" & 5 & "-G", 0), _
                                         LoadSetting("WireAutoColor" & 5 & "-B", 240))
        WireAutoColor(6) = Color.FromRgb(LoadSetting("WireAutoColor" & 6 & "-R", 209), _
                                         LoadSetting("WireAutoColor" & 6 & "-G", 193), _
                                         LoadSetting("WireAutoColor" & 6 & "-B", 1))
        WireAutoColor(7) = Color.FromRgb(LoadSetting("WireAutoColor" & 7 & "-R", 0), _
                                         LoadSetting("WireAutoColor" & 7 & "-G", 140), _
                                         LoadSetting("WireAutoColor" & 7 & "-B", 193))
        WireAutoColor(8) = Color.FromRgb(LoadSetting("WireAutoColor" & 8 & "-R", 255), _
                                         LoadSetting("WireAutoColor" & 8 & "-G", 0), _
                                         LoadSetting("WireAutoColor" & 8 & "-B", 128))
        WireAutoColor(9) = Color.FromRgb(LoadSetting("WireAutoColor" & 9 & "-R", 138), _
                                         LoadSetting("WireAutoColor" & 9 & "-G", 213), _
                                         LoadSetting("WireAutoColor" & 9 & "-B", 0))

        ' The wire label and leader colors fall back to black and do not share keys with the pipe
        ' label and leader colors.
        WireLabelColor = Color.FromRgb(LoadSetting("WireLabelColor-R", 0), _
                                       LoadSetting("WireLabelColor-G", 0), _
                                       LoadSetting("WireLabelColor-B", 0))
        WireLeaderColor = Color.FromRgb(LoadSetting("WireLeaderColor-R", 0), _
                                        LoadSetting("WireLeaderColor-G", 0), _
                                        LoadSetting("WireLeaderColor-B", 0))
        '*******************************************************************************


        '*******************************************************************************
        '       Drainage Ribbon Tab
        LastDrainageEquipmentManufacturer = LoadSetting("LastDrainageEquipmentManufacturer", "")
        ' The drainage selections are stored as manufacturer/item string pairs that fall back to
        ' empty.
        LastDrainageEquipment = LoadSetting("LastDrainageEquipment", "")
        LastDrainageLinearDrainManufacturer = LoadSetting("LastDrainageLinearDrainManufacturer", "")
        LastDrainageLinearDrain = LoadSetting("LastDrainageLinearDrain", "")
        LastDrainagePipeManufacturer = LoadSetting("LastDrainagePipeManufacturer", "")
        LastDrainagePipe = LoadSetting("LastDrainagePipe", "")
        DrainagePipeLineStyle = LoadSetting("DrainagePipeLineStyle", 7)
        '*******************************************************************************

        LastFillCategory = LoadSetting("LastFillCategory", "")
        ' The general fill settings repeat the sleeving fill key layout without the Sleeving
        ' prefix, so the two fill configurations never overwrite each other.
        FillType = LoadSetting("FillType", 0)
        ' A four-channel color with alpha first. The fallback 255, 0, 0, 0 is opaque black.
        FillSolidColor = Color.FromArgb(LoadSetting("FillSolidColor-A", 255), _
                                        LoadSetting("FillSolidColor-R", 0), _
                                        LoadSetting("FillSolidColor-G", 0), _
                                        LoadSetting("FillSolidColor-B", 0))
        FillGradiantColor1 = Color.FromArgb(LoadSetting("FillGradiantColor1-A", 255), _
                                            LoadSetting("FillGradiantColor1-R", 0), _
                                            LoadSetting("FillGradiantColor1-G", 0), _
                                            LoadSetting("FillGradiantColor1-B", 0))
        FillGradiantColor2 = Color.FromArgb(LoadSetting("FillGradiantColor2-A", 255), _
                                            LoadSetting("FillGradiantColor2-R", 0), _
                                            LoadSetting("FillGradiantColor2-G", 0), _
                                            LoadSetting("FillGradiantColor2-B", 0))
        FillLinearGradiantAngle = LoadSetting("FillLinearGradiantAngle", 0)
        FillRadialGradiantCenter = New Point(LoadSetting("FillRadialGradiantCenterX", 0.5), _
                                             LoadSetting("FillRadialGradiantCenterY", 0.5))
        FillHatchName = LoadSetting("FillHatchName", "ANSI31")
        FillHatchAngle = LoadSetting("FillHatchAngle", 0)
        ' Unlike SleevingFillHatchScale, this hatch scale is a plain field read straight from its
        ' key and falls back to 1. Changing it does not go through SaveScaleSetting.
        FillHatchScale = LoadSetting("FillHatchScale", 1)
        FillHatchColor = Color.FromArgb(LoadSetting("FillHatchColor-A", 255), _
                                        LoadSetting("FillHatchColor-R", 0), _
                                        LoadSetting("FillHatchColor-G", 0), _
                                        LoadSetting("FillHatchColor-B", 0))
        ' This has the same transparent-white fallback as the sleeving hatch background: the alpha
        ' of 0 hides the white until an alpha is stored.
        FillHatchBackgroundColor = Color.FromArgb(LoadSetting("FillHatchBackgroundColor-A", 0), _
                                                  LoadSetting("FillHatchBackgroundColor-R", 255), _
                                                  LoadSetting("FillHatchBackgroundColor-G", 255), _
                                                  LoadSetting("FillHatchBackgroundColor-B", 255))

        ' Image opacity is an Integer that falls back to 100. The angle and scale are Doubles that
        ' fall back to 0 and 1.
        FillImageOpacity = LoadSetting("FillImageOpacity", 100)
        FillImageAngle = LoadSetting("FillImageAngle", 0)
        FillImageScale = LoadSetting("FillImageScale", 1)

        ' The render type, angle and scale follow the same fallback pattern as the image settings:
        ' 0, 0 and 1.
        FillRenderType = LoadSetting("FillRenderType", 0)
        FillRenderAngle = LoadSetting("FillRenderAngle", 0)
        FillRenderScale = LoadSetting("FillRenderScale", 1)

        FillHideEntityOutline = LoadSetting("FillHideEntityOutline", False)

        ' The leader type falls back to CsLeaderType.UnderlineText. The leader font and text
        ' settings below fall back to Arial, left-upper alignment, and no bold or italic.
        LeaderType = LoadSetting("LeaderType", CsLeaderType.UnderlineText)
        LeaderExtend = LoadSetting("LeaderExtend", CsLeaderType.UnderlineText)
        LeaderTextFont = LoadSetting("LeaderTextFont", "Arial")
        LeaderTextAlignment = LoadSetting("LeaderTextAlignment", CsLeaderAlignment.LeftUpper)
        LeaderTextBold = LoadSetting("LeaderTextBold", False)
        LeaderTextItalic = LoadSetting("LeaderTextItalic", False)

        ' The free text settings use the same font and alignment fallbacks as the leader text but
        ' read their own keys.
        TextFont = LoadSetting("TextFont", "Arial")
        TextAlignment = LoadSetting("TextAlignment", CsLeaderAlignment.LeftUpper)
        TextRotation = LoadSetting("TextRotation", 0)
        TextBold = LoadSetting("TextBold", False)
        TextItalic = LoadSetting("TextItalic", False)
        TextUnderline = LoadSetting("TextUnderline", False)

        ' Four fixed slots for recent drawings, each falling back to empty. Load only reads them
        ' and does not reorder them.
        LastDrawing1 = LoadSetting("LastDrawing1", "")
        LastDrawing2 = LoadSetting("LastDrawing2", "")
        LastDrawing3 = LoadSetting("LastDrawing3", "")
        LastDrawing4 = LoadSetting("LastDrawing4", "")

        ImageType = LoadSetting("ImageType", 0)
        ' The fallback is Rotation.Rotate0 from System.Windows.Media.Imaging, which matches the
        ' Rotation type of the ImageRotation field.
        ImageRotation = LoadSetting("ImageRotation", Rotation.Rotate0)
        ImageOpacity = LoadSetting("ImageOpacity", 100)
        ' The fit size falls back to 10 (a Double) and the fit type to 0. The two preview sizes
        ' below fall back to 1.
        ImageFitSize = LoadSetting("ImageFitSize", 10)
        ImageFitType = LoadSetting("ImageFitType", 0)
        ImageEmbed = LoadSetting("ImageEmbed", False)
        ImagePreviewSize = LoadSetting("ImagePreviewSize", 1)
        ImageManagementPreviewSize = LoadSetting("ImageManagementPreviewSize", 1)
        ' The enum fallback CsExportDpi.SVGA is stored in an Integer field, so callers compare it
        ' against the enum's numeric values.
        PdfExportDpi = LoadSetting("PdfExportDpi", CsExportDpi.SVGA)

        ' The four discipline flags all fall back to True, so a legend shows every section until
        ' one is turned off.
        LegendShowIrrigation = LoadSetting("LegendShowIrrigation", True)
        LegendShowLandscape = LoadSetting("LegendShowLandscape", True)
        LegendShowLighting = LoadSetting("LegendShowLighting", True)
        LegendShowDrainage = LoadSetting("LegendShowDrainage", True)
        LegendRotation = LoadSetting("LegendRotation", 0)
        LegendFont = LoadSetting("LegendFont", "Arial")
        LegendBold = LoadSetting("LegendBold", False)
        ' The legend text, header and grid colors are RGB-only and opaque. The header background
        ' falls back to 200, 225, 225, and the others fall back to black.
        LegendTextColor = Color.FromRgb(LoadSetting("LegendTextColor-R", 0), _
                                        LoadSetting("LegendTextColor-G", 0), _
                                        LoadSetting("LegendTextColor-B", 0))
        LegendHeaderBackColor = Color.FromRgb(LoadSetting("LegendHeaderBackColor-R", 200), _
                                              LoadSetting("LegendHeaderBackColor-G", 225), _
                                              LoadSetting("LegendHeaderBackColor-B", 225))
        LegendHeaderTextColor = Color.FromRgb(LoadSetting("LegendHeaderTextColor-R", 0), _
                                              LoadSetting("LegendHeaderTextColor-G", 0), _
                                              LoadSetting("LegendHeaderTextColor-B", 0))
        ' The enum fallback CsTableGridType.AllLines is stored in an Integer field, the same as
        ' TableGrid further down.
        LegendGrid = LoadSetting("LegendGrid", CsTableGridType.AllLines)
        LegendGridColor = Color.FromRgb(LoadSetting("LegendGridColor-R", 0), _
                                        LoadSetting("LegendGridColor-G", 0), _
                                        LoadSetting("LegendGridColor-B", 0))
        LegendShowQuantity = LoadSetting("LegendShowQuantity", True)
        LegendShowPartNumber = LoadSetting("LegendShowPartNumber", True)
        LegendLandscapeShowAbbreviation = LoadSetting("LegendLandscapeShowAbbreviation", False)

        ' The table settings repeat the legend's header colors and grid fallback under Table keys.
        ' TablePadding is an Integer that falls back to 0.
        TableFont = LoadSetting("TableFont", "Arial")
        TablePadding = LoadSetting("TablePadding", 0)
        TableTextColor = Color.FromRgb(LoadSetting("TableTextColor-R", 0), _
                                       LoadSetting("TableTextColor-G", 0), _
                                       LoadSetting("TableTextColor-B", 0))
        TableHeaderBackColor = Color.FromRgb(LoadSetting("TableHeaderBackColor-R", 200), _
                                             LoadSetting("TableHeaderBackColor-G", 225), _
                                             LoadSetting("TableHeaderBackColor-B", 225))
        TableHeaderTextColor = Color.FromRgb(LoadSetting("TableHeaderTextColor-R", 0), _
                                             LoadSetting("TableHeaderTextColor-G", 0), _
                                             LoadSetting("TableHeaderTextColor-B", 0))
        TableGrid = LoadSetting("TableGrid", CsTableGridType.AllLines)
        TableGridColor = Color.FromRgb(LoadSetting("TableGridColor-R", 0), _
                                       LoadSetting("TableGridColor-G", 0), _
                                       LoadSetting("TableGridColor-B", 0))

        '*******************************************************************************
        'accessories Tab
        LastIrrigationAccessoryCategory = LoadSetting("LastIrrigationAccessoryCategory", "")
        ' Each accessory group (irrigation, landscape, lighting, drainage) stores the same three
        ' strings: category, manufacturer and item. All of them fall back to empty.
        LastIrrigationAccessoryManufacturer = LoadSetting("LastIrrigationAccessoryManufacturer", "")
        LastIrrigationAccessory = LoadSetting("LastIrrigationAccessory", "")
        '
        LastLandscapeAccessoryCategory = LoadSetting("LastLandscapeAccessoryCategory", "")
        LastLandscapeAccessoryManufacturer = LoadSetting("LastLandscapeAccessoryManufacturer", "")
        LastLandscapeAccessory = LoadSetting("LastLandscapeAccessory", "")
        '
        LastLightingAccessoryCategory = LoadSetting("LastLightingAccessoryCategory", "")
        LastLightingAccessoryManufacturer = LoadSetting("LastLightingAccessoryManufacturer", "")
        LastLightingAccessory = LoadSetting("LastLightingAccessory", "")
        '
        LastDrainageAccessoryCategory = LoadSetting("LastDrainageAccessoryCategory", "")
        LastDrainageAccessoryManufacturer = LoadSetting("LastDrainageAccessoryManufacturer", "")
        LastDrainageAccessory = LoadSetting("LastDrainageAccessory", "")
        '*******************************************************************************

        '*******************************************************************************
        'Company Information
        CompanyLogo = LoadSetting("CompanyLogo", "")
        ' The company details are free-text strings that fall back to empty. Nothing here checks
        ' their format.
        CompanyName = LoadSetting("CompanyName", "")
        CompanyAddress = LoadSetting("CompanyAddress", "")
        CompanyCity = LoadSetting("CompanyCity", "")
        CompanyState = LoadSetting("CompanyState", "")
        CompanyZip = LoadSetting("CompanyZip", "")
        CompanyPhone = LoadSetting("CompanyPhone", "")
        CompanyFax = LoadSetting("CompanyFax", "")
        CompanyEmail = LoadSetting("CompanyEmail", "")
        ' The three report settings take enum fallbacks but are stored in Integer fields.
        ReportType = LoadSetting("ReportType", CsReportType.PdfPrint)
        ReportFormat = LoadSetting("ReportFormat", CsReportFormatType.Num1_Text12)
        ReportOutput = LoadSetting("ReportOutput", CsReportTarget.File)
        '*******************************************************************************

        '*******************************************************************************
        'Material Estimate
        'added for build 1729 start
        MeShowIrrigation = LoadSetting("MeShowIrrigation", True)
        ' The material estimate section flags fall back to True, so every discipline and the
        ' company block are included by default.
        MeShowLandscape = LoadSetting("MeShowLandscape", True)
        MeShowLighting = LoadSetting("MeShowLighting", True)
        MeShowDrainage = LoadSetting("MeShowDrainage", True)
        MeShowCompanyInformation = LoadSetting("MeShowCompanyInformation", True)
        MeTaxDirectLabor = LoadSetting("MeTaxDirectLabor", True)
        MeApplyDiscountRate = LoadSetting("MeApplyDiscountRate", True)
        MeFillMaterialsByArea = LoadSetting("MeFillMaterialsByArea", True)
        MeShowPartNumberInMaterialList = LoadSetting("MeShowPartNumberInMaterialList", False)
        ' The report type and fittings type are Integers that fall back to 0. The fittings percent
        ' is a Double that also falls back to 0.
        MeReportType = LoadSetting("MeReportType", 0)
        MeFittingsType = LoadSetting("MeFittingsType", 0)
        MeFittingsPercent = LoadSetting("MeFittingsPercent", 0)
        'Paper Properties
        MePaperOrientation = LoadSetting("MePaperOrientation", 0)
        ' The estimate paper settings are separate from the drawing paper settings. They use the
        ' same 8.5 by 11 fallback, with integer orientation and units.
        MePaperWidth = LoadSetting("MePaperWidth", 8.5)
        MePaperHeight = LoadSetting("MePaperHeight", 11)
        MePaperUnits = LoadSetting("MePaperUnits", 0)
        'Table Properties
        MeFont = LoadSetting("MeFont", "Arial")

        ' The estimate table colors come in background/text pairs for the title, group, column,
        ' item type and item rows. Each is RGB-only and fully opaque.
        MeTitleBackgroundColor = Color.FromRgb(LoadSetting("MeTitleBackgroundColor-R", 255), _
                                               LoadSetting("MeTitleBackgroundColor-G", 255), _
                                               LoadSetting("MeTitleBackgroundColor-B", 255))
        MeTitleTextColor = Color.FromRgb(LoadSetting("MeTitleTextColor-R", 0), _
                                         LoadSetting("MeTitleTextColor-G", 0), _
                                         LoadSetting("MeTitleTextColor-B", 0))
        MeGroupBackgroundColor = Color.FromRgb(LoadSetting("MeGroupBackgroundColor-R", 0), _
                                               LoadSetting("MeGroupBackgroundColor-G", 128), _
                                               LoadSetting("MeGroupBackgroundColor-B", 192))
        MeGroupTextColor = Color.FromRgb(LoadSetting("MeGroupTextColor-R", 255), _
                                         LoadSetting("MeGroupTextColor-G", 255), _
                                         LoadSetting("MeGroupTextColor-B", 255))
        MeColumnBackgroundColor = Color.FromRgb(LoadSetting("MeColumnBackgroundColor-R", 96), _
                                                LoadSetting("MeColumnBackgroundColor-G", 96), _
                                                LoadSetting("MeColumnBackgroundColor-B", 96))
        MeColumnTextColor = Color.FromRgb(LoadSetting("MeColumnTextColor-R", 255), _
                                          LoadSetting("MeColumnTextColor-G", 255), _
                                          LoadSetting("MeColumnTextColor-B", 255))
        MeItemTypeBackgroundColor = Color.FromRgb(LoadSetting("MeItemTypeBackgroundColor-R", 255), _
                                                  LoadSetting("MeItemTypeBackgroundColor-G", 255), _
                                                  LoadSetting("MeItemTypeBackgroundColor-B", 255))
        MeItemTypeTextColor = Color.FromRgb(LoadSetting("MeItemTypeTextColor-R", 0), _
                                            LoadSetting("MeItemTypeTextColor-G", 0), _
                                            LoadSetting("MeItemTypeTextColor-B", 0))
        MeItemBackgroundColor = Color.FromRgb(LoadSetting("MeItemBackgroundColor-R", 255), _
                                              LoadSetting("MeItemBackgroundColor-G", 255), _
                                              LoadSetting("MeItemBackgroundColor-B", 255))
        MeItemTextColor = Color.FromRgb(LoadSetting("MeItemTextColor-R", 0), _
                                        LoadSetting("MeItemTextColor-G", 0), _
                                        LoadSetting("MeItemTextColor-B", 0))
        ' The highlight color falls back to a light gray (230, 230, 230). It goes with the
        ' alternating-row flag read next.
        MeItemHighlightColor = Color.FromRgb(LoadSetting("MeItemHighlightColor-R", 230), _
                                             LoadSetting("MeItemHighlightColor-G", 230), _
                                             LoadSetting("MeItemHighlightColor-B", 230))
        MeHighlightAlternatingItems = LoadSetting("MeHighlightAlternatingItems", True)
        MeShowGrid = LoadSetting("MeShowGrid", True)
        MeShowPlantCareGeneralNotes = LoadSetting("MeShowPlantCareGeneralNotes", True)
        ' Each of the nine report columns is a key/checked pair stored under MeFieldKeyN and
        ' MeFieldCheckedN. The stored key decides which field sits in each slot. With the
        ' fallbacks, slots 4 and 6 start unchecked and the other seven start checked.
        MeFieldKey(0) = LoadSetting("MeFieldKey0", "Quantity")
        MeFieldChecked(0) = LoadSetting("MeFieldChecked0", True)
        MeFieldKey(1) = LoadSetting("MeFieldKey1", "Description")
        MeFieldChecked(1) = LoadSetting("MeFieldChecked1", True)
        MeFieldKey(2) = LoadSetting("MeFieldKey2", "Part Number")
        MeFieldChecked(2) = LoadSetting("MeFieldChecked2", True)
        MeFieldKey(3) = LoadSetting("MeFieldKey3", "List Price")
        MeFieldChecked(3) = LoadSetting("MeFieldChecked3", True)
        MeFieldKey(4) = LoadSetting("MeFieldKey4", "Discount Rate")
        MeFieldChecked(4) = LoadSetting("MeFieldChecked4", False)
        MeFieldKey(5) = LoadSetting("MeFieldKey5", "Labor Rate")
        MeFieldChecked(5) = LoadSetting("MeFieldChecked5", True)
        MeFieldKey(6) = LoadSetting("MeFieldKey6", "Wholesale Cost")
        MeFieldChecked(6) = LoadSetting("MeFieldChecked6", False)
        MeFieldKey(7) = LoadSetting("MeFieldKey7", "Subtotal")
        MeFieldChecked(7) = LoadSetting("MeFieldChecked7", True)
        MeFieldKey(8) = LoadSetting("MeFieldKey8", "Total")
        MeFieldChecked(8) = LoadSetting("MeFieldChecked8", True)
        'Field Labels
        MeFieldLabelMaterialTakeoff = LoadSetting("MeFieldLabelMaterialTakeoff", "Material Takeoff")
        ' The heading and column label strings are stored separately from the MeFieldKey entries.
        ' Renaming a label here does not change which field a slot holds.
        MeFieldLabelEstimateProposal = LoadSetting("MeFieldLabelEstimateProposal", "Estimate Proposal")
        MeFieldLabelPlantCareTitle = LoadSetting("MeFieldLabelPlantCareTitle", "Plant Care Report")
        MeFieldLabelIrrigation = LoadSetting("MeFieldLabelIrrigation", "Irrigation")
        MeFieldLabelLandscape = LoadSetting("MeFieldLabelLandscape", "Landscape")
        MeFieldLabelLighting = LoadSetting("MeFieldLabelLighting", "Lighting")
        MeFieldLabelDrainage = LoadSetting("MeFieldLabelDrainage", "Drainage")
        MeFieldLabelGeneral = LoadSetting("MeFieldLabelGeneral", "General")
        MeFieldLabelQuantity = LoadSetting("MeFieldLabelQuantity", "Quantity")
        MeFieldLabelDescription = LoadSetting("MeFieldLabelDescription", "Description")
        MeFieldLabelPartNumber = LoadSetting("MeFieldLabelPartNumber", "Part Number")
        MeFieldLabelListPrice = LoadSetting("MeFieldLabelListPrice", "List Price")
        MeFieldLabelDiscountRate = LoadSetting("MeFieldLabelDiscountRate", "Discount")
        MeFieldLabelLaborRate = LoadSetting("MeFieldLabelLaborRate", "Labor Rate")
        MeFieldLabelWholesaleCost = LoadSetting("MeFieldLabelWholesaleCost", "Wholesale")
        MeFieldLabelSubtotal = LoadSetting("MeFieldLabelSubtotal", "Subtotal")
        MeFieldLabelTotal = LoadSetting("MeFieldLabelTotal", "Total")
        'material footer
        MeFieldLabelMaterialCost = LoadSetting("MeFieldLabelMaterialCost", "Material Cost")
        ' The footer labels are plain display strings with English fallbacks.
        ' MeFieldLabelFooterSubtotal is separate from the column label MeFieldLabelSubtotal.
        MeFieldLabelOverheadForMaterials = LoadSetting("MeFieldLabelOverheadForMaterials", "Overhead For Materials")
        MeFieldLabelDirectLabor = LoadSetting("MeFieldLabelDirectLabor", "Direct Labor")
        MeFieldLabelContractLabor = LoadSetting("MeFieldLabelContractLabor", "Contract Labor")
        MeFieldLabelOverheadForLabor = LoadSetting("MeFieldLabelOverheadForLabor", "Overhead For Labor")
        MeFieldLabelFeesPermits = LoadSetting("MeFieldLabelFeesPermits", "Fees/Permits")
        MeFieldLabelSalesTax = LoadSetting("MeFieldLabelSalesTax", "Sales Tax")
        MeFieldLabelFooterSubtotal = LoadSetting("MeFieldLabelFooterSubtotal", "Subtotal")
        MeFieldLabelProfit = LoadSetting("MeFieldLabelProfit", "Profit")
        MeFieldLabelGrandTotal = LoadSetting("MeFieldLabelGrandTotal", "Grand Total")
        'plant Care
        MeFieldLabelCommonName = LoadSetting("MeFieldLabelCommonName", "Common Name")
        ' The plant care labels follow the same pattern of display text with English fallbacks.
        MeFieldLabelBotanicalName = LoadSetting("MeFieldLabelBotanicalName", "Botanical Name")
        MeFieldLabelClimateZone = LoadSetting("MeFieldLabelClimateZone", "Climate Zone")
        MeFieldLabelPlantType = LoadSetting("MeFieldLabelPlantType", "Plant Type")
        MeFieldLabelWaterRequirement = LoadSetting("MeFieldLabelWaterRequirement", "Water Requirement")
        MeFieldLabelExposure = LoadSetting("MeFieldLabelExposure", "Exposure")
        MeFieldLabelSoilPreference = LoadSetting("MeFieldLabelSoilPreference", "Soil Preference")
        MeFieldLabelMatureHeight = LoadSetting("MeFieldLabelMatureHeight", "Mature Height")
        MeFieldLabelMatureDiameter = LoadSetting("MeFieldLabelMatureDiameter", "Mature Diameter")
        MeFieldLabelGrowthRate = LoadSetting("MeFieldLabelGrowthRate", "Growth Rate")
        MeFieldLabelLifeSpan = LoadSetting("MeFieldLabelLifeSpan", "Life Span")
        MeFieldLabelFireResistance = LoadSetting("MeFieldLabelFireResistance", "Fire Resistance")
        MeFieldLabelFoliageColor = LoadSetting("MeFieldLabelFoliageColor", "Foliage Color")
        MeFieldLabelFallColor = LoadSetting("MeFieldLabelFallColor", "Fall Color")
        MeFieldLabelFlowerColor = LoadSetting("MeFieldLabelFlowerColor", "Flower Color")
        MeFieldLabelFlowerSize = LoadSetting("MeFieldLabelFlowerSize", "Flower Size")
        MeFieldLabelFlowerSeason = LoadSetting("MeFieldLabelFlowerSeason", "Flower Season")
        MeFieldLabelFragrance = LoadSetting("MeFieldLabelFragrance", "Fragrance")
        MeFieldLabelGeneralNotes = LoadSetting("MeFieldLabelGeneralNotes", "General Notes")
        'added for build 1729 end
        '*******************************************************************************


        LastEquipmentType = LoadSetting("LastEquipmentType", "")
        LastEquipmentSubType = LoadSetting("LastEquipmentSubType", "")
        ' The fallback is the string "0", not an empty string, unlike the two equipment type
        ' strings before it.
        LastEquipmentSubType2 = LoadSetting("LastEquipmentSubType2", "0")
        ' The enum fallback CsOrientationType.Portrait is stored in an Integer field.
        LastTitleBlockOrientation = LoadSetting("LastTitleBlockOrientation", CsOrientationType.Portrait)
        ' The shadow fallbacks are visible, offset 1, angle 315, opacity 50 and clipping on.
        ' Opacity is an Integer, while offset and angle are Doubles.
        ShadowVisible = LoadSetting("ShadowVisible", True)
        ShadowOffset = LoadSetting("ShadowOffset", 1)
        ShadowAngle = LoadSetting("ShadowAngle", 315)
        ShadowOpacity = LoadSetting("ShadowOpacity", 50)
        ShadowClip = LoadSetting("ShadowClip", True)

        ' i is declared once here and reused as the counter of the door/window width loop further
        ' down.
        Dim i As Integer
        ' The loop bound of 15 matches the ReDim of CustomColors. For example, i = 7 reads
        ' CustomColors7-R, CustomColors7-G and CustomColors7-B, and every slot falls back to
        ' white.
        For i = 0 To 15
            CustomColors(i) = Color.FromRgb(LoadSetting("CustomColors" & i & "-R", 255), _
                                            LoadSetting("CustomColors" & i & "-G", 255), _
                                            LoadSetting("CustomColors" & i & "-B", 255))
        Next

        '***************************************************************************************
        '       Auto Dimension
        ASLSelectionType = LoadSetting("ASLSelectionType", CsDimAutoSelectionType.SelectedEntities)
        ' The description type takes an enum fallback but is stored in an Integer field. The
        ' full-description flag that follows falls back to False.
        ASLDescriptionType = LoadSetting("ASLDescriptionType", CsDimAutoDescriptionType.None)
        ASLUseFullDescription = LoadSetting("ASLUseFullDescription", False)
        ASLLabelOffset = LoadSetting("ASLLabelOffset", 1)
        ASLLabelAngle = LoadSetting("ASPLabelAngle", 0)
        ' The auto dimension text style uses the same Arial, no-bold, no-italic, no-underline
        ' fallbacks as the other text settings, under ASL keys.
        ASLTextFont = LoadSetting("ASLTextFont", "Arial")
        ASLTextBold = LoadSetting("ASLTextBold", False)
        ASLTextItalic = LoadSetting("ASLTextItalic", False)
        ASLTextUnderline = LoadSetting("ASLTextUnderline", False)

        AdjustDensogram = LoadSetting("DensogramType", False)

        ArrayType = LoadSetting("ArrayType", 0) 'point
        ' The rectangular array falls back to 1 row by 4 columns, with spacing 1 in both
        ' directions and a row angle of 0.
        ArrayRectNumRows = LoadSetting("ArrayRectNumRows", 1)
        ArrayRectRowSpacing = LoadSetting("ArrayRectRowSpacing", 1)
        ArrayRectNumCols = LoadSetting("ArrayRectNumCols", 4)
        ArrayRectColSpacing = LoadSetting("ArrayRectColSpacing", 1)
        ArrayRectRowAngle = LoadSetting("ArrayRectRowAngle", 0)

        ' The polar array falls back to 4 items spread over 360 with no rotation of the items.
        ArrayPolarNumItems = LoadSetting("ArrayPolarNumItems", 4)
        ArrayPolarAngleToFill = LoadSetting("ArrayPolarAngleToFill", 360)
        ArrayPolarRotate = LoadSetting("ArrayPolarRotate", False)

        ' The path array falls back to 0 items with a desired spacing of 1. The even-spacing and
        ' rotate flags both fall back to False.
        ArrayPathNumItems = LoadSetting("ArrayPathNumItems", 0)
        ArrayPathDesiredSpacing = LoadSetting("ArrayPathDesiredSpacing", 1)
        ArrayPathForceEvenSpacing = LoadSetting("ArrayPathForceEvenSpacing", False)
        ArrayPathRotate = LoadSetting("ArrayPathRotate", False)

        '***************************************************************************************
        '       Dimensions
        DimPresetLayerPlacement = LoadSetting("DimPresetLayerPlacement", CsDimLayerPlacementType.None)
        ' The layer name falls back to "Dimensions", the same as the field initializer. The
        ' placement type falls back to CsDimLayerPlacementType.None.
        DimPresetLayerName = LoadSetting("DimPresetLayerName", "Dimensions")
        ' The preset layer color and DimTextColor below share the fallback 150, 151, 197 but are
        ' stored under separate keys.
        DimPresetLayerColor = Color.FromRgb(LoadSetting("DimPresetLayerColor-R", 150), _
                                            LoadSetting("DimPresetLayerColor-G", 151), _
                                            LoadSetting("DimPresetLayerColor-B", 197))

        DimTextAlignment = LoadSetting("DimTextAlignment", CsDimTextAlignmentType.Aligned)

        ' The fallback is ArrowOpenFilled, while the field initializer is ArrowClosedFilled. After
        ' Load, the value comes from this call, not from the initializer.
        DimArrowType = LoadSetting("DimArrowType", CsDimension.CsArrowType.ArrowOpenFilled)
        ' Dimension precisions repeat the drawing-wide pattern (0 for feet, 2 for meters) but are
        ' stored separately from FeetPrecision and MeterPrecision.
        DimFeetPrecision = LoadSetting("DimFeetPrecision", 0)
        DimMeterPrecision = LoadSetting("DimMeterPrecision", 2)

        DimFont = LoadSetting("DimFont", "Arial")
        DimFontBold = LoadSetting("DimFontBold", False)
        DimFontItalic = LoadSetting("DimFontItalic", False)

        DimTextColor = Color.FromRgb(LoadSetting("DimTextColor-R", 150), _
                                   LoadSetting("DimTextColor-G", 151), _
                                   LoadSetting("DimTextColor-B", 197))
        ' When this flag is True, it goes with a separately stored DimTextColor. Load reads both,
        ' whichever one applies.
        DimTextColorByEntity = LoadSetting("DimTextColorByEntity", True)

        ' The fallback matches the field initializer of 5, so the value is the same whether or not
        ' Load has run.
        DimExtensionSnapDistance = LoadSetting("DimExtensionSnapDistance", 5)

        '         Chamfer/Fillet
        ChamferType = LoadSetting("ChamferType", CsChamferFilletType.Chamfer)
        ' The chamfer distance and fillet radius both fall back to 1. ChamferType takes an enum
        ' fallback.
        ChamferDistance = LoadSetting("ChamferDistance", 1)
        FilletRadius = LoadSetting("FilletRadius", 1)

        ' The multiline export flag falls back to True, with a tolerance of 0.5.
        ExportMultiline = LoadSetting("ExportMultiline", True)
        ExportMultilineTolerance = LoadSetting("ExportMultilineTolerance", 0.5)

        'Plant Fills disabled for build 1937, changed in SR2 from default true
        DisablePlantFills = LoadSetting("DisablePlantFills", True)

        'RPO Create Doors/Windows
        DwDoorWindowStyle = LoadSetting("DwDoorWindowStyle", 0)
        ' Five door/window widths are loaded into the fixed-size DwDoorWindowWidth array, indexes
        ' 0 to 4.
        For i = 0 To 4
            ' In VB a local declared inside a loop keeps its value between iterations. Here every
            ' index from 0 to 4 is handled by the Select Case, so w is always set again before it
            ' is used.
            Dim w As Integer
            ' Chooses the fallback width per slot: 3, 6, 6, 3, 3 for indexes 0 to 4. For example,
            ' i = 1 gives w = 6.
            Select Case i
                Case 0
                    w = 3
                Case 1
                    w = 6
                Case 2
                    w = 6
                Case 3
                    w = 3
                Case 4
                    w = 3
            End Select
            ' The key uses a hyphen before the index, so slot 1 reads DwDoorWindowWidth-1. This
            ' differs from the palette keys, which put the digit before the channel suffix.
            DwDoorWindowWidth(i) = LoadSetting("DwDoorWindowWidth-" & i, w)
        Next
        ' The enum fallback CsAlignmentType.StartCenter is stored in an Integer field.
        DwDoorWindowAlignment = LoadSetting("DwDoorWindowAlignment", CsAlignmentType.StartCenter)

        ' The three area add modes share the fallback csAreaAddModeType.ASP but are stored under
        ' separate keys, so drip tubing, plant and general areas can differ.
        DripTubingAreaAddMode = LoadSetting("DripTubingAreaAddMode", csAreaAddModeType.ASP)
        PlantAreaAddMode = LoadSetting("PlantAreaAddMode", csAreaAddModeType.ASP)
        AreaAddMode = LoadSetting("AreaAddMode", csAreaAddModeType.ASP)

    End Sub

    'values stored independent of the layout model scale setting
    Public CrosshairSize As Integer
    Public AnchorSize As Integer
    Public LastPolarSnap As CsPolarSnap
    ''' <summary>
    ''' The field is typed CsUnits, while Load's fallback is the number 0, which converts to the
    ''' enum member with value 0.
    ''' </summary>
    Public DefaultUnits As CsUnits
    Public FeetDisplayFormat As Integer
    Public FeetPrecision As Integer
    Public MeterPrecision As Integer
    ''' <summary>
    ''' Path and name strings start as empty strings rather than Nothing, so they can be compared or
    ''' joined before Load runs.
    ''' </summary>
    Public LastDrawingPath As String = ""
    Public LastDWGImportPath As String = ""
    Public LastPdfImportPath As String = ""
    Public LastSymbolPath As String = ""
    Public LastSymbol As String = ""
    Public LastImagePath As String = ""
    Public ImageStoragePath As String = ""
    Public LastDatabaseUpdate As String = ""
    Public LastTitleBlock As String = ""
    Public LastPrinter As String = ""
    Public LastPaperSize As String = ""
    ''' <summary>
    ''' The paper dimensions are Doubles so that fallbacks like 8.5 keep their fraction.
    ''' </summary>
    Public LastPaperWidth As Double
    Public LastPaperHeight As Double
    Public LastPaperUnits As CsPaperUnits
    Public LastPaperOrientation As CsPaperOrientation
    Public LastPaperScaleOutput As Double
    Public LastPaperScaleUnits As Double
    Public LastPaperMargin As Double
    ''' <summary>
    ''' The import units and UI type are stored in Integer fields although their fallbacks are
    ''' CsDwgImportUnits and CsDwgImportUiType members.
    ''' </summary>
    Public LastDwgImportUnits As Integer
    Public LastDwgImportUiType As Integer
    Public PropertiesVisible As Boolean
    Public FillVisible As Boolean
    Public PrRelativeToAnchor As Boolean
    Public PrintMode As Integer 'CsPrintMode
    Public PrintHatchResolution As CsPrintHatchResolution
    Public PrintPreProcessing As Boolean
    Public GridMajorLineColor As System.Windows.Media.Color
    Public GridMinorLineColor As System.Windows.Media.Color
    Public PrintGridLines As Boolean
    Public PrintGridLinesMinumumDistance As Double
    Public PrintGridLinesMinumumDistanceUnits As Integer 'CsPrintGridUnitsType
    ''' <summary>
    ''' These initializers only matter before Load, which overwrites both fields with its own
    ''' fallbacks (False and 300).
    ''' </summary>
    Public EmbedImages As Boolean = False
    Public SessionAutoTimeout As Integer = 300
    Public AutoSaveDrawing As Integer
    Public DrawingBackupDays As Integer
    Public HideImageSizeWarning As Boolean
    Public FixedDuplicateAccessories As Boolean

    '*******************************************************************************
    'equipment Manager
    Public SprinklerFilterType As Integer
    ''' <summary>
    ''' The filter types are Integers that hold whatever selection index was stored. No range is
    ''' checked here.
    ''' </summary>
    Public ValveFilterType As Integer
    Public ControllerFilterType As Integer
    Public BackflowFilterType As Integer
    ''' <summary>
    ''' The nozzle filter is a string, unlike the Integer filter types above it.
    ''' </summary>
    Public NozzleFilter As String = ""
    Public LastSprinklerManufacturer As String = ""
    Public LastSprinklerType As CsSprinklerType
    Public LastSprinkler As String = ""
    Public LastValveManufacturer As String = ""
    Public LastValve As String = ""
    Public LastBackflowManufacturer As String = ""
    Public LastBackflow As String = ""
    Public LastFilterManufacturer As String = ""
    Public LastFilter As String = ""
    Public LastPipeCategory As String = ""
    Public LastPipe As String = ""
    Public LastPipeType As CsPipeType
    Public LastTubingManufacturer As String = ""
    Public LastTubing As String = ""
    Public LastTubingType As CsDripTubingType
    Public LastWire As String = ""
    '*******************************************************************************

    '*******************************************************************************
    'Irrigation Ribbon Tab
    Public SprinklerArcColor As System.Windows.Media.Color
    ''' <summary>
    ''' This backing field is Public. Writing pSprinklerArcThickness directly skips the
    ''' SaveScaleSetting call the property makes, so code that wants the key passed on must assign
    ''' SprinklerArcThickness instead. The same holds for every p-prefixed field in this class.
    ''' </summary>
    Public pSprinklerArcThickness As Double
    Public Property SprinklerArcThickness() As Double
        Get
            Return pSprinklerArcThickness
        End Get
        Set(ByVal value As Double)
            pSprinklerArcThickness = value
            ' The field is updated before the key and value are handed on, so the getter returns
            ' the new value even while SaveScaleSetting runs.
            SaveScaleSetting("SprinklerArcThickness", value)
        End Set
    End Property
    Public SprinklerArcLineStyle As CsLineStyle
    ''' <summary>
    ''' This color is never read from settings. Load assigns it a fixed semi-transparent blue each
    ''' time.
    ''' </summary>
    Public SprinklerLayoutArcFillColor As Color
    Public TubingFillAlpha As Integer
    Public TubingBoundaryColor As Color
    Public SprinklerFormSymbolCollapsed As Boolean
    Public SprinklerFormPropertiesCollapsed As Boolean
    Public SprinklerFormCostCollapsed As Boolean
    Public SprinklerFormDescriptionColumnWidth As Integer 'Sprinkler Form Description Column Width

    Public pZoneTextSize As Double
    ''' <summary>
    ''' Zone text size follows the same pattern as the other scale properties: the setter updates
    ''' pZoneTextSize and then passes the key "ZoneTextSize" with the value.
    ''' </summary>
    Public Property ZoneTextSize() As Double
        Get
            Return pZoneTextSize
        End Get
        Set(ByVal value As Double)
            pZoneTextSize = value
            SaveScaleSetting("ZoneTextSize", value)
        End Set
    End Property
    Public ZoneTextColor As Color
    Public pZoneSprinklerTextSize As Double
    ''' <summary>
    ''' The setter uses its own key, ZoneSprinklerTextSize, so zone and zone-sprinkler text sizes
    ''' are kept apart.
    ''' </summary>
    Public Property ZoneSprinklerTextSize() As Double
        Get
            Return pZoneSprinklerTextSize
        End Get
        Set(ByVal value As Double)
            pZoneSprinklerTextSize = value
            SaveScaleSetting("ZoneSprinklerTextSize", value)
        End Set
    End Property
    Public ZoneSprinklerTextColor As Color
    Public ZoneColorOpacity As Integer
    Public pPipeLabelOffset As Double
    ''' <summary>
    ''' The pipe label offset, size and leader thickness below all use the same
    ''' assign-then-SaveScaleSetting setter, each with a key equal to the property name.
    ''' </summary>
    Public Property PipeLabelOffset() As Double
        Get
            Return pPipeLabelOffset
        End Get
        Set(ByVal value As Double)
            pPipeLabelOffset = value
            SaveScaleSetting("PipeLabelOffset", value)
        End Set
    End Property
    Public PipeLabelColor As System.Windows.Media.Color
    Public pPipeLabelSize As Double
    Public Property PipeLabelSize() As Double
        Get
            Return pPipeLabelSize
        End Get
        Set(ByVal value As Double)
            pPipeLabelSize = value
            SaveScaleSetting("PipeLabelSize", value)
        End Set
    End Property
    Public PipeLeaderColor As System.Windows.Media.Color
    Public pPipeLeaderThickness As Double
    Public Property PipeLeaderThickness() As Double
        Get
            Return pPipeLeaderThickness
        End Get
        Set(ByVal value As Double)
            pPipeLeaderThickness = value
            SaveScaleSetting("PipeLeaderThickness", value)
        End Set
    End Property
    Public ValveNotationSymbol As String = ""
    Public pValveNotationSize As Double
    ''' <summary>
    ''' The notation size is a scale property, while ValveNotationSymbol above is a plain string
    ''' field that Load reads directly.
    ''' </summary>
    Public Property ValveNotationSize() As Double
        Get
            Return pValveNotationSize
        End Get
        Set(ByVal value As Double)
            pValveNotationSize = value
            SaveScaleSetting("ValveNotationSize", value)
        End Set
    End Property

    Public MainlineLineStyle As CsLineStyle
    Public pMainlineLineThickness As Double
    ''' <summary>
    ''' The mainline thickness and line scale are separate scale properties with their own keys.
    ''' MainlineLineStyle is a plain field.
    ''' </summary>
    Public Property MainlineLineThickness() As Double
        Get
            Return pMainlineLineThickness
        End Get
        Set(ByVal value As Double)
            pMainlineLineThickness = value
            SaveScaleSetting("MainlineLineThickness", value)
        End Set
    End Property
    Public pMainlineLineScale As Double
    Public Property MainlineLineScale() As Double
        Get
            Return pMainlineLineScale
        End Get
        Set(ByVal value As Double)
            pMainlineLineScale = value
            SaveScaleSetting("MainlineLineScale", value)
        End Set
    End Property

    Public pLateralLineThickness As Double
    ''' <summary>
    ''' Lateral line thickness has no matching style or scale member. Only its thickness goes
    ''' through SaveScaleSetting.
    ''' </summary>
    Public Property LateralLineThickness() As Double
        Get
            Return pLateralLineThickness
        End Get
        Set(ByVal value As Double)
            pLateralLineThickness = value
            SaveScaleSetting("LateralLineThickness", value)
        End Set
    End Property
    Public pPipeHopRadius As Double
    ''' <summary>
    ''' Hop radius follows the scale property pattern under the key "PipeHopRadius".
    ''' </summary>
    Public Property PipeHopRadius() As Double
        Get
            Return pPipeHopRadius
        End Get
        Set(ByVal value As Double)
            pPipeHopRadius = value
            SaveScaleSetting("PipeHopRadius", value)
        End Set
    End Property

    ''' <summary>
    ''' The fallback of 10 means ten percent, not 0.10, so any formula using this value has to
    ''' divide by 100.
    ''' </summary>
    Public FittingLossPercent As Double 'in percent
    Public PipeConnectionDistance As Integer 'changed to Integer from double

    Public FlowDisplayUnits As Integer
    ''' <summary>
    ''' A Boolean that falls back to True in Load.
    ''' </summary>
    Public ShowFlowLossOnSelect As Boolean
    '   new sprinkler form
    Public SprinklerFormSymbolPanelCollapsed As Boolean
    ''' <summary>
    ''' These four flags are separate from SprinklerFormSymbolCollapsed and the other two Collapsed
    ''' fields, and each has its own key.
    ''' </summary>
    Public SprinklerFormPropertiesPanelCollapsed As Boolean
    Public SprinklerFormNozzleBodyPanelCollapsed As Boolean
    Public SprinklerFormLayoutPanelCollapsed As Boolean

    ''' <summary>
    ''' The offset is a Double that falls back to 0.5. The matching flag decides whether it applies.
    ''' </summary>
    Public MultipleSprinklerOffset As Double
    Public UseMultipleSprinklerOffset As Boolean

    Public HydraulicsTransparency As Integer
    ''' <summary>
    ''' The arrow size is a Double, while HydraulicsTransparency above is an Integer.
    ''' </summary>
    Public HydraulicsFlowArrowSize As Double
    Public ShowWireLabel As Boolean

    'Sleeving
    Public pSleevingWidth As Double
    ''' <summary>
    ''' The sleeving width setter passes the key "SleevingWidth". Load does not set it, so it starts
    ''' at the field's default of 0.
    ''' </summary>
    Public Property SleevingWidth() As Double
        Get
            Return pSleevingWidth
        End Get
        Set(ByVal value As Double)
            pSleevingWidth = value
            SaveScaleSetting("SleevingWidth", value)
        End Set
    End Property
    Public SleevingPipeCategory As String = ""
    Public SleevingPipe As String = ""
    'sleeving fill properties
    Public SleevingFillType As CsFillType
    ''' <summary>
    ''' The sleeving fill colors are full ARGB values. Each channel is loaded from its own key in
    ''' Load.
    ''' </summary>
    Public SleevingFillSolidColor As Color
    Public SleevingFillGradiantColor1 As Color
    Public SleevingFillGradiantColor2 As Color
    Public SleevingFillLinearGradiantAngle As Double
    ''' <summary>
    ''' A System.Windows.Point holding the radial gradient center, loaded from separate X and Y
    ''' keys.
    ''' </summary>
    Public SleevingFillRadialGradiantCenter As Point
    Public SleevingFillHatchName As String = ""
    Public SleevingFillHatchAngle As Double
    Public pSleevingFillHatchScale As Double
    ''' <summary>
    ''' Sleeving hatch scale is a scale property, while the general FillHatchScale is a plain field.
    ''' Only this one passes through SaveScaleSetting.
    ''' </summary>
    Public Property SleevingFillHatchScale() As Double
        Get
            Return pSleevingFillHatchScale
        End Get
        Set(ByVal value As Double)
            pSleevingFillHatchScale = value
            SaveScaleSetting("SleevingFillHatchScale", value)
        End Set
    End Property
    Public SleevingFillHatchColor As Color
    Public SleevingFillHatchBackgroundColor As Color
    Public SleevingFillRenderType As CsFillRenderType
    Public SleevingFillRenderAngle As Double
    Public pSleevingFillRenderScale As Double
    ''' <summary>
    ''' The setter passes the key "SleevingFillRenderScale". The render type and angle above are
    ''' plain fields.
    ''' </summary>
    Public Property SleevingFillRenderScale() As Double
        Get
            Return pSleevingFillRenderScale
        End Get
        Set(ByVal value As Double)
            pSleevingFillRenderScale = value
            SaveScaleSetting("SleevingFillRenderScale", value)
        End Set
    End Property

    '   processing from pipe dialog
    Public LastPipeSizingCategory As String = ""
    ''' <summary>
    ''' The two velocities and the pressure variance are Doubles that fall back to 5, 5 and 10 in
    ''' Load.
    ''' </summary>
    Public LateralVelocity As Double
    Public MainVelocity As Double
    Public PressureVariance As Double
    Public PipeLabelLocationType As CsPipeLabelLocationType
    ''' <summary>
    ''' A Boolean that Load fills from its key. When True, it goes with the ten-entry AutoColor
    ''' palette below.
    ''' </summary>
    Public AutoColorPipe As Boolean
    ''' <summary>
    ''' Nothing until Load's ReDim gives it ten entries. Reading AutoColor(0) before Load throws
    ''' NullReferenceException.
    ''' </summary>
    Public AutoColor() As Color

    '*******************************************************************************
    'Landscape Ribbon Tab
    'Plant properties
    Public LastPlantCategory As String = ""
    Public LastPlant As String = ""
    ''' <summary>
    ''' Load's fallback for this enum-typed field is the number 0, converted to the member with
    ''' value 0.
    ''' </summary>
    Public PlantNameType As CsPlantNameType
    Public ReportPlantNameType As CsReportPlantNameType
    Public QuantityLabelNameType As CsQuantityLabelNameType
    Public LastPlantPalette As String = ""

    ''' <summary>
    ''' The plant size add/delete type and plant filter type are Integers that fall back to 0.
    ''' </summary>
    Public PlantSizeAddDeleteType As Integer
    Public PlantFilterType As Integer

    Public LastFillMaterialCategory As String = ""
    Public LastFillMaterial As String = ""
    '*******************************************************************************


    '*******************************************************************************
    'Lighting Ribbon Tab
    Public FixtureFilterType As Integer
    ''' <summary>
    ''' The lamp filter type is an Integer that falls back to 0, like FixtureFilterType.
    ''' </summary>
    Public LampFilterType As Integer
    Public LastFixtureManufacturer As String = ""
    Public LastFixtureCategory As String = ""
    ''' <summary>
    ''' LastFixtureBase and LastFixture are separate string fields, both filled in Load.
    ''' </summary>
    Public LastFixtureBase As String = ""
    Public LastFixture As String = ""
    Public LastLampManufacturer As String = ""
    Public LastTransformerManufacturer As String = ""
    Public LastTransformer As String = ""
    Public LightingCalcSizeWire As Boolean 'Lighting Transformer Calc Size Wire
    Public LightingLabelLocationType As CsWireLabelLocationType
    Public LightingCalcMaximumAllowableVoltageDrop As Double
    ''' <summary>
    ''' A Double, unlike the Integer PipeConnectionDistance, so fractional wire distances are kept
    ''' as stored.
    ''' </summary>
    Public WireConnectionDistance As Double
    Public LightingMarkersVisible As Boolean
    Public LightingMarkerSize As Integer 'from 2 changed in build 1855, supposed to add a new bulb help chart and also let this setting be visible (now not visible).
    Public ShowLightingWireLabel As Boolean
    Public AutoColorWire As Boolean
    ''' <summary>
    ''' Nothing until Load's ReDim gives it ten entries, indexes 0 to 9, matching AutoColor.
    ''' </summary>
    Public WireAutoColor() As Color

    Public pWireLabelOffset As Double
    ''' <summary>
    ''' The wire label offset, size and leader thickness mirror the pipe label scale properties but
    ''' use Wire keys.
    ''' </summary>
    Public Property WireLabelOffset() As Double
        Get
            Return pWireLabelOffset
        End Get
        Set(ByVal value As Double)
            pWireLabelOffset = value
            SaveScaleSetting("WireLabelOffset", value)
        End Set
    End Property
    Public WireLabelColor As Color
    Public pWireLabelSize As Double
    Public Property WireLabelSize() As Double
        Get
            Return pWireLabelSize
        End Get
        Set(ByVal value As Double)
            pWireLabelSize = value
            SaveScaleSetting("WireLabelSize", value)
        End Set
    End Property
    Public WireLeaderColor As Color
    Public pWireLeaderThickness As Double
    Public Property WireLeaderThickness() As Double
        Get
            Return pWireLeaderThickness
        End Get
        Set(ByVal value As Double)
            pWireLeaderThickness = value
            SaveScaleSetting("WireLeaderThickness", value)
        End Set
    End Property

    'drainage
    Public LastDrainageEquipmentManufacturer As String = ""
    ''' <summary>
    ''' The drainage selections are manufacturer/item string pairs that start as empty strings.
    ''' </summary>
    Public LastDrainageEquipment As String = ""
    Public LastDrainageLinearDrainManufacturer As String = ""
    Public LastDrainageLinearDrain As String = ""
    Public LastDrainagePipeManufacturer As String = ""
    Public LastDrainagePipe As String = ""
    ''' <summary>
    ''' Typed CsLineStyle. Load's numeric fallback converts to whichever member has that value.
    ''' </summary>
    Public DrainagePipeLineStyle As CsLineStyle
    Public pDrainagePipeLineThickness As Double
    ''' <summary>
    ''' The drainage pipe thickness and scale mirror the mainline pair, each with its own key.
    ''' </summary>
    Public Property DrainagePipeLineThickness() As Double
        Get
            Return pDrainagePipeLineThickness
        End Get
        Set(ByVal value As Double)
            pDrainagePipeLineThickness = value
            SaveScaleSetting("DrainagePipeLineThickness", value)
        End Set
    End Property
    Public pDrainagePipeLineScale As Double
    Public Property DrainagePipeLineScale() As Double
        Get
            Return pDrainagePipeLineScale
        End Get
        Set(ByVal value As Double)
            pDrainagePipeLineScale = value
            SaveScaleSetting("DrainagePipeLineScale", value)
        End Set
    End Property

    '*******************************************************************************

    '*******************************************************************************
    'added for build 1534
    'symbol scale
    'not scale in registry
    Public pSymbolScaleIrrigation() As Double
    ''' <summary>
    ''' Because this is the Default property, settings(i) and settings.SymbolScaleIrrigation(i) are
    ''' the same call. Valid indexes are 0 to irrigationSymbolUpperBound once Load has allocated the
    ''' array. Before Load the array is Nothing and any access throws.
    ''' </summary>
    Default Public Property SymbolScaleIrrigation(ByVal index As Integer) As Double
        Get
            ' No bounds check is made here, so an index outside 0 to 11 throws
            ' IndexOutOfRangeException from the array access.
            Return pSymbolScaleIrrigation(index)
        End Get
        Set(ByVal value As Double)
            ' The index is added to the key, so index 4 is passed as "SymbolScaleIrrigation4"
            ' after slot 4 is updated.
            pSymbolScaleIrrigation(index) = value
            'save scale setting so it persists to registry
            SaveScaleSetting("SymbolScaleIrrigation" & index, value)
        End Set
    End Property
    Public pSymbolScaleLighting() As Double
    ''' <summary>
    ''' Same pattern for lighting, but only indexes 0 and 1 exist. The key becomes, for example,
    ''' "SymbolScaleLighting1".
    ''' </summary>
    Public Property SymbolScaleLighting(ByVal index As Integer) As Double
        Get
            Return pSymbolScaleLighting(index)
        End Get
        Set(ByVal value As Double)
            pSymbolScaleLighting(index) = value
            'save scale setting so it persists to registry
            SaveScaleSetting("SymbolScaleLighting" & index, value)
        End Set
    End Property
    Public pSymbolScaleDrainage() As Double
    ''' <summary>
    ''' Same pattern for drainage, with indexes 0 and 1 and keys such as "SymbolScaleDrainage0".
    ''' </summary>
    Public Property SymbolScaleDrainage(ByVal index As Integer) As Double
        Get
            Return pSymbolScaleDrainage(index)
        End Get
        Set(ByVal value As Double)
            pSymbolScaleDrainage(index) = value
            'save scale setting so it persists to registry
            SaveScaleSetting("SymbolScaleDrainage" & index, value)
        End Set
    End Property

    '*********************************

    'fill properties
    Public LastFillCategory As String = ""
    ''' <summary>
    ''' The general fill type and its colors are stored separately from the SleevingFill members,
    ''' which have the same layout.
    ''' </summary>
    Public FillType As CsFillType
    Public FillSolidColor As Color
    Public FillGradiantColor1 As Color
    Public FillGradiantColor2 As Color
    Public FillLinearGradiantAngle As Double
    ''' <summary>
    ''' The radial gradient center is a Point loaded from FillRadialGradiantCenterX and
    ''' FillRadialGradiantCenterY, each falling back to 0.5.
    ''' </summary>
    Public FillRadialGradiantCenter As Point
    Public FillHatchName As String = ""
    Public FillHatchAngle As Double
    ''' <summary>
    ''' A plain Double, unlike SleevingFillHatchScale. Assigning it does not call SaveScaleSetting.
    ''' </summary>
    Public FillHatchScale As Double
    Public FillHatchColor As Color
    Public FillHatchBackgroundColor As Color
    'fill image properties
    Public FillImageOpacity As Integer
    ''' <summary>
    ''' The image angle and scale are Doubles. FillImageOpacity above is an Integer that falls back
    ''' to 100.
    ''' </summary>
    Public FillImageAngle As Double
    Public FillImageScale As Double
    '
    Public FillRenderType As CsFillRenderType
    ''' <summary>
    ''' The render angle and scale are plain fields here, while the sleeving versions of render
    ''' scale go through a property.
    ''' </summary>
    Public FillRenderAngle As Double
    Public FillRenderScale As Double

    Public FillHideEntityOutline As Boolean

    'leader properties
    Public LeaderType As CsLeaderType
    ''' <summary>
    ''' A Boolean field. Load fills it from the "LeaderExtend" key.
    ''' </summary>
    Public LeaderExtend As Boolean
    Public pLeaderArrowSize As Double
    ''' <summary>
    ''' The arrow size and text size below are scale properties. The other leader settings are plain
    ''' fields.
    ''' </summary>
    Public Property LeaderArrowSize() As Double
        Get
            Return pLeaderArrowSize
        End Get
        Set(ByVal value As Double)
            pLeaderArrowSize = value
            SaveScaleSetting("LeaderArrowSize", value)
        End Set
    End Property
    Public LeaderTextFont As String = ""
    Public LeaderTextAlignment As CsLeaderAlignment
    Public pLeaderTextSize As Double
    ''' <summary>
    ''' The setter passes the key "LeaderTextSize", separate from TextSize used for free text.
    ''' </summary>
    Public Property LeaderTextSize() As Double
        Get
            Return pLeaderTextSize
        End Get
        Set(ByVal value As Double)
            pLeaderTextSize = value
            SaveScaleSetting("LeaderTextSize", value)
        End Set
    End Property
    Public LeaderTextBold As Boolean
    Public LeaderTextItalic As Boolean

    'text Properties
    Public TextFont As String = ""
    ''' <summary>
    ''' Stored as an Integer although Load's fallback is a CsLeaderAlignment member, so comparisons
    ''' use the enum's numeric values.
    ''' </summary>
    Public TextAlignment As Integer 'CsLeaderAlignment
    Public pTextSize As Double
    ''' <summary>
    ''' The free text size setter passes the key "TextSize" after updating pTextSize.
    ''' </summary>
    Public Property TextSize() As Double
        Get
            Return pTextSize
        End Get
        Set(ByVal value As Double)
            pTextSize = value
            SaveScaleSetting("TextSize", value)
        End Set
    End Property
    Public TextRotation As Double
    Public TextBold As Boolean
    Public TextItalic As Boolean
    Public TextUnderline As Boolean

    'legend
    Public LastDrawing1 As String = ""
    ''' <summary>
    ''' Four separate string fields, each with its own key, rather than an array.
    ''' </summary>
    Public LastDrawing2 As String = ""
    Public LastDrawing3 As String = ""
    Public LastDrawing4 As String = ""

    'insert Image
    Public ImageType As CsImageType
    ''' <summary>
    ''' Typed with System.Windows.Media.Imaging.Rotation, so only quarter-turn values such as
    ''' Rotate0 are named members.
    ''' </summary>
    Public ImageRotation As Rotation
    Public ImageOpacity As Integer
    Public ImageFitSize As Double
    Public ImageFitType As Integer
    Public ImageEmbed As Boolean
    Public ImagePreviewSize As Integer
    Public ImageManagementPreviewSize As Integer
    ''' <summary>
    ''' An Integer holding a CsExportDpi value. Load's fallback is CsExportDpi.SVGA.
    ''' </summary>
    Public PdfExportDpi As Integer 'CsExportDpi

    'legend Properties
    Public LegendShowIrrigation As Boolean
    ''' <summary>
    ''' Each legend discipline flag falls back to True in Load.
    ''' </summary>
    Public LegendShowLandscape As Boolean
    Public LegendShowLighting As Boolean
    Public LegendShowDrainage As Boolean
    Public LegendRotation As Double
    Public LegendFont As String = ""
    Public LegendBold As Boolean
    Public pLegendTextSize As Double
    ''' <summary>
    ''' The legend text size setter passes the key "LegendTextSize". The legend font and bold flag
    ''' are plain fields.
    ''' </summary>
    Public Property LegendTextSize() As Double
        Get
            Return pLegendTextSize
        End Get
        Set(ByVal value As Double)
            pLegendTextSize = value
            SaveScaleSetting("LegendTextSize", value)
        End Set
    End Property
    Public LegendTextColor As Color
    Public LegendHeaderBackColor As Color
    Public LegendHeaderTextColor As Color
    ''' <summary>
    ''' An Integer holding a CsTableGridType value, matching TableGrid below.
    ''' </summary>
    Public LegendGrid As Integer 'CsTableGridType
    Public LegendGridColor As Color
    Public LegendShowQuantity As Boolean
    Public LegendShowPartNumber As Boolean
    Public LegendLandscapeSymbolSizeType As CsLegendLandscapeSymbolSizeType
    Public pLegendLandscapeSymbolRadius As Double
    ''' <summary>
    ''' The landscape symbol radius is a scale property with the key "LegendLandscapeSymbolRadius".
    ''' </summary>
    Public Property LegendLandscapeSymbolRadius() As Double
        Get
            Return pLegendLandscapeSymbolRadius
        End Get
        Set(ByVal value As Double)
            pLegendLandscapeSymbolRadius = value
            SaveScaleSetting("LegendLandscapeSymbolRadius", value)
        End Set
    End Property
    Public LegendLandscapeShowAbbreviation As Boolean

    'table
    Public TableFont As String = ""
    Public pTableTextSize As Double
    ''' <summary>
    ''' The table text size setter passes the key "TableTextSize". The other table settings are
    ''' plain fields.
    ''' </summary>
    Public Property TableTextSize() As Double
        Get
            Return pTableTextSize
        End Get
        Set(ByVal value As Double)
            pTableTextSize = value
            SaveScaleSetting("TableTextSize", value)
        End Set
    End Property
    ''' <summary>
    ''' An Integer, so stored padding is whole units only.
    ''' </summary>
    Public TablePadding As Integer
    Public TableTextColor As Color
    Public TableHeaderBackColor As Color
    Public TableHeaderTextColor As Color
    Public TableGrid As Integer 'CsTableGridType
    Public TableGridColor As Color

    'function to save scale settings based on current plot scale
    Private Sub SaveScaleSetting(ByVal key As String, ByVal value As Double)

    End Sub

    ''' <summary>
    ''' Follows csApp.ActiveDocument.ActiveSheet.Paper. If any step of that chain throws, for
    ''' example because no document is open, the Catch swallows it and the property returns 0, the
    ''' default of dRetVal. A caller dividing by this value would then get Infinity or NaN in Double
    ''' arithmetic.
    ''' </summary>
    Public ReadOnly Property ActiveScalePaperUnits() As Double
        Get
            ' Left unassigned on purpose. A Double local starts at 0, which is what the property
            ' returns when the Try fails.
            Dim dRetVal As Double
            Try
                dRetVal = csApp.ActiveDocument.ActiveSheet.Paper.PaperScaleOutput
            Catch ex As Exception
            End Try
            Return dRetVal
        End Get
    End Property
    ''' <summary>
    ''' Same pattern as ActiveScalePaperUnits, but reads PaperScaleUnits. It also returns 0 when the
    ''' chain cannot be followed.
    ''' </summary>
    Public ReadOnly Property ActiveScaleDrawingUnits() As Double
        Get
            Dim dRetVal As Double
            Try
                dRetVal = csApp.ActiveDocument.ActiveSheet.Paper.PaperScaleUnits
            Catch ex As Exception
            End Try
            Return dRetVal
        End Get
    End Property

    Public pDefaultLayerThickness As Double
    ''' <summary>
    ''' The default layer thickness setter passes the key "DefaultLayerThickness" after updating the
    ''' backing field.
    ''' </summary>
    Public Property DefaultLayerThickness() As Double
        Get
            Return pDefaultLayerThickness
        End Get
        Set(ByVal value As Double)
            pDefaultLayerThickness = value
            'save scale setting so it persists to registry
            SaveScaleSetting("DefaultLayerThickness", value)
        End Set
    End Property

    '************************************************************
    'accessories Tab
    Public LastIrrigationAccessoryCategory As String = ""
    ''' <summary>
    ''' The accessory selection fields start as empty strings so they can be compared before Load
    ''' runs.
    ''' </summary>
    Public LastIrrigationAccessoryManufacturer As String = ""
    Public LastIrrigationAccessory As String = ""
    '
    Public LastLandscapeAccessoryCategory As String = ""
    Public LastLandscapeAccessoryManufacturer As String = ""
    Public LastLandscapeAccessory As String = ""
    '
    Public LastLightingAccessoryCategory As String = ""
    Public LastLightingAccessoryManufacturer As String = ""
    Public LastLightingAccessory As String = ""
    '
    Public LastDrainageAccessoryCategory As String = ""
    Public LastDrainageAccessoryManufacturer As String = ""
    Public LastDrainageAccessory As String = ""
    'end of accessories Tab
    '************************************************************

    'company Information
    'logo dimensions are 95 x 70
    Public CompanyLogo As String = ""
    ''' <summary>
    ''' The company fields start empty. Load reads each one from a key of the same name.
    ''' </summary>
    Public CompanyName As String = ""
    Public CompanyAddress As String = ""
    Public CompanyCity As String = ""
    Public CompanyState As String = ""
    Public CompanyZip As String = ""
    Public CompanyPhone As String = ""
    Public CompanyFax As String = ""
    Public CompanyEmail As String = ""

    Public ReportType As Integer 'csReportType
    Public ReportFormat As Integer 'csReportFormatType
    Public ReportOutput As Integer 'ReportTarget

    '*******************************************************************************
    'Material Estimate
    'added for build 1729 start
    Public MeShowIrrigation As Boolean
    ''' <summary>
    ''' The material estimate flags are plain Booleans that Load sets, falling back to True for the
    ''' discipline and company sections.
    ''' </summary>
    Public MeShowLandscape As Boolean
    Public MeShowLighting As Boolean
    Public MeShowDrainage As Boolean
    Public MeShowCompanyInformation As Boolean
    Public MeTaxDirectLabor As Boolean
    Public MeApplyDiscountRate As Boolean
    Public MeFillMaterialsByArea As Boolean
    Public MeShowPartNumberInMaterialList As Boolean
    Public MeReportType As Integer
    Public MeFittingsType As Integer
    ''' <summary>
    ''' A Double, so the fittings percent can hold fractions. Load's fallback is 0.
    ''' </summary>
    Public MeFittingsPercent As Double
    'Paper Properties
    Public MePaperOrientation As Integer
    ''' <summary>
    ''' The estimate paper width and height are Doubles that fall back to 8.5 and 11. Orientation
    ''' and units are Integers.
    ''' </summary>
    Public MePaperWidth As Double
    Public MePaperHeight As Double
    Public MePaperUnits As Integer
    'Table Properties
    Public MeFont As String = ""

    ''' <summary>
    ''' The estimate colors are opaque RGB values built in Load. No alpha key exists for them.
    ''' </summary>
    Public MeTitleBackgroundColor As System.Windows.Media.Color
    Public MeTitleTextColor As System.Windows.Media.Color
    Public MeGroupBackgroundColor As System.Windows.Media.Color
    Public MeGroupTextColor As System.Windows.Media.Color
    Public MeColumnBackgroundColor As System.Windows.Media.Color
    Public MeColumnTextColor As System.Windows.Media.Color
    Public MeItemTypeBackgroundColor As System.Windows.Media.Color
    Public MeItemTypeTextColor As System.Windows.Media.Color
    Public MeItemBackgroundColor As System.Windows.Media.Color
    Public MeItemTextColor As System.Windows.Media.Color

    Public MeItemHighlightColor As System.Windows.Media.Color

    Public MeHighlightAlternatingItems As Boolean
    Public MeShowGrid As Boolean

    Public MeShowPlantCareGeneralNotes As Boolean

    ''' <summary>
    ''' Both arrays are Nothing until Load's ReDim gives them nine entries. Entry i of MeFieldKey
    ''' goes with entry i of MeFieldChecked.
    ''' </summary>
    Public MeFieldKey() As String
    Public MeFieldChecked() As Boolean

    'Field Labels
    Public MeFieldLabelMaterialTakeoff As String = ""
    ''' <summary>
    ''' The label strings start empty and get English fallbacks in Load.
    ''' </summary>
    Public MeFieldLabelEstimateProposal As String = ""
    Public MeFieldLabelPlantCareTitle As String = ""
    Public MeFieldLabelIrrigation As String = ""
    Public MeFieldLabelLandscape As String = ""
    Public MeFieldLabelLighting As String = ""
    Public MeFieldLabelDrainage As String = ""
    Public MeFieldLabelGeneral As String = ""

    ''' <summary>
    ''' The column header labels match the MeFieldKey fallback names but are stored separately from
    ''' them.
    ''' </summary>
    Public MeFieldLabelQuantity As String = ""
    Public MeFieldLabelDescription As String = ""
    Public MeFieldLabelPartNumber As String = ""
    Public MeFieldLabelListPrice As String = ""
    Public MeFieldLabelDiscountRate As String = ""
    Public MeFieldLabelLaborRate As String = ""
    Public MeFieldLabelWholesaleCost As String = ""
    Public MeFieldLabelSubtotal As String = ""
    Public MeFieldLabelTotal As String = ""

    'material footer
    Public MeFieldLabelMaterialCost As String = ""
    ''' <summary>
    ''' The footer labels are display strings only. Load supplies their English fallbacks.
    ''' </summary>
    Public MeFieldLabelOverheadForMaterials As String = ""
    Public MeFieldLabelDirectLabor As String = ""
    Public MeFieldLabelContractLabor As String = ""
    Public MeFieldLabelOverheadForLabor As String = ""
    Public MeFieldLabelFeesPermits As String = ""
    Public MeFieldLabelSalesTax As String = ""
    Public MeFieldLabelFooterSubtotal As String = ""
    Public MeFieldLabelProfit As String = ""
    Public MeFieldLabelGrandTotal As String = ""

    'plant Care
    Public MeFieldLabelCommonName As String = ""
    ''' <summary>
    ''' The plant care labels follow the same empty-start, English-fallback pattern.
    ''' </summary>
    Public MeFieldLabelBotanicalName As String = ""
    Public MeFieldLabelClimateZone As String = ""
    Public MeFieldLabelPlantType As String = ""
    Public MeFieldLabelWaterRequirement As String = ""
    Public MeFieldLabelExposure As String = ""
    Public MeFieldLabelSoilPreference As String = ""
    Public MeFieldLabelMatureHeight As String = ""
    Public MeFieldLabelMatureDiameter As String = ""
    Public MeFieldLabelGrowthRate As String = ""
    Public MeFieldLabelLifeSpan As String = ""
    Public MeFieldLabelFireResistance As String = ""
    Public MeFieldLabelFoliageColor As String = ""
    Public MeFieldLabelFallColor As String = ""
    Public MeFieldLabelFlowerColor As String = ""
    Public MeFieldLabelFlowerSize As String = ""
    Public MeFieldLabelFlowerSeason As String = ""
    Public MeFieldLabelFragrance As String = ""
    Public MeFieldLabelGeneralNotes As String = ""
    'added for build 1729 end
    '*******************************************************************************


    Public LastEquipmentType As String = ""
    ''' <summary>
    ''' Both sub-type fields are strings. LastEquipmentSubType2 falls back to "0" in Load.
    ''' </summary>
    Public LastEquipmentSubType As String = ""
    Public LastEquipmentSubType2 As String = ""

    ''' <summary>
    ''' An Integer holding a CsOrientationType value. Load's fallback is Portrait.
    ''' </summary>
    Public LastTitleBlockOrientation As Integer

    ''' <summary>
    ''' The shadow opacity is an Integer, while offset and angle are Doubles. All of them are filled
    ''' in Load.
    ''' </summary>
    Public ShadowVisible As Boolean
    Public ShadowOffset As Double
    Public ShadowAngle As Double
    Public ShadowOpacity As Integer
    Public ShadowClip As Boolean

    ''' <summary>
    ''' Nothing until Load's ReDim gives it sixteen entries, which the For loop fills with white by
    ''' default.
    ''' </summary>
    Public CustomColors() As Color

    '************************************************************
    'auto Dimension
    Public ASLSelectionType As Integer 'CsDimAutoSelectionType
    ''' <summary>
    ''' Both selection and description types are Integers holding enum values, with fallbacks given
    ''' as enum members in Load.
    ''' </summary>
    Public ASLDescriptionType As Integer 'CsDimAutoDescriptionType.None
    Public ASLUseFullDescription As Boolean
    Public ASLLabelOffset As Double
    Public ASLLabelAngle As Double
    Public ASLTextFont As String = ""
    Public pASLTextSize As Double
    ''' <summary>
    ''' The auto dimension text size setter passes the key "ASLTextSize". The other ASL text
    ''' settings are plain fields.
    ''' </summary>
    Public Property ASLTextSize() As Double
        Get
            Return pASLTextSize
        End Get
        Set(ByVal value As Double)
            pASLTextSize = value
            SaveScaleSetting("ASLTextSize", value)
        End Set
    End Property
    Public ASLTextBold As Boolean
    Public ASLTextItalic As Boolean
    Public ASLTextUnderline As Boolean
    'end of auto dimension
    '************************************************************

    ' build 1830
    ' this is a sprayreorg setting, may not be present in rainCAD
    ' used as temp setting to disable adjustment in PC Studio
    ' one time setting, needs to be saved permanently in rainCAD
    Public AdjustDensogram As Boolean


    '************************************************************
    'array
    Public ArrayType As Integer 'CsArrayType
    ''' <summary>
    ''' The row and column counts are Integers, while spacings and angle are Doubles. Load's
    ''' fallbacks are 1 row, 4 columns and spacing 1.
    ''' </summary>
    Public ArrayRectNumRows As Integer
    Public ArrayRectRowSpacing As Double
    Public ArrayRectNumCols As Integer
    Public ArrayRectColSpacing As Double
    Public ArrayRectRowAngle As Double
    '
    Public ArrayPolarNumItems As Integer
    ''' <summary>
    ''' The angle to fill is a Double that falls back to 360, with 4 items.
    ''' </summary>
    Public ArrayPolarAngleToFill As Double
    Public ArrayPolarRotate As Boolean
    '
    Public ArrayPathNumItems As Integer
    ''' <summary>
    ''' The desired spacing is a Double that falls back to 1. The path item count is an Integer that
    ''' falls back to 0.
    ''' </summary>
    Public ArrayPathDesiredSpacing As Double
    Public ArrayPathForceEvenSpacing As Boolean
    Public ArrayPathRotate As Boolean

    '***************************************************************************************
    '       Dimensions
    Public DimPresetLayerPlacement As Integer = 0 'CsDimLayerPlacementType
    Public DimPresetLayerName As String = "Dimensions"
    Public DimPresetLayerColor As System.Windows.Media.Color
    ''' <summary>
    ''' Load does not assign this field, so 0.5 is its starting value until DimExtensionOvershoot is
    ''' set.
    ''' </summary>
    Public pDimExtensionOvershoot As Double = 0.5
    Public Property DimExtensionOvershoot() As Double
        Get
            Return pDimExtensionOvershoot
        End Get
        Set(ByVal value As Double)
            pDimExtensionOvershoot = value
            SaveScaleSetting("DimExtensionOvershoot", value)
        End Set
    End Property

    ''' <summary>
    ''' Load does not assign this field either, so 0.5 holds until the property setter runs.
    ''' </summary>
    Public pDimExtensionOffset As Double = 0.5
    Public Property DimExtensionOffset() As Double
        Get
            Return pDimExtensionOffset
        End Get
        Set(ByVal value As Double)
            pDimExtensionOffset = value
            SaveScaleSetting("DimExtensionOffset", value)
        End Set
    End Property
    ''' <summary>
    ''' The text offset starts at 0.25 from the initializer, and Load does not change it.
    ''' </summary>
    Public pDimTextOffset As Double = 0.25
    Public Property DimTextOffset() As Double
        Get
            Return pDimTextOffset
        End Get
        Set(ByVal value As Double)
            pDimTextOffset = value
            SaveScaleSetting("DimTextOffset", value)
        End Set
    End Property
    Public DimTextAlignment As CsLeaderAlignment = CsLeaderAlignment.Middle
    Public DimArrowType As CsDimension.CsArrowType = CsDimension.CsArrowType.ArrowClosedFilled
    ''' <summary>
    ''' The arrow size starts at 1 from the initializer. Only the DimArrowSize setter changes it.
    ''' </summary>
    Public pDimArrowSize As Double = 1
    Public Property DimArrowSize() As Double
        Get
            Return pDimArrowSize
        End Get
        Set(ByVal value As Double)
            pDimArrowSize = value
            SaveScaleSetting("DimArrowSize", value)
        End Set
    End Property
    Public DimFeetPrecision As Integer
    Public DimMeterPrecision As Integer
    ''' <summary>
    ''' The dimension text size starts at 1 and changes only through DimTextSize, which passes the
    ''' key "DimTextSize".
    ''' </summary>
    Public pDimTextSize As Double = 1
    Public Property DimTextSize() As Double
        Get
            Return pDimTextSize
        End Get
        Set(ByVal value As Double)
            pDimTextSize = value
            SaveScaleSetting("DimTextSize", value)
        End Set
    End Property
    ''' <summary>
    ''' The initializers for font and style match Load's fallbacks, so the values are the same
    ''' before and after Load unless something was stored.
    ''' </summary>
    Public DimFont As String = "Arial"
    Public DimFontBold As Boolean = False
    Public DimFontItalic As Boolean = False
    Public DimTextColor As System.Windows.Media.Color
    Public DimTextColorByEntity As Boolean = True

    ''' <summary>
    ''' The same value as Load's fallback, so a missing stored value leaves 5.
    ''' </summary>
    Public DimExtensionSnapDistance As Double = 5

    '         Chamfer/Fillet
    Public ChamferType As Integer = 0
    ''' <summary>
    ''' The chamfer distance and fillet radius start at 1, matching Load's fallbacks.
    ''' </summary>
    Public ChamferDistance As Double = 1
    Public FilletRadius As Double = 1

    ''' <summary>
    ''' The initializers match Load's fallbacks of True and 0.5.
    ''' </summary>
    Public ExportMultiline As Boolean = True
    Public ExportMultilineTolerance As Double = 0.5

    'Plant Fills disabled for build 1937, changed in SR2 from default true
    Public DisablePlantFills As Boolean = True

    'RPO Create Doors/Windows
    Public DwDoorWindowStyle As Integer
    ''' <summary>
    ''' A fixed-size array with bound 4, giving five slots, indexes 0 to 4. It is never
    ''' re-dimensioned, so the loop in Load must stay within 0 to 4.
    ''' </summary>
    Public DwDoorWindowWidth(4) As Double
    ''' <summary>
    ''' An Integer holding a CsAlignmentType value. Load's fallback is StartCenter.
    ''' </summary>
    Public DwDoorWindowAlignment As Integer

    ''' <summary>
    ''' The drip tubing and plant area add modes are Integers, each falling back to
    ''' csAreaAddModeType.ASP in Load.
    ''' </summary>
    Public DripTubingAreaAddMode As Integer
    Public PlantAreaAddMode As Integer

    ''' <summary>
    ''' The general area add mode is kept apart from the drip tubing and plant modes and has its own
    ''' key.
    ''' </summary>
    Public AreaAddMode As Integer

End Class
