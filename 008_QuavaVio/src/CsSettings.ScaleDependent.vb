' Holds two kinds of settings properties on the partial CsSettings class, each backed by a private
' field. The first group stores the value and notes the property's name in changedProperties
' unless cancelChangedPropertiesEvent is set. The second group stores the value and then passes a
' string key and the value straight to SaveScaleSetting, and nothing is noted in
' changedProperties. Two read-only properties read scale figures from the active document's sheet
' and return 0 when that chain can't be read. No setter checks its range, so negative, zero or NaN
' values are stored and passed on as given.
Imports System.Collections.ObjectModel
Partial Public Class CsSettings

    'Streamlined scale dependent settingin 2021; add a line here as you need for new settings
    Public Property ChamferDistance As Double
        Get
            Return _ChamferDistance
        End Get
        Set(value As Double)
            ' The field is assigned before the flag is checked, so the new value is kept even
            ' while recording is suppressed; the flag only controls the bookkeeping.
            _ChamferDistance = value
            ' While cancelChangedPropertiesEvent is True, code can assign values without them
            ' showing up in changedProperties; once it is False again, later sets are recorded as
            ' usual.
            If Not cancelChangedPropertiesEvent Then
                ' The recorded name is a string literal, so renaming the property without changing
                ' this text leaves changedProperties holding the old name.
                changedProperties.Add("ChamferDistance")
            End If
        End Set
    End Property
    Public Property FilletRadius As Double
        Get
            Return _FilletRadius
        End Get
        Set(value As Double)
            ' Same store-then-record pattern as ChamferDistance; the two values are independent
            ' and nothing ties one to the other.
            _FilletRadius = value
            If Not cancelChangedPropertiesEvent Then
                changedProperties.Add("FilletRadius")
            End If
        End Set
    End Property

    ''' <summary>
    ''' CategoryAttribute from System.ComponentModel groups this property under "General" when shown
    ''' in a PropertyGrid; properties without the attribute fall into the grid's default category.
    ''' </summary>
    <ComponentModel.Category("General")>
    Public Property ExportMultiline As Boolean
        Get
            Return _ExportMultiline
        End Get
        Set(value As Boolean)
            _ExportMultiline = value
            If Not cancelChangedPropertiesEvent Then
                changedProperties.Add("ExportMultiline")
            End If
        End Set
    End Property

    <ComponentModel.Category("General")>
    Public Property ExportMultilineTolerance As Double
        Get
            Return _ExportMultilineTolerance
        End Get
        Set(value As Double)
            ' The tolerance is stored whether or not ExportMultiline is True; the setter never
            ' looks at the flag.
            _ExportMultilineTolerance = value
            If Not cancelChangedPropertiesEvent Then
                changedProperties.Add("ExportMultilineTolerance")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Grouped under "Landscape" in a PropertyGrid; this is the only property in this file with
    ''' that category.
    ''' </summary>
    <ComponentModel.Category("Landscape")>
    Public Property DisablePlantFills As Boolean
        Get
            Return _DisablePlantFills
        End Get
        Set(value As Boolean)
            _DisablePlantFills = value
            If Not cancelChangedPropertiesEvent Then
                changedProperties.Add("DisablePlantFills")
            End If
        End Set
    End Property

    Public Property DwDoorWindowStyle As Integer
        Get
            Return _DwDoorWindowStyle
        End Get
        Set(value As Integer)
            ' Any Integer is accepted; no mapping or bounds check happens here, so an out-of-range
            ' style number is stored and recorded as is.
            _DwDoorWindowStyle = value
            If Not cancelChangedPropertiesEvent Then
                changedProperties.Add("DwDoorWindowStyle")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Each index is its own width and records its own name, the key Save writes it under.
    ''' </summary>
    Public Property DwDoorWindowWidth(i As Integer) As Double
        Get
            Return _DwDoorWindowWidth(i)
        End Get
        Set(value As Double)
            ' The element is written first, so an index outside the backing storage throws here
            ' and nothing is added to changedProperties.
            _DwDoorWindowWidth(i) = value
            If Not cancelChangedPropertiesEvent Then
                ' The index is appended after a hyphen, e.g. setting DwDoorWindowWidth(2) records
                ' "DwDoorWindowWidth-2" while DwDoorWindowWidth(0) records "DwDoorWindowWidth-0",
                ' so each index appears under its own name.
                changedProperties.Add("DwDoorWindowWidth-" & i)
            End If
        End Set
    End Property

    Public Property DwDoorWindowAlignment As Integer
        Get
            Return _DwDoorWindowAlignment
        End Get
        Set(value As Integer)
            ' Alignment, like style, is a bare Integer and is not checked against any set of
            ' allowed values.
            _DwDoorWindowAlignment = value
            If Not cancelChangedPropertiesEvent Then
                changedProperties.Add("DwDoorWindowAlignment")
            End If
        End Set
    End Property

    Public Property DripTubingAreaAddMode As Integer
        Get
            Return _DripTubingAreaAddMode
        End Get
        Set(value As Integer)
            ' DripTubingAreaAddMode, PlantAreaAddMode and AreaAddMode are three separate integers;
            ' setting one records only its own name and leaves the other two unchanged.
            _DripTubingAreaAddMode = value
            If Not cancelChangedPropertiesEvent Then
                changedProperties.Add("DripTubingAreaAddMode")
            End If
        End Set
    End Property

    Public Property PlantAreaAddMode As Integer
        Get
            Return _PlantAreaAddMode
        End Get
        Set(value As Integer)
            _PlantAreaAddMode = value
            If Not cancelChangedPropertiesEvent Then
                changedProperties.Add("PlantAreaAddMode")
            End If
        End Set
    End Property

    Public Property AreaAddMode As Integer
        Get
            Return _AreaAddMode
        End Get
        Set(value As Integer)
            _AreaAddMode = value
            If Not cancelChangedPropertiesEvent Then
                changedProperties.Add("AreaAddMode")
            End If
        End Set
    End Property


    '----------SCALE DEPENDENT SUPPORT VARIABLES
    'Don't modify these lines! Add your settings lines above per instructions in 2021 or later.
    Public ReadOnly Property ActiveScalePaperUnits As Double
        'This line provides an easier time accesing the active paperscaleoutput function
        Get
            ' Any exception along the chain, such as no active document or sheet, is caught here,
            ' and control falls through to End Get.
            Try
                ' When the Try fails, the property returns Double's default of 0, so a 0 result
                ' means the value could not be read as well as a real zero.
                Return csApp.ActiveDocument.ActiveSheet.Paper.PaperScaleOutput
            Catch ex As Exception

            End Try
        End Get
    End Property

    Public ReadOnly Property ActiveScaleDrawingUnits As Double
        'This line provides an easier time accesing the active drawingscale function
        'WARNING: The PaperScaleOutput number and the ActiveScale (drawing scale value) values are typically close but not necessarily identical!! 
        ' Always pick one and be consistant. We had ~10 bits of code that are using each, takes time to determine which function is the right one. 
        Get
            ' Failure handling matches ActiveScalePaperUnits: an exception is swallowed and the
            ' property yields 0.
            Try
                ' This reads PaperScaleUnits, not PaperScaleOutput, so it and
                ' ActiveScalePaperUnits can give different numbers for the same sheet.
                Return csApp.ActiveDocument.ActiveSheet.Paper.PaperScaleUnits
            Catch ex As Exception

            End Try
        End Get
    End Property

    <ComponentModel.Category("General")>
    Public Property DefaultLayerThickness As Double
        Get
            Return pDefaultLayerThickness
        End Get
        Set(value As Double)
            ' Scale-dependent pattern: the field is set first, so if SaveScaleSetting throws, the
            ' in-memory value has already changed.
            pDefaultLayerThickness = value
            ' The key is a literal that must match the name used wherever the setting is read
            ' back; cancelChangedPropertiesEvent has no effect on this call.
            SaveScaleSetting("DefaultLayerThickness", value)
        End Set
    End Property

    <ComponentModel.Category("Irrigation")>
    Public Property SprinklerArcThickness As Double
        Get
            Return pSprinklerArcThickness
        End Get
        Set(value As Double)
            ' Like every setter in this group, the call to SaveScaleSetting happens on every
            ' assignment, including one that repeats the current value.
            pSprinklerArcThickness = value
            SaveScaleSetting("SprinklerArcThickness", value)
        End Set
    End Property

    <ComponentModel.Category("Irrigation")>
    Public Property ZoneTextSize As Double
        Get
            Return pZoneTextSize
        End Get
        Set(value As Double)
            ' ZoneTextSize and ZoneSprinklerTextSize below are saved under different keys, so
            ' changing one never alters the other.
            pZoneTextSize = value
            SaveScaleSetting("ZoneTextSize", value)
        End Set
    End Property

    <ComponentModel.Category("Irrigation")>
    Public Property ZoneSprinklerTextSize As Double
        Get
            Return pZoneSprinklerTextSize
        End Get
        Set(value As Double)
            pZoneSprinklerTextSize = value
            SaveScaleSetting("ZoneSprinklerTextSize", value)
        End Set
    End Property

    <ComponentModel.Category("Irrigation")>
    Public Property PipeLabelOffset As Double
        Get
            Return pPipeLabelOffset
        End Get
        Set(value As Double)
            ' Offset, size and leader thickness for pipe labels are three separate settings, each
            ' with its own key.
            pPipeLabelOffset = value
            SaveScaleSetting("PipeLabelOffset", value)
        End Set
    End Property

    <ComponentModel.Category("Irrigation")>
    Public Property PipeLabelSize As Double
        Get
            Return pPipeLabelSize
        End Get
        Set(value As Double)
            pPipeLabelSize = value
            SaveScaleSetting("PipeLabelSize", value)
        End Set
    End Property

    <ComponentModel.Category("Irrigation")>
    Public Property PipeLeaderThickness As Double
        Get
            Return pPipeLeaderThickness
        End Get
        Set(value As Double)
            pPipeLeaderThickness = value
            SaveScaleSetting("PipeLeaderThickness", value)
        End Set
    End Property

    <ComponentModel.Category("Irrigation")>
    Public Property WireLabelOffset As Double
        Get
            Return pWireLabelOffset
        End Get
        Set(value As Double)
            ' The wire label settings mirror the pipe label ones but use their own fields and
            ' keys, so pipe and wire labels can be sized apart.
            pWireLabelOffset = value
            SaveScaleSetting("WireLabelOffset", value)
        End Set
    End Property

    <ComponentModel.Category("Irrigation")>
    Public Property WireLabelSize As Double
        Get
            Return pWireLabelSize
        End Get
        Set(value As Double)
            pWireLabelSize = value
            SaveScaleSetting("WireLabelSize", value)
        End Set
    End Property

    <ComponentModel.Category("Irrigation")>
    Public Property WireLeaderThickness As Double
        Get
            Return pWireLeaderThickness
        End Get
        Set(value As Double)
            pWireLeaderThickness = value
            SaveScaleSetting("WireLeaderThickness", value)
        End Set
    End Property

    <ComponentModel.Category("Irrigation")>
    Public Property ValveNotationSize As Double
        Get
            Return pValveNotationSize
        End Get
        Set(value As Double)
            ' Stored and saved under "ValveNotationSize"; no other property in this file reads or
            ' writes this field.
            pValveNotationSize = value
            SaveScaleSetting("ValveNotationSize", value)
        End Set
    End Property

    <ComponentModel.Category("Irrigation")>
    Public Property MainlineLineThickness As Double
        Get
            Return pMainlineLineThickness
        End Get
        Set(value As Double)
            ' Thickness and the MainlineLineScale that follows are separate keys; setting one does
            ' not rescale the other.
            pMainlineLineThickness = value
            SaveScaleSetting("MainlineLineThickness", value)
        End Set
    End Property

    <ComponentModel.Category("Irrigation")>
    Public Property MainlineLineScale As Double
        Get
            Return pMainlineLineScale
        End Get
        Set(value As Double)
            pMainlineLineScale = value
            SaveScaleSetting("MainlineLineScale", value)
        End Set
    End Property

    <ComponentModel.Category("Irrigation")>
    Public Property LateralLineThickness As Double
        Get
            Return pLateralLineThickness
        End Get
        Set(value As Double)
            ' Only a thickness exists here for lateral lines; there is no matching lateral line
            ' scale property in this file.
            pLateralLineThickness = value
            SaveScaleSetting("LateralLineThickness", value)
        End Set
    End Property

    <ComponentModel.Category("Irrigation")>
    Public Property PipeHopRadius As Double
        Get
            Return pPipeHopRadius
        End Get
        Set(value As Double)
            pPipeHopRadius = value
            SaveScaleSetting("PipeHopRadius", value)
        End Set
    End Property

    ''' <summary>
    ''' The sleeving properties carry no Category attribute, so a PropertyGrid lists them in its
    ''' default category.
    ''' </summary>
    Public Property SleevingWidth As Double
        Get
            Return pSleevingWidth
        End Get
        Set(value As Double)
            pSleevingWidth = value
            SaveScaleSetting("SleevingWidth", value)
        End Set
    End Property

    Public Property SleevingFillHatchScale As Double
        Get
            Return pSleevingFillHatchScale
        End Get
        Set(value As Double)
            ' Hatch scale and render scale for sleeving fill are saved under different keys and
            ' can differ.
            pSleevingFillHatchScale = value
            SaveScaleSetting("SleevingFillHatchScale", value)
        End Set
    End Property

    Public Property SleevingFillRenderScale As Double
        Get
            Return pSleevingFillRenderScale
        End Get
        Set(value As Double)
            pSleevingFillRenderScale = value
            SaveScaleSetting("SleevingFillRenderScale", value)
        End Set
    End Property

    Public Property SymbolScaleIrrigation(index As Integer) As Double
        Get
            Return pSymbolScaleIrrigation(index)
        End Get
        Set(value As Double)
            ' An index outside the backing storage throws on this line, before SaveScaleSetting is
            ' reached.
            pSymbolScaleIrrigation(index) = value
            ' The index is appended with no separator, unlike DwDoorWindowWidth: index 3 saves
            ' under "SymbolScaleIrrigation3" and index 12 under "SymbolScaleIrrigation12".
            SaveScaleSetting("SymbolScaleIrrigation" & index, value)
        End Set
    End Property
    Public Property SymbolScaleLighting(index As Integer) As Double
        Get
            Return pSymbolScaleLighting(index)
        End Get
        Set(value As Double)
            ' Same pattern as SymbolScaleIrrigation; index 0 saves under "SymbolScaleLighting0",
            ' so lighting and irrigation scales for the same index never share a key.
            pSymbolScaleLighting(index) = value
            SaveScaleSetting("SymbolScaleLighting" & index, value)
        End Set
    End Property
    Public Property SymbolScaleDrainage(index As Integer) As Double
        Get
            Return pSymbolScaleDrainage(index)
        End Get
        Set(value As Double)
            ' Drainage symbol scales use the prefix "SymbolScaleDrainage", e.g. index 5 gives
            ' "SymbolScaleDrainage5".
            pSymbolScaleDrainage(index) = value
            SaveScaleSetting("SymbolScaleDrainage" & index, value)
        End Set
    End Property

    Public Property LeaderArrowSize As Double
        Get
            Return pLeaderArrowSize
        End Get
        Set(value As Double)
            ' Leader arrow size and leader text size are independent keys; changing text size does
            ' not resize arrows.
            pLeaderArrowSize = value
            SaveScaleSetting("LeaderArrowSize", value)
        End Set
    End Property

    Public Property LeaderTextSize As Double
        Get
            Return pLeaderTextSize
        End Get
        Set(value As Double)
            pLeaderTextSize = value
            SaveScaleSetting("LeaderTextSize", value)
        End Set
    End Property

    Public Property TextSize As Double
        Get
            Return pTextSize
        End Get
        Set(value As Double)
            ' TextSize is a separate setting from LeaderTextSize, LegendTextSize, TableTextSize
            ' and ASLTextSize; each is saved under its own key.
            pTextSize = value
            SaveScaleSetting("TextSize", value)
        End Set
    End Property

    Public Property LegendTextSize As Double
        Get
            Return pLegendTextSize
        End Get
        Set(value As Double)
            pLegendTextSize = value
            SaveScaleSetting("LegendTextSize", value)
        End Set
    End Property
    Public Property LegendLandscapeSymbolRadius As Double
        Get
            Return pLegendLandscapeSymbolRadius
        End Get
        Set(value As Double)
            ' Unlike the neighbouring text sizes, this is a radius, yet it is stored and saved the
            ' same way.
            pLegendLandscapeSymbolRadius = value
            SaveScaleSetting("LegendLandscapeSymbolRadius", value)
        End Set
    End Property

    Public Property TableTextSize As Double
        Get
            Return pTableTextSize
        End Get
        Set(value As Double)
            pTableTextSize = value
            SaveScaleSetting("TableTextSize", value)
        End Set
    End Property

    Public Property ASLTextSize As Double
        Get
            Return pASLTextSize
        End Get
        Set(value As Double)
            ' Saved under "ASLTextSize" exactly as spelled; the key has the same case as the
            ' property name.
            pASLTextSize = value
            SaveScaleSetting("ASLTextSize", value)
        End Set
    End Property

    ''' <summary>
    ''' Grouped under "Drainage" in a PropertyGrid together with DrainagePipeLineScale.
    ''' </summary>
    <ComponentModel.Category("Drainage")>
    Public Property DrainagePipeLineThickness As Double
        Get
            Return pDrainagePipeLineThickness
        End Get
        Set(value As Double)
            pDrainagePipeLineThickness = value
            SaveScaleSetting("DrainagePipeLineThickness", value)
        End Set
    End Property

    <ComponentModel.Category("Drainage")>
    Public Property DrainagePipeLineScale As Double
        Get
            Return pDrainagePipeLineScale
        End Get
        Set(value As Double)
            ' Thickness and scale for drainage pipe lines are saved apart, matching the mainline
            ' pair above.
            pDrainagePipeLineScale = value
            SaveScaleSetting("DrainagePipeLineScale", value)
        End Set
    End Property

    ''' <summary>
    ''' The five dimension properties share the "Dimensions" category and each saves under its own
    ''' name as the key.
    ''' </summary>
    <ComponentModel.Category("Dimensions")>
    Public Property DimExtensionOvershoot As Double
        Get
            Return pDimExtensionOvershoot
        End Get
        Set(value As Double)
            pDimExtensionOvershoot = value
            SaveScaleSetting("DimExtensionOvershoot", value)
        End Set
    End Property

    <ComponentModel.Category("Dimensions")>
    Public Property DimExtensionOffset As Double
        Get
            Return pDimExtensionOffset
        End Get
        Set(value As Double)
            ' The extension offset and the overshoot above are separate settings; neither is
            ' derived from the other.
            pDimExtensionOffset = value
            SaveScaleSetting("DimExtensionOffset", value)
        End Set
    End Property

    <ComponentModel.Category("Dimensions")>
    Public Property DimTextOffset As Double
        Get
            Return pDimTextOffset
        End Get
        Set(value As Double)
            pDimTextOffset = value
            SaveScaleSetting("DimTextOffset", value)
        End Set
    End Property

    <ComponentModel.Category("Dimensions")>
    Public Property DimArrowSize As Double
        Get
            Return pDimArrowSize
        End Get
        Set(value As Double)
            ' Arrow size for dimensions is kept apart from LeaderArrowSize, so the two can differ.
            pDimArrowSize = value
            SaveScaleSetting("DimArrowSize", value)
        End Set
    End Property

    <ComponentModel.Category("Dimensions")>
    Public Property DimTextSize As Double
        Get
            Return pDimTextSize
        End Get
        Set(value As Double)
            pDimTextSize = value
            ' Last scale-dependent setting in this file; DimTextSize is separate from the general
            ' TextSize, with its own field and key.
            SaveScaleSetting("DimTextSize", value)
        End Set
    End Property

End Class
