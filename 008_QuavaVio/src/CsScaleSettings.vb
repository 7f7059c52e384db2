''' <summary>
''' Drawing scale settings. Each setter stores the value and calls SaveScaleSetting with the
''' setting's key. SetScaleSettings reads every key back into the fields.
''' </summary>
Public Class CsScaleSettings

    ''' <summary>
    ''' Like every scalar field here, this is read only by its getter and written by its setter or
    ''' by SetScaleSettings. Getters never call LoadScaleSetting, so a stored value appears here
    ''' only after a load or a set.
    ''' </summary>
    Private pDefaultLayerThickness As Double

    ''' <summary>
    ''' SetScaleSettings loads this with a default of 0.1, the same default as
    ''' pDefaultLayerThickness.
    ''' </summary>
    Private pSprinklerArcThickness As Double
    ''' <summary>
    ''' Both zone text sizes load with a default of 2. Each has its own key, so changing one leaves
    ''' the other as stored.
    ''' </summary>
    Private pZoneTextSize As Double
    Private pZoneSprinklerTextSize As Double

    ''' <summary>
    ''' The pipe label group loads with defaults of 1 for offset and size and 0.05 for leader
    ''' thickness. The wire label group below uses the same three defaults.
    ''' </summary>
    Private pPipeLabelOffset As Double
    Private pPipeLabelSize As Double
    Private pPipeLeaderThickness As Double

    ''' <summary>
    ''' Kept apart from the pipe label fields, so wire labels can be sized differently even though
    ''' their load defaults are equal.
    ''' </summary>
    Private pWireLabelOffset As Double
    Private pWireLabelSize As Double
    Private pWireLeaderThickness As Double

    ''' <summary>
    ''' Loads with a default of 6, the largest default of any setting in SetScaleSettings.
    ''' </summary>
    Private pValveNotationSize As Double

    ''' <summary>
    ''' Mainline loads with thickness 0.5 and scale 1, and lateral thickness loads with 0.2. The
    ''' drainage pipe pair further down uses the same 0.5 and 1.
    ''' </summary>
    Private pMainlineLineThickness As Double
    Private pMainlineLineScale As Double
    Private pLateralLineThickness As Double

    ''' <summary>
    ''' Loads with a default of 1, like the three sleeving fields that follow.
    ''' </summary>
    Private pPipeHopRadius As Double

    ''' <summary>
    ''' All three sleeving values load with a default of 1, and each is saved under its own name as
    ''' the key.
    ''' </summary>
    Private pSleevingWidth As Double
    Private pSleevingFillHatchScale As Double
    Private pSleevingFillRenderScale As Double

    ''' <summary>
    ''' VB array bounds are upper indexes. Irrigation holds 12 scales (0 to 11), while lighting and
    ''' drainage hold 2 each (0 and 1).
    ''' </summary>
    Private pSymbolScaleIrrigation(11) As Double
    ''' <summary>
    ''' Each element is loaded under its own indexed key with a default of 1, so the two lighting
    ''' scales are stored and changed separately.
    ''' </summary>
    Private pSymbolScaleLighting(1) As Double
    ''' <summary>
    ''' Same layout as the lighting array: two elements, each with its own indexed key and a load
    ''' default of 1.
    ''' </summary>
    Private pSymbolScaleDrainage(1) As Double

    ''' <summary>
    ''' Leader arrow, leader text and plain text sizes load with 1, while legend text, legend symbol
    ''' radius and table text load with 2.
    ''' </summary>
    Private pLeaderArrowSize As Double
    Private pLeaderTextSize As Double
    Private pTextSize As Double
    Private pLegendTextSize As Double
    Private pLegendLandscapeSymbolRadius As Double
    Private pTableTextSize As Double
    ''' <summary>
    ''' Loads with a default of 1 under the key ASLTextSize.
    ''' </summary>
    Private pASLTextSize As Double

    ''' <summary>
    ''' These use separate keys from the mainline pair, so drainage and mainline lines can differ
    ''' even though their load defaults match.
    ''' </summary>
    Private pDrainagePipeLineThickness As Double
    Private pDrainagePipeLineScale As Double

    ''' <summary>
    ''' These five fields start with the same values that SetScaleSettings passes for them, so
    ''' dimension settings are usable before loading. Every other field is 0 until SetScaleSettings
    ''' runs.
    ''' </summary>
    Private pDimExtensionOvershoot As Double = 0.5
    Private pDimExtensionOffset As Double = 0.5
    Private pDimTextOffset As Double = 0.25
    Private pDimArrowSize As Double = 1
    Private pDimTextSize As Double = 1

    ''' <summary>
    ''' The key string passed here must match the one in SetScaleSettings. If only one side is
    ''' renamed, the two keys no longer match. The same applies to every property below.
    ''' </summary>
    Public Property DefaultLayerThickness() As Double
        Get
            Return pDefaultLayerThickness
        End Get
        Set(ByVal Value As Double)
            ' The field is assigned before SaveScaleSetting runs, so if saving throws, the getter
            ' already returns the new value. Every setter uses the same order.
            pDefaultLayerThickness = Value
            ' No range or change check is made: 0, negative values, NaN and a repeat of the
            ' current value are all stored and passed on to SaveScaleSetting.
            SaveScaleSetting("DefaultLayerThickness", Value)
        End Set
    End Property

    Public Property SprinklerArcThickness() As Double
        Get
            Return pSprinklerArcThickness
        End Get
        Set(ByVal Value As Double)
            pSprinklerArcThickness = Value
            SaveScaleSetting("SprinklerArcThickness", Value)
        End Set
    End Property

    Public Property ZoneTextSize() As Double
        Get
            Return pZoneTextSize
        End Get
        Set(ByVal Value As Double)
            pZoneTextSize = Value
            SaveScaleSetting("ZoneTextSize", Value)
        End Set
    End Property

    Public Property ZoneSprinklerTextSize() As Double
        Get
            Return pZoneSprinklerTextSize
        End Get
        Set(ByVal Value As Double)
            pZoneSprinklerTextSize = Value
            SaveScaleSetting("ZoneSprinklerTextSize", Value)
        End Set
    End Property

    Public Property PipeLabelOffset() As Double
        Get
            Return pPipeLabelOffset
        End Get
        Set(ByVal Value As Double)
            pPipeLabelOffset = Value
            SaveScaleSetting("PipeLabelOffset", Value)
        End Set
    End Property

    Public Property PipeLabelSize() As Double
        Get
            Return pPipeLabelSize
        End Get
        Set(ByVal Value As Double)
            pPipeLabelSize = Value
            SaveScaleSetting("PipeLabelSize", Value)
        End Set
    End Property

    Public Property PipeLeaderThickness() As Double
        Get
            Return pPipeLeaderThickness
        End Get
        Set(ByVal Value As Double)
            pPipeLeaderThickness = Value
            SaveScaleSetting("PipeLeaderThickness", Value)
        End Set
    End Property

    Public Property WireLabelOffset() As Double
        Get
            Return pWireLabelOffset
        End Get
        Set(ByVal Value As Double)
            pWireLabelOffset = Value
            SaveScaleSetting("WireLabelOffset", Value)
        End Set
    End Property

    Public Property WireLabelSize() As Double
        Get
            Return pWireLabelSize
        End Get
        Set(ByVal Value As Double)
            pWireLabelSize = Value
            SaveScaleSetting("WireLabelSize", Value)
        End Set
    End Property

    Public Property WireLeaderThickness() As Double
        Get
            Return pWireLeaderThickness
        End Get
        Set(ByVal Value As Double)
            pWireLeaderThickness = Value
            SaveScaleSetting("WireLeaderThickness", Value)
        End Set
    End Property

    Public Property ValveNotationSize() As Double
        Get
            Return pValveNotationSize
        End Get
        Set(ByVal Value As Double)
            pValveNotationSize = Value
            SaveScaleSetting("ValveNotationSize", Value)
        End Set
    End Property

    ''' <summary>
    ''' MainlineLineThickness and MainlineLineScale have separate keys, so changing the thickness
    ''' leaves the scale as stored.
    ''' </summary>
    Public Property MainlineLineThickness() As Double
        Get
            Return pMainlineLineThickness
        End Get
        Set(ByVal Value As Double)
            pMainlineLineThickness = Value
            SaveScaleSetting("MainlineLineThickness", Value)
        End Set
    End Property

    Public Property MainlineLineScale() As Double
        Get
            Return pMainlineLineScale
        End Get
        Set(ByVal Value As Double)
            pMainlineLineScale = Value
            SaveScaleSetting("MainlineLineScale", Value)
        End Set
    End Property

    Public Property LateralLineThickness() As Double
        Get
            Return pLateralLineThickness
        End Get
        Set(ByVal Value As Double)
            pLateralLineThickness = Value
            SaveScaleSetting("LateralLineThickness", Value)
        End Set
    End Property

    Public Property PipeHopRadius() As Double
        Get
            Return pPipeHopRadius
        End Get
        Set(ByVal Value As Double)
            pPipeHopRadius = Value
            SaveScaleSetting("PipeHopRadius", Value)
        End Set
    End Property

    Public Property SleevingWidth() As Double
        Get
            Return pSleevingWidth
        End Get
        Set(ByVal Value As Double)
            pSleevingWidth = Value
            SaveScaleSetting("SleevingWidth", Value)
        End Set
    End Property

    Public Property SleevingFillHatchScale() As Double
        Get
            Return pSleevingFillHatchScale
        End Get
        Set(ByVal Value As Double)
            pSleevingFillHatchScale = Value
            SaveScaleSetting("SleevingFillHatchScale", Value)
        End Set
    End Property

    Public Property SleevingFillRenderScale() As Double
        Get
            Return pSleevingFillRenderScale
        End Get
        Set(ByVal Value As Double)
            pSleevingFillRenderScale = Value
            SaveScaleSetting("SleevingFillRenderScale", Value)
        End Set
    End Property

    ''' <summary>
    ''' Because this property is the Default member, settings(3) means
    ''' settings.SymbolScaleIrrigation(3).
    ''' </summary>
    Default Public Property SymbolScaleIrrigation(ByVal index As Integer) As Double
        Get
            ' Reading with an index outside 0 to 11 also throws IndexOutOfRangeException, and a
            ' read performs no key lookup.
            Return pSymbolScaleIrrigation(index)
        End Get
        Set(ByVal Value As Double)
            ' An index outside 0 to 11 throws IndexOutOfRangeException here, before
            ' SaveScaleSetting is called. Nothing is stored in that case.
            pSymbolScaleIrrigation(index) = Value
            ' The key is the name plus the index. For example, index 3 gives
            ' "SymbolScaleIrrigation3".
            SaveScaleSetting("SymbolScaleIrrigation" & index, Value)
        End Set
    End Property

    ''' <summary>
    ''' Only SymbolScaleIrrigation is the Default member, so this property must be named in calls,
    ''' for example settings.SymbolScaleLighting(1) = 0.5.
    ''' </summary>
    Public Property SymbolScaleLighting(ByVal index As Integer) As Double
        Get
            ' Any index other than 0 or 1 throws IndexOutOfRangeException on a read as well.
            Return pSymbolScaleLighting(index)
        End Get
        Set(ByVal Value As Double)
            ' The valid indexes are 0 and 1. Any other index throws before SaveScaleSetting is
            ' called.
            pSymbolScaleLighting(index) = Value
            ' For example, index 1 gives the key "SymbolScaleLighting1".
            SaveScaleSetting("SymbolScaleLighting" & index, Value)
        End Set
    End Property

    ''' <summary>
    ''' Like the lighting property, this must be named in calls. Its keys are separate, so lighting
    ''' and drainage scales with the same index do not share storage.
    ''' </summary>
    Public Property SymbolScaleDrainage(ByVal index As Integer) As Double
        Get
            ' Reading index 2 or higher, or a negative index, throws IndexOutOfRangeException.
            Return pSymbolScaleDrainage(index)
        End Get
        Set(ByVal Value As Double)
            ' The valid indexes are 0 and 1. Any other index throws before SaveScaleSetting is
            ' called.
            pSymbolScaleDrainage(index) = Value
            ' For example, settings.SymbolScaleDrainage(0) = 1.5 stores 1.5 and saves under
            ' SymbolScaleDrainage0, the key that the drainage loop in SetScaleSettings reads for
            ' element 0.
            SaveScaleSetting("SymbolScaleDrainage" & index, Value)
        End Set
    End Property

    ''' <summary>
    ''' Distinct from DimArrowSize: leader arrows and dimension arrows have separate fields and
    ''' keys, and they load with the same default of 1 but change independently.
    ''' </summary>
    Public Property LeaderArrowSize() As Double
        Get
            Return pLeaderArrowSize
        End Get
        Set(ByVal Value As Double)
            pLeaderArrowSize = Value
            SaveScaleSetting("LeaderArrowSize", Value)
        End Set
    End Property

    ''' <summary>
    ''' LeaderTextSize, TextSize, LegendTextSize, TableTextSize and ASLTextSize are five separate
    ''' text sizes, and setting one never changes the others.
    ''' </summary>
    Public Property LeaderTextSize() As Double
        Get
            Return pLeaderTextSize
        End Get
        Set(ByVal Value As Double)
            pLeaderTextSize = Value
            SaveScaleSetting("LeaderTextSize", Value)
        End Set
    End Property

    Public Property TextSize() As Double
        Get
            Return pTextSize
        End Get
        Set(ByVal Value As Double)
            pTextSize = Value
            SaveScaleSetting("TextSize", Value)
        End Set
    End Property

    ''' <summary>
    ''' Loads with 2, twice the default of TextSize, though nothing here keeps the two in that ratio
    ''' after a set.
    ''' </summary>
    Public Property LegendTextSize() As Double
        Get
            Return pLegendTextSize
        End Get
        Set(ByVal Value As Double)
            pLegendTextSize = Value
            SaveScaleSetting("LegendTextSize", Value)
        End Set
    End Property

    ''' <summary>
    ''' A radius rather than a text size, but it loads with the same default of 2 as the legend
    ''' text.
    ''' </summary>
    Public Property LegendLandscapeSymbolRadius() As Double
        Get
            Return pLegendLandscapeSymbolRadius
        End Get
        Set(ByVal Value As Double)
            pLegendLandscapeSymbolRadius = Value
            SaveScaleSetting("LegendLandscapeSymbolRadius", Value)
        End Set
    End Property

    Public Property TableTextSize() As Double
        Get
            Return pTableTextSize
        End Get
        Set(ByVal Value As Double)
            pTableTextSize = Value
            SaveScaleSetting("TableTextSize", Value)
        End Set
    End Property

    Public Property ASLTextSize() As Double
        Get
            Return pASLTextSize
        End Get
        Set(ByVal Value As Double)
            pASLTextSize = Value
            SaveScaleSetting("ASLTextSize", Value)
        End Set
    End Property

    Public Property DrainagePipeLineThickness() As Double
        Get
            Return pDrainagePipeLineThickness
        End Get
        Set(ByVal Value As Double)
            pDrainagePipeLineThickness = Value
            SaveScaleSetting("DrainagePipeLineThickness", Value)
        End Set
    End Property

    Public Property DrainagePipeLineScale() As Double
        Get
            Return pDrainagePipeLineScale
        End Get
        Set(ByVal Value As Double)
            pDrainagePipeLineScale = Value
            SaveScaleSetting("DrainagePipeLineScale", Value)
        End Set
    End Property

    ''' <summary>
    ''' Until SetScaleSettings runs, this returns the initializer 0.5. A value set before the first
    ''' load is saved, but the next SetScaleSettings call replaces the field with what
    ''' LoadScaleSetting returns.
    ''' </summary>
    Public Property DimExtensionOvershoot() As Double
        Get
            Return pDimExtensionOvershoot
        End Get
        Set(ByVal Value As Double)
            pDimExtensionOvershoot = Value
            SaveScaleSetting("DimExtensionOvershoot", Value)
        End Set
    End Property

    Public Property DimExtensionOffset() As Double
        Get
            Return pDimExtensionOffset
        End Get
        Set(ByVal Value As Double)
            pDimExtensionOffset = Value
            SaveScaleSetting("DimExtensionOffset", Value)
        End Set
    End Property

    ''' <summary>
    ''' Its default of 0.25 is the smallest among the dimension settings and half of each of the two
    ''' extension defaults.
    ''' </summary>
    Public Property DimTextOffset() As Double
        Get
            Return pDimTextOffset
        End Get
        Set(ByVal Value As Double)
            pDimTextOffset = Value
            SaveScaleSetting("DimTextOffset", Value)
        End Set
    End Property

    Public Property DimArrowSize() As Double
        Get
            Return pDimArrowSize
        End Get
        Set(ByVal Value As Double)
            pDimArrowSize = Value
            SaveScaleSetting("DimArrowSize", Value)
        End Set
    End Property

    Public Property DimTextSize() As Double
        Get
            Return pDimTextSize
        End Get
        Set(ByVal Value As Double)
            pDimTextSize = Value
            SaveScaleSetting("DimTextSize", Value)
        End Set
    End Property

    ''' <summary>
    ''' Reloads every setting by key. The second argument to LoadScaleSetting is the default for
    ''' that key.
    ''' </summary>
    Public Sub SetScaleSettings()

        ' Writes the private fields directly, not the properties. Going through the properties
        ' would call SaveScaleSetting for each value that was just loaded.
        pDefaultLayerThickness = LoadScaleSetting("DefaultLayerThickness", 0.1)
        ' Each key is loaded on its own. If LoadScaleSetting throws, fields assigned earlier in
        ' this method keep their new values and all later fields keep their previous ones.
        pSprinklerArcThickness = LoadScaleSetting("SprinklerArcThickness", 0.1)
        pZoneTextSize = LoadScaleSetting("ZoneTextSize", 2)
        pZoneSprinklerTextSize = LoadScaleSetting("ZoneSprinklerTextSize", 2)

        ' Because the defaults match, pipe and wire labels get equal values whenever
        ' LoadScaleSetting returns the default for both groups.
        pPipeLabelOffset = LoadScaleSetting("PipeLabelOffset", 1)
        pPipeLabelSize = LoadScaleSetting("PipeLabelSize", 1)
        pPipeLeaderThickness = LoadScaleSetting("PipeLeaderThickness", 0.05)

        pWireLabelOffset = LoadScaleSetting("WireLabelOffset", 1)
        pWireLabelSize = LoadScaleSetting("WireLabelSize", 1)
        pWireLeaderThickness = LoadScaleSetting("WireLeaderThickness", 0.05)

        pValveNotationSize = LoadScaleSetting("ValveNotationSize", 6)

        pMainlineLineThickness = LoadScaleSetting("MainlineLineThickness", 0.5)
        pMainlineLineScale = LoadScaleSetting("MainlineLineScale", 1)
        pLateralLineThickness = LoadScaleSetting("LateralLineThickness", 0.2)

        pPipeHopRadius = LoadScaleSetting("PipeHopRadius", 1)

        pSleevingWidth = LoadScaleSetting("SleevingWidth", 1)
        pSleevingFillHatchScale = LoadScaleSetting("SleevingFillHatchScale", 1)
        pSleevingFillRenderScale = LoadScaleSetting("SleevingFillRenderScale", 1)

        ' The loop bound comes from the array length, so resizing pSymbolScaleIrrigation changes
        ' which keys are read. Today that is SymbolScaleIrrigation0 through
        ' SymbolScaleIrrigation11.
        For i As Integer = 0 To pSymbolScaleIrrigation.Length - 1
            ' For i = 3 the key is SymbolScaleIrrigation3, the same key the Default setter writes
            ' for settings(3) = value, so a saved element reloads into the same slot.
            pSymbolScaleIrrigation(i) = LoadScaleSetting("SymbolScaleIrrigation" & i, 1)
        Next

        ' Reads SymbolScaleLighting0 and SymbolScaleLighting1, following the array length.
        For i As Integer = 0 To pSymbolScaleLighting.Length - 1
            pSymbolScaleLighting(i) = LoadScaleSetting("SymbolScaleLighting" & i, 1)
        Next

        ' Reads SymbolScaleDrainage0 and SymbolScaleDrainage1, following the array length.
        For i As Integer = 0 To pSymbolScaleDrainage.Length - 1
            pSymbolScaleDrainage(i) = LoadScaleSetting("SymbolScaleDrainage" & i, 1)
        Next

        ' Text and legend sizes load here with defaults of 1 or 2. As in every other line of this
        ' method, each key is the property name without the p prefix.
        pLeaderArrowSize = LoadScaleSetting("LeaderArrowSize", 1)
        pLeaderTextSize = LoadScaleSetting("LeaderTextSize", 1)
        pTextSize = LoadScaleSetting("TextSize", 1)
        pLegendTextSize = LoadScaleSetting("LegendTextSize", 2)
        pLegendLandscapeSymbolRadius = LoadScaleSetting("LegendLandscapeSymbolRadius", 2)
        pTableTextSize = LoadScaleSetting("TableTextSize", 2)
        pASLTextSize = LoadScaleSetting("ASLTextSize", 1)

        pDrainagePipeLineThickness = LoadScaleSetting("DrainagePipeLineThickness", 0.5)
        pDrainagePipeLineScale = LoadScaleSetting("DrainagePipeLineScale", 1)

        ' These defaults match the field initializers. Change both places together so values are
        ' the same before and after loading.
        pDimExtensionOvershoot = LoadScaleSetting("DimExtensionOvershoot", 0.5)
        pDimExtensionOffset = LoadScaleSetting("DimExtensionOffset", 0.5)
        pDimTextOffset = LoadScaleSetting("DimTextOffset", 0.25)
        pDimArrowSize = LoadScaleSetting("DimArrowSize", 1)
        pDimTextSize = LoadScaleSetting("DimTextSize", 1)

    End Sub

    ''' <summary>
    ''' Private, so within this class only SetScaleSettings calls it, and each result goes straight
    ''' into a field with no range check.
    ''' </summary>
    Private Function LoadScaleSetting(ByVal key As String, ByVal defaultSetting As Double) As Double

    End Function

    ''' <summary>
    ''' Called by every setter exactly once per assignment, after the field is written, and by no
    ''' other member shown.
    ''' </summary>
    Private Sub SaveScaleSetting(ByVal key As String, ByVal value As Double)

    End Sub

End Class
