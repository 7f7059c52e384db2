Imports System.Collections.ObjectModel
Imports ADODB

''' <summary>
''' Holds the editable report captions. Each property is one caption, stored in the LanguageSettings
''' table as a row whose Name equals the property name and whose Value holds the caption text.
''' </summary>
Public Class CsLanguageSettings

    ''' <summary>
    ''' Raw Value fields keyed by Name, filled once in Load. It is a Visual Basic Collection, so key
    ''' lookups ignore case.
    ''' </summary>
    Private preLoadedSettings As Collection = New Collection()

    ' Detect which properties changed after a load.
    Private changedProperties As Collection(Of String) = New Collection(Of String)

    ' Indicates that the ChangedProperties events should not be queued while
    ' the setting is being loaded from the storage backing.
    Private cancelChangedPropertiesEvent As Boolean

    ''' <summary>
    ''' Reads the whole LanguageSettings table into preLoadedSettings, then sets every caption from
    ''' it, falling back to the built-in default for any key without a row. Tracking is off while
    ''' captions are set, so right after Load nothing is queued for Save.
    ''' </summary>
    Public Sub Load()
        ' A recordset rather than a connection: it is opened below with sConn as its connection
        ' argument and holds the LanguageSettings rows only while they are copied into
        ' preLoadedSettings.
        Dim mainConnection As Recordset
        ' Load creates its own recordset and shares nothing with SaveSetting, which opens a
        ' separate one for each queued key.
        mainConnection = New ADODB.Recordset
        ' Every column and row is fetched, but only Name and Value are read. If Open throws, Load
        ' exits before the tracking flag is raised, so no caption is assigned and every property
        ' keeps what it held. The keyset cursor and optimistic lock match SaveSetting's options,
        ' although here the rows are only read.
        mainConnection.Open("SELECT * FROM LanguageSettings", sConn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)

        ' On an empty table the loop does not run and every caption below takes its default.
        While Not mainConnection.EOF
            ' Collection.Add takes the item first and the key second. Keys here compare without
            ' regard to case, so a Name on two rows, or two Names differing only by case, makes
            ' Add throw and ends Load before any caption is set. preLoadedSettings is never
            ' cleared, so Load assumes one call per instance; a second call re-adds existing keys
            ' and throws the same way.
            preLoadedSettings.Add(mainConnection.Fields("Value").Value, CStr(mainConnection.Fields("Name").Value))
            ' After the last row EOF turns true and the loop ends. For example, a table holding
            ' only rows named Total, Profit and Pipe adds three keys, and every other caption in
            ' the list below falls back to its default.
            mainConnection.MoveNext()
        End While

        ' The table is read completely before any caption is set, so LoadSetting works from memory
        ' only and opens no recordset.
        mainConnection.Close()

        ' Raised before the property assignments below so their setters queue nothing. Without it
        ' every caption, including untouched defaults, would be marked changed and Save would
        ' write all of them back as rows. If any LoadSetting call below throws, the reset further
        ' down is never reached and setters go on recording nothing.
        cancelChangedPropertiesEvent = True

        ' Each line sets one caption from its stored row or from the quoted default. The key
        ' string must be the same one the property's setter queues and the one Save passes, or
        ' edits to that caption are lost.
        Me.MaterialTakeoff = Me.LoadSetting("MaterialTakeoff", "Material Takeoff")
        ' With a row whose Name is EstimateProposal and whose Value is Quote, the caption becomes
        ' Quote. With no such row it becomes Estimate Proposal. Neither case queues anything,
        ' because the flag is already set.
        Me.EstimateProposal = Me.LoadSetting("EstimateProposal", "Estimate Proposal")
        ' The key and the default text differ. The stored row is named PlantCareTitle, so
        ' searching the table for the visible text Plant Care Report finds nothing.
        Me.PlantCareTitle = Me.LoadSetting("PlantCareTitle", "Plant Care Report")
        ' Here the key and the default are the same word. A row named Irrigation with Value
        ' Watering therefore shows Watering, and removing that row brings back Irrigation on the
        ' next Load.
        Me.Irrigation = Me.LoadSetting("Irrigation", "Irrigation")
        Me.Landscape = Me.LoadSetting("Landscape", "Landscape")
        Me.Lighting = Me.LoadSetting("Lighting", "Lighting")
        Me.Drainage = Me.LoadSetting("Drainage", "Drainage")
        ' General and GeneralNotes are separate keys. The Collection matches whole keys only, so a
        ' row named General never feeds GeneralNotes, and the reverse is also true.
        Me.General = Me.LoadSetting("General", "General")
        Me.Quantity = Me.LoadSetting("Quantity", "Quantity")
        Me.Description = Me.LoadSetting("Description", "Description")
        Me.PartNumber = Me.LoadSetting("PartNumber", "Part Number")
        Me.ListPrice = Me.LoadSetting("ListPrice", "List Price")
        ' The wording differs: the key DiscountRate yields the caption Discount when no row
        ' exists. An override row must therefore be named DiscountRate, not Discount.
        Me.DiscountRate = Me.LoadSetting("DiscountRate", "Discount")
        Me.LaborRate = Me.LoadSetting("LaborRate", "Labor Rate")
        ' The key WholesaleCost gives the shorter default Wholesale. A row named Wholesale would
        ' be stored under a key that nothing here reads.
        Me.WholesaleCost = Me.LoadSetting("WholesaleCost", "Wholesale")
        Me.Subtotal = Me.LoadSetting("Subtotal", "Subtotal")
        Me.Total = Me.LoadSetting("Total", "Total")
        Me.MaterialCost = Me.LoadSetting("MaterialCost", "Material Cost")
        Me.OverheadForMaterials = Me.LoadSetting("OverheadForMaterials", "Overhead For Materials")
        Me.DirectLabor = Me.LoadSetting("DirectLabor", "Direct Labor")
        Me.ContractLabor = Me.LoadSetting("ContractLabor", "Contract Labor")
        Me.OverheadForLabor = Me.LoadSetting("OverheadForLabor", "Overhead For Labor")
        ' The default contains a slash and the key does not. Values pass through CStr unchanged,
        ' so a stored Fees/Permits/Bonds is shown exactly as written.
        Me.FeesPermits = Me.LoadSetting("FeesPermits", "Fees/Permits")
        Me.SalesTax = Me.LoadSetting("SalesTax", "Sales Tax")
        ' Same default as Subtotal, but a separate key and row, so the two captions can be
        ' relabeled independently. Quantity and LegendQuantity, Description, LegendDescription and
        ' HydWaterSourceDescription, and Area, AreaHeader and DcArea share defaults in the same
        ' way.
        Me.FooterSubtotal = Me.LoadSetting("FooterSubtotal", "Subtotal")
        Me.Profit = Me.LoadSetting("Profit", "Profit")
        Me.GrandTotal = Me.LoadSetting("GrandTotal", "Grand Total")
        Me.LegendQuantity = Me.LoadSetting("LegendQuantity", "Quantity")
        Me.LegendDescription = Me.LoadSetting("LegendDescription", "Description")
        Me.LegendPartNumber = Me.LoadSetting("LegendPartNumber", "Part Number")
        Me.Symbol = Me.LoadSetting("Symbol", "Symbol")
        Me.Pressure = Me.LoadSetting("Pressure", "Pressure")
        Me.Flow = Me.LoadSetting("Flow", "Flow")
        Me.Radius = Me.LoadSetting("Radius", "Radius")
        Me.Sprinklers = Me.LoadSetting("Sprinklers", "Sprinklers")
        Me.SprayNozzleBodies = Me.LoadSetting("SprayNozzleBodies", "Spray Nozzle Bodies")
        ' The key WaterSource defaults to Meters/Pumps, while the separate key HydWaterSource
        ' further down defaults to Water Source. Overriding one row never changes the other.
        Me.WaterSource = Me.LoadSetting("WaterSource", "Meters/Pumps")
        ' The key says Devices and the default says Assemblies. Only the key BackflowDevices is
        ' looked up, so the default wording can change without touching stored rows.
        Me.BackflowDevices = Me.LoadSetting("BackflowDevices", "Backflow Assemblies")
        Me.ControlValves = Me.LoadSetting("ControlValves", "Control Valves")
        ' The default Y-Strainers / Filters keeps its inner spaces as written. The key Filters is
        ' the only name that replaces it.
        Me.Filters = Me.LoadSetting("Filters", "Y-Strainers / Filters")
        Me.IrrigationAccessories = Me.LoadSetting("IrrigationAccessories", "Irrigation Accessories")
        Me.Pipe = Me.LoadSetting("Pipe", "Pipe")
        Me.LateralLinePipe = Me.LoadSetting("LateralLinePipe", "Lateral Line Pipe")
        Me.MainlinePipe = Me.LoadSetting("MainlinePipe", "Mainline Pipe")
        Me.Fittings = Me.LoadSetting("Fittings", "Fittings")
        Me.Sleeving = Me.LoadSetting("Sleeving", "Sleeving")
        Me.DripTubing = Me.LoadSetting("DripTubing", "Drip Tubing")
        Me.Wire = Me.LoadSetting("Wire", "Wire")
        Me.Abbreviation = Me.LoadSetting("Abbreviation", "Abbreviation")
        Me.LandscapeAccessories = Me.LoadSetting("LandscapeAccessories", "Landscape Accessories")
        Me.FillMaterials = Me.LoadSetting("FillMaterials", "Fill Materials")
        Me.Fixtures = Me.LoadSetting("Fixtures", "Fixtures")
        Me.Lamps = Me.LoadSetting("Lamps", "Lamps")
        ' The key LightingMisc gives the bare default Misc. No other key here shares that default.
        Me.LightingMisc = Me.LoadSetting("LightingMisc", "Misc")
        Me.Transformers = Me.LoadSetting("Transformers", "Transformers")
        ' LightingAccessories is loaded after Transformers but saved after DrainageAccessories.
        ' Each key is read and written on its own, so this difference in order has no effect.
        Me.LightingAccessories = Me.LoadSetting("LightingAccessories", "Lighting Accessories")
        Me.DrainageEquipment = Me.LoadSetting("DrainageEquipment", "Drainage Equipment")
        Me.DrainageLinearDrains = Me.LoadSetting("DrainageLinearDrains", "Linear Drains")
        Me.DrainagePipe = Me.LoadSetting("DrainagePipe", "Drainage Pipe")
        Me.DrainageAccessories = Me.LoadSetting("DrainageAccessories", "Drainage Accessories")
        Me.CustomItems = Me.LoadSetting("CustomItems", "Custom Items")
        Me.TiedAssemblySupplies = Me.LoadSetting("TiedAssemblySupplies", "Tied Assembly Supplies")
        Me.CommonName = Me.LoadSetting("CommonName", "Common Name")
        Me.BotanicalName = Me.LoadSetting("BotanicalName", "Botanical Name")
        Me.ClimateZone = Me.LoadSetting("ClimateZone", "Climate Zone")
        Me.PlantType = Me.LoadSetting("PlantType", "Plant Type")
        Me.WaterRequirement = Me.LoadSetting("WaterRequirement", "Water Requirement")
        Me.Exposure = Me.LoadSetting("Exposure", "Exposure")
        Me.SoilPreference = Me.LoadSetting("SoilPreference", "Soil Preference")
        Me.MatureHeight = Me.LoadSetting("MatureHeight", "Mature Height")
        Me.MatureDiameter = Me.LoadSetting("MatureDiameter", "Mature Diameter")
        Me.GrowthRate = Me.LoadSetting("GrowthRate", "Growth Rate")
        Me.LifeSpan = Me.LoadSetting("LifeSpan", "Life Span")
        Me.FireResistance = Me.LoadSetting("FireResistance", "Fire Resistance")
        Me.FoliageColor = Me.LoadSetting("FoliageColor", "Foliage Color")
        Me.FallColor = Me.LoadSetting("FallColor", "Fall Color")
        Me.FlowerColor = Me.LoadSetting("FlowerColor", "Flower Color")
        Me.FlowerSize = Me.LoadSetting("FlowerSize", "Flower Size")
        Me.FlowerSeason = Me.LoadSetting("FlowerSeason", "Flower Season")
        Me.Fragrance = Me.LoadSetting("Fragrance", "Fragrance")
        ' GeneralNotes defaults to General Notes. Its row is named GeneralNotes, distinct from the
        ' General row, even though the General default is the first word of this one.
        Me.GeneralNotes = Me.LoadSetting("GeneralNotes", "General Notes")

        ' Keys in this group start with Hyd but their defaults do not. For example, HydRunSet
        ' shows Run Set until a row named HydRunSet exists.
        Me.HydRunSet = Me.LoadSetting("HydRunSet", "Run Set")
        Me.HydWaterSource = Me.LoadSetting("HydWaterSource", "Water Source")
        Me.HydWaterSourceDescription = Me.LoadSetting("HydWaterSourceDescription", "Description")
        Me.HydType = Me.LoadSetting("HydType", "Type")
        Me.HydMeter = Me.LoadSetting("HydMeter", "Meter")
        Me.HydPump = Me.LoadSetting("HydPump", "Pump")
        Me.HydPumpPressure = Me.LoadSetting("HydPumpPressure", "Pump Pressure")
        Me.HydStaticPressure = Me.LoadSetting("HydStaticPressure", "Static Pressure")
        Me.HydServiceLine = Me.LoadSetting("HydServiceLine", "Service Line")
        Me.HydMeterLoss = Me.LoadSetting("HydMeterLoss", "Meter Loss")
        Me.HydMainlineComponents = Me.LoadSetting("HydMainlineComponents", "Mainline Components")
        Me.HydBackflowLoss = Me.LoadSetting("HydBackflowLoss", "Backflow Loss")
        Me.HydMasterValveLoss = Me.LoadSetting("HydMasterValveLoss", "Master Valve Loss")
        Me.HydFilterLoss = Me.LoadSetting("HydFilterLoss", "Filter Loss")
        Me.HydZone = Me.LoadSetting("HydZone", "Zone")
        Me.HydMainlineLoss = Me.LoadSetting("HydMainlineLoss", "Mainline Loss")
        Me.HydValveLoss = Me.LoadSetting("HydValveLoss", "Valve Loss")
        Me.HydLateralLoss = Me.LoadSetting("HydLateralLoss", "Lateral Loss")
        Me.HydFittingsLoss = Me.LoadSetting("HydFittingsLoss", "Fittings Loss")
        ' The key names only Elevation, yet the default reads Elevation Loss. This matches the
        ' wording of the other loss captions around it rather than the key.
        Me.HydElevation = Me.LoadSetting("HydElevation", "Elevation Loss")
        Me.HydSprinklerRequirement = Me.LoadSetting("HydSprinklerRequirement", "Sprinkler Requirement")
        Me.HydTotalDesignPressure = Me.LoadSetting("HydTotalDesignPressure", "Total Design Pressure")
        Me.HydResidualPressure = Me.LoadSetting("HydResidualPressure", "Residual Pressure")

        ' SprinklerZoneData and DripZoneData are independent keys, each with its own default and
        ' its own row.
        Me.SprinklerZoneData = Me.LoadSetting("SprinklerZoneData", "Sprinkler Zone Data")
        Me.DripZoneData = Me.LoadSetting("DripZoneData", "Drip Zone Data")
        ' The default Zone # includes the # sign. A stored value is converted with CStr only, so
        ' any text saved here is shown as is.
        Me.ZoneNumber = Me.LoadSetting("ZoneNumber", "Zone #")
        Me.TotalArea = Me.LoadSetting("TotalArea", "Total Area")
        Me.TotalFlow = Me.LoadSetting("TotalFlow", "Total Flow")
        Me.PrecipRate = Me.LoadSetting("PrecipRate", "Precip Rate")
        Me.AreaHeader = Me.LoadSetting("AreaHeader", "Area")
        ' FillMaterial and FillMaterials (loaded earlier) differ by one letter. Because the
        ' Collection matches whole keys, a row named FillMaterials never supplies this caption.
        Me.FillMaterial = Me.LoadSetting("FillMaterial", "Fill Material")
        Me.Area = Me.LoadSetting("Area", "Area")
        Me.Units = Me.LoadSetting("Units", "Units")

        ' Keys in this group carry the Vdc prefix while their defaults do not. For example,
        ' VdcTransformerWattage defaults to Transformer Wattage.
        Me.VdcTransformerWattage = Me.LoadSetting("VdcTransformerWattage", "Transformer Wattage")
        Me.VdcSystemTotalWattage = Me.LoadSetting("VdcSystemTotalWattage", "System Total Wattage")
        Me.VdcZoneTotalWattage = Me.LoadSetting("VdcZoneTotalWattage", "Zone Total Wattage")
        Me.VdcHighestVoltageDrop = Me.LoadSetting("VdcHighestVoltageDrop", "Highest Voltage Drop")
        Me.VdcLowestVoltageDrop = Me.LoadSetting("VdcLowestVoltageDrop", "Lowest Voltage Drop")
        Me.VdcVoltageVariance = Me.LoadSetting("VdcVoltageVariance", "Voltage Variance")

        ' The key DcDrainageHeader yields Runoff Calculations. Like every Dc key, it is read from
        ' its own row and never from the Drainage row.
        Me.DcDrainageHeader = Me.LoadSetting("DcDrainageHeader", "Runoff Calculations")
        ' DcDescription defaults to Area Description, so it is not one of the keys sharing the
        ' plain Description default.
        Me.DcDescription = Me.LoadSetting("DcDescription", "Area Description")
        Me.DcArea = Me.LoadSetting("DcArea", "Area")
        Me.DcCoefficientOfRunoff = Me.LoadSetting("DcCoefficientOfRunoff", "Coefficient of Runoff")
        ' The key says RainfallIntensity and the default says only Rainfall. An override row must
        ' use the full key name.
        Me.DcRainfallIntensity = Me.LoadSetting("DcRainfallIntensity", "Rainfall")
        Me.DcRunoff = Me.LoadSetting("DcRunoff", "Estimated Runoff")
        ' The default Minimum Pipe Inside Diameter is longer than the key suggests. Only the key
        ' is used for lookup, so the caption's wording is free.
        Me.DcMinimumPipeSize = Me.LoadSetting("DcMinimumPipeSize", "Minimum Pipe Inside Diameter")
        ' This is the last caption assigned. Only when every LoadSetting call above has returned
        ' does control reach the flag reset and the queue clear below.
        Me.DcGrateSurfaceArea = Me.LoadSetting("DcGrateSurfaceArea", "Grate Open Surface Area")

        ' Tracking resumes only here; any assignment after this line is queued.
        cancelChangedPropertiesEvent = False

        ' Clearing here also discards names queued by edits made before Load, so those edits are
        ' not saved. From this point the queue holds only assignments made after loading.
        Me.changedProperties.Clear()
    End Sub

    ''' <summary>
    ''' Returns the stored value for key, or defaultValue when the table has no row with that Name.
    ''' Stored values are kept as raw field values and converted with CStr here, not when read.
    ''' </summary>
    Private Function LoadSetting(ByVal key As String, ByVal defaultValue As Object) As String
        ' Only the presence of the key is tested, so a row whose Value is an empty string gives an
        ' empty caption rather than the default.
        If preLoadedSettings.Contains(key) Then
            ' Item returns the raw field value, and CStr turns it into text; a numeric Value of 5,
            ' for example, becomes "5". A Null Value reaches CStr as DBNull, which makes CStr
            ' throw, and that exception ends Load with tracking still off.
            Return CStr(preLoadedSettings.Item(key))
        Else
            ' The default is returned but never written, because Load has tracking turned off. The
            ' table therefore only gains rows for captions that were edited and saved, and
            ' changing a default string in Load changes the caption wherever no row exists for
            ' that key.
            Return CStr(defaultValue)
        End If
    End Function

    ''' <summary>
    ''' Lists every caption key, but SaveSetting touches the database only for keys queued since the
    ''' last Load, so a Save with no edits opens no recordset. The order of the calls does not
    ''' change the stored result, since each key is its own row.
    ''' </summary>
    Public Sub Save()
        ' Each call reads the property through its getter, which queues nothing. If only Profit
        ' was edited since Load, only the Profit call gets past the queue check and reaches the
        ' database.
        Me.SaveSetting("MaterialTakeoff", Me.MaterialTakeoff)
        Me.SaveSetting("EstimateProposal", Me.EstimateProposal)
        Me.SaveSetting("PlantCareTitle", Me.PlantCareTitle)
        Me.SaveSetting("Irrigation", Me.Irrigation)
        Me.SaveSetting("Landscape", Me.Landscape)
        Me.SaveSetting("Lighting", Me.Lighting)
        Me.SaveSetting("Drainage", Me.Drainage)
        Me.SaveSetting("General", Me.General)
        Me.SaveSetting("Quantity", Me.Quantity)
        Me.SaveSetting("Description", Me.Description)
        Me.SaveSetting("PartNumber", Me.PartNumber)
        Me.SaveSetting("ListPrice", Me.ListPrice)
        Me.SaveSetting("DiscountRate", Me.DiscountRate)
        Me.SaveSetting("LaborRate", Me.LaborRate)
        Me.SaveSetting("WholesaleCost", Me.WholesaleCost)
        ' The Subtotal and FooterSubtotal writes use their own keys. Editing only Subtotal queues
        ' only Subtotal, so the FooterSubtotal call returns without a query.
        Me.SaveSetting("Subtotal", Me.Subtotal)
        Me.SaveSetting("Total", Me.Total)
        Me.SaveSetting("MaterialCost", Me.MaterialCost)
        Me.SaveSetting("OverheadForMaterials", Me.OverheadForMaterials)
        Me.SaveSetting("DirectLabor", Me.DirectLabor)
        Me.SaveSetting("ContractLabor", Me.ContractLabor)
        Me.SaveSetting("OverheadForLabor", Me.OverheadForLabor)
        Me.SaveSetting("FeesPermits", Me.FeesPermits)
        Me.SaveSetting("SalesTax", Me.SalesTax)
        ' Written under FooterSubtotal, so a row named Subtotal is neither read nor changed by
        ' this call.
        Me.SaveSetting("FooterSubtotal", Me.FooterSubtotal)
        Me.SaveSetting("Profit", Me.Profit)
        Me.SaveSetting("GrandTotal", Me.GrandTotal)
        Me.SaveSetting("LegendQuantity", Me.LegendQuantity)
        Me.SaveSetting("LegendDescription", Me.LegendDescription)
        Me.SaveSetting("LegendPartNumber", Me.LegendPartNumber)
        Me.SaveSetting("Symbol", Me.Symbol)
        Me.SaveSetting("Pressure", Me.Pressure)
        Me.SaveSetting("Flow", Me.Flow)
        Me.SaveSetting("Radius", Me.Radius)
        Me.SaveSetting("Sprinklers", Me.Sprinklers)
        Me.SaveSetting("SprayNozzleBodies", Me.SprayNozzleBodies)
        Me.SaveSetting("WaterSource", Me.WaterSource)
        Me.SaveSetting("BackflowDevices", Me.BackflowDevices)
        Me.SaveSetting("ControlValves", Me.ControlValves)
        Me.SaveSetting("Filters", Me.Filters)
        Me.SaveSetting("IrrigationAccessories", Me.IrrigationAccessories)
        Me.SaveSetting("Pipe", Me.Pipe)
        Me.SaveSetting("LateralLinePipe", Me.LateralLinePipe)
        Me.SaveSetting("MainlinePipe", Me.MainlinePipe)
        Me.SaveSetting("Fittings", Me.Fittings)
        Me.SaveSetting("Sleeving", Me.Sleeving)
        Me.SaveSetting("DripTubing", Me.DripTubing)
        Me.SaveSetting("Wire", Me.Wire)
        Me.SaveSetting("Abbreviation", Me.Abbreviation)
        Me.SaveSetting("LandscapeAccessories", Me.LandscapeAccessories)
        Me.SaveSetting("FillMaterials", Me.FillMaterials)
        Me.SaveSetting("Fixtures", Me.Fixtures)
        Me.SaveSetting("Lamps", Me.Lamps)
        Me.SaveSetting("LightingMisc", Me.LightingMisc)
        Me.SaveSetting("Transformers", Me.Transformers)
        Me.SaveSetting("DrainageEquipment", Me.DrainageEquipment)
        Me.SaveSetting("DrainageLinearDrains", Me.DrainageLinearDrains)
        Me.SaveSetting("DrainagePipe", Me.DrainagePipe)
        Me.SaveSetting("DrainageAccessories", Me.DrainageAccessories)
        ' LightingAccessories is written here, after the drainage keys, instead of beside
        ' Transformers as in Load. Since each call is independent, the stored result is the same.
        Me.SaveSetting("LightingAccessories", Me.LightingAccessories)
        Me.SaveSetting("CustomItems", Me.CustomItems)
        Me.SaveSetting("TiedAssemblySupplies", Me.TiedAssemblySupplies)
        Me.SaveSetting("CommonName", Me.CommonName)
        Me.SaveSetting("BotanicalName", Me.BotanicalName)
        Me.SaveSetting("ClimateZone", Me.ClimateZone)
        Me.SaveSetting("PlantType", Me.PlantType)
        Me.SaveSetting("WaterRequirement", Me.WaterRequirement)
        Me.SaveSetting("Exposure", Me.Exposure)
        Me.SaveSetting("SoilPreference", Me.SoilPreference)
        Me.SaveSetting("MatureHeight", Me.MatureHeight)
        Me.SaveSetting("MatureDiameter", Me.MatureDiameter)
        Me.SaveSetting("GrowthRate", Me.GrowthRate)
        Me.SaveSetting("LifeSpan", Me.LifeSpan)
        Me.SaveSetting("FireResistance", Me.FireResistance)
        Me.SaveSetting("FoliageColor", Me.FoliageColor)
        Me.SaveSetting("FallColor", Me.FallColor)
        Me.SaveSetting("FlowerColor", Me.FlowerColor)
        Me.SaveSetting("FlowerSize", Me.FlowerSize)
        Me.SaveSetting("FlowerSeason", Me.FlowerSeason)
        Me.SaveSetting("Fragrance", Me.Fragrance)
        ' This is the last of the plant-care keys. The Hyd, zone, Vdc and Dc groups follow in the
        ' same order as in Load.
        Me.SaveSetting("GeneralNotes", Me.GeneralNotes)

        ' Each Hyd key passes through SaveSetting with its full prefixed name, so the row written
        ' is named HydRunSet, not RunSet.
        Me.SaveSetting("HydRunSet", Me.HydRunSet)
        Me.SaveSetting("HydWaterSource", Me.HydWaterSource)
        Me.SaveSetting("HydWaterSourceDescription", Me.HydWaterSourceDescription)
        Me.SaveSetting("HydType", Me.HydType)
        Me.SaveSetting("HydMeter", Me.HydMeter)
        Me.SaveSetting("HydPump", Me.HydPump)
        Me.SaveSetting("HydPumpPressure", Me.HydPumpPressure)
        Me.SaveSetting("HydStaticPressure", Me.HydStaticPressure)
        Me.SaveSetting("HydServiceLine", Me.HydServiceLine)
        Me.SaveSetting("HydMeterLoss", Me.HydMeterLoss)
        Me.SaveSetting("HydMainlineComponents", Me.HydMainlineComponents)
        Me.SaveSetting("HydBackflowLoss", Me.HydBackflowLoss)
        Me.SaveSetting("HydMasterValveLoss", Me.HydMasterValveLoss)
        Me.SaveSetting("HydFilterLoss", Me.HydFilterLoss)
        Me.SaveSetting("HydZone", Me.HydZone)
        Me.SaveSetting("HydMainlineLoss", Me.HydMainlineLoss)
        Me.SaveSetting("HydValveLoss", Me.HydValveLoss)
        Me.SaveSetting("HydLateralLoss", Me.HydLateralLoss)
        Me.SaveSetting("HydFittingsLoss", Me.HydFittingsLoss)
        Me.SaveSetting("HydElevation", Me.HydElevation)
        Me.SaveSetting("HydSprinklerRequirement", Me.HydSprinklerRequirement)
        Me.SaveSetting("HydTotalDesignPressure", Me.HydTotalDesignPressure)
        Me.SaveSetting("HydResidualPressure", Me.HydResidualPressure)

        ' The zone and area keys follow. AreaHeader, Area and DcArea are written as three separate
        ' rows even when they hold the same text.
        Me.SaveSetting("SprinklerZoneData", Me.SprinklerZoneData)
        Me.SaveSetting("DripZoneData", Me.DripZoneData)
        Me.SaveSetting("ZoneNumber", Me.ZoneNumber)
        Me.SaveSetting("TotalArea", Me.TotalArea)
        Me.SaveSetting("TotalFlow", Me.TotalFlow)
        Me.SaveSetting("PrecipRate", Me.PrecipRate)
        Me.SaveSetting("AreaHeader", Me.AreaHeader)
        Me.SaveSetting("FillMaterial", Me.FillMaterial)
        Me.SaveSetting("Area", Me.Area)
        Me.SaveSetting("Units", Me.Units)

        ' The Vdc keys are queued only by their own setters, so editing Lighting, for example,
        ' never causes a write here.
        Me.SaveSetting("VdcTransformerWattage", Me.VdcTransformerWattage)
        Me.SaveSetting("VdcSystemTotalWattage", Me.VdcSystemTotalWattage)
        Me.SaveSetting("VdcZoneTotalWattage", Me.VdcZoneTotalWattage)
        Me.SaveSetting("VdcHighestVoltageDrop", Me.VdcHighestVoltageDrop)
        Me.SaveSetting("VdcLowestVoltageDrop", Me.VdcLowestVoltageDrop)
        Me.SaveSetting("VdcVoltageVariance", Me.VdcVoltageVariance)

        ' The Dc keys are written one by one. An error on one is shown and passed over, and the
        ' remaining Dc calls still run.
        Me.SaveSetting("DcDrainageHeader", Me.DcDrainageHeader)
        Me.SaveSetting("DcDescription", Me.DcDescription)
        Me.SaveSetting("DcArea", Me.DcArea)
        Me.SaveSetting("DcCoefficientOfRunoff", Me.DcCoefficientOfRunoff)
        Me.SaveSetting("DcRainfallIntensity", Me.DcRainfallIntensity)
        Me.SaveSetting("DcRunoff", Me.DcRunoff)
        Me.SaveSetting("DcMinimumPipeSize", Me.DcMinimumPipeSize)
        ' This is the final call. Save returns nothing, so apart from any message box a caller
        ' cannot tell from Save itself whether a write failed.
        Me.SaveSetting("DcGrateSurfaceArea", Me.DcGrateSurfaceArea)
    End Sub

    ''' <summary>
    ''' Writes one caption to its row in LanguageSettings, inserting the row if absent, and only
    ''' when key is queued in changedProperties.
    ''' </summary>
    Private Sub SaveSetting(ByVal key As String, ByVal value As Object)
        ' Contains on this list compares strings exactly, including case, unlike the key lookup in
        ' preLoadedSettings. A key not queued costs no database access.
        If changedProperties.Contains(key) Then
            ' A fresh recordset is created for every queued key. Five edited captions therefore
            ' cost five separate queries, each opened and closed inside this call.
            Dim mainConnection = New ADODB.Recordset
            ' Open sits outside the Try. If it throws, the exception leaves SaveSetting and Save,
            ' this key stays queued, and every key after it in Save is skipped for this call.
            ' Single quotes in the key are doubled to keep the SQL literal closed, e.g. Fees'X
            ' becomes 'Fees''X'.
            mainConnection.Open("SELECT * FROM LanguageSettings WHERE Name = '" & key.Replace("'", "''") & "'", sConn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
            ' The Try begins only after Open succeeds, so the Finally block's CancelUpdate and
            ' Close always act on a recordset that is actually open.
            Try
                ' An empty recordset, with EOF and BOF both true, means no row has this Name yet,
                ' so a new row is added with the Name set. Otherwise the first matching row is the
                ' one updated and its Name is left as it is.
                If mainConnection.EOF And mainConnection.BOF Then
                    ' AddNew puts the recordset into add mode (EditMode adEditAdd). If the Value
                    ' assignment or Update then fails, the Finally block sees that mode.
                    mainConnection.AddNew()
                    ' Name is filled only for a new row. The Value line that follows applies both
                    ' to this new row and to an existing row.
                    mainConnection.Fields("Name").Value = key
                End If

                ' Written even when it equals the default or the earlier stored value, because the
                ' queue records assignment, not difference.
                mainConnection.Fields("Value").Value = value
                ' Each caption is committed by its own Update, so when a later key fails during
                ' Save, the keys written before it stay stored.
                mainConnection.Update()
                ' Reached only after Update succeeds, so lastRegistrySetting holds the last key
                ' actually written.
                lastRegistrySetting = key
            Catch ex As Exception
                ' The error is shown and swallowed; Save carries on with the next key.
                MsgBox("Error Saving LanguageSettings (" & key & "):  " & ex.Message)
            Finally
                ' After a successful Update, EditMode is back to adEditNone and this line does
                ' nothing. It cancels only when the assignment or Update threw, discarding the
                ' pending new row or change before Close.
                If mainConnection.EditMode <> EditModeEnum.adEditNone Then mainConnection.CancelUpdate()
                ' Runs on both success and failure; the recordset is never reused after this.
                mainConnection.Close()
            End Try
            ' The key leaves the queue whether or not the write succeeded, so a caption whose
            ' Update failed is not retried by a later Save unless the property is set again.
            ' Remove drops only the first occurrence: if the name was queued twice, one entry
            ' stays and the next Save writes this key again.
            Me.changedProperties.Remove(key)
        End If
    End Sub

    ''' <summary>
    ''' Stays Nothing until Load or a caller assigns it. Load gives it Material Takeoff when the
    ''' table has no MaterialTakeoff row.
    ''' </summary>
    Private _MaterialTakeoff As String
    ''' <summary>
    ''' Every caption property below follows this pattern: a String backing field plus a setter that
    ''' queues the property's name for Save. Adding a caption needs this property, a LoadSetting
    ''' line in Load and a SaveSetting line in Save, all using the same key string.
    ''' </summary>
    Public Property MaterialTakeoff() As String
        Get
            ' Returns the field unchanged. Reading never queues a name, so Save's getter calls add
            ' nothing to the queue while Save runs.
            Return _MaterialTakeoff
        End Get
        Set
            ' The field is stored before the queue check, so during Load it still takes the loaded
            ' value even though nothing is queued.
            _MaterialTakeoff = value
            ' Queued on every assignment, even when the new value equals the old one, and without
            ' checking for an earlier entry, so the same name can appear more than once. This
            ' string must match the key passed to SaveSetting exactly, including case, or the edit
            ' is never written.
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("MaterialTakeoff")
        End Set
    End Property

    ''' <summary>
    ''' Holds EstimateProposal's caption. It stays Nothing until assigned, and Load sets either the
    ''' stored Value or Estimate Proposal.
    ''' </summary>
    Private _EstimateProposal As String
    Public Property EstimateProposal() As String
        Get
            Return _EstimateProposal
        End Get
        Set
            _EstimateProposal = value
            ' For example, setting Quote after Load queues EstimateProposal, and the next Save
            ' writes a row named EstimateProposal with Value Quote.
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("EstimateProposal")
        End Set
    End Property

    Private _PlantCareTitle As String
    Public Property PlantCareTitle() As String
        Get
            Return _PlantCareTitle
        End Get
        Set
            _PlantCareTitle = value
            ' Queues PlantCareTitle, the key name, not the caption text. Whatever value is
            ' assigned, Save looks up the row by this name.
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("PlantCareTitle")
        End Set
    End Property

    Private _Irrigation As String
    Public Property Irrigation() As String
        Get
            Return _Irrigation
        End Get
        Set
            _Irrigation = value
            ' Setting Irrigation to its current text still queues the name, so Save writes the row
            ' even though nothing visible changed.
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("Irrigation")
        End Set
    End Property

    Private _Landscape As String
    Public Property Landscape() As String
        Get
            Return _Landscape
        End Get
        Set
            _Landscape = value
            ' Queued under Landscape only, so LandscapeAccessories keeps its own row and is not
            ' written by this edit.
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("Landscape")
        End Set
    End Property

    Private _Lighting As String
    Public Property Lighting() As String
        Get
            Return _Lighting
        End Get
        Set
            _Lighting = value
            ' Queued under Lighting only. LightingMisc and LightingAccessories are separate names
            ' and are not affected.
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("Lighting")
        End Set
    End Property

    Private _Drainage As String
    Public Property Drainage() As String
        Get
            Return _Drainage
        End Get
        Set
            _Drainage = value
            ' An edit here queues Drainage alone. None of the Drainage-prefixed keys or Dc keys
            ' are written because of it.
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("Drainage")
        End Set
    End Property

    Private _General As String
    Public Property General() As String
        Get
            Return _General
        End Get
        Set
            _General = value
            ' For example, after Load an assignment of Misc queues General, and the next Save
            ' updates or inserts the General row with that text.
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("General")
        End Set
    End Property

    Private _Quantity As String
    Public Property Quantity() As String
        Get
            Return _Quantity
        End Get
        Set
            _Quantity = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("Quantity")
        End Set
    End Property

    Private _Description As String
    Public Property Description() As String
        Get
            Return _Description
        End Get
        Set
            _Description = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("Description")
        End Set
    End Property

    Private _PartNumber As String
    Public Property PartNumber() As String
        Get
            Return _PartNumber
        End Get
        Set
            _PartNumber = value
            ' Queued as PartNumber. LegendPartNumber also defaults to Part Number but is written
            ' only when its own setter runs.
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("PartNumber")
        End Set
    End Property

    Private _ListPrice As String
    Public Property ListPrice() As String
        Get
            Return _ListPrice
        End Get
        Set
            _ListPrice = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("ListPrice")
        End Set
    End Property

    ''' <summary>
    ''' Load sets Discount here when no DiscountRate row exists, so the caption and the key name
    ''' differ from the start.
    ''' </summary>
    Private _DiscountRate As String
    Public Property DiscountRate() As String
        Get
            Return _DiscountRate
        End Get
        Set
            _DiscountRate = value
            ' The string queued is DiscountRate, the key, not the Discount caption. It must stay
            ' equal to the key that Save passes.
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("DiscountRate")
        End Set
    End Property

    Private _LaborRate As String
    Public Property LaborRate() As String
        Get
            Return _LaborRate
        End Get
        Set
            _LaborRate = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("LaborRate")
        End Set
    End Property

    ''' <summary>
    ''' Load sets Wholesale here by default, even though the property and key are named
    ''' WholesaleCost.
    ''' </summary>
    Private _WholesaleCost As String
    Public Property WholesaleCost() As String
        Get
            Return _WholesaleCost
        End Get
        Set
            _WholesaleCost = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("WholesaleCost")
        End Set
    End Property

    Private _Subtotal As String
    Public Property Subtotal() As String
        Get
            Return _Subtotal
        End Get
        Set
            ' Assigning Subtotal does not touch FooterSubtotal's field, even when both hold the
            ' same text.
            _Subtotal = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("Subtotal")
        End Set
    End Property

    Private _Total As String
    Public Property Total() As String
        Get
            Return _Total
        End Get
        Set
            _Total = value
            ' Queued as Total. GrandTotal, TotalArea and TotalFlow are distinct keys, and the
            ' Collection lookup does not match key prefixes.
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("Total")
        End Set
    End Property

    Private _MaterialCost As String
    Public Property MaterialCost() As String
        Get
            Return _MaterialCost
        End Get
        Set
            _MaterialCost = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("MaterialCost")
        End Set
    End Property

    Private _OverheadForMaterials As String
    Public Property OverheadForMaterials() As String
        Get
            Return _OverheadForMaterials
        End Get
        Set
            _OverheadForMaterials = value
            ' The queued name must be spelled exactly OverheadForMaterials, matching Save, because
            ' the queue compares with case.
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("OverheadForMaterials")
        End Set
    End Property

    Private _DirectLabor As String
    Public Property DirectLabor() As String
        Get
            Return _DirectLabor
        End Get
        Set
            _DirectLabor = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("DirectLabor")
        End Set
    End Property

    Private _ContractLabor As String
    Public Property ContractLabor() As String
        Get
            Return _ContractLabor
        End Get
        Set
            _ContractLabor = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("ContractLabor")
        End Set
    End Property

    Private _OverheadForLabor As String
    Public Property OverheadForLabor() As String
        Get
            Return _OverheadForLabor
        End Get
        Set
            _OverheadForLabor = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("OverheadForLabor")
        End Set
    End Property

    ''' <summary>
    ''' Holds the caption whose default is Fees/Permits. The slash is part of the text only and
    ''' never part of the key.
    ''' </summary>
    Private _FeesPermits As String
    Public Property FeesPermits() As String
        Get
            Return _FeesPermits
        End Get
        Set
            _FeesPermits = value
            ' Example: after Load, an assignment of Permits queues FeesPermits, and the next Save
            ' stores a row named FeesPermits with Value Permits.
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("FeesPermits")
        End Set
    End Property

    Private _SalesTax As String
    Public Property SalesTax() As String
        Get
            Return _SalesTax
        End Get
        Set
            _SalesTax = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("SalesTax")
        End Set
    End Property

    ''' <summary>
    ''' Starts from the same default as Subtotal but holds its own copy, so changing one field
    ''' leaves the other as it was.
    ''' </summary>
    Private _FooterSubtotal As String
    Public Property FooterSubtotal() As String
        Get
            Return _FooterSubtotal
        End Get
        Set
            _FooterSubtotal = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("FooterSubtotal")
        End Set
    End Property

    Private _Profit As String
    Public Property Profit() As String
        Get
            Return _Profit
        End Get
        Set
            _Profit = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("Profit")
        End Set
    End Property

    Private _GrandTotal As String
    Public Property GrandTotal() As String
        Get
            Return _GrandTotal
        End Get
        Set
            _GrandTotal = value
            ' Queued as GrandTotal. Editing only Total never causes a GrandTotal write.
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("GrandTotal")
        End Set
    End Property

    Private _LegendQuantity As String
    Public Property LegendQuantity() As String
        Get
            Return _LegendQuantity
        End Get
        Set
            _LegendQuantity = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("LegendQuantity")
        End Set
    End Property

    Private _LegendDescription As String
    Public Property LegendDescription() As String
        Get
            Return _LegendDescription
        End Get
        Set
            _LegendDescription = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("LegendDescription")
        End Set
    End Property

    Private _LegendPartNumber As String
    Public Property LegendPartNumber() As String
        Get
            Return _LegendPartNumber
        End Get
        Set
            _LegendPartNumber = value
            ' LegendPartNumber has its own queue name, so edits here are stored separately from
            ' PartNumber.
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("LegendPartNumber")
        End Set
    End Property

    Private _Symbol As String
    Public Property Symbol() As String
        Get
            Return _Symbol
        End Get
        Set
            _Symbol = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("Symbol")
        End Set
    End Property

    Private _Pressure As String
    Public Property Pressure() As String
        Get
            Return _Pressure
        End Get
        Set
            _Pressure = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("Pressure")
        End Set
    End Property

    Private _Flow As String
    Public Property Flow() As String
        Get
            Return _Flow
        End Get
        Set
            _Flow = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("Flow")
        End Set
    End Property

    Private _Radius As String
    Public Property Radius() As String
        Get
            Return _Radius
        End Get
        Set
            _Radius = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("Radius")
        End Set
    End Property

    Private _Sprinklers As String
    Public Property Sprinklers() As String
        Get
            Return _Sprinklers
        End Get
        Set
            _Sprinklers = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("Sprinklers")
        End Set
    End Property

    Private _SprayNozzleBodies As String
    Public Property SprayNozzleBodies() As String
        Get
            Return _SprayNozzleBodies
        End Get
        Set
            _SprayNozzleBodies = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("SprayNozzleBodies")
        End Set
    End Property

    ''' <summary>
    ''' Holds the Meters/Pumps caption by default. HydWaterSource holds a different default under a
    ''' different key.
    ''' </summary>
    Private _WaterSource As String
    Public Property WaterSource() As String
        Get
            Return _WaterSource
        End Get
        Set
            _WaterSource = value
            ' Queued as WaterSource. The Hyd-prefixed HydWaterSource row is written only when
            ' HydWaterSource is assigned.
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("WaterSource")
        End Set
    End Property

    ''' <summary>
    ''' Holds the caption that defaults to Backflow Assemblies. HydBackflowLoss is a separate key
    ''' with its own default.
    ''' </summary>
    Private _BackflowDevices As String
    Public Property BackflowDevices() As String
        Get
            Return _BackflowDevices
        End Get
        Set
            _BackflowDevices = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("BackflowDevices")
        End Set
    End Property

    Private _ControlValves As String
    Public Property ControlValves() As String
        Get
            Return _ControlValves
        End Get
        Set
            _ControlValves = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("ControlValves")
        End Set
    End Property

    ''' <summary>
    ''' Holds the caption that defaults to Y-Strainers / Filters. HydFilterLoss is unrelated apart
    ''' from sharing part of its name.
    ''' </summary>
    Private _Filters As String
    Public Property Filters() As String
        Get
            Return _Filters
        End Get
        Set
            _Filters = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("Filters")
        End Set
    End Property

    Private _IrrigationAccessories As String
    Public Property IrrigationAccessories() As String
        Get
            Return _IrrigationAccessories
        End Get
        Set
            _IrrigationAccessories = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("IrrigationAccessories")
        End Set
    End Property

    ''' <summary>
    ''' Pipe is separate from LateralLinePipe, MainlinePipe and DrainagePipe. Each has its own
    ''' field, queue name and row.
    ''' </summary>
    Private _Pipe As String
    Public Property Pipe() As String
        Get
            Return _Pipe
        End Get
        Set
            _Pipe = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("Pipe")
        End Set
    End Property

    Private _LateralLinePipe As String
    Public Property LateralLinePipe() As String
        Get
            Return _LateralLinePipe
        End Get
        Set
            _LateralLinePipe = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("LateralLinePipe")
        End Set
    End Property

    Private _MainlinePipe As String
    Public Property MainlinePipe() As String
        Get
            Return _MainlinePipe
        End Get
        Set
            _MainlinePipe = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("MainlinePipe")
        End Set
    End Property

    Private _Fittings As String
    Public Property Fittings() As String
        Get
            Return _Fittings
        End Get
        Set
            _Fittings = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("Fittings")
        End Set
    End Property

    Private _Sleeving As String
    Public Property Sleeving() As String
        Get
            Return _Sleeving
        End Get
        Set
            _Sleeving = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("Sleeving")
        End Set
    End Property

    Private _DripTubing As String
    Public Property DripTubing() As String
        Get
            Return _DripTubing
        End Get
        Set
            _DripTubing = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("DripTubing")
        End Set
    End Property

    Private _Wire As String
    Public Property Wire() As String
        Get
            Return _Wire
        End Get
        Set
            _Wire = value
            ' Queued as Wire. A one-word key like this also matches a row named wire on Load,
            ' because the Collection ignores case.
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("Wire")
        End Set
    End Property

    Private _Abbreviation As String
    Public Property Abbreviation() As String
        Get
            Return _Abbreviation
        End Get
        Set
            _Abbreviation = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("Abbreviation")
        End Set
    End Property

    Private _LandscapeAccessories As String
    Public Property LandscapeAccessories() As String
        Get
            Return _LandscapeAccessories
        End Get
        Set
            _LandscapeAccessories = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("LandscapeAccessories")
        End Set
    End Property

    ''' <summary>
    ''' FillMaterials is plural and FillMaterial is singular. They are two keys with separate fields
    ''' and rows.
    ''' </summary>
    Private _FillMaterials As String
    Public Property FillMaterials() As String
        Get
            Return _FillMaterials
        End Get
        Set
            _FillMaterials = value
            ' Must queue FillMaterials with the final s. Dropping it would queue the FillMaterial
            ' key instead, and Save would write this caption's edit to neither row correctly.
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("FillMaterials")
        End Set
    End Property

    Private _Fixtures As String
    Public Property Fixtures() As String
        Get
            Return _Fixtures
        End Get
        Set
            _Fixtures = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("Fixtures")
        End Set
    End Property

    Private _Lamps As String
    Public Property Lamps() As String
        Get
            Return _Lamps
        End Get
        Set
            _Lamps = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("Lamps")
        End Set
    End Property

    ''' <summary>
    ''' Defaults to the short caption Misc, which is loaded when no LightingMisc row exists.
    ''' </summary>
    Private _LightingMisc As String
    Public Property LightingMisc() As String
        Get
            Return _LightingMisc
        End Get
        Set
            _LightingMisc = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("LightingMisc")
        End Set
    End Property

    Private _Transformers As String
    Public Property Transformers() As String
        Get
            Return _Transformers
        End Get
        Set
            _Transformers = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("Transformers")
        End Set
    End Property

    ''' <summary>
    ''' Loaded right after Transformers but saved after DrainageAccessories. Only the key string
    ''' matters, not where the line sits.
    ''' </summary>
    Private _LightingAccessories As String
    Public Property LightingAccessories() As String
        Get
            Return _LightingAccessories
        End Get
        Set
            _LightingAccessories = value
            ' Queued as LightingAccessories, the same string Save passes, so the next Save writes
            ' this caption wherever its call sits in Save.
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("LightingAccessories")
        End Set
    End Property

    Private _DrainageEquipment As String
    Public Property DrainageEquipment() As String
        Get
            Return _DrainageEquipment
        End Get
        Set
            _DrainageEquipment = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("DrainageEquipment")
        End Set
    End Property

    Private _DrainageLinearDrains As String
    Public Property DrainageLinearDrains() As String
        Get
            Return _DrainageLinearDrains
        End Get
        Set
            _DrainageLinearDrains = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("DrainageLinearDrains")
        End Set
    End Property

    Private _DrainagePipe As String
    Public Property DrainagePipe() As String
        Get
            Return _DrainagePipe
        End Get
        Set
            _DrainagePipe = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("DrainagePipe")
        End Set
    End Property

    Private _DrainageAccessories As String
    Public Property DrainageAccessories() As String
        Get
            Return _DrainageAccessories
        End Get
        Set
            _DrainageAccessories = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("DrainageAccessories")
        End Set
    End Property

    Private _CustomItems As String
    Public Property CustomItems() As String
        Get
            Return _CustomItems
        End Get
        Set
            _CustomItems = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("CustomItems")
        End Set
    End Property

    ''' <summary>
    ''' Defaults to Tied Assembly Supplies. The key is stored without spaces.
    ''' </summary>
    Private _TiedAssemblySupplies As String
    Public Property TiedAssemblySupplies() As String
        Get
            Return _TiedAssemblySupplies
        End Get
        Set
            _TiedAssemblySupplies = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("TiedAssemblySupplies")
        End Set
    End Property

    ''' <summary>
    ''' CommonName and BotanicalName are separate keys, each defaulting to its own two-word caption.
    ''' </summary>
    Private _CommonName As String
    Public Property CommonName() As String
        Get
            Return _CommonName
        End Get
        Set
            _CommonName = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("CommonName")
        End Set
    End Property

    Private _BotanicalName As String
    Public Property BotanicalName() As String
        Get
            Return _BotanicalName
        End Get
        Set
            _BotanicalName = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("BotanicalName")
        End Set
    End Property

    Private _ClimateZone As String
    Public Property ClimateZone() As String
        Get
            Return _ClimateZone
        End Get
        Set
            _ClimateZone = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("ClimateZone")
        End Set
    End Property

    Private _PlantType As String
    Public Property PlantType() As String
        Get
            Return _PlantType
        End Get
        Set
            _PlantType = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("PlantType")
        End Set
    End Property

    Private _WaterRequirement As String
    Public Property WaterRequirement() As String
        Get
            Return _WaterRequirement
        End Get
        Set
            _WaterRequirement = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("WaterRequirement")
        End Set
    End Property

    Private _Exposure As String
    Public Property Exposure() As String
        Get
            Return _Exposure
        End Get
        Set
            _Exposure = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("Exposure")
        End Set
    End Property

    Private _SoilPreference As String
    Public Property SoilPreference() As String
        Get
            Return _SoilPreference
        End Get
        Set
            _SoilPreference = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("SoilPreference")
        End Set
    End Property

    Private _MatureHeight As String
    Public Property MatureHeight() As String
        Get
            Return _MatureHeight
        End Get
        Set
            _MatureHeight = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("MatureHeight")
        End Set
    End Property

    Private _MatureDiameter As String
    Public Property MatureDiameter() As String
        Get
            Return _MatureDiameter
        End Get
        Set
            _MatureDiameter = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("MatureDiameter")
        End Set
    End Property

    Private _GrowthRate As String
    Public Property GrowthRate() As String
        Get
            Return _GrowthRate
        End Get
        Set
            _GrowthRate = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("GrowthRate")
        End Set
    End Property

    Private _LifeSpan As String
    Public Property LifeSpan() As String
        Get
            Return _LifeSpan
        End Get
        Set
            _LifeSpan = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("LifeSpan")
        End Set
    End Property

    Private _FireResistance As String
    Public Property FireResistance() As String
        Get
            Return _FireResistance
        End Get
        Set
            _FireResistance = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("FireResistance")
        End Set
    End Property

    Private _FoliageColor As String
    Public Property FoliageColor() As String
        Get
            Return _FoliageColor
        End Get
        Set
            _FoliageColor = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("FoliageColor")
        End Set
    End Property

    Private _FallColor As String
    Public Property FallColor() As String
        Get
            Return _FallColor
        End Get
        Set
            _FallColor = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("FallColor")
        End Set
    End Property

    Private _FlowerColor As String
    Public Property FlowerColor() As String
        Get
            Return _FlowerColor
        End Get
        Set
            _FlowerColor = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("FlowerColor")
        End Set
    End Property

    Private _FlowerSize As String
    Public Property FlowerSize() As String
        Get
            Return _FlowerSize
        End Get
        Set
            _FlowerSize = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("FlowerSize")
        End Set
    End Property

    Private _FlowerSeason As String
    Public Property FlowerSeason() As String
        Get
            Return _FlowerSeason
        End Get
        Set
            _FlowerSeason = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("FlowerSeason")
        End Set
    End Property

    Private _Fragrance As String
    Public Property Fragrance() As String
        Get
            Return _Fragrance
        End Get
        Set
            _Fragrance = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("Fragrance")
        End Set
    End Property

    ''' <summary>
    ''' Defaults to General Notes. It is not linked to General, even though both names begin alike.
    ''' </summary>
    Private _GeneralNotes As String
    Public Property GeneralNotes() As String
        Get
            Return _GeneralNotes
        End Get
        Set
            _GeneralNotes = value
            ' Queued as GeneralNotes. The General row is written only when General itself is
            ' assigned.
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("GeneralNotes")
        End Set
    End Property

    ''' <summary>
    ''' Defaults to Run Set. The Hyd prefix exists only in the key and the queued name, not in the
    ''' caption.
    ''' </summary>
    Private _HydRunSet As String
    Public Property HydRunSet() As String
        Get
            Return _HydRunSet
        End Get
        Set
            _HydRunSet = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("HydRunSet")
        End Set
    End Property

    ''' <summary>
    ''' Defaults to Water Source, while WaterSource defaults to Meters/Pumps. Each is stored under
    ''' its own row.
    ''' </summary>
    Private _HydWaterSource As String
    Public Property HydWaterSource() As String
        Get
            Return _HydWaterSource
        End Get
        Set
            _HydWaterSource = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("HydWaterSource")
        End Set
    End Property

    ''' <summary>
    ''' Defaults to Description, shared with Description and LegendDescription. Each is still a
    ''' separate field here.
    ''' </summary>
    Private _HydWaterSourceDescription As String
    Public Property HydWaterSourceDescription() As String
        Get
            Return _HydWaterSourceDescription
        End Get
        Set
            _HydWaterSourceDescription = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("HydWaterSourceDescription")
        End Set
    End Property

    Private _HydType As String
    Public Property HydType() As String
        Get
            Return _HydType
        End Get
        Set
            _HydType = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("HydType")
        End Set
    End Property

    Private _HydMeter As String
    Public Property HydMeter() As String
        Get
            Return _HydMeter
        End Get
        Set
            _HydMeter = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("HydMeter")
        End Set
    End Property

    Private _HydPump As String
    Public Property HydPump() As String
        Get
            Return _HydPump
        End Get
        Set
            _HydPump = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("HydPump")
        End Set
    End Property

    Private _HydPumpPressure As String
    Public Property HydPumpPressure() As String
        Get
            Return _HydPumpPressure
        End Get
        Set
            _HydPumpPressure = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("HydPumpPressure")
        End Set
    End Property

    Private _HydStaticPressure As String
    Public Property HydStaticPressure() As String
        Get
            Return _HydStaticPressure
        End Get
        Set
            _HydStaticPressure = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("HydStaticPressure")
        End Set
    End Property

    Private _HydServiceLine As String
    Public Property HydServiceLine() As String
        Get
            Return _HydServiceLine
        End Get
        Set
            _HydServiceLine = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("HydServiceLine")
        End Set
    End Property

    Private _HydMeterLoss As String
    Public Property HydMeterLoss() As String
        Get
            Return _HydMeterLoss
        End Get
        Set
            _HydMeterLoss = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("HydMeterLoss")
        End Set
    End Property

    Private _HydMainlineComponents As String
    Public Property HydMainlineComponents() As String
        Get
            Return _HydMainlineComponents
        End Get
        Set
            _HydMainlineComponents = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("HydMainlineComponents")
        End Set
    End Property

    Private _HydBackflowLoss As String
    Public Property HydBackflowLoss() As String
        Get
            Return _HydBackflowLoss
        End Get
        Set
            _HydBackflowLoss = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("HydBackflowLoss")
        End Set
    End Property

    Private _HydMasterValveLoss As String
    Public Property HydMasterValveLoss() As String
        Get
            Return _HydMasterValveLoss
        End Get
        Set
            _HydMasterValveLoss = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("HydMasterValveLoss")
        End Set
    End Property

    Private _HydFilterLoss As String
    Public Property HydFilterLoss() As String
        Get
            Return _HydFilterLoss
        End Get
        Set
            _HydFilterLoss = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("HydFilterLoss")
        End Set
    End Property

    Private _HydZone As String
    Public Property HydZone() As String
        Get
            Return _HydZone
        End Get
        Set
            _HydZone = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("HydZone")
        End Set
    End Property

    Private _HydMainlineLoss As String
    Public Property HydMainlineLoss() As String
        Get
            Return _HydMainlineLoss
        End Get
        Set
            _HydMainlineLoss = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("HydMainlineLoss")
        End Set
    End Property

    Private _HydValveLoss As String
    Public Property HydValveLoss() As String
        Get
            Return _HydValveLoss
        End Get
        Set
            _HydValveLoss = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("HydValveLoss")
        End Set
    End Property

    Private _HydLateralLoss As String
    Public Property HydLateralLoss() As String
        Get
            Return _HydLateralLoss
        End Get
        Set
            _HydLateralLoss = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("HydLateralLoss")
        End Set
    End Property

    Private _HydFittingsLoss As String
    Public Property HydFittingsLoss() As String
        Get
            Return _HydFittingsLoss
        End Get
        Set
            _HydFittingsLoss = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("HydFittingsLoss")
        End Set
    End Property

    ''' <summary>
    ''' Loaded as Elevation Loss by default, although the key and property say only Elevation.
    ''' </summary>
    Private _HydElevation As String
    Public Property HydElevation() As String
        Get
            Return _HydElevation
        End Get
        Set
            _HydElevation = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("HydElevation")
        End Set
    End Property

    Private _HydSprinklerRequirement As String
    Public Property HydSprinklerRequirement() As String
        Get
            Return _HydSprinklerRequirement
        End Get
        Set
            _HydSprinklerRequirement = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("HydSprinklerRequirement")
        End Set
    End Property

    Private _HydTotalDesignPressure As String
    Public Property HydTotalDesignPressure() As String
        Get
            Return _HydTotalDesignPressure
        End Get
        Set
            _HydTotalDesignPressure = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("HydTotalDesignPressure")
        End Set
    End Property

    ''' <summary>
    ''' This is the last caption of the Hyd group in Load, Save and this property list alike.
    ''' </summary>
    Private _HydResidualPressure As String
    Public Property HydResidualPressure() As String
        Get
            Return _HydResidualPressure
        End Get
        Set
            _HydResidualPressure = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("HydResidualPressure")
        End Set
    End Property

    Private _SprinklerZoneData As String
    Public Property SprinklerZoneData() As String
        Get
            Return _SprinklerZoneData
        End Get
        Set
            _SprinklerZoneData = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("SprinklerZoneData")
        End Set
    End Property

    Private _DripZoneData As String
    Public Property DripZoneData() As String
        Get
            Return _DripZoneData
        End Get
        Set
            _DripZoneData = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("DripZoneData")
        End Set
    End Property

    ''' <summary>
    ''' Defaults to Zone #. HydZone is a separate key whose default is Zone.
    ''' </summary>
    Private _ZoneNumber As String
    Public Property ZoneNumber() As String
        Get
            Return _ZoneNumber
        End Get
        Set
            _ZoneNumber = value
            ' Queued as ZoneNumber. HydZone is written only when HydZone is assigned.
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("ZoneNumber")
        End Set
    End Property

    Private _TotalArea As String
    Public Property TotalArea() As String
        Get
            Return _TotalArea
        End Get
        Set
            _TotalArea = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("TotalArea")
        End Set
    End Property

    Private _TotalFlow As String
    Public Property TotalFlow() As String
        Get
            Return _TotalFlow
        End Get
        Set
            _TotalFlow = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("TotalFlow")
        End Set
    End Property

    Private _PrecipRate As String
    Public Property PrecipRate() As String
        Get
            Return _PrecipRate
        End Get
        Set
            _PrecipRate = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("PrecipRate")
        End Set
    End Property

    ''' <summary>
    ''' Defaults to Area, shared with Area and DcArea. Each of the three is written under its own
    ''' key.
    ''' </summary>
    Private _AreaHeader As String
    Public Property AreaHeader() As String
        Get
            Return _AreaHeader
        End Get
        Set
            _AreaHeader = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("AreaHeader")
        End Set
    End Property

    ''' <summary>
    ''' Holds the singular FillMaterial caption. The plural FillMaterials field further up is
    ''' separate.
    ''' </summary>
    Private _FillMaterial As String
    Public Property FillMaterial() As String
        Get
            Return _FillMaterial
        End Get
        Set
            _FillMaterial = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("FillMaterial")
        End Set
    End Property

    Private _Area As String
    Public Property Area() As String
        Get
            Return _Area
        End Get
        Set
            _Area = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("Area")
        End Set
    End Property

    ''' <summary>
    ''' Defaults to Units. The key and the caption are the same word, so a row named Units overrides
    ''' it directly.
    ''' </summary>
    Private _Units As String
    Public Property Units() As String
        Get
            Return _Units
        End Get
        Set
            _Units = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("Units")
        End Set
    End Property

    ''' <summary>
    ''' Defaults to Transformer Wattage. The Vdc prefix appears only in the key and the queued name.
    ''' </summary>
    Private _VdcTransformerWattage As String
    Public Property VdcTransformerWattage() As String
        Get
            Return _VdcTransformerWattage
        End Get
        Set
            _VdcTransformerWattage = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("VdcTransformerWattage")
        End Set
    End Property

    Private _VdcSystemTotalWattage As String
    Public Property VdcSystemTotalWattage() As String
        Get
            Return _VdcSystemTotalWattage
        End Get
        Set
            _VdcSystemTotalWattage = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("VdcSystemTotalWattage")
        End Set
    End Property

    Private _VdcZoneTotalWattage As String
    Public Property VdcZoneTotalWattage() As String
        Get
            Return _VdcZoneTotalWattage
        End Get
        Set
            _VdcZoneTotalWattage = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("VdcZoneTotalWattage")
        End Set
    End Property

    ''' <summary>
    ''' Defaults to Highest Voltage Drop. VdcLowestVoltageDrop below is its own key with its own
    ''' row.
    ''' </summary>
    Private _VdcHighestVoltageDrop As String
    Public Property VdcHighestVoltageDrop() As String
        Get
            Return _VdcHighestVoltageDrop
        End Get
        Set
            _VdcHighestVoltageDrop = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("VdcHighestVoltageDrop")
        End Set
    End Property

    Private _VdcLowestVoltageDrop As String
    Public Property VdcLowestVoltageDrop() As String
        Get
            Return _VdcLowestVoltageDrop
        End Get
        Set
            _VdcLowestVoltageDrop = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("VdcLowestVoltageDrop")
        End Set
    End Property

    Private _VdcVoltageVariance As String
    Public Property VdcVoltageVariance() As String
        Get
            Return _VdcVoltageVariance
        End Get
        Set
            _VdcVoltageVariance = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("VdcVoltageVariance")
        End Set
    End Property

    ''' <summary>
    ''' Defaults to Runoff Calculations, a caption unlike the key name. Lookup still uses only the
    ''' key.
    ''' </summary>
    Private _DcDrainageHeader As String
    Public Property DcDrainageHeader() As String
        Get
            Return _DcDrainageHeader
        End Get
        Set
            _DcDrainageHeader = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("DcDrainageHeader")
        End Set
    End Property

    ''' <summary>
    ''' Defaults to Area Description rather than Description, so it is not one of the keys sharing
    ''' that default.
    ''' </summary>
    Private _DcDescription As String
    Public Property DcDescription() As String
        Get
            Return _DcDescription
        End Get
        Set
            _DcDescription = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("DcDescription")
        End Set
    End Property

    ''' <summary>
    ''' Defaults to Area. Its edits are queued and saved under DcArea, never under Area or
    ''' AreaHeader.
    ''' </summary>
    Private _DcArea As String
    Public Property DcArea() As String
        Get
            Return _DcArea
        End Get
        Set
            _DcArea = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("DcArea")
        End Set
    End Property

    Private _DcCoefficientOfRunoff As String
    Public Property DcCoefficientOfRunoff() As String
        Get
            Return _DcCoefficientOfRunoff
        End Get
        Set
            _DcCoefficientOfRunoff = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("DcCoefficientOfRunoff")
        End Set
    End Property

    Private _DcRainfallIntensity As String
    Public Property DcRainfallIntensity() As String
        Get
            Return _DcRainfallIntensity
        End Get
        Set
            _DcRainfallIntensity = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("DcRainfallIntensity")
        End Set
    End Property

    Private _DcRunoff As String
    Public Property DcRunoff() As String
        Get
            Return _DcRunoff
        End Get
        Set
            _DcRunoff = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("DcRunoff")
        End Set
    End Property

    Private _DcMinimumPipeSize As String
    Public Property DcMinimumPipeSize() As String
        Get
            Return _DcMinimumPipeSize
        End Get
        Set
            _DcMinimumPipeSize = value
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("DcMinimumPipeSize")
        End Set
    End Property

    ''' <summary>
    ''' Defaults to Grate Open Surface Area. It is the last caption in Load, in Save and in this
    ''' list.
    ''' </summary>
    Private _DcGrateSurfaceArea As String
    Public Property DcGrateSurfaceArea() As String
        Get
            Return _DcGrateSurfaceArea
        End Get
        Set
            _DcGrateSurfaceArea = value
            ' Queued as DcGrateSurfaceArea, the key that the final Save call passes. As with every
            ' setter, nothing is queued while Load is running.
            If Not cancelChangedPropertiesEvent Then Me.changedProperties.Add("DcGrateSurfaceArea")
        End Set
    End Property

End Class
