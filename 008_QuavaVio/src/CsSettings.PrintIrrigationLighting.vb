Imports System.Windows.Media

Partial Public Class CsSettings

   ''' <summary>
   ''' Every setter in this class follows one pattern. It first writes the backing field. Then, only
   ''' when cancelChangedPropertiesEvent is False, it adds the setting's key to changedProperties.
   ''' The old value is never compared, so assigning the same value again still marks the setting as
   ''' changed and adds its key again. No setter validates, so Nothing, empty strings, negative
   ''' numbers and NaN are stored and recorded as given.
   ''' </summary>
   <ComponentModel.Category("General")>
   Public Property PrintHatchResolution As CsPrintHatchResolution
      Get
         ' Every getter in this file only returns its stored value, so reading a setting never
         ' adds to changedProperties. A value written while cancelChangedPropertiesEvent was True
         ' is returned here just like one that was recorded.
         Return _PrintHatchResolution
      End Get
      Set(ByVal value As CsPrintHatchResolution)
         ' The field is written before the flag is tested. While cancelChangedPropertiesEvent is
         ' True, the value still changes but is not marked as modified.
         _PrintHatchResolution = value
         ' The key is a string literal and is not derived from the property name. Renaming the
         ' property leaves the key as it is, so change both together.
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("PrintHatchResolution")
      End Set
   End Property

   ''' <summary>
   ''' The Category attribute only tells tools that read CategoryAttribute, such as a PropertyGrid,
   ''' which group to list the property under. It plays no part in storing or recording the value.
   ''' </summary>
   <ComponentModel.Category("General")>
   Public Property PrintPreProcessing As Boolean
      Get
         Return _PrintPreProcessing
      End Get
      Set(ByVal value As Boolean)
         _PrintPreProcessing = value
         ' False is recorded exactly like True. The key is added for either value, so switching
         ' the option off is marked as a change in the same way as switching it on.
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("PrintPreProcessing")
      End Set
   End Property

   ''' <summary>
   ''' Because nothing is compared before the keys are added, assigning a colour that differs from
   ''' the old one only in alpha still records the R, G and B keys.
   ''' </summary>
   <ComponentModel.Category("General")>
   Public Property GridMajorLineColor As Color
      Get
         ' Color here is System.Windows.Media.Color, a structure, so the getter returns a copy.
         ' Setting a channel on that copy neither stores nor records anything. Assign a whole
         ' Color to the property to change it.
         Return _GridMajorLineColor
      End Get
      Set(ByVal value As Color)
         ' The whole structure, alpha included, is copied into the field. The getter therefore
         ' returns the alpha that was assigned, even though no key names it.
         _GridMajorLineColor = value
         ' A colour is always recorded as three keys, one per channel, added together. No key is
         ' added for the alpha channel.
         If cancelChangedPropertiesEvent = False Then
            ' Each key is the property name, a hyphen and one channel letter. One assignment adds
            ' three entries, so assigning a colour twice while recording is on leaves six entries,
            ' two per channel.
            changedProperties.Add("GridMajorLineColor-R")
            changedProperties.Add("GridMajorLineColor-G")
            changedProperties.Add("GridMajorLineColor-B")
         End If
      End Set
   End Property

   <ComponentModel.Category("General")>
   Public Property GridMinorLineColor As Color
      Get
         Return _GridMinorLineColor
      End Get
      Set(ByVal value As Color)
         _GridMinorLineColor = value
         ' This follows the same three-key rule as GridMajorLineColor, under its own prefix, so
         ' the two grid colours are tracked independently.
         If cancelChangedPropertiesEvent = False Then
            ' Only the prefix differs from the major-line keys. Code that looks these keys up by
            ' text has to treat "GridMinorLineColor-R" and "GridMajorLineColor-R" as separate
            ' settings.
            changedProperties.Add("GridMinorLineColor-R")
            changedProperties.Add("GridMinorLineColor-G")
            changedProperties.Add("GridMinorLineColor-B")
         End If
      End Set
   End Property

   <ComponentModel.Category("General")>
   Public Property PrintGridLines As Boolean
      Get
         ' Reading this flag has no effect on the two grid-distance settings. Those settings keep
         ' their own stored values whether the flag is True or False.
         Return _PrintGridLines
      End Get
      Set(ByVal value As Boolean)
         _PrintGridLines = value
         ' Setting this to False neither clears nor records PrintGridLinesMinumumDistance or its
         ' units. They are recorded only when they are assigned themselves.
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("PrintGridLines")
      End Set
   End Property

   <ComponentModel.Category("General")>
   Public Property PrintGridLinesMinumumDistance As Double
      Get
         ' The Double is returned exactly as stored. No unit conversion happens here, whatever
         ' PrintGridLinesMinumumDistanceUnits holds.
         Return _PrintGridLinesMinumumDistance
      End Get
      Set(ByVal value As Double)
         _PrintGridLinesMinumumDistance = value
         ' The key repeats the property name letter for letter, spelling included.
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("PrintGridLinesMinumumDistance")
      End Set
   End Property

   <ComponentModel.Category("General")>
   Public Property PrintGridLinesMinumumDistanceUnits As Integer
      Get
         Return _PrintGridLinesMinumumDistanceUnits
      End Get
      Set(ByVal value As Integer)
         _PrintGridLinesMinumumDistanceUnits = value
         ' Any Integer is stored. No check ties it to PrintGridLinesMinumumDistance, and the two
         ' are recorded under separate keys.
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("PrintGridLinesMinumumDistanceUnits")
      End Set
   End Property

   <ComponentModel.Category("General")>
   Public Property EmbedImages As Boolean
      Get
         Return _EmbedImages
      End Get
      Set(ByVal value As Boolean)
         _EmbedImages = value
         ' Only the "EmbedImages" key is added. No other setting is recorded alongside it.
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("EmbedImages")
      End Set
   End Property

   ''' <summary>
   ''' This is an Integer with no range check, so zero and negative timeouts are stored and recorded
   ''' like any other value.
   ''' </summary>
   <ComponentModel.Category("General")>
   Public Property SessionAutoTimeout As Integer
      Get
         Return _SessionAutoTimeout
      End Get
      Set(ByVal value As Integer)
         _SessionAutoTimeout = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("SessionAutoTimeout")
      End Set
   End Property

   ''' <summary>
   ''' This property has no Category attribute, so a PropertyGrid lists it under its default
   ''' category rather than "General". Storing and recording work exactly as they do for the
   ''' categorised settings.
   ''' </summary>
   Public Property AutoSaveDrawing As Integer
      Get
         Return _AutoSaveDrawing
      End Get
      Set(ByVal value As Integer)
         _AutoSaveDrawing = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("AutoSaveDrawing")
      End Set
   End Property

   ''' <summary>
   ''' DrawingBackupDays also has no Category attribute and is listed apart from the "General" group
   ''' in tools that read categories.
   ''' </summary>
   Public Property DrawingBackupDays As Integer
      Get
         Return _DrawingBackupDays
      End Get
      Set(ByVal value As Integer)
         _DrawingBackupDays = value
         ' Zero and negative day counts are accepted and recorded like any other value.
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("DrawingBackupDays")
      End Set
   End Property

   <ComponentModel.Category("General")>
   Public Property HideImageSizeWarning As Boolean
      Get
         Return _HideImageSizeWarning
      End Get
      Set(ByVal value As Boolean)
         _HideImageSizeWarning = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("HideImageSizeWarning")
      End Set
   End Property

   ''' <summary>
   ''' The key is added on every assignment. A caller that writes True each time it runs therefore
   ''' adds a fresh entry each time.
   ''' </summary>
   Public Property FixedDuplicateAccessories As Boolean
      Get
         Return _FixedDuplicateAccessories
      End Get
      Set(ByVal value As Boolean)
         _FixedDuplicateAccessories = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("FixedDuplicateAccessories")
      End Set
   End Property

   ''' <summary>
   ''' The four filter-type settings for sprinkler, valve, controller and backflow are plain
   ''' Integers with their own fields and keys. Setting one leaves the others unchanged and
   ''' unrecorded, and no value is checked against any list of filter kinds.
   ''' </summary>
   Public Property SprinklerFilterType As Integer
      Get
         Return _SprinklerFilterType
      End Get
      Set(ByVal value As Integer)
         _SprinklerFilterType = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("SprinklerFilterType")
      End Set
   End Property

   Public Property ValveFilterType As Integer
      Get
         Return _ValveFilterType
      End Get
      Set(ByVal value As Integer)
         _ValveFilterType = value
         ' Only "ValveFilterType" is added. The sprinkler, controller and backflow filter types
         ' are not touched.
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("ValveFilterType")
      End Set
   End Property

   Public Property ControllerFilterType As Integer
      Get
         Return _ControllerFilterType
      End Get
      Set(ByVal value As Integer)
         _ControllerFilterType = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("ControllerFilterType")
      End Set
   End Property

   Public Property BackflowFilterType As Integer
      Get
         Return _BackflowFilterType
      End Get
      Set(ByVal value As Integer)
         _BackflowFilterType = value
         ' As with the other three filter types, any Integer is kept, negatives included.
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("BackflowFilterType")
      End Set
   End Property

   ''' <summary>
   ''' Nothing and empty strings are stored and recorded unchanged.
   ''' </summary>
   Public Property NozzleFilter As String
      Get
         ' The getter can return Nothing if Nothing was assigned, so callers that call string
         ' members on the result need to allow for that.
         Return _NozzleFilter
      End Get
      Set(ByVal value As String)
         _NozzleFilter = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("NozzleFilter")
      End Set
   End Property

   ''' <summary>
   ''' This is one of the remembered-choice strings. Each is tracked under its own key, so setting a
   ''' manufacturer does not record or clear the matching item setting below it.
   ''' </summary>
   Public Property LastSprinklerManufacturer As String
      Get
         Return _LastSprinklerManufacturer
      End Get
      Set(ByVal value As String)
         _LastSprinklerManufacturer = value
         ' Only the manufacturer key is added. LastSprinkler and LastSprinklerType keep their
         ' stored values and are not recorded by this assignment.
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastSprinklerManufacturer")
      End Set
   End Property

   ''' <summary>
   ''' An enum setting is recorded under a single key. VB does not check that an enum value is a
   ''' defined member, so any underlying value passed in is stored.
   ''' </summary>
   Public Property LastSprinklerType As CsSprinklerType
      Get
         ' The value returned can be an undefined CsSprinklerType number if one was assigned. A
         ' Select Case over its members therefore needs a Case Else to catch it.
         Return _LastSprinklerType
      End Get
      Set(ByVal value As CsSprinklerType)
         _LastSprinklerType = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastSprinklerType")
      End Set
   End Property

   ''' <summary>
   ''' The key "LastSprinkler" is a prefix of "LastSprinklerManufacturer" and "LastSprinklerType".
   ''' Code that matched keys with StartsWith instead of equality would catch all three.
   ''' </summary>
   Public Property LastSprinkler As String
      Get
         Return _LastSprinkler
      End Get
      Set(ByVal value As String)
         _LastSprinkler = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastSprinkler")
      End Set
   End Property

   ''' <summary>
   ''' The valve choice is kept as two independent strings, manufacturer and item. Assigning one
   ''' records only its own key.
   ''' </summary>
   Public Property LastValveManufacturer As String
      Get
         Return _LastValveManufacturer
      End Get
      Set(ByVal value As String)
         _LastValveManufacturer = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastValveManufacturer")
      End Set
   End Property

   Public Property LastValve As String
      Get
         Return _LastValve
      End Get
      Set(ByVal value As String)
         _LastValve = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastValve")
      End Set
   End Property

   ''' <summary>
   ''' The backflow manufacturer and backflow item are tracked separately, like the valve pair
   ''' above.
   ''' </summary>
   Public Property LastBackflowManufacturer As String
      Get
         Return _LastBackflowManufacturer
      End Get
      Set(ByVal value As String)
         _LastBackflowManufacturer = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastBackflowManufacturer")
      End Set
   End Property

   Public Property LastBackflow As String
      Get
         Return _LastBackflow
      End Get
      Set(ByVal value As String)
         _LastBackflow = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastBackflow")
      End Set
   End Property

   ''' <summary>
   ''' LastFilterManufacturer and LastFilter are free strings. They are unrelated in storage to the
   ''' Integer filter-type settings earlier in the class.
   ''' </summary>
   Public Property LastFilterManufacturer As String
      Get
         Return _LastFilterManufacturer
      End Get
      Set(ByVal value As String)
         _LastFilterManufacturer = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastFilterManufacturer")
      End Set
   End Property

   Public Property LastFilter As String
      Get
         Return _LastFilter
      End Get
      Set(ByVal value As String)
         _LastFilter = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastFilter")
      End Set
   End Property

   ''' <summary>
   ''' The pipe choice is split over three settings: category, pipe and pipe type. Assigning
   ''' LastPipe does not update or record the category or the type.
   ''' </summary>
   Public Property LastPipeCategory As String
      Get
         Return _LastPipeCategory
      End Get
      Set(ByVal value As String)
         _LastPipeCategory = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastPipeCategory")
      End Set
   End Property

   Public Property LastPipe As String
      Get
         Return _LastPipe
      End Get
      Set(ByVal value As String)
         _LastPipe = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastPipe")
      End Set
   End Property

   ''' <summary>
   ''' CsPipeType is stored without any check that the value is a defined member, and it is recorded
   ''' under one key.
   ''' </summary>
   Public Property LastPipeType As CsPipeType
      Get
         Return _LastPipeType
      End Get
      Set(ByVal value As CsPipeType)
         _LastPipeType = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastPipeType")
      End Set
   End Property

   ''' <summary>
   ''' Tubing follows the same three-part layout as pipe: manufacturer, item and type. Each part has
   ''' its own field and key.
   ''' </summary>
   Public Property LastTubingManufacturer As String
      Get
         Return _LastTubingManufacturer
      End Get
      Set(ByVal value As String)
         _LastTubingManufacturer = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastTubingManufacturer")
      End Set
   End Property

   Public Property LastTubing As String
      Get
         Return _LastTubing
      End Get
      Set(ByVal value As String)
         _LastTubing = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastTubing")
      End Set
   End Property

   Public Property LastTubingType As CsDripTubingType
      Get
         Return _LastTubingType
      End Get
      Set(ByVal value As CsDripTubingType)
         _LastTubingType = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastTubingType")
      End Set
   End Property

   ''' <summary>
   ''' The wire choice is a single string with no manufacturer counterpart among these setters.
   ''' Nothing and empty strings are stored as given.
   ''' </summary>
   Public Property LastWire As String
      Get
         Return _LastWire
      End Get
      Set(ByVal value As String)
         _LastWire = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastWire")
      End Set
   End Property

   <ComponentModel.Category("Irrigation")>
   Public Property SprinklerArcColor As Color
      Get
         ' This getter returns a copy of the colour structure, so changing R, G or B on the result
         ' leaves the stored arc colour and changedProperties untouched.
         Return _SprinklerArcColor
      End Get
      Set(ByVal value As Color)
         _SprinklerArcColor = value
         ' This follows the same per-channel rule as the grid colours. SprinklerArcLineStyle is a
         ' separate setting and is not recorded by this setter.
         If cancelChangedPropertiesEvent = False Then
            changedProperties.Add("SprinklerArcColor-R")
            changedProperties.Add("SprinklerArcColor-G")
            changedProperties.Add("SprinklerArcColor-B")
         End If
      End Set
   End Property

   <ComponentModel.Category("Irrigation")>
   Public Property SprinklerArcLineStyle As CsLineStyle
      Get
         Return _SprinklerArcLineStyle
      End Get
      Set(ByVal value As CsLineStyle)
         _SprinklerArcLineStyle = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("SprinklerArcLineStyle")
      End Set
   End Property

   ''' <summary>
   ''' The fill colour's alpha is stored but, as with the other three-key colours, not recorded.
   ''' TubingFillAlpha is a separate Integer and is not linked to this colour.
   ''' </summary>
   <ComponentModel.Category("Irrigation")>
   Public Property SprinklerLayoutArcFillColor As Color
      Get
         Return _SprinklerLayoutArcFillColor
      End Get
      Set(ByVal value As Color)
         _SprinklerLayoutArcFillColor = value
         If cancelChangedPropertiesEvent = False Then
            changedProperties.Add("SprinklerLayoutArcFillColor-R")
            changedProperties.Add("SprinklerLayoutArcFillColor-G")
            changedProperties.Add("SprinklerLayoutArcFillColor-B")
         End If
      End Set
   End Property

   <ComponentModel.Category("Irrigation")>
   Public Property TubingFillAlpha As Integer
      Get
         ' The raw Integer is returned. Code that turns it into a byte alpha has to handle the
         ' range itself; for example, CByte(300) raises an OverflowException.
         Return _TubingFillAlpha
      End Get
      Set(ByVal value As Integer)
         ' There is no clamping, so any Integer, including negatives and values above 255, is
         ' stored and recorded.
         _TubingFillAlpha = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("TubingFillAlpha")
      End Set
   End Property

   <ComponentModel.Category("Irrigation")>
   Public Property TubingBoundaryColor As Color
      Get
         Return _TubingBoundaryColor
      End Get
      Set(ByVal value As Color)
         ' This setter adds three keys under the "TubingBoundaryColor" prefix. It does not record
         ' TubingFillAlpha, even though both relate to tubing drawing.
         _TubingBoundaryColor = value
         If cancelChangedPropertiesEvent = False Then
            changedProperties.Add("TubingBoundaryColor-R")
            changedProperties.Add("TubingBoundaryColor-G")
            changedProperties.Add("TubingBoundaryColor-B")
         End If
      End Set
   End Property

   ''' <summary>
   ''' The sprinkler-form layout settings from here on have no Category attribute. They are grouped
   ''' apart from the "Irrigation" settings in any tool that reads categories.
   ''' </summary>
   Public Property SprinklerFormSymbolCollapsed As Boolean
      Get
         Return _SprinklerFormSymbolCollapsed
      End Get
      Set(ByVal value As Boolean)
         _SprinklerFormSymbolCollapsed = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("SprinklerFormSymbolCollapsed")
      End Set
   End Property

   Public Property SprinklerFormPropertiesCollapsed As Boolean
      Get
         Return _SprinklerFormPropertiesCollapsed
      End Get
      Set(ByVal value As Boolean)
         _SprinklerFormPropertiesCollapsed = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("SprinklerFormPropertiesCollapsed")
      End Set
   End Property

   Public Property SprinklerFormCostCollapsed As Boolean
      Get
         Return _SprinklerFormCostCollapsed
      End Get
      Set(ByVal value As Boolean)
         _SprinklerFormCostCollapsed = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("SprinklerFormCostCollapsed")
      End Set
   End Property

   ''' <summary>
   ''' The width is an Integer with no minimum, so zero or a negative width is stored and recorded
   ''' without complaint.
   ''' </summary>
   Public Property SprinklerFormDescriptionColumnWidth As Integer
      Get
         Return _SprinklerFormDescriptionColumnWidth
      End Get
      Set(ByVal value As Integer)
         _SprinklerFormDescriptionColumnWidth = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("SprinklerFormDescriptionColumnWidth")
      End Set
   End Property

   ''' <summary>
   ''' ZoneTextColor and ZoneSprinklerTextColor use different prefixes. Assigning one colour adds
   ''' three keys for that colour only.
   ''' </summary>
   <ComponentModel.Category("Irrigation")>
   Public Property ZoneTextColor As Color
      Get
         Return _ZoneTextColor
      End Get
      Set(ByVal value As Color)
         _ZoneTextColor = value
         If cancelChangedPropertiesEvent = False Then
            changedProperties.Add("ZoneTextColor-R")
            changedProperties.Add("ZoneTextColor-G")
            changedProperties.Add("ZoneTextColor-B")
         End If
      End Set
   End Property

   <ComponentModel.Category("Irrigation")>
   Public Property ZoneSprinklerTextColor As Color
      Get
         Return _ZoneSprinklerTextColor
      End Get
      Set(ByVal value As Color)
         _ZoneSprinklerTextColor = value
         If cancelChangedPropertiesEvent = False Then
            changedProperties.Add("ZoneSprinklerTextColor-R")
            changedProperties.Add("ZoneSprinklerTextColor-G")
            changedProperties.Add("ZoneSprinklerTextColor-B")
         End If
      End Set
   End Property

   ''' <summary>
   ''' ZoneColorOpacity is independent of both zone text colours. Changing opacity records only
   ''' "ZoneColorOpacity" and no colour channel key.
   ''' </summary>
   <ComponentModel.Category("Irrigation")>
   Public Property ZoneColorOpacity As Integer
      Get
         Return _ZoneColorOpacity
      End Get
      Set(ByVal value As Integer)
         ' As with TubingFillAlpha, the value is stored as given with no range check.
         _ZoneColorOpacity = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("ZoneColorOpacity")
      End Set
   End Property

   ''' <summary>
   ''' The label colour and the leader colour below are stored and recorded separately. Setting the
   ''' label colour does not mark the leader colour as changed.
   ''' </summary>
   <ComponentModel.Category("Irrigation")>
   Public Property PipeLabelColor As Color
      Get
         Return _PipeLabelColor
      End Get
      Set(ByVal value As Color)
         _PipeLabelColor = value
         If cancelChangedPropertiesEvent = False Then
            changedProperties.Add("PipeLabelColor-R")
            changedProperties.Add("PipeLabelColor-G")
            changedProperties.Add("PipeLabelColor-B")
         End If
      End Set
   End Property

   <ComponentModel.Category("Irrigation")>
   Public Property PipeLeaderColor As Color
      Get
         Return _PipeLeaderColor
      End Get
      Set(ByVal value As Color)
         _PipeLeaderColor = value
         If cancelChangedPropertiesEvent = False Then
            changedProperties.Add("PipeLeaderColor-R")
            changedProperties.Add("PipeLeaderColor-G")
            changedProperties.Add("PipeLeaderColor-B")
         End If
      End Set
   End Property

   ''' <summary>
   ''' This is a free string with no length or content check. Nothing, an empty string or several
   ''' characters are all stored and recorded.
   ''' </summary>
   <ComponentModel.Category("Irrigation")>
   Public Property ValveNotationSymbol As String
      Get
         Return _ValveNotationSymbol
      End Get
      Set(ByVal value As String)
         _ValveNotationSymbol = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("ValveNotationSymbol")
      End Set
   End Property

   ''' <summary>
   ''' MainlineLineStyle shares the CsLineStyle type with SprinklerArcLineStyle but has its own
   ''' field and key. Changing one line style never records the other.
   ''' </summary>
   <ComponentModel.Category("Irrigation")>
   Public Property MainlineLineStyle As CsLineStyle
      Get
         Return _MainlineLineStyle
      End Get
      Set(ByVal value As CsLineStyle)
         _MainlineLineStyle = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("MainlineLineStyle")
      End Set
   End Property

   ''' <summary>
   ''' No scaling is applied between percent and fraction. Assigning 10 stores 10 and the getter
   ''' returns 10, not 0.1.
   ''' </summary>
   <ComponentModel.Category("Irrigation")>
   Public Property FittingLossPercent As Double
      Get
         Return _FittingLossPercent
      End Get
      Set(ByVal value As Double)
         ' Any Double is stored, including negative values, NaN and infinities.
         _FittingLossPercent = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("FittingLossPercent")
      End Set
   End Property

   <ComponentModel.Category("Irrigation")>
   Public Property PipeConnectionDistance As Integer
      Get
         ' With Option Strict Off, a Double assigned here is converted with banker's rounding. For
         ' example, 2.5 becomes 2, 3.5 becomes 4 and 2.4 becomes 2.
         Return _PipeConnectionDistance
      End Get
      Set(ByVal value As Integer)
         ' This is an Integer, unlike WireConnectionDistance, which is a Double. A fractional
         ' distance cannot be held here.
         _PipeConnectionDistance = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("PipeConnectionDistance")
      End Set
   End Property

   ''' <summary>
   ''' This is an Integer code with no check against any set of known units. Any value is kept and
   ''' recorded.
   ''' </summary>
   <ComponentModel.Category("Irrigation")>
   Public Property FlowDisplayUnits As Integer
      Get
         Return _FlowDisplayUnits
      End Get
      Set(ByVal value As Integer)
         _FlowDisplayUnits = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("FlowDisplayUnits")
      End Set
   End Property

   ''' <summary>
   ''' Only "ShowFlowLossOnSelect" is added. No hydraulics display setting is recorded with it.
   ''' </summary>
   <ComponentModel.Category("Irrigation")>
   Public Property ShowFlowLossOnSelect As Boolean
      Get
         Return _ShowFlowLossOnSelect
      End Get
      Set(ByVal value As Boolean)
         _ShowFlowLossOnSelect = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("ShowFlowLossOnSelect")
      End Set
   End Property

   ''' <summary>
   ''' This is separate from SprinklerFormSymbolCollapsed. Each has its own field and key, so
   ''' setting one never records the other.
   ''' </summary>
   Public Property SprinklerFormSymbolPanelCollapsed As Boolean
      Get
         Return _SprinklerFormSymbolPanelCollapsed
      End Get
      Set(ByVal value As Boolean)
         _SprinklerFormSymbolPanelCollapsed = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("SprinklerFormSymbolPanelCollapsed")
      End Set
   End Property

   ''' <summary>
   ''' This is separate from SprinklerFormPropertiesCollapsed, with its own field and key.
   ''' </summary>
   Public Property SprinklerFormPropertiesPanelCollapsed As Boolean
      Get
         Return _SprinklerFormPropertiesPanelCollapsed
      End Get
      Set(ByVal value As Boolean)
         _SprinklerFormPropertiesPanelCollapsed = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("SprinklerFormPropertiesPanelCollapsed")
      End Set
   End Property

   ''' <summary>
   ''' The nozzle-body and layout panel flags below are two more independent collapse states. Each
   ''' adds only its own key.
   ''' </summary>
   Public Property SprinklerFormNozzleBodyPanelCollapsed As Boolean
      Get
         Return _SprinklerFormNozzleBodyPanelCollapsed
      End Get
      Set(ByVal value As Boolean)
         _SprinklerFormNozzleBodyPanelCollapsed = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("SprinklerFormNozzleBodyPanelCollapsed")
      End Set
   End Property

   Public Property SprinklerFormLayoutPanelCollapsed As Boolean
      Get
         Return _SprinklerFormLayoutPanelCollapsed
      End Get
      Set(ByVal value As Boolean)
         _SprinklerFormLayoutPanelCollapsed = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("SprinklerFormLayoutPanelCollapsed")
      End Set
   End Property

   ''' <summary>
   ''' The offset is a Double with no range check. It is kept and can be recorded even while
   ''' UseMultipleSprinklerOffset is False.
   ''' </summary>
   <ComponentModel.Category("Irrigation")>
   Public Property MultipleSprinklerOffset As Double
      Get
         Return _MultipleSprinklerOffset
      End Get
      Set(ByVal value As Double)
         _MultipleSprinklerOffset = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("MultipleSprinklerOffset")
      End Set
   End Property

   <ComponentModel.Category("Irrigation")>
   Public Property UseMultipleSprinklerOffset As Boolean
      Get
         Return _UseMultipleSprinklerOffset
      End Get
      Set(ByVal value As Boolean)
         ' This flag and MultipleSprinklerOffset are recorded independently. Switching the flag
         ' does not mark the offset as changed.
         _UseMultipleSprinklerOffset = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("UseMultipleSprinklerOffset")
      End Set
   End Property

   <ComponentModel.Category("Irrigation")>
   Public Property HydraulicsTransparency As Integer
      Get
         Return _HydraulicsTransparency
      End Get
      Set(ByVal value As Integer)
         ' No range check is made, so any Integer is kept and recorded.
         _HydraulicsTransparency = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("HydraulicsTransparency")
      End Set
   End Property

   <ComponentModel.Category("Irrigation")>
   Public Property HydraulicsFlowArrowSize As Double
      Get
         ' The stored size is returned unchanged. A zero or negative value that was assigned comes
         ' back as it is.
         Return _HydraulicsFlowArrowSize
      End Get
      Set(ByVal value As Double)
         ' Zero and negative sizes are accepted as given.
         _HydraulicsFlowArrowSize = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("HydraulicsFlowArrowSize")
      End Set
   End Property

   ''' <summary>
   ''' ShowWireLabel and ShowLightingWireLabel have separate fields and keys. Setting one does not
   ''' affect the other.
   ''' </summary>
   <ComponentModel.Category("Irrigation")>
   Public Property ShowWireLabel As Boolean
      Get
         Return _ShowWireLabel
      End Get
      Set(ByVal value As Boolean)
         _ShowWireLabel = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("ShowWireLabel")
      End Set
   End Property

   ''' <summary>
   ''' The sleeving pipe category and pipe are two separate strings. Assigning the pipe does not
   ''' record or change the category.
   ''' </summary>
   Public Property SleevingPipeCategory As String
      Get
         Return _SleevingPipeCategory
      End Get
      Set(ByVal value As String)
         _SleevingPipeCategory = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("SleevingPipeCategory")
      End Set
   End Property

   Public Property SleevingPipe As String
      Get
         Return _SleevingPipe
      End Get
      Set(ByVal value As String)
         _SleevingPipe = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("SleevingPipe")
      End Set
   End Property

   ''' <summary>
   ''' The fill type is stored on its own. The solid, gradient and hatch fields below keep their
   ''' values whatever type is chosen, so switching type leaves them intact.
   ''' </summary>
   Public Property SleevingFillType As CsFillType
      Get
         Return _SleevingFillType
      End Get
      Set(ByVal value As CsFillType)
         _SleevingFillType = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("SleevingFillType")
      End Set
   End Property

   ''' <summary>
   ''' Unlike the three-key colours above, each sleeving colour also records alpha.
   ''' </summary>
   Public Property SleevingFillSolidColor As Color
      Get
         Return _SleevingFillSolidColor
      End Get
      Set(ByVal value As Color)
         _SleevingFillSolidColor = value
         ' Each sleeving colour adds its own four keys. Changing SleevingFillType does not record
         ' any of the colour keys.
         If cancelChangedPropertiesEvent = False Then
            ' The four keys are added in the order A, R, G, B. One assignment adds four entries,
            ' and two assignments add eight.
            changedProperties.Add("SleevingFillSolidColor-A")
            changedProperties.Add("SleevingFillSolidColor-R")
            changedProperties.Add("SleevingFillSolidColor-G")
            changedProperties.Add("SleevingFillSolidColor-B")
         End If
      End Set
   End Property

   Public Property SleevingFillGradiantColor1 As Color
      Get
         Return _SleevingFillGradiantColor1
      End Get
      Set(ByVal value As Color)
         _SleevingFillGradiantColor1 = value
         ' This is the first of the two gradient colours. Each is recorded under its own prefix,
         ' so setting one never marks the other as changed.
         If cancelChangedPropertiesEvent = False Then
            changedProperties.Add("SleevingFillGradiantColor1-A")
            changedProperties.Add("SleevingFillGradiantColor1-R")
            changedProperties.Add("SleevingFillGradiantColor1-G")
            changedProperties.Add("SleevingFillGradiantColor1-B")
         End If
      End Set
   End Property

   ''' <summary>
   ''' The second gradient colour uses the "SleevingFillGradiantColor2" prefix. Its four keys differ
   ''' from colour 1's only in the digit.
   ''' </summary>
   Public Property SleevingFillGradiantColor2 As Color
      Get
         Return _SleevingFillGradiantColor2
      End Get
      Set(ByVal value As Color)
         _SleevingFillGradiantColor2 = value
         If cancelChangedPropertiesEvent = False Then
            changedProperties.Add("SleevingFillGradiantColor2-A")
            changedProperties.Add("SleevingFillGradiantColor2-R")
            changedProperties.Add("SleevingFillGradiantColor2-G")
            changedProperties.Add("SleevingFillGradiantColor2-B")
         End If
      End Set
   End Property

   Public Property SleevingFillLinearGradiantAngle As Double
      Get
         Return _SleevingFillLinearGradiantAngle
      End Get
      Set(ByVal value As Double)
         _SleevingFillLinearGradiantAngle = value
         ' The angle is stored as given, with no normalisation. For example, 370 and 10 are kept
         ' as different values.
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("SleevingFillLinearGradiantAngle")
      End Set
   End Property

   Public Property SleevingFillRadialGradiantCenter As System.Windows.Point
      Get
         Return _SleevingFillRadialGradiantCenter
      End Get
      Set(ByVal value As System.Windows.Point)
         _SleevingFillRadialGradiantCenter = value
         ' Like the colours, the point is recorded under one key per coordinate.
         ' System.Windows.Point is a structure, so changing X or Y on the value returned by the
         ' getter does not update the setting.
         If cancelChangedPropertiesEvent = False Then
            ' The coordinate keys have no hyphen, unlike the colour keys. They read
            ' "SleevingFillRadialGradiantCenterX" and "SleevingFillRadialGradiantCenterY", so code
            ' splitting keys on a hyphen would not split these.
            changedProperties.Add("SleevingFillRadialGradiantCenterX")
            changedProperties.Add("SleevingFillRadialGradiantCenterY")
         End If
      End Set
   End Property

   ''' <summary>
   ''' The hatch name is a free string. Nothing here checks that it names any available hatch
   ''' pattern.
   ''' </summary>
   Public Property SleevingFillHatchName As String
      Get
         Return _SleevingFillHatchName
      End Get
      Set(ByVal value As String)
         _SleevingFillHatchName = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("SleevingFillHatchName")
      End Set
   End Property

   Public Property SleevingFillHatchAngle As Double
      Get
         Return _SleevingFillHatchAngle
      End Get
      Set(ByVal value As Double)
         _SleevingFillHatchAngle = value
         ' As with the gradient angle, any Double is stored without wrapping into a range.
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("SleevingFillHatchAngle")
      End Set
   End Property

   ''' <summary>
   ''' The hatch foreground colour and hatch background colour below each add their own four A, R,
   ''' G, B keys. Neither setter records the other colour.
   ''' </summary>
   Public Property SleevingFillHatchColor As Color
      Get
         Return _SleevingFillHatchColor
      End Get
      Set(ByVal value As Color)
         _SleevingFillHatchColor = value
         If cancelChangedPropertiesEvent = False Then
            changedProperties.Add("SleevingFillHatchColor-A")
            changedProperties.Add("SleevingFillHatchColor-R")
            changedProperties.Add("SleevingFillHatchColor-G")
            changedProperties.Add("SleevingFillHatchColor-B")
         End If
      End Set
   End Property

   Public Property SleevingFillHatchBackgroundColor As Color
      Get
         Return _SleevingFillHatchBackgroundColor
      End Get
      Set(ByVal value As Color)
         _SleevingFillHatchBackgroundColor = value
         If cancelChangedPropertiesEvent = False Then
            changedProperties.Add("SleevingFillHatchBackgroundColor-A")
            changedProperties.Add("SleevingFillHatchBackgroundColor-R")
            changedProperties.Add("SleevingFillHatchBackgroundColor-G")
            changedProperties.Add("SleevingFillHatchBackgroundColor-B")
         End If
      End Set
   End Property

   Public Property SleevingFillRenderType As CsFillRenderType
      Get
         Return _SleevingFillRenderType
      End Get
      Set(ByVal value As CsFillRenderType)
         _SleevingFillRenderType = value
         ' The render type and SleevingFillRenderAngle are tracked separately, so each must be
         ' assigned for both to be recorded.
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("SleevingFillRenderType")
      End Set
   End Property

   ''' <summary>
   ''' The render angle is a Double stored without wrapping or range check. For example, -90 and 270
   ''' are kept as different values.
   ''' </summary>
   Public Property SleevingFillRenderAngle As Double
      Get
         Return _SleevingFillRenderAngle
      End Get
      Set(ByVal value As Double)
         _SleevingFillRenderAngle = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("SleevingFillRenderAngle")
      End Set
   End Property

   ''' <summary>
   ''' This is a different setting from LastPipeCategory, with its own field and key. Assigning one
   ''' leaves the other unrecorded.
   ''' </summary>
   Public Property LastPipeSizingCategory As String
      Get
         Return _LastPipeSizingCategory
      End Get
      Set(ByVal value As String)
         _LastPipeSizingCategory = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastPipeSizingCategory")
      End Set
   End Property

   <ComponentModel.Category("Irrigation")>
   Public Property LateralVelocity As Double
      Get
         Return _LateralVelocity
      End Get
      Set(value As Double)
         ' Omitting ByVal here changes nothing, because ByVal is the VB default.
         _LateralVelocity = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("LateralVelocity")
      End Set
   End Property

   ''' <summary>
   ''' MainVelocity and LateralVelocity are independent Doubles. Neither is checked against the
   ''' other, and each is recorded only when it is assigned.
   ''' </summary>
   <ComponentModel.Category("Irrigation")>
   Public Property MainVelocity As Double
      Get
         Return _MainVelocity
      End Get
      Set(value As Double)
         _MainVelocity = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("MainVelocity")
      End Set
   End Property

   <ComponentModel.Category("Irrigation")>
   Public Property PressureVariance As Double
      Get
         Return _PressureVariance
      End Get
      Set(value As Double)
         ' Any Double is stored, including negative values and NaN.
         _PressureVariance = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("PressureVariance")
      End Set
   End Property

   ''' <summary>
   ''' The type here is CsPipeLabelLocationType, while LightingLabelLocationType uses
   ''' CsWireLabelLocationType. The two settings take values of different enums.
   ''' </summary>
   <ComponentModel.Category("Irrigation")>
   Public Property PipeLabelLocationType As CsPipeLabelLocationType
      Get
         Return _PipeLabelLocationType
      End Get
      Set(value As CsPipeLabelLocationType)
         _PipeLabelLocationType = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("PipeLabelLocationType")
      End Set
   End Property

   <ComponentModel.Category("Irrigation")>
   Public Property AutoColorPipe As Boolean
      Get
         Return _AutoColorPipe
      End Get
      Set(value As Boolean)
         _AutoColorPipe = value
         ' Setting this flag records only "AutoColorPipe". None of the AutoColor entries are
         ' marked as changed.
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("AutoColorPipe")
      End Set
   End Property

   ''' <summary>
   ''' This is the class's Default property, so indexing an instance directly, as in settings(3),
   ''' reads and writes AutoColor. The index becomes part of each key. For example, index 3 records
   ''' "AutoColor3-R", "AutoColor3-G" and "AutoColor3-B", and index 12 records "AutoColor12-R" and
   ''' so on.
   ''' </summary>
   Default Public Property AutoColor(ByVal index As Integer) As Color
      Get
         ' The index is passed to pAutoColor unchanged, with no offset, so settings(0) reads
         ' pAutoColor(0). Reading records nothing.
         Return pAutoColor(index)
      End Get
      Set(ByVal value As Color)
         ' The colour is stored before any key is added. If pAutoColor rejects the index and
         ' throws, no key is recorded for that call.
         pAutoColor(index) = value
         If cancelChangedPropertiesEvent = False Then
            ' The index is written in plain decimal with no padding, so 1 and 10 give
            ' "AutoColor1-R" and "AutoColor10-R". If pAutoColor accepted -1, the key would be
            ' "AutoColor-1-R", which contains two hyphens.
            changedProperties.Add("AutoColor" & index & "-R")
            changedProperties.Add("AutoColor" & index & "-G")
            changedProperties.Add("AutoColor" & index & "-B")
         End If
      End Set
   End Property

   ''' <summary>
   ''' This uses the same key scheme as AutoColor with a different prefix. For example, index 0
   ''' records "ZoneMapAutoColor0-R", "ZoneMapAutoColor0-G" and "ZoneMapAutoColor0-B". It is not the
   ''' Default property, so it must be called by name.
   ''' </summary>
   Public Property ZoneMapAutoColor(ByVal index As Integer) As Color
      Get
         ' As with AutoColor, the index goes straight to pZoneMapAutoColor, and the getter records
         ' nothing.
         Return pZoneMapAutoColor(index)
      End Get
      Set(ByVal value As Color)
         ' The store comes before the keys are added. If pZoneMapAutoColor throws for the index,
         ' changedProperties is left as it was.
         pZoneMapAutoColor(index) = value
         If cancelChangedPropertiesEvent = False Then
            ' The index is placed between the prefix and the channel. For example, index 5 adds
            ' "ZoneMapAutoColor5-R", "ZoneMapAutoColor5-G" and "ZoneMapAutoColor5-B".
            changedProperties.Add("ZoneMapAutoColor" & index & "-R")
            changedProperties.Add("ZoneMapAutoColor" & index & "-G")
            changedProperties.Add("ZoneMapAutoColor" & index & "-B")
         End If
      End Set
   End Property

   ''' <summary>
   ''' The plant choice is kept as a category string and a plant string. Assigning the plant does
   ''' not record or change the category.
   ''' </summary>
   Public Property LastPlantCategory As String
      Get
         Return _LastPlantCategory
      End Get
      Set(ByVal value As String)
         _LastPlantCategory = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastPlantCategory")
      End Set
   End Property

   Public Property LastPlant As String
      Get
         Return _LastPlant
      End Get
      Set(ByVal value As String)
         _LastPlant = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastPlant")
      End Set
   End Property

   ''' <summary>
   ''' PlantNameType and ReportPlantNameType below use different enum types and different keys. Only
   ''' PlantNameType carries the "Landscape" category.
   ''' </summary>
   <ComponentModel.Category("Landscape")>
   Public Property PlantNameType As CsPlantNameType
      Get
         Return _PlantNameType
      End Get
      Set(ByVal value As CsPlantNameType)
         _PlantNameType = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("PlantNameType")
      End Set
   End Property

   Public Property ReportPlantNameType As CsReportPlantNameType
      Get
         Return _ReportPlantNameType
      End Get
      Set(ByVal value As CsReportPlantNameType)
         _ReportPlantNameType = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("ReportPlantNameType")
      End Set
   End Property

   ''' <summary>
   ''' This enum value is stored without any check that it is a defined member of
   ''' CsQuantityLabelNameType.
   ''' </summary>
   <ComponentModel.Category("Landscape")>
   Public Property QuantityLabelNameType As CsQuantityLabelNameType
      Get
         Return _QuantityLabelNameType
      End Get
      Set(ByVal value As CsQuantityLabelNameType)
         _QuantityLabelNameType = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("QuantityLabelNameType")
      End Set
   End Property

   ''' <summary>
   ''' LastPlantPalette is a plain string with no Category attribute. Nothing and empty values are
   ''' stored and recorded.
   ''' </summary>
   Public Property LastPlantPalette As String
      Get
         Return _LastPlantPalette
      End Get
      Set(ByVal value As String)
         _LastPlantPalette = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastPlantPalette")
      End Set
   End Property

   ''' <summary>
   ''' This is an Integer code, so any value is stored and recorded with no check against a set of
   ''' valid codes.
   ''' </summary>
   <ComponentModel.Category("Landscape")>
   Public Property PlantSizeAddDeleteType As Integer
      Get
         Return _PlantSizeAddDeleteType
      End Get
      Set(ByVal value As Integer)
         _PlantSizeAddDeleteType = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("PlantSizeAddDeleteType")
      End Set
   End Property

   Public Property PlantFilterType As Integer
      Get
         Return _PlantFilterType
      End Get
      Set(ByVal value As Integer)
         _PlantFilterType = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("PlantFilterType")
      End Set
   End Property

   ''' <summary>
   ''' Fill material has the same category-and-item split as plants. Each string is recorded only
   ''' when it is assigned itself.
   ''' </summary>
   Public Property LastFillMaterialCategory As String
      Get
         Return _LastFillMaterialCategory
      End Get
      Set(ByVal value As String)
         _LastFillMaterialCategory = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastFillMaterialCategory")
      End Set
   End Property

   Public Property LastFillMaterial As String
      Get
         Return _LastFillMaterial
      End Get
      Set(ByVal value As String)
         _LastFillMaterial = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastFillMaterial")
      End Set
   End Property

   ''' <summary>
   ''' FixtureFilterType and LampFilterType are independent Integers, like the irrigation filter
   ''' types. Setting one does not touch the other.
   ''' </summary>
   Public Property FixtureFilterType As Integer
      Get
         Return _FixtureFilterType
      End Get
      Set(ByVal value As Integer)
         _FixtureFilterType = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("FixtureFilterType")
      End Set
   End Property

   Public Property LampFilterType As Integer
      Get
         Return _LampFilterType
      End Get
      Set(ByVal value As Integer)
         _LampFilterType = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("LampFilterType")
      End Set
   End Property

   ''' <summary>
   ''' The fixture choice is spread over four strings: manufacturer, category, base and fixture.
   ''' Each one adds only its own key.
   ''' </summary>
   Public Property LastFixtureManufacturer As String
      Get
         Return _LastFixtureManufacturer
      End Get
      Set(ByVal value As String)
         _LastFixtureManufacturer = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastFixtureManufacturer")
      End Set
   End Property

   Public Property LastFixtureCategory As String
      Get
         Return _LastFixtureCategory
      End Get
      Set(ByVal value As String)
         _LastFixtureCategory = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastFixtureCategory")
      End Set
   End Property

   Public Property LastFixtureBase As String
      Get
         Return _LastFixtureBase
      End Get
      Set(ByVal value As String)
         _LastFixtureBase = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastFixtureBase")
      End Set
   End Property

   Public Property LastFixture As String
      Get
         Return _LastFixture
      End Get
      Set(ByVal value As String)
         _LastFixture = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastFixture")
      End Set
   End Property

   Public Property LastLampManufacturer As String
      Get
         Return _LastLampManufacturer
      End Get
      Set(ByVal value As String)
         _LastLampManufacturer = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastLampManufacturer")
      End Set
   End Property

   ''' <summary>
   ''' LastTransformerManufacturer and LastTransformer are separate strings, and setting one does
   ''' not record the other.
   ''' </summary>
   Public Property LastTransformerManufacturer As String
      Get
         Return _LastTransformerManufacturer
      End Get
      Set(ByVal value As String)
         _LastTransformerManufacturer = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastTransformerManufacturer")
      End Set
   End Property

   Public Property LastTransformer As String
      Get
         Return _LastTransformer
      End Get
      Set(ByVal value As String)
         _LastTransformer = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("LastTransformer")
      End Set
   End Property

   ''' <summary>
   ''' The flag is recorded on its own. It does not mark LightingCalcMaximumAllowableVoltageDrop as
   ''' changed.
   ''' </summary>
   <ComponentModel.Category("Lighting")>
   Public Property LightingCalcSizeWire As Boolean
      Get
         Return _LightingCalcSizeWire
      End Get
      Set(ByVal value As Boolean)
         _LightingCalcSizeWire = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("LightingCalcSizeWire")
      End Set
   End Property

   <ComponentModel.Category("Lighting")>
   Public Property LightingCalcMaximumAllowableVoltageDrop As Double
      Get
         ' The stored Double is returned exactly as assigned, including NaN or a negative value if
         ' one was set.
         Return _LightingCalcMaximumAllowableVoltageDrop
      End Get
      Set(ByVal value As Double)
         ' Any Double is stored, including negative values and NaN.
         _LightingCalcMaximumAllowableVoltageDrop = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("LightingCalcMaximumAllowableVoltageDrop")
      End Set
   End Property

   ''' <summary>
   ''' Like the other enum settings, any CsWireLabelLocationType value is stored and recorded under
   ''' this single key.
   ''' </summary>
   <ComponentModel.Category("Lighting")>
   Public Property LightingLabelLocationType As CsWireLabelLocationType
      Get
         Return _LightingLabelLocationType
      End Get
      Set(ByVal value As CsWireLabelLocationType)
         _LightingLabelLocationType = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("LightingLabelLocationType")
      End Set
   End Property

   ''' <summary>
   ''' This carries the "Irrigation" category even though it sits among the lighting settings, so a
   ''' property grid groups it with the irrigation entries.
   ''' </summary>
   <ComponentModel.Category("Irrigation")>
   Public Property WireConnectionDistance As Double
      Get
         Return _WireConnectionDistance
      End Get
      Set(ByVal value As Double)
         ' This is a Double, unlike PipeConnectionDistance, so fractional distances are kept.
         _WireConnectionDistance = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("WireConnectionDistance")
      End Set
   End Property

   ''' <summary>
   ''' Marker visibility and LightingMarkerSize are recorded separately. Hiding the markers leaves
   ''' the stored size as it is.
   ''' </summary>
   <ComponentModel.Category("Lighting")>
   Public Property LightingMarkersVisible As Boolean
      Get
         Return _LightingMarkersVisible
      End Get
      Set(value As Boolean)
         _LightingMarkersVisible = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("LightingMarkersVisible")
      End Set
   End Property

   <ComponentModel.Category("Lighting")>
   Public Property LightingMarkerSize As Integer
      Get
         Return _LightingMarkerSize
      End Get
      Set(value As Integer)
         ' Any Integer is accepted, including zero and negatives.
         _LightingMarkerSize = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("LightingMarkerSize")
      End Set
   End Property

   ''' <summary>
   ''' This flag is independent of ShowWireLabel, and its key is "ShowLightingWireLabel".
   ''' </summary>
   <ComponentModel.Category("Lighting")>
   Public Property ShowLightingWireLabel As Boolean
      Get
         Return _ShowLightingWireLabel
      End Get
      Set(value As Boolean)
         _ShowLightingWireLabel = value
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("ShowLightingWireLabel")
      End Set
   End Property

   <ComponentModel.Category("Irrigation")>
   Public Property AutoColorWire As Boolean
      Get
         ' The getter returns only this flag. No colour is derived here from its value.
         Return _AutoColorWire
      End Get
      Set(value As Boolean)
         _AutoColorWire = value
         ' Changing this flag does not touch WireAutoColor, which has no setter in this class.
         If cancelChangedPropertiesEvent = False Then changedProperties.Add("AutoColorWire")
      End Set
   End Property


End Class
