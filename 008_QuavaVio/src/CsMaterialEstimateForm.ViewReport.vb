' Builds a GalnoVik.ReportDocument for the material estimate form and hands it to the report
' engine. viewReport hides the form and, for Estimate reports, checks that at least one report
' field is chosen. A CsReportWorker then gathers priced items from doc, and each of its
' collections is copied into report items grouped by trade: irrigation, landscape, lighting,
' drainage and custom layer items. Company details come from csApp.Settings and project details
' and expenses from doc.ProjectInformation, followed by layout, colour and caption settings,
' before CalculateReport runs and the form closes. The progress display opened here is closed both
' on the empty-result exit and on the normal finish.
Partial Public Class CsMaterialEstimateForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Assembles and calculates a report of the given type from the active drawing's items. The
    ''' form stays hidden throughout: either early exit shows it again, while a finished report
    ''' closes it. reportType affects only the field check, the fittings line and the value stored
    ''' in ReportSettings. Item gathering always runs as a material estimate.
    ''' </summary>
    Private Sub viewReport(ByVal reportType As CsReportType)
        ' Collects and prices the drawing's items into typed collections (Sprinklers, Pipes,
        ' Plants and so on) that the loops below read. Those collections are filled by
        ' GatherItems, so nothing may read them before that call.
        Dim reportWorker As New CsReportWorker()

        'Create a new report document
        Dim reportDoc As New GalnoVik.ReportDocument()


        'Create a recordset
        Dim runTimeRecordSet As New ADODB.Recordset

        ' Starts False by VB default and becomes True as soon as any checked flag is found. It is
        ' tested only for Estimate reports.
        Dim fieldExists As Boolean

        'Irrigation/landscape
        Dim irrigationTotal As Double = 0

        ' Reused by every loop below. Each pass assigns a fresh ReportItem before filling it, so
        ' each pass fills its own item.
        Dim newItem As GalnoVik.ReportItem

        Dim itemCollection As New Collection

        ' Hidden first, so the form is out of the way while the report is built. Every early exit
        ' below sets Visible back to True, and the normal path ends in Close instead.
        Me.Hide()

        ' The field check applies only to Estimate reports. Other report types go straight to
        ' gathering without needing any checked field.
        If reportType = CsReportType.Estimate Then
            'Make sure at least one field was checked
            For i As Integer = 0 To csApp.Settings.pMeFieldChecked.Length - 1
                ' A single True flag is enough, and later False flags never reset fieldExists, so
                ' one checked field passes the check.
                If csApp.Settings.MeFieldChecked(i) Then fieldExists = True
            Next

            ' This exit comes before OpenProgress, so there is no progress display to close here.
            ' Setting Visible brings the hidden form back.
            If fieldExists = False Then
                MsgBox("No report fields have been checked.")
                Me.Visible = True
                Exit Sub
            End If
        End If

        ' Opened only after the field check, so every return from here on must call CloseProgress
        ' first.
        OpenProgress()

        ' The worker always gathers as MaterialEstimate, taken from the nested
        ' CsReportWorker.CsReportType enum, which is a different type from the CsReportType
        ' parameter. The parameter never changes what is gathered.
        reportWorker.ReportType = CsReportWorker.CsReportType.MaterialEstimate
        ' Fills the worker's collections from doc. After all items are copied, progress moves to
        ' 90, and after calculation to 100.
        reportWorker.GatherItems(doc, False, 0, 70)


        ' When gathering found nothing, no report is built. The message depends on the report type
        ' combo, then progress is closed and the form comes back.
        If reportWorker.HasItems = False Then
            ' Index 0 gets the short message. Any other index gets the longer one, which explains
            ' that only items on the current sheet are counted and that master-sheet items count
            ' only when that master sheet is current.
            If Me.cmbReportType.SelectedIndex = 0 Then
                MsgBox("No items were added to the report for calculation.")
            Else
                MsgBox("No items were added to the report for calculation.  The report is set to calculate items from the current sheet only.  Please verify that there are items on the current sheet that are NOT included from a master sheet.  Items from the master sheet will not be calculated unless the master sheet is the current sheet.")
            End If

            ' Balances the OpenProgress call above before the form is shown again.
            CloseProgress()

            Me.Visible = True

            Exit Sub
        End If

        'Irrigation ******************************

        'Add sprinklers to report doc
        For Each sprinkler As CsSprinkler In reportWorker.Sprinklers
            ' Irrigation lines all use GroupId 1. Sprinklers copy their Type into SType, and
            ' irrigation accessories copy their Category. Every other irrigation category sets
            ' SType to 0.
            newItem = New GalnoVik.ReportItem()
            newItem.GroupId = 1
            newItem.ItemType = 0
            newItem.ItemTypeName = csApp.LanguageSettings.Sprinklers
            ' ReportKey names the record behind each line. Plants use Key instead, and supplies
            ' use the lower-case key member.
            newItem.ItemRecordKey = sprinkler.ReportKey
            newItem.SType = sprinkler.Type
            ' Counted items pass ReportQuantity through unrounded. Only the length-based lines
            ' below (pipe, tubing, wire and layer items) are rounded up.
            newItem.Quantity = sprinkler.ReportQuantity
            newItem.Description = sprinkler.Description
            newItem.PartNumber = sprinkler.PartNumber
            newItem.ListPrice = sprinkler.ListPrice
            newItem.DiscountRate = sprinkler.DiscountRate
            newItem.LaborRate = sprinkler.LaborRate
            ' Lines are added in loop order, and that order fixes their order in reportDoc.Items:
            ' sprinklers come first and custom layer items come last.
            reportDoc.Items.Add(newItem)
        Next

        'Nozzle bodies
        For Each s As CsSprayNozzleBody In reportWorker.NozzleBodies

            ' Nozzle bodies take ItemType 1 in group 1. ItemType numbers repeat across groups: 1
            ' also marks fixtures in group 3 and drainage equipment in group 4, so an ItemType is
            ' only meaningful together with its GroupId.
            newItem = New GalnoVik.ReportItem()
            newItem.GroupId = 1
            newItem.ItemType = 1
            newItem.ItemTypeName = csApp.LanguageSettings.SprayNozzleBodies
            newItem.ItemRecordKey = s.ReportKey
            newItem.SType = 0
            newItem.Quantity = s.ReportQuantity
            newItem.Description = s.Description
            newItem.PartNumber = s.PartNumber
            newItem.ListPrice = s.ListPrice
            newItem.DiscountRate = s.DiscountRate
            newItem.LaborRate = s.LaborRate
            reportDoc.Items.Add(newItem)

        Next

        'Water sources
        For Each ws As CsWaterSource In reportWorker.WaterSources

            ' Water sources fill description, quantity and key like the other categories, but
            ' where their prices come from depends on the source type, chosen below.
            newItem = New GalnoVik.ReportItem()
            newItem.GroupId = 1
            newItem.ItemType = 2
            newItem.ItemTypeName = csApp.LanguageSettings.WaterSource
            newItem.ItemRecordKey = ws.ReportKey
            newItem.SType = 0
            newItem.Quantity = ws.ReportQuantity
            newItem.Description = ws.Description
            ' A Meter source takes its part number, list price, discount and labor from its Meter
            ' object. Every other type falls to the Else branch and uses the Pump-prefixed fields
            ' on the water source itself.
            If ws.Type = CsWaterSourceType.Meter Then
                newItem.PartNumber = ws.Meter.PartNumber
                newItem.ListPrice = ws.Meter.ListPrice
                newItem.DiscountRate = ws.Meter.DiscountRate
                newItem.LaborRate = ws.Meter.LaborRate
            Else
                'Pump
                newItem.PartNumber = ws.PumpPartNumber
                newItem.ListPrice = ws.PumpListPrice
                newItem.DiscountRate = ws.PumpDiscountRate
                newItem.LaborRate = ws.PumpLaborRate
            End If
            reportDoc.Items.Add(newItem)

        Next

        'Add backflows to report doc
        For Each backflow As CsBackflow In reportWorker.Backflows
            ' Backflow devices use ItemType 3 in group 1, with prices read straight off each
            ' device.
            newItem = New GalnoVik.ReportItem()
            newItem.GroupId = 1
            newItem.ItemType = 3
            newItem.ItemTypeName = csApp.LanguageSettings.BackflowDevices
            newItem.ItemRecordKey = backflow.ReportKey
            newItem.SType = 0
            newItem.Quantity = backflow.ReportQuantity
            newItem.Description = backflow.Description
            newItem.PartNumber = backflow.PartNumber
            newItem.ListPrice = backflow.ListPrice
            newItem.DiscountRate = backflow.DiscountRate
            newItem.LaborRate = backflow.LaborRate
            reportDoc.Items.Add(newItem)
        Next

        'Add valves to report doc
        For Each valve As CsValve In reportWorker.Valves
            ' Control valves use ItemType 4 and are priced per valve, with no type-specific
            ' branch.
            newItem = New GalnoVik.ReportItem()
            newItem.GroupId = 1
            newItem.ItemType = 4
            newItem.ItemTypeName = csApp.LanguageSettings.ControlValves
            newItem.ItemRecordKey = valve.ReportKey
            newItem.SType = 0
            newItem.Quantity = valve.ReportQuantity
            newItem.Description = valve.Description
            newItem.PartNumber = valve.PartNumber
            newItem.ListPrice = valve.ListPrice
            newItem.DiscountRate = valve.DiscountRate
            newItem.LaborRate = valve.LaborRate
            reportDoc.Items.Add(newItem)
        Next

        'Add filters to report doc
        For Each strainer As CsFilter In reportWorker.Filters
            ' Every CsFilter in reportWorker.Filters becomes one line, labelled with the Filters
            ' language string and priced from its own fields.
            newItem = New GalnoVik.ReportItem()
            newItem.GroupId = 1
            newItem.ItemType = 3
            newItem.ItemTypeName = csApp.LanguageSettings.Filters
            newItem.ItemRecordKey = strainer.ReportKey
            newItem.SType = 0
            newItem.Quantity = strainer.ReportQuantity
            newItem.Description = strainer.Description
            newItem.PartNumber = strainer.PartNumber
            newItem.ListPrice = strainer.ListPrice
            newItem.DiscountRate = strainer.DiscountRate
            newItem.LaborRate = strainer.LaborRate
            reportDoc.Items.Add(newItem)
        Next

        'Add irrigation accessories to report doc
        For Each irriAccessory As CsAccessory In reportWorker.IrrigationAccessories
            ' Irrigation accessories pass their Category into SType, so each line records its
            ' accessory's category under the shared ItemType 5.
            newItem = New GalnoVik.ReportItem()
            newItem.GroupId = 1
            newItem.ItemType = 5
            newItem.ItemTypeName = csApp.LanguageSettings.IrrigationAccessories
            newItem.ItemRecordKey = irriAccessory.ReportKey
            newItem.SType = irriAccessory.Category
            newItem.Quantity = irriAccessory.ReportQuantity
            newItem.Description = irriAccessory.Description
            newItem.PartNumber = irriAccessory.PartNumber
            newItem.ListPrice = irriAccessory.ListPrice
            newItem.DiscountRate = irriAccessory.DiscountRate
            newItem.LaborRate = irriAccessory.LaborRate
            reportDoc.Items.Add(newItem)
        Next

        'Add pipes to report doc
        For Each pipe As CsPipe In reportWorker.Pipes
            ' Pipe is the only irrigation category that adds to irrigationTotal, which is the base
            ' for the percentage fittings line after this loop.
            newItem = New GalnoVik.ReportItem()
            newItem.GroupId = 1
            newItem.ItemType = 10
            newItem.ItemTypeName = csApp.LanguageSettings.Pipe
            newItem.ItemRecordKey = pipe.ReportKey
            newItem.SType = 0
            ' Lengths are rounded up to whole units: 37.2 becomes 38 and an exact 40 stays 40, so
            ' the listed amount is never below the measured length.
            newItem.Quantity = Math.Ceiling(pipe.ReportQuantity)
            ' Length-based lines also get a unit label from getUnitLabel(False). Counted items
            ' leave QuantityUnitLabel unset.
            newItem.QuantityUnitLabel = getUnitLabel(False)
            newItem.Description = pipe.Description
            newItem.PartNumber = pipe.PartNumber
            newItem.ListPrice = pipe.ListPrice
            newItem.DiscountRate = pipe.DiscountRate
            newItem.LaborRate = pipe.LaborRate
            ' Read after every field of the item is set and before the next pass replaces newItem.
            ' This sum of TotalWithoutLabor values is the only input to the fittings price.
            irrigationTotal += newItem.TotalWithoutLabor
            reportDoc.Items.Add(newItem)
        Next

        'Add fittings option
        If csApp.Settings.MeFittingsType = 1 And reportType = CsReportType.Estimate Then

            ' A single lump-sum fittings line appears only when the fittings setting is 1 and the
            ' report is an Estimate. It must stay after the pipe loop, because irrigationTotal is
            ' complete only once every pipe has been added. VB's And evaluates both conditions,
            ' which does no harm here since neither has side effects.
            newItem = New GalnoVik.ReportItem()
            newItem.GroupId = 1
            newItem.ItemType = 20
            newItem.ItemTypeName = csApp.LanguageSettings.Fittings
            ' No record backs this line, so the key is the literal N/A and the part number is
            ' blank.
            newItem.ItemRecordKey = "N/A"
            newItem.SType = 0
            ' Quantity is 1, the whole amount sits in ListPrice, and discount and labor are zero,
            ' so the line's value is just the computed percentage.
            newItem.Quantity = 1
            newItem.Description = csApp.LanguageSettings.Fittings
            newItem.PartNumber = ""
            ' VB's / operator always divides in floating point, so a percent of 15 gives 0.15 even
            ' if the setting is an integer. With a pipe total of 2000, the list price is 2000 ×
            ' 0.15 = 300. With no pipes the total is 0, and so is the price.
            newItem.ListPrice = irrigationTotal * (csApp.Settings.MeFittingsPercent / 100)
            newItem.DiscountRate = 0
            newItem.LaborRate = 0
            ' Added right after the pipe lines, so in Items the fittings line sits between pipe
            ' and drip tubing.
            reportDoc.Items.Add(newItem)

        End If

        'Add drip tubing to report doc
        For Each tubing As CsDripTubing In reportWorker.Tubings
            ' Drip tubing follows the pipe pattern, rounded up with a unit label. It comes after
            ' the fittings line, so it is never part of irrigationTotal.
            newItem = New GalnoVik.ReportItem()
            newItem.GroupId = 1
            newItem.ItemType = 11
            newItem.ItemTypeName = csApp.LanguageSettings.DripTubing
            newItem.ItemRecordKey = tubing.ReportKey
            newItem.SType = 0
            newItem.Quantity = Math.Ceiling(tubing.ReportQuantity)
            newItem.QuantityUnitLabel = getUnitLabel(False)
            newItem.Description = tubing.Description
            newItem.PartNumber = tubing.PartNumber
            newItem.ListPrice = tubing.ListPrice
            newItem.DiscountRate = tubing.DiscountRate
            newItem.LaborRate = tubing.LaborRate
            reportDoc.Items.Add(newItem)
        Next

        'Add wire to report doc
        For Each w As CsWire In reportWorker.IrrigationWires
            ' Irrigation wire uses group 1 and ItemType 14. Lighting wire below shares the Wire
            ' label but uses group 3 and ItemType 12.
            newItem = New GalnoVik.ReportItem()
            newItem.GroupId = 1
            newItem.ItemType = 14
            newItem.ItemTypeName = csApp.LanguageSettings.Wire
            newItem.ItemRecordKey = w.ReportKey
            newItem.SType = 0
            ' Rounded up like pipe, so 120.4 becomes 121.
            newItem.Quantity = Math.Ceiling(w.ReportQuantity)
            newItem.QuantityUnitLabel = getUnitLabel(False)
            newItem.Description = w.Description
            newItem.PartNumber = w.PartNumber
            newItem.ListPrice = w.ListPrice
            newItem.DiscountRate = w.DiscountRate
            newItem.LaborRate = w.LaborRate
            reportDoc.Items.Add(newItem)
        Next

        'Add supplies to report doc
        For Each supply As CsSupply In reportWorker.IrrigationSupplies
            ' Supplies expose lower-case members (key, quantity, description and so on) instead of
            ' the ReportKey and ReportQuantity used elsewhere. Their quantity is copied without
            ' rounding or a unit label.
            newItem = New GalnoVik.ReportItem()
            newItem.GroupId = 1
            newItem.ItemType = 16
            newItem.ItemTypeName = csApp.LanguageSettings.TiedAssemblySupplies
            newItem.ItemRecordKey = supply.key
            newItem.SType = 0
            newItem.Quantity = supply.quantity
            newItem.Description = supply.description
            newItem.PartNumber = supply.partNumber
            newItem.ListPrice = supply.listPrice
            newItem.DiscountRate = supply.discountRate
            newItem.LaborRate = supply.laborRate
            reportDoc.Items.Add(newItem)
        Next


        'Landscape ******************************

        'Plants
        For Each plant As CsPlant In reportWorker.Plants
            ' Landscape lines use GroupId 2. Plants are labelled with their own PlantCategoryName
            ' instead of a fixed language string, so plants of different categories get separate
            ' type names under the same ItemType 20.
            newItem = New GalnoVik.ReportItem()
            newItem.GroupId = 2
            newItem.ItemType = 20
            newItem.ItemTypeName = plant.PlantCategoryName
            newItem.ItemRecordKey = plant.Key
            newItem.SType = 0
            newItem.Quantity = plant.ReportQuantity
            newItem.Description = plant.Description
            ' Part number and all three rates come from CurrentPlantSize, so the plant's current
            ' size, not the plant record itself, sets its price.
            newItem.PartNumber = plant.CurrentPlantSize.PartNumber
            newItem.ListPrice = plant.CurrentPlantSize.ListPrice
            newItem.DiscountRate = plant.CurrentPlantSize.DiscountRate
            newItem.LaborRate = plant.CurrentPlantSize.LaborRate
            reportDoc.Items.Add(newItem)
        Next

        'Add landscape accessories to report doc
        For Each landscapeAccessory As CsAccessory In reportWorker.LandscapeAccessories
            ' Landscape accessories keep SType at 0, unlike the irrigation, lighting and drainage
            ' accessory loops, which copy Category.
            newItem = New GalnoVik.ReportItem()
            newItem.GroupId = 2
            newItem.ItemType = 21
            newItem.ItemTypeName = csApp.LanguageSettings.LandscapeAccessories
            newItem.ItemRecordKey = landscapeAccessory.ReportKey
            newItem.SType = 0
            newItem.Quantity = landscapeAccessory.ReportQuantity
            newItem.Description = landscapeAccessory.Description
            newItem.PartNumber = landscapeAccessory.PartNumber
            newItem.ListPrice = landscapeAccessory.ListPrice
            newItem.DiscountRate = landscapeAccessory.DiscountRate
            newItem.LaborRate = landscapeAccessory.LaborRate
            reportDoc.Items.Add(newItem)
        Next

        'Add supplies to report doc
        For Each supply As CsSupply In reportWorker.LandscapeSupplies
            ' Landscape supplies reuse the TiedAssemblySupplies label with ItemType 23. The
            ' irrigation, lighting and drainage supply loops use ItemType 16 instead.
            newItem = New GalnoVik.ReportItem()
            newItem.GroupId = 2
            newItem.ItemType = 23
            newItem.ItemTypeName = csApp.LanguageSettings.TiedAssemblySupplies
            newItem.ItemRecordKey = supply.key
            newItem.SType = 0
            newItem.Quantity = supply.quantity
            newItem.Description = supply.description
            newItem.PartNumber = supply.partNumber
            newItem.ListPrice = supply.listPrice
            newItem.DiscountRate = supply.discountRate
            newItem.LaborRate = supply.laborRate
            reportDoc.Items.Add(newItem)
        Next

        'Add fill materials to report doc
        For Each fillmaterial As CsFillMaterial In reportWorker.FillMaterials
            ' Fill materials are the only category whose ItemType and type name come from the item
            ' itself (ReportItemType and ReportItemTypeName) rather than from constants here.
            newItem = New GalnoVik.ReportItem()
            newItem.GroupId = 2
            newItem.ItemType = fillmaterial.ReportItemType
            newItem.ItemTypeName = fillmaterial.ReportItemTypeName
            newItem.ItemRecordKey = fillmaterial.ReportKey
            newItem.SType = 0
            ' The quantity is not rounded. Its unit label comes from getAreaUnitLabel using the
            ' material's PriceType, so the label follows how each material is priced.
            newItem.Quantity = fillmaterial.ReportQuantity
            newItem.QuantityUnitLabel = getAreaUnitLabel(fillmaterial.PriceType, False)
            newItem.Description = fillmaterial.Description
            newItem.PartNumber = fillmaterial.PartNumber
            newItem.ListPrice = fillmaterial.ListPrice
            newItem.DiscountRate = fillmaterial.DiscountRate
            newItem.LaborRate = fillmaterial.LaborRate
            reportDoc.Items.Add(newItem)
        Next

        'Lighting *******************************

        'Add fixtures to report doc
        For Each fixture As CsFixture In reportWorker.Fixtures
            ' Lighting lines use GroupId 3: fixtures 1, lamps 2, transformers 10, accessories 11,
            ' wire 12 and supplies 16.
            newItem = New GalnoVik.ReportItem()
            newItem.GroupId = 3
            newItem.ItemType = 1
            newItem.ItemTypeName = csApp.LanguageSettings.Fixtures
            newItem.ItemRecordKey = fixture.ReportKey
            newItem.SType = 0
            newItem.Quantity = fixture.ReportQuantity
            newItem.Description = fixture.Description
            newItem.PartNumber = fixture.PartNumber
            newItem.ListPrice = fixture.ListPrice
            newItem.DiscountRate = fixture.DiscountRate
            newItem.LaborRate = fixture.LaborRate
            reportDoc.Items.Add(newItem)
        Next

        'Add lamps to report doc
        For Each lamp As CsLamp In reportWorker.Lamps
            newItem = New GalnoVik.ReportItem()
            newItem.GroupId = 3
            newItem.ItemType = 2
            newItem.ItemTypeName = csApp.LanguageSettings.Lamps
            newItem.ItemRecordKey = lamp.ReportKey
            newItem.SType = 0
            newItem.Quantity = lamp.ReportQuantity
            newItem.Description = lamp.Description
            newItem.PartNumber = lamp.PartNumber
            newItem.ListPrice = lamp.ListPrice
            newItem.DiscountRate = lamp.DiscountRate
            newItem.LaborRate = lamp.LaborRate
            reportDoc.Items.Add(newItem)
        Next

        'Add transformers to report doc
        For Each trans As CsTransformer In reportWorker.Transformers
            newItem = New GalnoVik.ReportItem()
            newItem.GroupId = 3
            newItem.ItemType = 10
            newItem.ItemTypeName = csApp.LanguageSettings.Transformers
            newItem.ItemRecordKey = trans.ReportKey
            newItem.SType = 0
            newItem.Quantity = trans.ReportQuantity
            newItem.Description = trans.Description
            newItem.PartNumber = trans.PartNumber
            newItem.ListPrice = trans.ListPrice
            newItem.DiscountRate = trans.DiscountRate
            newItem.LaborRate = trans.LaborRate
            reportDoc.Items.Add(newItem)
        Next

        'Add lighting accessories to report doc
        For Each lightingAccessory As CsAccessory In reportWorker.LightingAccessories
            ' Category goes into SType here, as it does for irrigation and drainage accessories.
            newItem = New GalnoVik.ReportItem()
            newItem.GroupId = 3
            newItem.ItemType = 11
            newItem.ItemTypeName = csApp.LanguageSettings.LightingAccessories
            newItem.ItemRecordKey = lightingAccessory.ReportKey
            newItem.SType = lightingAccessory.Category
            newItem.Quantity = lightingAccessory.ReportQuantity
            newItem.Description = lightingAccessory.Description
            newItem.PartNumber = lightingAccessory.PartNumber
            newItem.ListPrice = lightingAccessory.ListPrice
            newItem.DiscountRate = lightingAccessory.DiscountRate
            newItem.LaborRate = lightingAccessory.LaborRate
            reportDoc.Items.Add(newItem)
        Next


        'Add wire to report doc
        For Each w As CsWire In reportWorker.LightingWires
            newItem = New GalnoVik.ReportItem()
            newItem.GroupId = 3
            newItem.ItemType = 12
            newItem.ItemTypeName = csApp.LanguageSettings.Wire
            newItem.ItemRecordKey = w.ReportKey
            newItem.SType = 0
            ' Rounded up to a whole unit and labelled like irrigation wire, so 55.01 becomes 56.
            newItem.Quantity = Math.Ceiling(w.ReportQuantity)
            newItem.QuantityUnitLabel = getUnitLabel(False)
            newItem.Description = w.Description
            newItem.PartNumber = w.PartNumber
            newItem.ListPrice = w.ListPrice
            newItem.DiscountRate = w.DiscountRate
            newItem.LaborRate = w.LaborRate
            reportDoc.Items.Add(newItem)
        Next


        'Add supplies to report doc
        For Each supply As CsSupply In reportWorker.LightingSupplies
            ' Same supply mapping as the irrigation block, only under GroupId 3.
            newItem = New GalnoVik.ReportItem()
            newItem.GroupId = 3
            newItem.ItemType = 16
            newItem.ItemTypeName = csApp.LanguageSettings.TiedAssemblySupplies
            newItem.ItemRecordKey = supply.key
            newItem.SType = 0
            newItem.Quantity = supply.quantity
            newItem.Description = supply.description
            newItem.PartNumber = supply.partNumber
            newItem.ListPrice = supply.listPrice
            newItem.DiscountRate = supply.discountRate
            newItem.LaborRate = supply.laborRate
            reportDoc.Items.Add(newItem)
        Next


        'Drainage *******************************


        'Add drainage equipment to report doc
        For Each drainageEquipment As CsDrainageEquipment In reportWorker.DrainageEquipment
            ' Drainage lines use GroupId 4: equipment 1, linear drains 2, accessories 3, pipe 4
            ' and supplies 16. The loops run in a different order, with pipe before accessories.
            newItem = New GalnoVik.ReportItem()
            newItem.GroupId = 4
            newItem.ItemType = 1
            newItem.ItemTypeName = csApp.LanguageSettings.DrainageEquipment
            newItem.ItemRecordKey = drainageEquipment.ReportKey
            newItem.SType = 0
            newItem.Quantity = drainageEquipment.ReportQuantity
            newItem.Description = drainageEquipment.Description
            newItem.PartNumber = drainageEquipment.PartNumber
            newItem.ListPrice = drainageEquipment.ListPrice
            newItem.DiscountRate = drainageEquipment.DiscountRate
            newItem.LaborRate = drainageEquipment.LaborRate
            reportDoc.Items.Add(newItem)
        Next

        'Add linear drains to report doc
        For Each linearDrain As CsLinearDrain In reportWorker.LinearDrains
            newItem = New GalnoVik.ReportItem()
            newItem.GroupId = 4
            newItem.ItemType = 2
            newItem.ItemTypeName = csApp.LanguageSettings.DrainageLinearDrains
            newItem.ItemRecordKey = linearDrain.ReportKey
            newItem.SType = 0
            newItem.Quantity = linearDrain.ReportQuantity
            newItem.Description = linearDrain.Description
            newItem.PartNumber = linearDrain.PartNumber
            newItem.ListPrice = linearDrain.ListPrice
            newItem.DiscountRate = linearDrain.DiscountRate
            newItem.LaborRate = linearDrain.LaborRate
            reportDoc.Items.Add(newItem)
        Next

        'Add pipes to report doc
        For Each drainagePipe As CsDrainagePipe In reportWorker.DrainagePipe
            ' Drainage pipe quantity is copied as given, with no rounding and no unit label, and
            ' it plays no part in irrigationTotal.
            newItem = New GalnoVik.ReportItem()
            newItem.GroupId = 4
            newItem.ItemType = 4
            newItem.ItemTypeName = csApp.LanguageSettings.DrainagePipe
            newItem.ItemRecordKey = drainagePipe.ReportKey
            newItem.SType = 0
            newItem.Quantity = drainagePipe.ReportQuantity
            newItem.Description = drainagePipe.Description
            newItem.PartNumber = drainagePipe.PartNumber
            newItem.ListPrice = drainagePipe.ListPrice
            newItem.DiscountRate = drainagePipe.DiscountRate
            newItem.LaborRate = drainagePipe.LaborRate
            reportDoc.Items.Add(newItem)
        Next

        'Add drainage accessories to report doc
        For Each drainageAccessory As CsAccessory In reportWorker.DrainageAccessories
            ' Category is carried in SType, as in the other non-landscape accessory loops.
            newItem = New GalnoVik.ReportItem()
            newItem.GroupId = 4
            newItem.ItemType = 3
            newItem.ItemTypeName = csApp.LanguageSettings.DrainageAccessories
            newItem.ItemRecordKey = drainageAccessory.ReportKey
            newItem.SType = drainageAccessory.Category
            newItem.Quantity = drainageAccessory.ReportQuantity
            newItem.Description = drainageAccessory.Description
            newItem.PartNumber = drainageAccessory.PartNumber
            newItem.ListPrice = drainageAccessory.ListPrice
            newItem.DiscountRate = drainageAccessory.DiscountRate
            newItem.LaborRate = drainageAccessory.LaborRate
            reportDoc.Items.Add(newItem)
        Next

        'Add supplies to report doc
        For Each supply As CsSupply In reportWorker.DrainageSupplies
            ' Drainage supplies use group 4 and ItemType 16, with the same lower-case supply
            ' members.
            newItem = New GalnoVik.ReportItem()
            newItem.GroupId = 4
            newItem.ItemType = 16
            newItem.ItemTypeName = csApp.LanguageSettings.TiedAssemblySupplies
            newItem.ItemRecordKey = supply.key
            newItem.SType = 0
            newItem.Quantity = supply.quantity
            newItem.Description = supply.description
            newItem.PartNumber = supply.partNumber
            newItem.ListPrice = supply.listPrice
            newItem.DiscountRate = supply.discountRate
            newItem.LaborRate = supply.laborRate
            reportDoc.Items.Add(newItem)
        Next

        'Add layer items to report doc
        For Each li As CsLayerItem In reportWorker.LayerItems
            ' Custom layer items form their own GroupId 5 block with ItemType 25. They are rounded
            ' up and unit-labelled like lengths, and their Name fills the description.
            newItem = New GalnoVik.ReportItem()
            newItem.GroupId = 5
            newItem.ItemType = 25
            newItem.ItemTypeName = csApp.LanguageSettings.CustomItems
            newItem.ItemRecordKey = li.ReportKey
            newItem.SType = 0
            newItem.Quantity = Math.Ceiling(li.ReportQuantity)
            newItem.QuantityUnitLabel = getUnitLabel(False)
            newItem.Description = li.Name
            newItem.PartNumber = li.PartNumber
            newItem.ListPrice = li.ListPrice
            newItem.DiscountRate = li.DiscountRate
            newItem.LaborRate = li.LaborRate
            reportDoc.Items.Add(newItem)
        Next

        ' Every item is in place at this point; what remains is copying settings and calculating.
        SetProgress(90, "")

        'Prepare report
        reportDoc.CompanyInformation.ShowCompanyInformation = csApp.Settings.MeShowCompanyInformation
        ' Company details come from application settings, not from the drawing, so every drawing
        ' gets the same values. The show flag is copied along with them.
        reportDoc.CompanyInformation.CompanyLogo = csApp.Settings.CompanyLogo
        reportDoc.CompanyInformation.CompanyName = csApp.Settings.CompanyName
        reportDoc.CompanyInformation.Address = csApp.Settings.CompanyAddress
        reportDoc.CompanyInformation.City = csApp.Settings.CompanyCity
        reportDoc.CompanyInformation.State = csApp.Settings.CompanyState
        reportDoc.CompanyInformation.Zip = csApp.Settings.CompanyZip
        reportDoc.CompanyInformation.Phone = csApp.Settings.CompanyPhone
        reportDoc.CompanyInformation.Fax = csApp.Settings.CompanyFax
        reportDoc.CompanyInformation.Email = csApp.Settings.CompanyEmail

        ' Project details come from doc.ProjectInformation, with one renamed target: JobNumber
        ' goes to SiteJobNumber. The site name and address fields map one to one.
        reportDoc.ProjectInformation.SiteJobNumber = doc.ProjectInformation.JobNumber
        reportDoc.ProjectInformation.SiteName = doc.ProjectInformation.SiteName
        reportDoc.ProjectInformation.SiteAddress = doc.ProjectInformation.SiteAddress
        reportDoc.ProjectInformation.SiteCity = doc.ProjectInformation.SiteCity
        reportDoc.ProjectInformation.SiteState = doc.ProjectInformation.SiteState
        reportDoc.ProjectInformation.SiteZip = doc.ProjectInformation.SiteZip

        ' The drawing's Contact-prefixed fields fill the report's Project-prefixed fields; for
        ' example, ContactAddress goes to ProjectAddress.
        reportDoc.ProjectInformation.ProjectContactName = doc.ProjectInformation.ContactName
        reportDoc.ProjectInformation.ProjectAddress = doc.ProjectInformation.ContactAddress
        reportDoc.ProjectInformation.ProjectCity = doc.ProjectInformation.ContactCity
        reportDoc.ProjectInformation.ProjectState = doc.ProjectInformation.ContactState
        reportDoc.ProjectInformation.ProjectZip = doc.ProjectInformation.ContactZip
        reportDoc.ProjectInformation.ProjectPhone = doc.ProjectInformation.ContactPhone
        reportDoc.ProjectInformation.ProjectEmail = doc.ProjectInformation.ContactEmail

        ' Cost factors are copied as stored, with Fees landing in FeesPermits. They are all set
        ' before CalculateReport runs at the end.
        reportDoc.ProjectInformation.OverheadLabor = doc.ProjectInformation.OverheadLabor
        reportDoc.ProjectInformation.OverheadMaterials = doc.ProjectInformation.OverheadMaterials
        reportDoc.ProjectInformation.SalesTax = doc.ProjectInformation.SalesTax
        reportDoc.ProjectInformation.Profit = doc.ProjectInformation.Profit
        reportDoc.ProjectInformation.FeesPermits = doc.ProjectInformation.Fees
        reportDoc.ProjectInformation.DirectLabor = doc.ProjectInformation.DirectLabor
        reportDoc.ProjectInformation.ContractLabor = doc.ProjectInformation.ContractLabor

        ' Seven custom expense slots, 0 through 6, are copied index for index, so description n
        ' always stays paired with amount n.
        reportDoc.ProjectInformation.CustomExpensesDescription(0) = doc.ProjectInformation.CustomExpenseDescription(0)
        reportDoc.ProjectInformation.CustomExpensesDescription(1) = doc.ProjectInformation.CustomExpenseDescription(1)
        reportDoc.ProjectInformation.CustomExpensesDescription(2) = doc.ProjectInformation.CustomExpenseDescription(2)
        reportDoc.ProjectInformation.CustomExpensesDescription(3) = doc.ProjectInformation.CustomExpenseDescription(3)
        reportDoc.ProjectInformation.CustomExpensesDescription(4) = doc.ProjectInformation.CustomExpenseDescription(4)
        reportDoc.ProjectInformation.CustomExpensesDescription(5) = doc.ProjectInformation.CustomExpenseDescription(5)
        reportDoc.ProjectInformation.CustomExpensesDescription(6) = doc.ProjectInformation.CustomExpenseDescription(6)

        ' Amounts use the same indices as the descriptions above, so changing the slot count means
        ' changing both blocks.
        reportDoc.ProjectInformation.CustomExpenses(0) = doc.ProjectInformation.CustomExpense(0)
        reportDoc.ProjectInformation.CustomExpenses(1) = doc.ProjectInformation.CustomExpense(1)
        reportDoc.ProjectInformation.CustomExpenses(2) = doc.ProjectInformation.CustomExpense(2)
        reportDoc.ProjectInformation.CustomExpenses(3) = doc.ProjectInformation.CustomExpense(3)
        reportDoc.ProjectInformation.CustomExpenses(4) = doc.ProjectInformation.CustomExpense(4)
        reportDoc.ProjectInformation.CustomExpenses(5) = doc.ProjectInformation.CustomExpense(5)
        reportDoc.ProjectInformation.CustomExpenses(6) = doc.ProjectInformation.CustomExpense(6)

        ' The parameter is stored here, even though the worker above always gathered as
        ' MaterialEstimate.
        reportDoc.ReportSettings.ReportType = reportType
        ' Format and output are the raw SelectedIndex values of their combos, so each combo's item
        ' order decides the stored value. An unselected combo gives -1.
        reportDoc.ReportSettings.ReportFormat = Me.cmbReportFormat.SelectedIndex
        reportDoc.ReportSettings.ReportOutput = Me.cmbReportOutput.SelectedIndex

        'Base path used to find images and logos
        reportDoc.BasePath = csApp.Path & "\temp"

        ' A drawing never saved has no folder: Save to File then starts where Save As would.
        reportDoc.DrawingFileName = If(csApp.ActiveDocument.Path = "", csApp.Settings.LastDrawingPath & "\", "") & csApp.ActiveDocument.FullPath

        'Add report fields to view
        For i As Integer = 0 To 8
            ' The loop walks slots 0 to 8 in order, so columns appear in slot order. An unchecked
            ' slot adds no column, and neither does a checked slot whose MeFieldKey matches none
            ' of the nine strings below. Keys must match as written, such as "Part Number" with
            ' its space.
            If csApp.Settings.MeFieldChecked(i) Then
                Select Case csApp.Settings.MeFieldKey(i)
                    Case "Quantity"
                        reportDoc.ReportSettings.Fields.Add(New GalnoVik.ReportField(GalnoVik.ReportFieldType.Quantity))
                    Case "Description"
                        reportDoc.ReportSettings.Fields.Add(New GalnoVik.ReportField(GalnoVik.ReportFieldType.Description))
                    Case "Part Number"
                        reportDoc.ReportSettings.Fields.Add(New GalnoVik.ReportField(GalnoVik.ReportFieldType.PartNumber))
                    Case "List Price"
                        reportDoc.ReportSettings.Fields.Add(New GalnoVik.ReportField(GalnoVik.ReportFieldType.ListPrice))
                    Case "Discount Rate"
                        reportDoc.ReportSettings.Fields.Add(New GalnoVik.ReportField(GalnoVik.ReportFieldType.DiscountRate))
                    Case "Labor Rate"
                        reportDoc.ReportSettings.Fields.Add(New GalnoVik.ReportField(GalnoVik.ReportFieldType.LaborRate))
                    Case "Wholesale Cost"
                        reportDoc.ReportSettings.Fields.Add(New GalnoVik.ReportField(GalnoVik.ReportFieldType.WholesaleCost))
                    Case "Subtotal"
                        reportDoc.ReportSettings.Fields.Add(New GalnoVik.ReportField(GalnoVik.ReportFieldType.Subtotal))
                    Case "Total"
                        reportDoc.ReportSettings.Fields.Add(New GalnoVik.ReportField(GalnoVik.ReportFieldType.Total))
                End Select
            End If
        Next

        'Other options
        reportDoc.ReportSettings.TaxDirectLabor = csApp.Settings.MeTaxDirectLabor
        ' Behaviour flags are copied straight from the settings, alongside the column list above.
        reportDoc.ReportSettings.ApplyDiscountRate = csApp.Settings.MeApplyDiscountRate
        reportDoc.ReportSettings.ShowPartNumberInMaterialList = csApp.Settings.MeShowPartNumberInMaterialList
        reportDoc.ReportSettings.ShowPlantCareGeneralNotes = csApp.Settings.MeShowPlantCareGeneralNotes

        'Paper size
        Dim paperSize As New SizeF()
        ' Index 0 passes the stored width and height through unchanged. Any other unit choice runs
        ' both through convMmToInches first.
        If cmbPaperUnits.SelectedIndex = 0 Then
            paperSize.Width = csApp.Settings.MePaperWidth
            paperSize.Height = csApp.Settings.MePaperHeight
        Else
            paperSize.Width = convMmToInches(csApp.Settings.MePaperWidth)
            paperSize.Height = convMmToInches(csApp.Settings.MePaperHeight)
        End If
        ' The size is built in a local SizeF and then assigned whole, because VB does not allow
        ' setting Width or Height directly on a structure returned by a property.
        reportDoc.ReportSettings.PaperSize = New SizeF(paperSize.Width, paperSize.Height)

        'Paper orientation
        Select Case csApp.Settings.MePaperOrientation
            ' Only 0 and 1 are mapped. Any other stored value leaves PaperOrientation as
            ' ReportSettings already had it.
            Case 0
                reportDoc.ReportSettings.PaperOrientation = GalnoVik.ReportPaperOrientation.Portrait
            Case 1
                reportDoc.ReportSettings.PaperOrientation = GalnoVik.ReportPaperOrientation.Landscape
        End Select

        'Colors
        reportDoc.ReportSettings.ReportFontName = csApp.Settings.MeFont
        ' Font and colours are copied one for one; ItemHighlightColor is paired with the
        ' HighlightAlternatingItems flag.
        reportDoc.ReportSettings.TitleBackgroundColor = csApp.Settings.MeTitleBackgroundColor
        reportDoc.ReportSettings.TitleTextColor = csApp.Settings.MeTitleTextColor
        reportDoc.ReportSettings.GroupBackgroundColor = csApp.Settings.MeGroupBackgroundColor
        reportDoc.ReportSettings.GroupTextColor = csApp.Settings.MeGroupTextColor
        reportDoc.ReportSettings.ColumnBackgroundColor = csApp.Settings.MeColumnBackgroundColor
        reportDoc.ReportSettings.ColumnTextColor = csApp.Settings.MeColumnTextColor
        reportDoc.ReportSettings.ItemTypeBackgroundColor = csApp.Settings.MeItemTypeBackgroundColor
        reportDoc.ReportSettings.ItemTypeTextColor = csApp.Settings.MeItemTypeTextColor
        reportDoc.ReportSettings.ItemBackgroundColor = csApp.Settings.MeItemBackgroundColor
        reportDoc.ReportSettings.ItemTextColor = csApp.Settings.MeItemTextColor
        reportDoc.ReportSettings.HighlightAlternatingItems = csApp.Settings.MeHighlightAlternatingItems
        reportDoc.ReportSettings.ItemHighlightColor = csApp.Settings.MeItemHighlightColor

        'Grid
        reportDoc.ReportSettings.ShowGrid = csApp.Settings.MeShowGrid

        'Field labels
        reportDoc.ReportSettings.FieldLabels.MaterialTakeoff = csApp.LanguageSettings.MaterialTakeoff
        ' Every caption comes from csApp.LanguageSettings, so the report text follows the chosen
        ' language. The fixed English strings in the field loop above are only setting keys.
        reportDoc.ReportSettings.FieldLabels.EstimateProposal = csApp.LanguageSettings.EstimateProposal
        reportDoc.ReportSettings.FieldLabels.PlantCareTitle = csApp.LanguageSettings.PlantCareTitle
        reportDoc.ReportSettings.FieldLabels.Irrigation = csApp.LanguageSettings.Irrigation
        reportDoc.ReportSettings.FieldLabels.Landscape = csApp.LanguageSettings.Landscape
        reportDoc.ReportSettings.FieldLabels.Lighting = csApp.LanguageSettings.Lighting
        reportDoc.ReportSettings.FieldLabels.Drainage = csApp.LanguageSettings.Drainage
        reportDoc.ReportSettings.FieldLabels.General = csApp.LanguageSettings.General
        reportDoc.ReportSettings.FieldLabels.Quantity = csApp.LanguageSettings.Quantity
        reportDoc.ReportSettings.FieldLabels.Description = csApp.LanguageSettings.Description
        reportDoc.ReportSettings.FieldLabels.PartNumber = csApp.LanguageSettings.PartNumber
        reportDoc.ReportSettings.FieldLabels.ListPrice = csApp.LanguageSettings.ListPrice
        reportDoc.ReportSettings.FieldLabels.DiscountRate = csApp.LanguageSettings.DiscountRate
        reportDoc.ReportSettings.FieldLabels.LaborRate = csApp.LanguageSettings.LaborRate
        reportDoc.ReportSettings.FieldLabels.WholesaleCost = csApp.LanguageSettings.WholesaleCost
        reportDoc.ReportSettings.FieldLabels.Subtotal = csApp.LanguageSettings.Subtotal
        ' The cost-summary captions follow, from MaterialCost through GrandTotal.
        reportDoc.ReportSettings.FieldLabels.Total = csApp.LanguageSettings.Total
        reportDoc.ReportSettings.FieldLabels.MaterialCost = csApp.LanguageSettings.MaterialCost
        reportDoc.ReportSettings.FieldLabels.OverheadForMaterials = csApp.LanguageSettings.OverheadForMaterials
        reportDoc.ReportSettings.FieldLabels.DirectLabor = csApp.LanguageSettings.DirectLabor
        reportDoc.ReportSettings.FieldLabels.ContractLabor = csApp.LanguageSettings.ContractLabor
        reportDoc.ReportSettings.FieldLabels.OverheadForLabor = csApp.LanguageSettings.OverheadForLabor
        reportDoc.ReportSettings.FieldLabels.FeesPermits = csApp.LanguageSettings.FeesPermits
        reportDoc.ReportSettings.FieldLabels.SalesTax = csApp.LanguageSettings.SalesTax
        reportDoc.ReportSettings.FieldLabels.FooterSubtotal = csApp.LanguageSettings.FooterSubtotal
        reportDoc.ReportSettings.FieldLabels.Profit = csApp.LanguageSettings.Profit
        reportDoc.ReportSettings.FieldLabels.GrandTotal = csApp.LanguageSettings.GrandTotal

        ' Plant attribute captions, also taken from the language settings.
        reportDoc.ReportSettings.FieldLabels.CommonName = csApp.LanguageSettings.CommonName
        reportDoc.ReportSettings.FieldLabels.BotanicalName = csApp.LanguageSettings.BotanicalName
        reportDoc.ReportSettings.FieldLabels.ClimateZone = csApp.LanguageSettings.ClimateZone
        reportDoc.ReportSettings.FieldLabels.PlantType = csApp.LanguageSettings.PlantType
        reportDoc.ReportSettings.FieldLabels.WaterRequirement = csApp.LanguageSettings.WaterRequirement
        reportDoc.ReportSettings.FieldLabels.Exposure = csApp.LanguageSettings.Exposure
        reportDoc.ReportSettings.FieldLabels.SoilPreference = csApp.LanguageSettings.SoilPreference
        reportDoc.ReportSettings.FieldLabels.MatureHeight = csApp.LanguageSettings.MatureHeight
        reportDoc.ReportSettings.FieldLabels.MatureDiameter = csApp.LanguageSettings.MatureDiameter
        reportDoc.ReportSettings.FieldLabels.GrowthRate = csApp.LanguageSettings.GrowthRate
        reportDoc.ReportSettings.FieldLabels.LifeSpan = csApp.LanguageSettings.LifeSpan
        reportDoc.ReportSettings.FieldLabels.FireResistance = csApp.LanguageSettings.FireResistance

        ' The remaining plant captions, ending with GeneralNotes.
        reportDoc.ReportSettings.FieldLabels.FoliageColor = csApp.LanguageSettings.FoliageColor
        reportDoc.ReportSettings.FieldLabels.FallColor = csApp.LanguageSettings.FallColor
        reportDoc.ReportSettings.FieldLabels.FlowerColor = csApp.LanguageSettings.FlowerColor
        reportDoc.ReportSettings.FieldLabels.FlowerSize = csApp.LanguageSettings.FlowerSize
        reportDoc.ReportSettings.FieldLabels.FlowerSeason = csApp.LanguageSettings.FlowerSeason
        reportDoc.ReportSettings.FieldLabels.Fragrance = csApp.LanguageSettings.Fragrance
        reportDoc.ReportSettings.FieldLabels.GeneralNotes = csApp.LanguageSettings.GeneralNotes

        ' Called only once every item and every setting above is in place.
        reportDoc.CalculateReport()

        ' Progress is filled to 100 and closed before the form goes away.
        SetProgress(100, "")
        CloseProgress()

        ' A successful run ends by closing the form rather than showing it again; the early exits
        ' restore Visible instead.
        Me.Close()

    End Sub

End Class
