' Holds the application's user settings as private backing fields grouped by feature area, and
' exposes them through properties whose setters all follow one pattern. Each setter stores the
' value and then, unless cancelChangedPropertiesEvent is True, appends a text key to
' changedProperties. That collection is therefore the shared record of which settings were written
' while recording was on. Setters do no validation and no equality check, so writing an unchanged
' value still records its key. Because the class is partial, members declared in its other parts
' see these same fields and the same change list.
#Region " Imports "

Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports System.Xml.Serialization

#End Region

Partial Public Class CsSettings

#Region " Members "

	''' <summary>
	''' Untyped Microsoft.VisualBasic.Collection: items are Object, indexes start at 1, and string
	''' keys are optional. Its type differs from the generic string collection used for change
	''' tracking just below.
	''' </summary>
	Private preLoadedSettings As New Collection()

	' Used to determine if data has changed
	Private changedProperties As New System.Collections.ObjectModel.Collection(Of String)()
	''' <summary>
	''' Gate for the change log. While it is True, every setter below still stores its value but
	''' skips the changedProperties.Add call. It starts as False, so recording is on until some code
	''' sets it. changedProperties is an ordered list that keeps duplicates, so writing the same
	''' setting twice adds its key twice, and a consumer that wants distinct settings has to
	''' de-duplicate.
	''' </summary>
	Private cancelChangedPropertiesEvent As Boolean

	' General settings
	Private _CrosshairSize As Integer
	''' <summary>
	''' Fields without initializers start at their type's default: 0 for numbers, the zero-valued
	''' member for enums, and False for Booleans. For System.Windows.Media.Color the default has
	''' every channel at zero, alpha included, so an unassigned colour is fully transparent.
	''' </summary>
	Private _AnchorSize As Integer
	Private _LastPolarSnap As CsPolarSnap
	Private _DefaultUnits As CsUnits
	Private _FeetDisplayFormat As Integer
	Private _FeetPrecision As Integer
	Private _MeterPrecision As Integer


	' File Io
	Private _LastDrawingPath As String = ""
	''' <summary>
	''' String fields are initialised to "" so their getters return an empty string rather than
	''' Nothing until a setter runs. The setters accept Nothing and store it unchanged, so readers
	''' cannot rely on a non-Nothing value after an assignment.
	''' </summary>
	Private _LastDWGImportPath As String = ""
	Private _LastPdfImportPath As String = ""
	Private _LastSymbolPath As String = ""
	Private _LastSymbol As String = ""
	Private _LastImagePath As String = ""
	Private _ImageStoragePath As String = ""
	Private _LastDatabaseUpdate As String = ""
	Private _LastTitleBlock As String = ""

	' Printing
	Private _LastPrinter As String = ""
	Private _LastPaperSize As String = ""
	Private _LastPaperWidth As Double
	Private _LastPaperHeight As Double
	Private _LastPaperUnits As CsPaperUnits
	Private _LastPaperOrientation As CsPaperOrientation
	Private _LastPaperScaleOutput As Double
	Private _LastPaperScaleUnits As Double
	Private _LastPaperMargin As Double

	' Import
	Private _LastDwgImportUnits As Integer
	Private _LastDwgImportUiType As Integer

	' Property form
	Private _PropertiesVisible As Boolean
	Private _FillVisible As Boolean

	' Printing
	Private _PrRelativeToAnchor As Boolean
	Private _PrintMode As Integer
	Private _PrintHatchResolution As CsPrintHatchResolution
	Private _PrintPreProcessing As Boolean
	''' <summary>
	''' Color here is the WPF System.Windows.Media.Color structure brought in by the Imports, not
	''' System.Drawing.Color, so values carry separate A, R, G and B bytes.
	''' </summary>
	Private _GridMajorLineColor As Color
	Private _GridMinorLineColor As Color
	Private _PrintGridLines As Boolean
	Private _PrintGridLinesMinumumDistance As Double
	Private _PrintGridLinesMinumumDistanceUnits As Integer

	' Images 
	Private _EmbedImages As Boolean = False

	' General
	Private _SessionAutoTimeout As Integer = 300
	Private _AutoSaveDrawing As Integer
	Private _DrawingBackupDays As Integer
	Private _HideImageSizeWarning As Boolean
	Private _FixedDuplicateAccessories As Boolean

	' Irrigation
	Private _SprinklerFilterType As Integer
	Private _ValveFilterType As Integer
	Private _ControllerFilterType As Integer
	Private _BackflowFilterType As Integer
	Private _NozzleFilter As String = ""
	Private _LastSprinklerManufacturer As String = ""
	Private _LastSprinklerType As CsSprinklerType
	Private _LastSprinkler As String = ""
	Private _LastValveManufacturer As String = ""
	Private _LastValve As String = ""
	Private _LastBackflowManufacturer As String = ""
	Private _LastBackflow As String = ""
	Private _LastFilterManufacturer As String = ""
	Private _LastFilter As String = ""

	' Pipe
	Private _LastPipeCategory As String = ""
	Private _LastPipe As String = ""
	Private _LastPipeType As CsPipeType
	Private _LastTubingManufacturer As String = ""
	Private _LastTubing As String = ""
	Private _LastTubingType As CsDripTubingType
	Private _LastWire As String = ""
	Private _SprinklerArcColor As Color
	Private _SprinklerArcLineStyle As CsLineStyle
	Private _SprinklerLayoutArcFillColor As Color
	Private _TubingFillAlpha As Integer
	Private _TubingBoundaryColor As Color

	' Sprinkler UI
	Private _SprinklerFormSymbolCollapsed As Boolean
	Private _SprinklerFormPropertiesCollapsed As Boolean
	Private _SprinklerFormCostCollapsed As Boolean
	Private _SprinklerFormDescriptionColumnWidth As Integer

	' Irrigation graphic options
	Private _ZoneTextColor As Color
	Private _ZoneSprinklerTextColor As Color
	Private _ZoneColorOpacity As Integer
	Private _PipeLabelColor As Color
	Private _PipeLeaderColor As Color
	Private _ValveNotationSymbol As String = ""
	Private _MainlineLineStyle As CsLineStyle
	Private _FittingLossPercent As Double

	' Pipe - Irrigation
	Private _PipeConnectionDistance As Integer
	Private _FlowDisplayUnits As Integer
	Private _ShowFlowLossOnSelect As Boolean
	Private _SprinklerFormSymbolPanelCollapsed As Boolean
	Private _SprinklerFormPropertiesPanelCollapsed As Boolean
	Private _SprinklerFormNozzleBodyPanelCollapsed As Boolean
	Private _SprinklerFormLayoutPanelCollapsed As Boolean
	Private _MultipleSprinklerOffset As Double
	Private _UseMultipleSprinklerOffset As Boolean

	' Pipe - Hydraulics
	Private _HydraulicsTransparency As Integer
	Private _HydraulicsFlowArrowSize As Double

	' Wire - Electrical
	Private _ShowWireLabel As Boolean
	Private _SleevingPipeCategory As String = ""
	Private _SleevingPipe As String = ""
	Private _SleevingFillType As CsFillType
	Private _SleevingFillSolidColor As Color
	Private _SleevingFillGradiantColor1 As Color
	Private _SleevingFillGradiantColor2 As Color
	Private _SleevingFillLinearGradiantAngle As Double
	''' <summary>
	''' Point is the WPF System.Windows.Point structure with Double X and Y. Unassigned, it is (0,
	''' 0).
	''' </summary>
	Private _SleevingFillRadialGradiantCenter As Point
	Private _SleevingFillHatchName As String = ""
	Private _SleevingFillHatchAngle As Double
	Private _SleevingFillHatchColor As Color
	Private _SleevingFillHatchBackgroundColor As Color
	Private _SleevingFillRenderType As CsFillRenderType
	Private _SleevingFillRenderAngle As Double

	' Pipe sizing
	Private _LastPipeSizingCategory As String = ""
	Private _LateralVelocity As Double
	Private _MainVelocity As Double
	Private _PressureVariance As Double

	' Pipe labeling
	Private _PipeLabelLocationType As CsPipeLabelLocationType
	Private _AutoColorPipe As Boolean
	''' <summary>
	''' Fixed-size palette of 10 entries, indexes 0 through 9. pZoneMapAutoColor on the next line
	''' holds 12 entries, indexes 0 to 11. Indexing past the upper bound throws
	''' IndexOutOfRangeException rather than wrapping around.
	''' </summary>
	Private pAutoColor(0 To 9) As Color
	Private pZoneMapAutoColor(0 To 11) As Color

	' Plants
	Private _LastPlantCategory As String = ""
	Private _LastPlant As String = ""
	Private _PlantNameType As CsPlantNameType
	Private _ReportPlantNameType As CsReportPlantNameType
	Private _QuantityLabelNameType As CsQuantityLabelNameType
	Private _LastPlantPalette As String = ""
	Private _PlantSizeAddDeleteType As Integer
	Private _PlantFilterType As Integer

	' Fill
	Private _LastFillMaterialCategory As String = ""
	Private _LastFillMaterial As String = ""

	' Lighting
	Private _FixtureFilterType As Integer
	Private _LampFilterType As Integer
	Private _LastFixtureManufacturer As String = ""
	Private _LastFixtureCategory As String = ""
	Private _LastFixtureBase As String = ""
	Private _LastFixture As String = ""
	Private _LastLampManufacturer As String = ""
	Private _LastTransformerManufacturer As String = ""
	Private _LastTransformer As String = ""
	Private _LightingCalcSizeWire As Boolean
	Private _LightingCalcMaximumAllowableVoltageDrop As Double

	' Wire Labeling
	Private _LightingLabelLocationType As CsWireLabelLocationType
	Private _WireConnectionDistance As Double
	Private _LightingMarkersVisible As Boolean
	Private _LightingMarkerSize As Integer
	Private _ShowLightingWireLabel As Boolean
	Private _AutoColorWire As Boolean
	''' <summary>
	''' Wire palette of 10 entries, indexes 0 to 9, kept separate from the pipe palette pAutoColor.
	''' The same index in each array can hold different colours.
	''' </summary>
	Private pWireAutoColor(0 To 9) As Color
	Private _WireLabelColor As Color
	Private _WireLeaderColor As Color

	' Drainage
	Private _LastDrainageEquipmentManufacturer As String = ""
	Private _LastDrainageEquipment As String = ""
	Private _LastDrainageLinearDrainManufacturer As String = ""
	Private _LastDrainageLinearDrain As String = ""
	Private _LastDrainagePipeManufacturer As String = ""
	Private _LastDrainagePipe As String = ""
	Private _DrainagePipeLineStyle As CsLineStyle

	' Fills
	Private _LastFillCategory As String = ""
	Private _FillType As CsFillType
	Private _FillSolidColor As Color
	Private _FillGradiantColor1 As Color
	Private _FillGradiantColor2 As Color
	Private _FillLinearGradiantAngle As Double
	Private _FillRadialGradiantCenter As Point
	Private _FillHatchName As String = ""
	Private _FillHatchAngle As Double
	Private _FillHatchScale As Double
	Private _FillHatchColor As Color
	Private _FillHatchBackgroundColor As Color
	Private _FillImageOpacity As Integer
	Private _FillImageAngle As Double
	Private _FillImageScale As Double
	Private _FillRenderType As CsFillRenderType
	Private _FillRenderAngle As Double
	Private _FillRenderScale As Double
	Private _FillHideEntityOutline As Boolean

	' Leaders
	Private _LeaderType As CsLeaderType
	Private _LeaderExtend As Boolean
	Private _LeaderTextFont As String = ""
	Private _LeaderTextAlignment As CsLeaderAlignment
	Private _LeaderTextBold As Boolean
	Private _LeaderTextItalic As Boolean

	' Text
	Private _TextFont As String = ""
	Private _TextAlignment As Integer
	Private _TextRotation As Double
	Private _TextBold As Boolean
	Private _TextItalic As Boolean
	Private _TextUnderline As Boolean

	' Drawing reports
	Private _LastDrawing1 As String = ""
	Private _LastDrawing2 As String = ""
	Private _LastDrawing3 As String = ""
	Private _LastDrawing4 As String = ""

	' Image Placement
	Private _ImageType As CsImageType
	''' <summary>
	''' Rotation is the System.Windows.Media.Imaging enum, which is why that namespace is imported.
	''' Its zero member is Rotate0, so an unassigned value means no rotation.
	''' </summary>
	Private _ImageRotation As Rotation
	Private _ImageOpacity As Integer
	Private _ImageFitSize As Double
	Private _ImageFitType As Integer
	Private _ImageEmbed As Boolean
	Private _ImagePreviewSize As Integer
	Private _ImageManagementPreviewSize As Integer
	Private _PdfExportDpi As Integer

	' Image Array Placement
	Private _ImageArrayOrientation As Integer
	Private _ImageArrayHorizontalAlignment As Integer
	Private _ImageArrayVerticalAlignment As Integer
	Private _ImageArraySpacing As Integer
	Private _ImageArrayMaxSize As Integer
	Private _ImageArrayMaxSizeSide As Integer
	Private _ImageArrayEmbed As Boolean

	' Legend
	Private _LegendShowIrrigation As Boolean
	Private _LegendShowLandscape As Boolean
	Private _LegendShowLighting As Boolean
	Private _LegendShowDrainage As Boolean
	Private _LegendRotation As Double
	Private _LegendFont As String = ""
	Private _LegendBold As Boolean
	Private _LegendTextColor As Color
	Private _LegendHeaderBackColor As Color
	Private _LegendHeaderTextColor As Color
	Private _LegendGrid As Integer
	Private _LegendGridColor As Color
	Private _LegendShowQuantity As Boolean
	Private _LegendShowPartNumber As Boolean
	Private _LegendLandscapeSymbolSizeType As CsLegendLandscapeSymbolSizeType
	Private _LegendLandscapeShowAbbreviation As Boolean

	' Table
	Private _TableFont As String = ""
	Private _TablePadding As Integer
	Private _TableTextColor As Color
	Private _TableHeaderBackColor As Color
	Private _TableHeaderTextColor As Color
	Private _TableGrid As Integer
	Private _TableGridColor As Color

	' Accessories
	Private _LastIrrigationAccessoryCategory As String = ""
	Private _LastIrrigationAccessoryManufacturer As String = ""
	Private _LastIrrigationAccessory As String = ""
	Private _LastLandscapeAccessoryCategory As String = ""
	Private _LastLandscapeAccessoryManufacturer As String = ""
	Private _LastLandscapeAccessory As String = ""
	Private _LastLightingAccessoryCategory As String = ""
	Private _LastLightingAccessoryManufacturer As String = ""
	Private _LastLightingAccessory As String = ""
	Private _LastDrainageAccessoryCategory As String = ""
	Private _LastDrainageAccessoryManufacturer As String = ""
	Private _LastDrainageAccessory As String = ""

	' Reports - B&B - Company Information
	Private _CompanyLogo As String = ""
	Private _CompanyName As String = ""
	Private _CompanyAddress As String = ""
	Private _CompanyCity As String = ""
	Private _CompanyState As String = ""
	Private _CompanyZip As String = ""
	Private _CompanyPhone As String = ""
	Private _CompanyFax As String = ""
	Private _CompanyEmail As String = ""

	' Reports - B&B General
	Private _ReportType As Integer
	Private _ReportFormat As Integer
	Private _ReportOutput As Integer

	' Reports - B&B Materials or Estimate
	Private _MeShowIrrigation As Boolean
	Private _MeShowLandscape As Boolean
	Private _MeShowLighting As Boolean
	Private _MeShowDrainage As Boolean
	Private _MeShowCompanyInformation As Boolean
	Private _MeTaxDirectLabor As Boolean
	Private _MeApplyDiscountRate As Boolean
	Private _MeFillMaterialsByArea As Boolean
	Private _MeShowPartNumberInMaterialList As Boolean

	Private _MeReportType As Integer
	Private _MeFittingsType As Integer
	Private _MeFittingsPercent As Double

	Private _MePaperOrientation As Integer
	Private _MePaperWidth As Double
	Private _MePaperHeight As Double
	Private _MePaperUnits As Integer

	Private _MeFont As String = ""

	Private _MeTitleBackgroundColor As Color
	Private _MeTitleTextColor As Color
	Private _MeGroupBackgroundColor As Color
	Private _MeGroupTextColor As Color
	Private _MeColumnBackgroundColor As Color
	Private _MeColumnTextColor As Color
	Private _MeItemTypeBackgroundColor As Color
	Private _MeItemTypeTextColor As Color
	Private _MeItemBackgroundColor As Color
	Private _MeItemTextColor As Color
	Private _MeItemHighlightColor As Color
	Private _MeHighlightAlternatingItems As Boolean
	Private _MeShowGrid As Boolean

	' Reports - B&B PlantCare field name and visibility settings
	Private _MeShowPlantCareGeneralNotes As Boolean
	''' <summary>
	''' Friend, unlike the Private fields around it, so any code in the same assembly can read and
	''' write these arrays directly, bypassing change tracking. pMeFieldKey and pMeFieldChecked
	''' share the bounds 0 to 8, so one index addresses one slot in each, nine slots in all. Checked
	''' states are held as String, not Boolean, so readers compare text.
	''' </summary>
	Friend pMeFieldKey(0 To 8) As String
	Friend pMeFieldChecked(0 To 8) As String
	' Reports - B&B PlantCare field labels
	Private _MeFieldLabelMaterialTakeoff As String = ""
	Private _MeFieldLabelEstimateProposal As String = ""
	Private _MeFieldLabelPlantCareTitle As String = ""
	Private _MeFieldLabelIrrigation As String = ""
	Private _MeFieldLabelLandscape As String = ""
	Private _MeFieldLabelLighting As String = ""
	Private _MeFieldLabelDrainage As String = ""
	Private _MeFieldLabelGeneral As String = ""
	Private _MeFieldLabelQuantity As String = ""
	Private _MeFieldLabelDescription As String = ""
	Private _MeFieldLabelPartNumber As String = ""
	Private _MeFieldLabelListPrice As String = ""
	Private _MeFieldLabelDiscountRate As String = ""
	Private _MeFieldLabelLaborRate As String = ""
	Private _MeFieldLabelWholesaleCost As String = ""
	Private _MeFieldLabelSubtotal As String = ""
	Private _MeFieldLabelTotal As String = ""
	Private _MeFieldLabelMaterialCost As String = ""
	Private _MeFieldLabelOverheadForMaterials As String = ""
	Private _MeFieldLabelDirectLabor As String = ""
	Private _MeFieldLabelContractLabor As String = ""
	Private _MeFieldLabelOverheadForLabor As String = ""
	Private _MeFieldLabelFeesPermits As String = ""
	Private _MeFieldLabelSalesTax As String = ""
	Private _MeFieldLabelFooterSubtotal As String = ""
	Private _MeFieldLabelProfit As String = ""
	Private _MeFieldLabelGrandTotal As String = ""
	Private _MeFieldLabelCommonName As String = ""
	Private _MeFieldLabelBotanicalName As String = ""
	Private _MeFieldLabelClimateZone As String = ""
	Private _MeFieldLabelPlantType As String = ""
	Private _MeFieldLabelWaterRequirement As String = ""
	Private _MeFieldLabelExposure As String = ""
	Private _MeFieldLabelSoilPreference As String = ""
	Private _MeFieldLabelMatureHeight As String = ""
	Private _MeFieldLabelMatureDiameter As String = ""
	Private _MeFieldLabelGrowthRate As String = ""
	Private _MeFieldLabelLifeSpan As String = ""
	Private _MeFieldLabelFireResistance As String = ""
	Private _MeFieldLabelFoliageColor As String = ""
	Private _MeFieldLabelFallColor As String = ""
	Private _MeFieldLabelFlowerColor As String = ""
	Private _MeFieldLabelFlowerSize As String = ""
	Private _MeFieldLabelFlowerSeason As String = ""
	Private _MeFieldLabelFragrance As String = ""
	Private _MeFieldLabelGeneralNotes As String = ""

	' Drawing properties
	Private _LastEquipmentType As String = ""
	Private _LastEquipmentSubType As String = ""
	Private _LastEquipmentSubType2 As String = ""
	Private _LastTitleBlockOrientation As Integer

	' Drawing shadow
	Private _ShadowVisible As Boolean
	Private _ShadowOffset As Double
	Private _ShadowAngle As Double
	Private _ShadowOpacity As Integer
	Private _ShadowClip As Boolean

	' Custom colors
	Private pCustomColors(0 To 15) As Color

	' Area SQFT label
	Private _ASLSelectionType As Integer
	Private _ASLDescriptionType As Integer
	Private _ASLUseFullDescription As Boolean
	Private _ASLLabelOffset As Double
	Private _ASLLabelAngle As Double
	Private _ASLTextFont As String = ""
	Private _ASLTextBold As Boolean
	Private _ASLTextItalic As Boolean
	Private _ASLTextUnderline As Boolean

	' Dimension - Legacy
	Private _AdjustDensogram As Boolean

	' Area Fill
	Private _ArrayType As Integer

	Private _ArrayRectNumRows As Integer
	Private _ArrayRectRowSpacing As Double
	Private _ArrayRectNumCols As Integer
	Private _ArrayRectColSpacing As Double
	Private _ArrayRectRowAngle As Double

	Private _ArrayPolarNumItems As Integer
	Private _ArrayPolarAngleToFill As Double
	Private _ArrayPolarRotate As Boolean

	Private _ArrayPathNumItems As Integer
	Private _ArrayPathDesiredSpacing As Double
	Private _ArrayPathForceEvenSpacing As Boolean
	Private _ArrayPathRotate As Boolean

	' Dimension
	Private _DimPresetLayerPlacement As Integer = 0
	Private _DimPresetLayerName As String = "Dimensions"
	Private _DimPresetLayerColor As Color

	''' <summary>
	''' Dimension settings carry explicit starting values: Middle alignment, closed filled arrows,
	''' the Arial font, text coloured by entity, and a 5.0 extension snap distance. These hold until
	''' code replaces them. CsArrowType is an enum nested inside CsDimension.
	''' </summary>
	Private _DimTextAlignment As CsLeaderAlignment = CsLeaderAlignment.Middle
	Private _DimArrowType As CsDimension.CsArrowType = CsDimension.CsArrowType.ArrowClosedFilled
	Private _DimFeetPrecision As Integer
	Private _DimMeterPrecision As Integer
	Private _DimFont As String = "Arial"
	Private _DimFontBold As Boolean = False
	Private _DimFontItalic As Boolean = False
	Private _DimTextColor As Color
	Private _DimTextColorByEntity As Boolean = True
	Private _DimExtensionSnapDistance As Double = 5.0

	' Fillet/Chamfer
	Private _ChamferType As Integer = 0
	Private _ChamferDistance As Double = 1.0
	Private _FilletRadius As Double = 1.0

	' Export
	Private _ExportMultiline As Boolean = True
	Private _ExportMultilineTolerance As Double = 0.5

	' Disable plant fills
	Private _DisablePlantFills As Boolean = True

	' Doors and Windows
	Private _DwDoorWindowStyle As Integer
	''' <summary>
	''' Five widths, indexes 0 through 4. Each starts at 0.0.
	''' </summary>
	Private _DwDoorWindowWidth(0 To 4) As Double
	Private _DwDoorWindowAlignment As Integer

	' Drip tubing area
	Private _DripTubingAreaAddMode As Integer

	' Plant area
	Private _PlantAreaAddMode As Integer

	' Area
	Private _AreaAddMode As Integer

	Private pDefaultLayerThickness As Double

	Private pSprinklerArcThickness As Double
	Private pZoneTextSize As Double
	Private pZoneSprinklerTextSize As Double
	Private pPipeLabelOffset As Double
	Private pPipeLabelSize As Double
	Private pPipeLeaderThickness As Double
	Private pWireLabelOffset As Double
	Private pWireLabelSize As Double
	Private pWireLeaderThickness As Double
	Private pValveNotationSize As Double
	Private pMainlineLineThickness As Double
	Private pMainlineLineScale As Double
	Private pLateralLineThickness As Double
	Private pPipeHopRadius As Double
	Private pSleevingWidth As Double
	Private pSleevingFillHatchScale As Double
	Private pSleevingFillRenderScale As Double
	''' <summary>
	''' Per-symbol scale tables with 12 irrigation entries (indexes 0 to 11) and 2 entries each for
	''' lighting and drainage. Every element starts at 0.0 until assigned.
	''' </summary>
	Private pSymbolScaleIrrigation(0 To 11) As Double
	Private pSymbolScaleLighting(0 To 1) As Double
	Private pSymbolScaleDrainage(0 To 1) As Double
	Private pLeaderArrowSize As Double
	Private pLeaderTextSize As Double
	Private pTextSize As Double
	Private pLegendTextSize As Double
	Private pLegendLandscapeSymbolRadius As Double
	Private pTableTextSize As Double
	Private pASLTextSize As Double
	Private pDrainagePipeLineThickness As Double
	Private pDrainagePipeLineScale As Double
	''' <summary>
	''' Unlike the other size fields in this block, the dimension sizes start non-zero: overshoot
	''' 0.5, offset 0.5, text offset 0.25, arrow size 1.0 and text size 1.0.
	''' </summary>
	Private pDimExtensionOvershoot As Double = 0.5
	Private pDimExtensionOffset As Double = 0.5
	Private pDimTextOffset As Double = 0.25
	Private pDimArrowSize As Double = 1.0
	Private pDimTextSize As Double = 1.0

#End Region

#Region " General "

	''' <summary>
	''' CategoryAttribute("General") places this property under a General heading in a
	''' component-model property browser such as a PropertyGrid. Properties without the attribute
	''' fall into that browser's default group instead.
	''' </summary>
	<ComponentModel.Category("General")>
	Public Property CrosshairSize() As Integer
		Get
			' The getter returns the backing field directly, with no lazy load or fallback, so it
			' reports exactly what was last stored or the field's default.
			Return Me._CrosshairSize
		End Get
		Set(ByVal Value As Integer)
			' The value is stored before the flag is tested, so suppression only affects the
			' change log, never the setting itself.
			Me._CrosshairSize = Value
			If Not cancelChangedPropertiesEvent Then
				' The key is a string literal rather than something derived from the property, so
				' consumers of changedProperties match on these exact strings. Renaming the
				' property leaves the recorded key as written here.
				changedProperties.Add("CrosshairSize")
			End If
		End Set
	End Property

	<ComponentModel.Category("General")>
	Public Property AnchorSize() As Integer
		Get
			Return Me._AnchorSize
		End Get
		Set(ByVal Value As Integer)
			' No range check: zero or negative sizes are stored and recorded exactly as given.
			Me._AnchorSize = Value
			If Not cancelChangedPropertiesEvent Then
				changedProperties.Add("AnchorSize")
			End If
		End Set
	End Property

	''' <summary>
	''' This property has no Category attribute, unlike its neighbours, so a category-grouped
	''' browser lists it outside General.
	''' </summary>
	Public Property LastPolarSnap() As CsPolarSnap
		Get
			Return Me._LastPolarSnap
		End Get
		Set(ByVal Value As CsPolarSnap)
			Me._LastPolarSnap = Value
			If Not cancelChangedPropertiesEvent Then
				changedProperties.Add("LastPolarSnap")
			End If
		End Set
	End Property

	''' <summary>
	''' The setter takes any CsUnits value, including an integer cast to the enum that matches no
	''' defined member, and stores it without checking.
	''' </summary>
	<ComponentModel.Category("General")>
	Public Property DefaultUnits() As CsUnits
		Get
			Return Me._DefaultUnits
		End Get
		Set(ByVal Value As CsUnits)
			Me._DefaultUnits = Value
			If Not cancelChangedPropertiesEvent Then
				changedProperties.Add("DefaultUnits")
			End If
		End Set
	End Property

	''' <summary>
	''' The recorded key is "FeetFormat", not "FeetDisplayFormat", so code inspecting
	''' changedProperties for this setting has to look for "FeetFormat".
	''' </summary>
	<ComponentModel.Category("General")>
	Public Property FeetDisplayFormat() As Integer
		Get
			Return Me._FeetDisplayFormat
		End Get
		Set(ByVal Value As Integer)
			Me._FeetDisplayFormat = Value
			If Not cancelChangedPropertiesEvent Then
				' For example, assigning FeetDisplayFormat = 2 while recording is on stores 2 and
				' appends "FeetFormat" to the list.
				changedProperties.Add("FeetFormat")
			End If
		End Set
	End Property

	''' <summary>
	''' Feet and meter precision are separate settings with separate keys, so changing one records
	''' nothing for the other.
	''' </summary>
	<ComponentModel.Category("General")>
	Public Property FeetPrecision() As Integer
		Get
			Return Me._FeetPrecision
		End Get
		Set(ByVal Value As Integer)
			Me._FeetPrecision = Value
			If Not cancelChangedPropertiesEvent Then
				changedProperties.Add("FeetPrecision")
			End If
		End Set
	End Property

	<ComponentModel.Category("General")>
	Public Property MeterPrecision() As Integer
		Get
			Return Me._MeterPrecision
		End Get
		Set(ByVal Value As Integer)
			Me._MeterPrecision = Value
			If Not cancelChangedPropertiesEvent Then
				changedProperties.Add("MeterPrecision")
			End If
		End Set
	End Property

#End Region

#Region " File IO "

	''' <summary>
	''' The path is stored verbatim: no existence check, trimming or normalisation, so an empty or
	''' stale path comes back unchanged from the getter.
	''' </summary>
	Public Property LastDrawingPath() As String
		Get
			Return Me._LastDrawingPath
		End Get
		Set(ByVal Value As String)
			Me._LastDrawingPath = Value
			If Not cancelChangedPropertiesEvent Then
				changedProperties.Add("LastDrawingPath")
			End If
		End Set
	End Property

	''' <summary>
	''' The key matches the property's capitalisation, "LastDWGImportPath", which differs from the
	''' "LastDwgImportUnits" key used in the Import region. Lookups by string must use the exact
	''' casing.
	''' </summary>
	Public Property LastDWGImportPath() As String
		Get
			Return Me._LastDWGImportPath
		End Get
		Set(ByVal Value As String)
			Me._LastDWGImportPath = Value
			If Not cancelChangedPropertiesEvent Then
				changedProperties.Add("LastDWGImportPath")
			End If
		End Set
	End Property

	Public Property LastPdfImportPath() As String
		Get
			Return Me._LastPdfImportPath
		End Get
		Set(ByVal Value As String)
			Me._LastPdfImportPath = Value
			If Not cancelChangedPropertiesEvent Then
				changedProperties.Add("LastPdfImportPath")
			End If
		End Set
	End Property

	Public Property LastSymbolPath() As String
		Get
			Return Me._LastSymbolPath
		End Get
		Set(ByVal Value As String)
			Me._LastSymbolPath = Value
			If Not cancelChangedPropertiesEvent Then
				changedProperties.Add("LastSymbolPath")
			End If
		End Set
	End Property

	Public Property LastSymbol() As String
		Get
			Return Me._LastSymbol
		End Get
		Set(ByVal Value As String)
			Me._LastSymbol = Value
			If Not cancelChangedPropertiesEvent Then
				changedProperties.Add("LastSymbol")
			End If
		End Set
	End Property

	Public Property LastImagePath() As String
		Get
			Return Me._LastImagePath
		End Get
		Set(ByVal Value As String)
			Me._LastImagePath = Value
			If Not cancelChangedPropertiesEvent Then
				changedProperties.Add("LastImagePath")
			End If
		End Set
	End Property

	''' <summary>
	''' This is the only File IO property tagged with the General category, so it is the only one of
	''' them grouped there in a category-based browser.
	''' </summary>
	<ComponentModel.Category("General")>
	Public Property ImageStoragePath() As String
		Get
			Return Me._ImageStoragePath
		End Get
		Set(ByVal Value As String)
			Me._ImageStoragePath = Value
			If Not cancelChangedPropertiesEvent Then
				changedProperties.Add("ImageStoragePath")
			End If
		End Set
	End Property

	''' <summary>
	''' Kept as a String rather than a date type, so whatever text the caller supplies is stored
	''' unparsed, and comparisons on it are textual.
	''' </summary>
	Public Property LastDatabaseUpdate() As String
		Get
			Return Me._LastDatabaseUpdate
		End Get
		Set(ByVal Value As String)
			Me._LastDatabaseUpdate = Value
			If Not cancelChangedPropertiesEvent Then
				changedProperties.Add("LastDatabaseUpdate")
			End If
		End Set
	End Property

	Public Property LastTitleBlock() As String
		Get
			Return Me._LastTitleBlock
		End Get
		Set(ByVal Value As String)
			Me._LastTitleBlock = Value
			If Not cancelChangedPropertiesEvent Then
				changedProperties.Add("LastTitleBlock")
			End If
		End Set
	End Property

#End Region

#Region " Printing "

	''' <summary>
	''' Printer and paper size are free-text names. No lookup against installed printers or known
	''' sizes happens here.
	''' </summary>
	Public Property LastPrinter() As String
		Get
			Return Me._LastPrinter
		End Get
		Set(ByVal Value As String)
			Me._LastPrinter = Value
			If Not cancelChangedPropertiesEvent Then
				changedProperties.Add("LastPrinter")
			End If
		End Set
	End Property

	Public Property LastPaperSize() As String
		Get
			Return Me._LastPaperSize
		End Get
		Set(ByVal Value As String)
			Me._LastPaperSize = Value
			If Not cancelChangedPropertiesEvent Then
				changedProperties.Add("LastPaperSize")
			End If
		End Set
	End Property

	''' <summary>
	''' Width and height are recorded under separate keys. Setting both while recording is on
	''' appends two entries, in the order the setters ran.
	''' </summary>
	Public Property LastPaperWidth() As Double
		Get
			Return Me._LastPaperWidth
		End Get
		Set(ByVal Value As Double)
			Me._LastPaperWidth = Value
			If Not cancelChangedPropertiesEvent Then
				changedProperties.Add("LastPaperWidth")
			End If
		End Set
	End Property

	''' <summary>
	''' Like the width, any Double is accepted here, including zero, negatives and NaN.
	''' </summary>
	Public Property LastPaperHeight() As Double
		Get
			Return Me._LastPaperHeight
		End Get
		Set(ByVal Value As Double)
			Me._LastPaperHeight = Value
			If Not cancelChangedPropertiesEvent Then
				changedProperties.Add("LastPaperHeight")
			End If
		End Set
	End Property

	''' <summary>
	''' The units enum is tracked separately from width and height. Changing the units alone does
	''' not convert the stored width or height values.
	''' </summary>
	Public Property LastPaperUnits() As CsPaperUnits
		Get
			Return Me._LastPaperUnits
		End Get
		Set(ByVal Value As CsPaperUnits)
			Me._LastPaperUnits = Value
			If Not cancelChangedPropertiesEvent Then
				changedProperties.Add("LastPaperUnits")
			End If
		End Set
	End Property

	Public Property LastPaperOrientation() As CsPaperOrientation
		Get
			Return Me._LastPaperOrientation
		End Get
		Set(ByVal Value As CsPaperOrientation)
			Me._LastPaperOrientation = Value
			If Not cancelChangedPropertiesEvent Then
				changedProperties.Add("LastPaperOrientation")
			End If
		End Set
	End Property

	''' <summary>
	''' Scale output and scale units are independent Doubles with their own keys. Neither setter
	''' guards against zero, so a zero is stored like any other value.
	''' </summary>
	Public Property LastPaperScaleOutput() As Double
		Get
			Return Me._LastPaperScaleOutput
		End Get
		Set(ByVal Value As Double)
			Me._LastPaperScaleOutput = Value
			If Not cancelChangedPropertiesEvent Then
				changedProperties.Add("LastPaperScaleOutput")
			End If
		End Set
	End Property

	Public Property LastPaperScaleUnits() As Double
		Get
			Return Me._LastPaperScaleUnits
		End Get
		Set(ByVal Value As Double)
			Me._LastPaperScaleUnits = Value
			If Not cancelChangedPropertiesEvent Then
				changedProperties.Add("LastPaperScaleUnits")
			End If
		End Set
	End Property

	''' <summary>
	''' Margin is a plain Double with no clamping against the paper dimensions stored above.
	''' </summary>
	Public Property LastPaperMargin() As Double
		Get
			Return Me._LastPaperMargin
		End Get
		Set(ByVal Value As Double)
			Me._LastPaperMargin = Value
			If Not cancelChangedPropertiesEvent Then
				changedProperties.Add("LastPaperMargin")
			End If
		End Set
	End Property

#End Region

#Region " Import "

	''' <summary>
	''' DWG import units are a plain Integer rather than the CsUnits enum used by DefaultUnits, so
	''' any integer is accepted and no enum member constrains the value.
	''' </summary>
	Public Property LastDwgImportUnits() As Integer
		Get
			Return Me._LastDwgImportUnits
		End Get
		Set(ByVal Value As Integer)
			Me._LastDwgImportUnits = Value
			If Not cancelChangedPropertiesEvent Then
				changedProperties.Add("LastDwgImportUnits")
			End If
		End Set
	End Property

	''' <summary>
	''' UI type is also a raw Integer. Its allowed values are not enforced here.
	''' </summary>
	Public Property LastDwgImportUiType() As Integer
		Get
			Return Me._LastDwgImportUiType
		End Get
		Set(ByVal Value As Integer)
			Me._LastDwgImportUiType = Value
			If Not cancelChangedPropertiesEvent Then
				changedProperties.Add("LastDwgImportUiType")
			End If
		End Set
	End Property

#End Region

#Region " Properties Form "

	''' <summary>
	''' Visibility flags for the properties form are stored like every other setting. Toggling one
	''' does not show or hide anything by itself, it only stores the flag and records
	''' "PropertiesVisible".
	''' </summary>
	Public Property PropertiesVisible() As Boolean
		Get
			Return Me._PropertiesVisible
		End Get
		Set(ByVal Value As Boolean)
			Me._PropertiesVisible = Value
			If Not cancelChangedPropertiesEvent Then
				changedProperties.Add("PropertiesVisible")
			End If
		End Set
	End Property

	''' <summary>
	''' Records "FillVisible" on every assignment, even when the Boolean does not change.
	''' </summary>
	Public Property FillVisible() As Boolean
		Get
			Return Me._FillVisible
		End Get
		Set(ByVal Value As Boolean)
			Me._FillVisible = Value
			If Not cancelChangedPropertiesEvent Then
				changedProperties.Add("FillVisible")
			End If
		End Set
	End Property

#End Region

#Region " Printing "

	''' <summary>
	''' This second Printing region continues the printing settings declared earlier. Its keys live
	''' in the same changedProperties list as every other region's.
	''' </summary>
	Public Property PrRelativeToAnchor() As Boolean
		Get
			Return Me._PrRelativeToAnchor
		End Get
		Set(ByVal Value As Boolean)
			Me._PrRelativeToAnchor = Value
			If Not cancelChangedPropertiesEvent Then
				changedProperties.Add("PrRelativeToAnchor")
			End If
		End Set
	End Property

	''' <summary>
	''' PrintMode is a raw Integer tagged with the General category, so it appears under General in
	''' a category-grouped browser even though it sits in a Printing region.
	''' </summary>
	<ComponentModel.Category("General")>
	Public Property PrintMode() As Integer
		Get
			Return Me._PrintMode
		End Get
		Set(ByVal Value As Integer)
			' As with every setter in the class, the store happens unconditionally, and only the
			' Add on the next lines depends on cancelChangedPropertiesEvent.
			Me._PrintMode = Value
			If Not cancelChangedPropertiesEvent Then
				changedProperties.Add("PrintMode")
			End If
		End Set
	End Property

#End Region

End Class
