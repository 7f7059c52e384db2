''' <summary>
''' Builds the item lists behind a legend, material estimate or plant care report from a drawing's
''' entities. GatherItems resets the public collections, reads the enabled layer rows from the
''' database, and walks the document's entities to sort their data objects into per-kind lists. It
''' then clones each object into the matching public collection, merging rows that share a report
''' key by summing their quantities. Prices come from getPricingFromTable for material estimates or
''' when forcePricing is set, and tied assemblies feed the four supply collections through
''' addTiedAssembly and its cache. setEntityProperties relies on the document stored by GatherItems,
''' and sortItems reorders some lists for legends only.
''' </summary>
Class CsReportWorker

    ''' <summary>
    ''' Selects which sections GatherItems fills and how it keys and prices their rows. Only Legend
    ''' triggers sortItems. PlantCare draws only on the landscape section and the layer items, and
    ''' it gets no fill material rows.
    ''' </summary>
    Public Enum CsReportType
        Legend = 0
        MaterialEstimate = 1
        PlantCare = 2
    End Enum

    '====================================================================================================
    ' Collections of Report Components
    '====================================================================================================

    Public Sprinklers As New Collection
    ''' <summary>
    ''' Row collections are keyed by each row's ReportKey. WaterSources is the exception and is
    ''' filled without keys, and the supply collections are keyed by supply key. LayerItems is keyed
    ''' by layer name until sortItems rebuilds it.
    ''' </summary>
    Public NozzleBodies As New Collection
    Public WaterSources As New Collection
    Public Backflows As New Collection
    Public Valves As New Collection
    Public Filters As New Collection
    Public IrrigationAccessories As New Collection
    Public Pipes As New Collection
    Public Tubings As New Collection
    Public IrrigationWires As New Collection
    Public IrrigationSupplies As New Collection
    ''' <summary>
    ''' A Plants row carries the summed Quantity of every drawn plant merged into it, not a count of
    ''' entities.
    ''' </summary>
    Public Plants As New Collection
    Public LandscapeAccessories As New Collection
    Public LandscapeSupplies As New Collection
    Public FillMaterials As New Collection
    Public Fixtures As New Collection
    Public Lamps As New Collection
    Public Transformers As New Collection
    Public LightingWires As New Collection
    Public LightingAccessories As New Collection
    Public LightingSupplies As New Collection
    Public DrainageEquipment As New Collection
    Public LinearDrains As New Collection
    Public DrainagePipe As New Collection
    Public DrainageAccessories As New Collection
    Public DrainageSupplies As New Collection
    ''' <summary>
    ''' Keyed by layer name while GatherItems fills it, and by ReportKey once sortItems has rebuilt
    ''' it for a legend.
    ''' </summary>
    Public LayerItems As New Collection

    ''' <summary>
    ''' Set by GatherItems and read by setEntityProperties to resolve inherited layer colour, line
    ''' style, thickness and scale, so setEntityProperties cannot run before GatherItems has stored
    ''' it.
    ''' </summary>
    Private doc As CsDocument
    Private cache As Collection

    ''' <summary>
    ''' Callers set this before GatherItems. It is read throughout gathering to choose sections,
    ''' keys and pricing, and it decides whether sortItems runs at the end.
    ''' </summary>
    Public ReportType As CsReportType = CsReportType.Legend
    ''' <summary>
    ''' Tied assemblies keyed by tied assembly key, including Nothing entries for keys whose
    ''' LoadRecord returned False. Each key therefore reaches the database at most once per
    ''' GatherItems call, and GatherItems replaces the cache at its start.
    ''' </summary>
    Private taCache As New Collection

    ''' <summary>
    ''' Checks each row collection and the irrigation and landscape supply collections in turn, and
    ''' returns True at the first one holding any entry. It returns False only when every checked
    ''' collection is empty.
    ''' </summary>
    Public ReadOnly Property HasItems As Boolean
        Get
            If Me.Sprinklers.Count > 0 Then Return True
            If Me.NozzleBodies.Count > 0 Then Return True
            If Me.WaterSources.Count > 0 Then Return True
            If Me.Backflows.Count > 0 Then Return True
            If Me.Valves.Count > 0 Then Return True
            If Me.Filters.Count > 0 Then Return True
            If Me.IrrigationAccessories.Count > 0 Then Return True
            If Me.Pipes.Count > 0 Then Return True
            If Me.Tubings.Count > 0 Then Return True
            If Me.IrrigationWires.Count > 0 Then Return True
            If Me.IrrigationSupplies.Count > 0 Then Return True
            If Me.Plants.Count > 0 Then Return True
            If Me.LandscapeAccessories.Count > 0 Then Return True
            If Me.LandscapeSupplies.Count > 0 Then Return True
            If Me.FillMaterials.Count > 0 Then Return True
            If Me.Fixtures.Count > 0 Then Return True
            If Me.Lamps.Count > 0 Then Return True
            If Me.Transformers.Count > 0 Then Return True
            If Me.LightingWires.Count > 0 Then Return True
            If Me.LightingAccessories.Count > 0 Then Return True
            If Me.DrainageEquipment.Count > 0 Then Return True
            If Me.LinearDrains.Count > 0 Then Return True
            If Me.DrainagePipe.Count > 0 Then Return True
            If Me.DrainageAccessories.Count > 0 Then Return True
            If Me.LayerItems.Count > 0 Then Return True
            Return False
        End Get
    End Property

    '====================================================================================================
    ' Gather Items
    '====================================================================================================

    Public Sub GatherItems(ByRef Document As CsDocument, ByVal forcePricing As Boolean, Optional progressMinPercent As Integer = 0, Optional progressMaxPercent As Integer = 100)
        ' Works in three passes: load the enabled layer rows, bucket the document's data objects
        ' by kind, then clone, key, price and merge each bucket into the public collections.
        ' forcePricing adds prices to report types that are otherwise unpriced, but several kinds
        ' are priced only in a material estimate. progressMinPercent and progressMaxPercent bound
        ' every SetProgress call.
        Dim dbRs As ADODB.Recordset
        Dim sql As String

        Dim items As New Collection                           ' Total items contained on Legend

        ' Drawn Entities

        Dim drawnSprinklers As New Collection
        ' These local lists hold the drawing's own data objects, not copies. Most later loops
        ' clone from them, so report keys and quantities are written to the clones; water sources
        ' are the exception and are written to directly.
        Dim drawnWaterSources As New Collection
        Dim drawnBackflows As New Collection
        Dim drawnValves As New Collection
        Dim drawnFilters As New Collection
        Dim drawnIrrAccessories As New Collection
        Dim drawnPipes As New Collection
        Dim drawnTubings As New Collection
        Dim drawnIrrWires As New Collection
        Dim drawnPlants As New Collection
        Dim drawnLandAccessories As New Collection
        Dim drawnAreas As New Collection
        Dim drawnFixtures As New Collection
        Dim drawnTransformers As New Collection
        Dim drawnLightAccessories As New Collection
        Dim drawnLightWires As New Collection
        Dim drawnDrainageEquipment As New Collection
        Dim drawnLinearDrains As New Collection
        Dim drawnDrainagePipe As New Collection
        Dim drawnDrainageAccessories As New Collection
        ' Keyed by layer name. It is filled from the Layers table and then credited with the
        ' length of each line entity that has no data object.
        Dim drawnLayerItems As New Collection

        Dim ePricing As CsPricing
        Dim e As CsEntity
        Dim ePline As CsPolyline

        Dim arc As CsArc
        Dim itemCount As Integer
        Dim progressAt As Integer
        Dim progressStart As Integer

        ' setEntityProperties reads this field during the entity walk below, so it has to be
        ' assigned first.
        doc = Document
        ' Every public collection and both caches are replaced here, so a second call to
        ' GatherItems starts from empty results instead of adding to the last run.
        Me.cache = New Collection
        Me.Sprinklers = New Collection
        Me.NozzleBodies = New Collection
        Me.WaterSources = New Collection
        Me.Backflows = New Collection
        Me.Valves = New Collection
        Me.Filters = New Collection
        Me.IrrigationAccessories = New Collection
        Me.Pipes = New Collection
        Me.Tubings = New Collection
        Me.IrrigationWires = New Collection
        Me.IrrigationSupplies = New Collection
        Me.Plants = New Collection
        Me.LandscapeAccessories = New Collection
        Me.LandscapeSupplies = New Collection
        Me.FillMaterials = New Collection
        Me.Fixtures = New Collection
        Me.Lamps = New Collection
        Me.Transformers = New Collection
        Me.LightingAccessories = New Collection
        Me.LightingWires = New Collection
        Me.LightingSupplies = New Collection
        Me.DrainageEquipment = New Collection
        Me.DrainageSupplies = New Collection
        Me.LinearDrains = New Collection
        Me.DrainagePipe = New Collection
        Me.DrainageAccessories = New Collection
        Me.LayerItems = New Collection
        Me.taCache = New Collection

        ' Gather legend layer items enabled

        dbRs = New ADODB.Recordset
        sql = "SELECT * FROM Layers ORDER BY Name ASC"
        ' A forward-only, read-only cursor is enough because the rows are read once, in name
        ' order. The Finally below closes the recordset even when reading a field throws.
        dbRs.Open(sql, iConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        Try
            Do While Not dbRs.EOF
                ' A fresh item is built on each pass; the one built for a disabled row is simply
                ' discarded.
                Dim thisItem As New CsLayerItem
                If dbRs.Fields("Enabled").Value Then
                    thisItem.ReportKey = dbRs.Fields("Key").Value
                    thisItem.Name = dbRs.Fields("Name").Value
                    thisItem.ListPrice = dbRs.Fields("ListPrice").Value
                    thisItem.DiscountRate = dbRs.Fields("DiscountRate").Value
                    thisItem.LaborRate = dbRs.Fields("LaborRate").Value
                    thisItem.PartNumber = dbRs.Fields("PartNumber").Value
                    Try
                        drawnLayerItems.Add(thisItem, thisItem.Name)
                    Catch ex As Exception
                        ' Do Not Add
                    End Try
                End If
                dbRs.MoveNext()
            Loop
        Finally
            dbRs.Close()
        End Try

        ' Gather Report Items from Document

        For Each e In Document.Entities
            ' A ReportType setting of 0 takes entities from every sheet, and any other value keeps
            ' only those on the document's active sheet. This application setting is separate from
            ' Me.ReportType.
            If csApp.Settings.ReportType = 0 Or e.SheetNumber = Document.ActiveSheetNumber Then
                ' Entities are split first by their type name and then by their data object's
                ' ObjectType. Object types a branch does not list are ignored, as are symbol
                ' references without a data object.
                Select Case e.EntityType
                    Case "CsPolyline"
                        ' Stamps the entity's resolved colour, line style, thickness and scale
                        ' onto its data object before the object is bucketed.
                        If e.DataObject IsNot Nothing Then
                            Dim ent As CsEntity = e
                            Dim dobject As CsDataObject = ent.DataObject
                            Me.setEntityProperties(dobject, e)
                            ' Writes back the object passed ByRef to setEntityProperties, so the
                            ' entity keeps pointing at the object that was stamped.
                            ent.DataObject = dobject
                            Select Case e.DataObject.ObjectType
                                Case CsDataObjectType.CsPipe
                                    drawnPipes.Add(e.DataObject)
                                Case CsDataObjectType.CsDripTubing
                                    drawnTubings.Add(e.DataObject)
                                Case CsDataObjectType.CsWire
                                    ' All wires share one object type, and the wire's own Type
                                    ' splits them into irrigation and lighting lists. A wire of
                                    ' any other Type is not reported.
                                    Dim wObj As CsWire = e.DataObject
                                    Select Case wObj.Type
                                        Case CsWireType.Irrigation
                                            drawnIrrWires.Add(e.DataObject)
                                        Case CsWireType.Lighting
                                            drawnLightWires.Add(e.DataObject)
                                    End Select
                                Case CsDataObjectType.CsPlant
                                    drawnPlants.Add(e.DataObject)
                                Case CsDataObjectType.CsArea
                                    drawnAreas.Add(e.DataObject)
                                Case CsDataObjectType.CsLinearDrain
                                    drawnLinearDrains.Add(e.DataObject)
                                Case CsDataObjectType.CsDrainagePipe
                                    drawnDrainagePipe.Add(e.DataObject)
                            End Select
                        Else
                            ' A polyline without a data object counts toward the enabled layer
                            ' whose name equals its Layer value, adding its Length. With no such
                            ' layer the lookup throws and the entity is skipped. For example,
                            ' polylines of 12.5 and 7.5 on one enabled layer give that layer 20.
                            ePline = e
                            Try
                                Dim thisObj As CsLayerItem = drawnLayerItems(ePline.Layer)
                                thisObj.ReportQuantity += ePline.Length
                            Catch ex As Exception
                                ' Do Not Add
                            End Try
                        End If
                    Case "CsArc"
                        If e.DataObject IsNot Nothing Then
                            Dim ent As CsEntity = e
                            Dim dobject As CsDataObject = ent.DataObject
                            Me.setEntityProperties(dobject, e)
                            ent.DataObject = dobject
                            Select Case e.DataObject.ObjectType
                                Case CsDataObjectType.CsPipe
                                    drawnPipes.Add(e.DataObject)
                                Case CsDataObjectType.CsDrainagePipe
                                    drawnDrainagePipe.Add(e.DataObject)
                                Case CsDataObjectType.CsWire
                                    Dim wObj As CsWire = e.DataObject
                                    Select Case wObj.Type
                                        Case CsWireType.Irrigation
                                            drawnIrrWires.Add(e.DataObject)
                                        Case CsWireType.Lighting
                                            drawnLightWires.Add(e.DataObject)
                                    End Select
                            End Select
                        Else
                            ' Arcs, curves and ellipses without a data object are credited to
                            ' their layer by Length in the same way. Curves and ellipses that do
                            ' carry a data object are not reported at all.
                            arc = e
                            Try
                                Dim thisObj As CsLayerItem = drawnLayerItems(arc.Layer)
                                thisObj.ReportQuantity += arc.Length
                            Catch ex As Exception
                                ' Do Not Add
                            End Try
                        End If
                    Case "CsCurve"
                        If e.DataObject Is Nothing Then
                            Dim curve As CsCurve = e
                            Try
                                Dim thisObj As CsLayerItem = drawnLayerItems(curve.Layer)
                                thisObj.ReportQuantity += curve.Length
                            Catch ex As Exception
                                ' Do Not Add
                            End Try
                        End If
                    Case "CsEllipse"
                        If e.DataObject Is Nothing Then
                            Dim eLip As CsEllipse = e
                            Try
                                Dim thisObj As CsLayerItem = drawnLayerItems(eLip.Layer)
                                thisObj.ReportQuantity += eLip.Length
                            Catch ex As Exception
                                ' Do Not Add
                            End Try
                        End If
                    ' Symbol references carry the point items. Accessories are split by their Type
                    ' into four lists, and a plant can arrive here as a symbol as well as from a
                    ' polyline above.
                    Case "CsSymbolReference"
                        If e.DataObject IsNot Nothing Then
                            Dim ent As CsEntity = e
                            Dim dobject As CsDataObject = ent.DataObject
                            Me.setEntityProperties(dobject, e)
                            ent.DataObject = dobject
                            Select Case e.DataObject.ObjectType
                                Case CsDataObjectType.CsSprinkler
                                    drawnSprinklers.Add(e.DataObject)
                                Case CsDataObjectType.CsWaterSource
                                    drawnWaterSources.Add(e.DataObject)
                                Case CsDataObjectType.CsBackflow
                                    drawnBackflows.Add(e.DataObject)
                                Case CsDataObjectType.CsValve
                                    drawnValves.Add(e.DataObject)
                                Case CsDataObjectType.CsFilter
                                    drawnFilters.Add(e.DataObject)
                                Case CsDataObjectType.CsAccessory
                                    Dim acessory As CsAccessory = e.DataObject
                                    Select Case acessory.Type
                                        Case CsAccessoryType.Irrigation
                                            drawnIrrAccessories.Add(acessory)
                                        Case CsAccessoryType.Landscape
                                            drawnLandAccessories.Add(acessory)
                                        Case CsAccessoryType.Lighting
                                            drawnLightAccessories.Add(acessory)
                                        Case CsAccessoryType.Drainage
                                            drawnDrainageAccessories.Add(acessory)
                                    End Select
                                Case CsDataObjectType.CsPlant
                                    drawnPlants.Add(e.DataObject)
                                Case CsDataObjectType.CsFixture
                                    drawnFixtures.Add(e.DataObject)
                                Case CsDataObjectType.CsTransformer
                                    drawnTransformers.Add(e.DataObject)
                                Case CsDataObjectType.CsDrainageEquipment
                                    drawnDrainageEquipment.Add(e.DataObject)
                            End Select
                        End If
                End Select
            End If
        Next e

        ' Calculate progress percent
        progressStart = (progressMaxPercent - progressMinPercent) * 0.2 + progressMinPercent
        ' progressStart is 20 percent into the given span, stored as an Integer. For a span of 10
        ' to 50 it is 40 * 0.2 + 10 = 18, and that value is reported as soon as the entity walk is
        ' done.
        SetProgress(progressStart, "")
        ' progressAt totals every drawn list, including lists in sections this report type or the
        ' settings later skip. Each later step reports (max - progressStart) * itemCount /
        ' progressAt + progressStart. For 0 to 100 with 20 of 50 items done, that is 80 * 0.4 + 20
        ' = 52.
        progressAt = 0

        ' Compile list of drawn items

        progressAt += drawnSprinklers.Count
        progressAt += drawnWaterSources.Count
        progressAt += drawnBackflows.Count
        progressAt += drawnValves.Count
        progressAt += drawnFilters.Count
        progressAt += drawnIrrAccessories.Count
        progressAt += drawnIrrWires.Count
        progressAt += drawnLightWires.Count
        progressAt += drawnPipes.Count
        progressAt += drawnTubings.Count
        progressAt += drawnPlants.Count
        progressAt += drawnLandAccessories.Count
        progressAt += drawnAreas.Count
        progressAt += drawnFixtures.Count
        progressAt += drawnTransformers.Count
        progressAt += drawnLightAccessories.Count
        progressAt += drawnDrainageEquipment.Count
        progressAt += drawnDrainagePipe.Count
        progressAt += drawnLinearDrains.Count
        progressAt += drawnDrainageAccessories.Count
        progressAt += drawnLayerItems.Count


        ' Add Drawn Irrgation Sprinklers
        If Me.ReportType = CsReportType.Legend Or (Me.ReportType = CsReportType.MaterialEstimate And csApp.Settings.MeShowIrrigation) Then
            ' Irrigation items always go into legends, and into material estimates only when
            ' MeShowIrrigation is set. Plant care reports never include them.
            For Each sprinkler As CsSprinkler In drawnSprinklers
                itemCount += 1
                ' The clone becomes the report row, and SymbolReference is copied from the drawn
                ' sprinkler so the row still points at its symbol. Each drawn sprinkler
                ' contributes a quantity of 1.
                Dim drawnObj As CsSprinkler = sprinkler.Clone
                drawnObj.SymbolReference = sprinkler.SymbolReference
                Dim nozzBody As CsSprayNozzleBody
                nozzBody = drawnObj.NozzleBody
                Dim rQty As Double = 1
                drawnObj.ReportQuantity = rQty
                If Me.ReportType = CsReportType.MaterialEstimate Then
                    ' In a material estimate, rotors (TurfRotor, ShrubRotor, Golf) fold their
                    ' nozzle body into the row key and description, so one rotor with two
                    ' different bodies gives two rows. Other sprinklers key on sprinkler Key and
                    ' Symbol and list their bodies separately. For sprinkler S1, body N2 and
                    ' symbol A, the key is S1-N2-A for a rotor and S1-A otherwise.
                    If (drawnObj.Type = CsSprinklerType.TurfRotor Or drawnObj.Type = CsSprinklerType.ShrubRotor Or drawnObj.Type = CsSprinklerType.Golf) Then
                        If Not drawnObj.NozzleBody.Key = "" Then
                            drawnObj.ReportKey = sprinkler.Key & "-" & drawnObj.NozzleBody.Key & "-" & sprinkler.Symbol
                            drawnObj.Description = drawnObj.ManufacturerName & " " & drawnObj.Description & " - " & drawnObj.NozzleBody.Description
                        Else
                            drawnObj.ReportKey = sprinkler.Key & "-" & sprinkler.Symbol
                            drawnObj.Description = drawnObj.ManufacturerName & " " & drawnObj.Description
                        End If
                    Else
                        drawnObj.ReportKey = sprinkler.Key & "-" & sprinkler.Symbol
                        drawnObj.Description = drawnObj.ManufacturerName & " " & drawnObj.Description
                        ' A non-rotor's nozzle body gets a cloned row keyed by the body's own Key,
                        ' counted once per sprinkler. Sprinklers of any kind that share a body
                        ' therefore add up in one NozzleBodies row.
                        If Not nozzBody.Key = "" Then
                            nozzBody = drawnObj.NozzleBody.Clone
                            nozzBody.ReportKey = nozzBody.Key
                            nozzBody.ReportQuantity = rQty
                            Try
                                Me.NozzleBodies.Add(nozzBody, nozzBody.ReportKey)
                            Catch ex As Exception
                                Me.NozzleBodies(nozzBody.ReportKey).ReportQuantity += nozzBody.ReportQuantity
                            End Try
                        End If
                    End If
                    ' In a material estimate, every sprinkler with a nozzle body prices that body
                    ' here. Each one also adds the body's tied assembly to the irrigation supplies
                    ' once.
                    If Not nozzBody.Key = "" Then
                        ePricing = getPricingFromTable(nozzBody.Key, "SprayNozzleBodies", CsDatabaseType.Irrigation)
                        nozzBody.ListPrice = ePricing.ListPrice
                        nozzBody.DiscountRate = ePricing.DiscountRate
                        nozzBody.LaborRate = ePricing.LaborRate
                        nozzBody.TiedAssembly = ePricing.TiedAssembly
                        Try
                            Me.addTiedAssembly(nozzBody.TiedAssembly, 1)
                        Catch ex As Exception
                            ' Do Not Add
                        End Try
                    End If
                Else
                    ' Legend
                    If Not drawnObj.NozzleBody.Key = "" Then
                        ' A legend folds any nozzle body into the row key and description whatever
                        ' the sprinkler type, so legend rows split by body for every sprinkler.
                        drawnObj.ReportKey = sprinkler.Key & "-" & drawnObj.NozzleBody.Key & "-" & sprinkler.Symbol
                        drawnObj.Description = drawnObj.ManufacturerName & " " & drawnObj.Description & " - " & drawnObj.NozzleBody.Description
                    Else
                        drawnObj.ReportKey = sprinkler.Key & "-" & sprinkler.Symbol
                        drawnObj.Description = drawnObj.ManufacturerName & " " & drawnObj.Description
                    End If
                End If
                ' With forcePricing, a legend is priced as well. A rotor's list price then
                ' includes its nozzle body, while discount rate, labor rate and part number always
                ' come from the sprinkler's own pricing row.
                If Me.ReportType = CsReportType.MaterialEstimate Or forcePricing Then
                    ePricing = getPricingFromTable(drawnObj.Key, "Sprinklers", CsDatabaseType.Irrigation)
                    drawnObj.ListPrice = ePricing.ListPrice
                    If (drawnObj.Type = CsSprinklerType.TurfRotor Or drawnObj.Type = CsSprinklerType.ShrubRotor Or drawnObj.Type = CsSprinklerType.Golf) Then
                        If Not nozzBody.Key = "" Then
                            ' A material estimate priced the nozzle body in the block above,
                            ' and other reports look its price up here. In a material estimate
                            ' the rotor row then costs sprinkler plus nozzle body, e.g. 40.00 +
                            ' 6.50 = 46.50, and the nozzle body gets no row of its own.
                            If Me.ReportType <> CsReportType.MaterialEstimate Then
                                nozzBody.ListPrice = getPricingFromTable(nozzBody.Key, "SprayNozzleBodies", CsDatabaseType.Irrigation).ListPrice
                            End If
                            drawnObj.ListPrice += nozzBody.ListPrice
                        End If
                    End If
                    drawnObj.DiscountRate = ePricing.DiscountRate
                    drawnObj.LaborRate = ePricing.LaborRate
                    drawnObj.PartNumber = ePricing.PartNumber
                End If
                ' Adding a key that already exists throws, and the catch adds this row's quantity
                ' to the stored row instead. The stored row keeps the description, price and
                ' symbol of the first item added under that key. Three identical sprinklers
                ' therefore become one row with quantity 3.
                Try
                    Me.Sprinklers.Add(drawnObj, drawnObj.ReportKey)
                Catch ex As Exception
                    Me.Sprinklers(drawnObj.ReportKey).ReportQuantity += drawnObj.ReportQuantity
                End Try
                SetProgress((progressMaxPercent - progressStart) * (itemCount / progressAt) + progressStart, "")
            Next sprinkler

            ' Add Drawn Water Sources
            For Each source As CsWaterSource In drawnWaterSources
                itemCount += 1
                ' Water sources are neither cloned nor keyed. Each drawn source becomes its own
                ' row, and ReportQuantity is set on the drawing's data object itself.
                source.ReportQuantity = 1
                ' Only meter sources are priced, on their Meter sub-object, and only those add a
                ' tied assembly.
                If source.Type = CsWaterSourceType.Meter Then
                    If Me.ReportType = CsReportType.MaterialEstimate Or forcePricing Then
                        ePricing = getPricingFromTable(source.Meter.Key, "Meters", CsDatabaseType.Irrigation)
                        source.Meter.ListPrice = ePricing.ListPrice
                        source.Meter.DiscountRate = ePricing.DiscountRate
                        source.Meter.LaborRate = ePricing.LaborRate
                        source.Meter.PartNumber = ePricing.PartNumber
                        source.Meter.TiedAssembly = ePricing.TiedAssembly
                        Try
                            Me.addTiedAssembly(source.Meter.TiedAssembly, 1)
                        Catch ex As Exception
                            ' IsEmpty Tied Assembly Key
                        End Try
                    End If
                End If
                Me.WaterSources.Add(source)
                SetProgress((progressMaxPercent - progressStart) * (itemCount / progressAt) + progressStart, "")
            Next source

            ' Add Drawn Backflows
            For Each backflow As CsBackflow In drawnBackflows
                itemCount += 1
                Dim backflowObj As CsBackflow = backflow.Clone
                backflowObj.SymbolReference = backflow.SymbolReference
                ' Backflows, valves, filters, transformers and drainage equipment key on item Key
                ' plus Symbol. The same product drawn with two symbols therefore yields two rows.
                backflowObj.ReportKey = backflowObj.Key & "-" & backflowObj.Symbol
                backflowObj.ReportQuantity = 1
                backflowObj.Description = backflowObj.ManufacturerName & " " & backflowObj.Description

                If Me.ReportType = CsReportType.MaterialEstimate Or forcePricing Then
                    ePricing = getPricingFromTable(backflowObj.Key, "Backflows", CsDatabaseType.Irrigation)
                    backflowObj.ListPrice = ePricing.ListPrice
                    backflowObj.DiscountRate = ePricing.DiscountRate
                    backflowObj.LaborRate = ePricing.LaborRate
                    backflowObj.PartNumber = ePricing.PartNumber
                    backflowObj.TiedAssembly = ePricing.TiedAssembly
                    Try
                        ' Any exception from addTiedAssembly is swallowed here, so the backflow
                        ' row is still priced and added. Group 1 sends the assembly's supplies to
                        ' IrrigationSupplies.
                        Me.addTiedAssembly(backflowObj.TiedAssembly, 1)
                    Catch ex As Exception
                        ' IsEmpty Tied Assembly Key
                    End Try
                End If
                Try
                    Me.Backflows.Add(backflowObj, backflowObj.ReportKey)
                Catch ex As Exception
                    Me.Backflows(backflowObj.ReportKey).ReportQuantity += backflowObj.ReportQuantity
                End Try
                SetProgress((progressMaxPercent - progressStart) * (itemCount / progressAt) + progressStart, "")
            Next backflow

            ' Add Drawn Valves
            For Each valve As CsValve In drawnValves
                itemCount += 1
                Dim valveObj As CsValve = valve.Clone
                valveObj.SymbolReference = valve.SymbolReference
                valveObj.ReportKey = valveObj.Key & "-" & valveObj.Symbol
                valveObj.ReportQuantity = 1
                valveObj.Description = valveObj.ManufacturerName & " " & valveObj.Description
                ' Valves follow the backflow pattern, with prices read from the ControlValves
                ' table of the irrigation database.
                If Me.ReportType = CsReportType.MaterialEstimate Or forcePricing Then
                    ePricing = getPricingFromTable(valveObj.Key, "ControlValves", CsDatabaseType.Irrigation)
                    valveObj.ListPrice = ePricing.ListPrice
                    valveObj.DiscountRate = ePricing.DiscountRate
                    valveObj.LaborRate = ePricing.LaborRate
                    valveObj.PartNumber = ePricing.PartNumber
                    valveObj.TiedAssembly = ePricing.TiedAssembly
                    Try
                        Me.addTiedAssembly(valveObj.TiedAssembly, 1)
                    Catch ex As Exception
                        ' IsEmpty Tied Assembly Key
                    End Try
                End If
                Try
                    Me.Valves.Add(valveObj, valveObj.ReportKey)
                Catch ex As Exception
                    Me.Valves(valveObj.ReportKey).ReportQuantity += valveObj.ReportQuantity
                End Try
                SetProgress((progressMaxPercent - progressStart) * (itemCount / progressAt) + progressStart, "")
            Next valve

            ' Add Drawn Filters
            For Each filter As CsFilter In drawnFilters
                itemCount += 1
                Dim filterObj As CsFilter = filter.Clone
                filterObj.SymbolReference = filter.SymbolReference
                filterObj.ReportKey = filterObj.Key & "-" & filterObj.Symbol
                filterObj.ReportQuantity = 1
                filterObj.Description = filterObj.ManufacturerName & " " & filterObj.Description
                If Me.ReportType = CsReportType.MaterialEstimate Or forcePricing Then
                    ePricing = getPricingFromTable(filterObj.Key, "Filters", CsDatabaseType.Irrigation)
                    filterObj.ListPrice = ePricing.ListPrice
                    filterObj.DiscountRate = ePricing.DiscountRate
                    filterObj.LaborRate = ePricing.LaborRate
                    filterObj.PartNumber = ePricing.PartNumber
                    filterObj.TiedAssembly = ePricing.TiedAssembly
                    Try
                        Me.addTiedAssembly(filterObj.TiedAssembly, 1)
                    Catch ex As Exception
                        ' IsEmpty Tied Assembly Key
                    End Try
                End If
                Try
                    Me.Filters.Add(filterObj, filterObj.ReportKey)
                Catch ex As Exception
                    Me.Filters(filterObj.ReportKey).ReportQuantity += filterObj.ReportQuantity
                End Try
                SetProgress((progressMaxPercent - progressStart) * (itemCount / progressAt) + progressStart, "")
            Next

            ' Add Drawn Irrigation Accessories
            For Each accessory As CsAccessory In drawnIrrAccessories
                itemCount += 1
                Dim accessoryObj As CsAccessory = accessory.Clone
                accessoryObj.SymbolReference = accessory.SymbolReference
                ' The IrrAcc- prefix keeps irrigation accessory keys apart from the LandAcc-,
                ' LiteAcc- and DrainAcc- keys used for the other accessory groups, even for the
                ' same Key and Symbol.
                accessoryObj.ReportKey = "IrrAcc-" & accessoryObj.Key & "-" & accessoryObj.Symbol
                accessoryObj.ReportQuantity = 1
                accessoryObj.Description = accessoryObj.ManufacturerName & " " & accessoryObj.Description
                If Me.ReportType = CsReportType.MaterialEstimate Or forcePricing Then
                    ' Accessories are priced from the table named by the drawn accessory's own
                    ' TableName, not from a fixed table.
                    ePricing = getPricingFromTable(accessoryObj.Key, accessory.TableName, CsDatabaseType.Irrigation)
                    accessoryObj.ListPrice = ePricing.ListPrice
                    accessoryObj.DiscountRate = ePricing.DiscountRate
                    accessoryObj.LaborRate = ePricing.LaborRate
                    accessoryObj.PartNumber = ePricing.PartNumber
                    accessoryObj.TiedAssembly = ePricing.TiedAssembly
                    Try
                        Me.addTiedAssembly(accessoryObj.TiedAssembly, 1)
                    Catch ex As Exception
                        ' IsEmpty Tied Assembly Key
                    End Try
                End If
                Try
                    Me.IrrigationAccessories.Add(accessoryObj, accessoryObj.ReportKey)
                Catch ex As Exception
                    Me.IrrigationAccessories(accessoryObj.ReportKey).ReportQuantity += accessoryObj.ReportQuantity
                End Try
                SetProgress((progressMaxPercent - progressStart) * (itemCount / progressAt) + progressStart, "")
            Next accessory

            ' Add Drawn Pipe
            For Each pipe As CsPipe In drawnPipes
                itemCount += 1
                ' A pipe with an empty Key is left out of the report, but it still counts toward
                ' progress.
                If Not pipe.Key = "" Then
                    Dim pipeObj As CsPipe = pipe.Clone
                    pipeObj.ParentEntity = pipe.ParentEntity
                    ' Legend rows split one pipe product by pipe type, and a sleeving row also
                    ' keeps a copy of the drawn entity's fill. Other report types merge all types
                    ' of a product under its Key.
                    If Me.ReportType = CsReportType.Legend Then
                        ' Add Pipe Key + Type to determine uniquness of item.
                        pipeObj.ReportKey = pipeObj.Key & "-" & pipeObj.Type
                        If pipeObj.Type = CsPipeType.Sleeving Then
                            pipeObj.SleeveFill = pipe.ParentEntity.Fill.Clone
                        End If
                    Else
                        pipeObj.ReportKey = pipeObj.Key
                    End If
                    ' The quantity is the drawn length, so merged rows carry total run length;
                    ' runs of 25.0 and 40.5 give 65.5.
                    pipeObj.ReportQuantity = pipe.Length
                    If Me.ReportType = CsReportType.MaterialEstimate Or forcePricing Then
                        ePricing = getPricingFromTable(pipeObj.Key, "Pipe", CsDatabaseType.Irrigation)
                        pipeObj.ListPrice = ePricing.ListPrice
                        pipeObj.DiscountRate = ePricing.DiscountRate
                        pipeObj.LaborRate = ePricing.LaborRate
                        pipeObj.PartNumber = ePricing.PartNumber
                    End If
                    Try
                        Me.Pipes.Add(pipeObj, pipeObj.ReportKey)
                    Catch ex As Exception
                        Me.Pipes(pipeObj.ReportKey).ReportQuantity += pipeObj.ReportQuantity
                    End Try
                End If
                SetProgress((progressMaxPercent - progressStart) * (itemCount / progressAt) + progressStart, "")
            Next pipe

            ' Add Drawn Drip Tubing
            For Each tubing As CsDripTubing In drawnTubings
                itemCount += 1
                ' Boundary tubing is never reported, and it does not trigger a SetProgress call of
                ' its own.
                If Not tubing.Type = CsDripTubingType.Boundary Then
                    Dim tubingObj As CsDripTubing = tubing.Clone
                    tubingObj.ParentEntity = tubing.ParentEntity
                    tubingObj.ReportQuantity = tubing.Length
                    tubingObj.Description = tubingObj.CategoryName & " " & tubingObj.Description
                    ' Only a material estimate prices tubing, and it merges rows by Key alone.
                    ' Other reports key by Key plus type and stay unpriced even with forcePricing.
                    ' Wires, landscape accessories and drainage pipe are likewise priced only in a
                    ' material estimate.
                    If Me.ReportType = CsReportType.MaterialEstimate Then
                        tubingObj.ReportKey = tubingObj.Key
                        ePricing = getPricingFromTable(tubingObj.Key, "Tubing", CsDatabaseType.Irrigation)
                        tubingObj.ListPrice = ePricing.ListPrice
                        tubingObj.DiscountRate = ePricing.DiscountRate
                        tubingObj.LaborRate = ePricing.LaborRate
                        tubingObj.PartNumber = ePricing.PartNumber
                    Else
                        tubingObj.ReportKey = tubingObj.Key & "-" & tubingObj.Type
                    End If
                    Try
                        Me.Tubings.Add(tubingObj, tubingObj.ReportKey)
                    Catch ex As Exception
                        Me.Tubings(tubingObj.ReportKey).ReportQuantity += tubingObj.ReportQuantity
                    End Try
                    SetProgress((progressMaxPercent - progressStart) * (itemCount / progressAt) + progressStart, "")
                End If
            Next tubing

            ' Add Drawn Irrigation Wires
            For Each wire As CsWire In drawnIrrWires
                itemCount += 1
                Dim wireObj As CsWire = wire.Clone
                wireObj.ParentEntity = wire.ParentEntity
                ' Irrigation wires merge by Key alone and sum their drawn lengths across every
                ' wire entity of that product.
                wireObj.ReportKey = wireObj.Key
                wireObj.ReportQuantity = wire.Length
                wireObj.Description = wireObj.Description
                If Me.ReportType = CsReportType.MaterialEstimate Then
                    ePricing = getPricingFromTable(wireObj.Key, "Wire", CsDatabaseType.Irrigation)
                    wireObj.ListPrice = ePricing.ListPrice
                    wireObj.DiscountRate = ePricing.DiscountRate
                    wireObj.LaborRate = ePricing.LaborRate
                    wireObj.PartNumber = ePricing.PartNumber
                End If
                Try
                    Me.IrrigationWires.Add(wireObj, wireObj.ReportKey)
                Catch ex As Exception
                    Me.IrrigationWires(wireObj.ReportKey).ReportQuantity += wireObj.ReportQuantity
                End Try
                SetProgress((progressMaxPercent - progressStart) * (itemCount / progressAt) + progressStart, "")
            Next wire
        End If

        ' Add Drawn Landscape Plants

        If Me.ReportType = CsReportType.Legend Or ((ReportType = CsReportType.MaterialEstimate Or ReportType = CsReportType.PlantCare) And csApp.Settings.MeShowLandscape) Then
            ' Plants and fill materials always go into legends, and into material estimates and
            ' plant care reports when MeShowLandscape is set.
            For Each pObj As CsPlant In drawnPlants
                itemCount += 1
                Dim drawnObj As CsPlant = pObj.Clone
                If ReportType = CsReportType.Legend Then
                    ' A legend row records how the plant was drawn. A symbol gives its name, scale
                    ' and a copy of its fill, and a polyline planting gives only a copy of its
                    ' fill.
                    If pObj.ParentEntity.EntityType = "CsSymbolReference" Then
                        Dim eSymbol As CsSymbolReference = pObj.ParentEntity
                        drawnObj.SymbolReference = pObj.SymbolReference
                        ' Names beginning with PltCmb keep only their second bar-separated part,
                        ' so PltCmb|A1 gives A1. A name with no bar makes the index throw, and the
                        ' whole name is kept.
                        If Not eSymbol.Name.StartsWith("PltCmb") Then
                            drawnObj.symbolName = eSymbol.Name
                        Else
                            Try
                                drawnObj.symbolName = eSymbol.Name.Split("|"c)(1)
                            Catch ex As Exception
                                drawnObj.symbolName = eSymbol.Name
                            End Try
                        End If
                        drawnObj.symbolScale = eSymbol.Scale
                        drawnObj.symbolFill = eSymbol.Fill.Clone()
                    Else
                        Dim pline As CsPolyline = pObj.ParentEntity
                        drawnObj.symbolFill = pline.Fill.Clone()
                    End If

                End If
                If ReportType = CsReportType.Legend Then
                    ' Legend keys include the plant size's symbol type, and for symbols also its
                    ' exterior and interior, so one plant and size drawn in two styles gives two
                    ' rows. Estimates and plant care merge on plant Key and size Key only.
                    If pObj.ParentEntity.EntityType = "CsSymbolReference" Then
                        Dim eSymbol As CsSymbolReference = pObj.ParentEntity
                        drawnObj.ReportKey = drawnObj.Key & "-" & _
                            drawnObj.CurrentPlantSize.Key & "-" & _
                            drawnObj.CurrentPlantSize.SymbolType & "-" & _
                            drawnObj.CurrentPlantSize.SymbolExterior & "-" & _
                            drawnObj.CurrentPlantSize.SymbolInterior
                    Else
                        drawnObj.ReportKey = drawnObj.Key & "-" & _
                            drawnObj.CurrentPlantSize.Key & "-" & _
                            drawnObj.CurrentPlantSize.SymbolType & "-"
                    End If
                Else
                    drawnObj.ReportKey = drawnObj.Key & "-" & drawnObj.CurrentPlantSize.Key
                End If
                ' The quantity is the drawn plant's Quantity, so a symbol holding 3 plants and
                ' another holding 2 merge into a row of 5.
                drawnObj.ReportQuantity = pObj.Quantity
                ' The description follows the plant name setting. If the setting matches none of
                ' the four cases, the description stays as it was on the clone.
                Select Case csApp.Settings.ReportPlantNameType
                    Case CsReportPlantNameType.Common
                        drawnObj.Description = drawnObj.CommonName & " " & drawnObj.CurrentPlantSize.Name
                    Case CsReportPlantNameType.Botanical
                        drawnObj.Description = drawnObj.BotanicalName & " " & drawnObj.CurrentPlantSize.Name
                    Case CsReportPlantNameType.CommonBotanical
                        drawnObj.Description = drawnObj.CommonName & " / " & drawnObj.BotanicalName & " " & drawnObj.CurrentPlantSize.Name
                    Case CsReportPlantNameType.BotanicalCommon
                        drawnObj.Description = drawnObj.BotanicalName & " / " & drawnObj.CommonName & " " & drawnObj.CurrentPlantSize.Name
                End Select
                ' Plants are priced per size, from the size's PlantSizeData row, and the prices
                ' are stored on CurrentPlantSize rather than on the plant. The landscape tied
                ' assembly is added once per drawn plant entity, whatever its Quantity.
                If Me.ReportType = CsReportType.MaterialEstimate Or forcePricing Then
                    ePricing = getPricingFromTable(drawnObj.CurrentPlantSize.Key, "PlantSizeData", CsDatabaseType.Landscape)
                    drawnObj.CurrentPlantSize.ListPrice = ePricing.ListPrice
                    drawnObj.CurrentPlantSize.DiscountRate = ePricing.DiscountRate
                    drawnObj.CurrentPlantSize.LaborRate = ePricing.LaborRate
                    drawnObj.CurrentPlantSize.PartNumber = ePricing.PartNumber
                    drawnObj.CurrentPlantSize.TiedAssembly = ePricing.TiedAssembly
                    Try
                        Me.addTiedAssembly(drawnObj.CurrentPlantSize.TiedAssembly, 2)
                    Catch ex As Exception
                        ' IsEmpty Tied Assembly Key
                    End Try
                End If
                Try
                    Me.Plants.Add(drawnObj, drawnObj.ReportKey)
                Catch ex As Exception
                    Me.Plants(drawnObj.ReportKey).ReportQuantity += drawnObj.ReportQuantity
                End Try
                SetProgress((progressMaxPercent - progressStart) * (itemCount / progressAt) + progressStart, "")
            Next pObj

            ' Add Drawn Landscape Accessories

            For Each accessory As CsAccessory In drawnLandAccessories
                itemCount += 1
                Dim accessoryObj As CsAccessory = accessory.Clone
                accessoryObj.SymbolReference = accessory.SymbolReference
                accessoryObj.ReportKey = "LandAcc-" & accessoryObj.Key & "-" & accessoryObj.Symbol
                accessoryObj.ReportQuantity = 1
                accessoryObj.Description = accessoryObj.ManufacturerName & " " & accessoryObj.Description
                If Me.ReportType = CsReportType.MaterialEstimate Then
                    ePricing = getPricingFromTable(accessoryObj.Key, "Accessories", CsDatabaseType.Landscape)
                    accessoryObj.ListPrice = ePricing.ListPrice
                    accessoryObj.DiscountRate = ePricing.DiscountRate
                    accessoryObj.LaborRate = ePricing.LaborRate
                    accessoryObj.TiedAssembly = ePricing.TiedAssembly
                    accessoryObj.PartNumber = ePricing.PartNumber
                    Try
                        Me.addTiedAssembly(accessoryObj.TiedAssembly, 2)
                    Catch ex As Exception
                        ' IsEmpty Tied Assembly Key
                    End Try
                End If
                Try
                    Me.LandscapeAccessories.Add(accessoryObj, accessoryObj.ReportKey)
                Catch ex As Exception
                    Me.LandscapeAccessories(accessoryObj.ReportKey).ReportQuantity += accessoryObj.ReportQuantity
                End Try
                SetProgress((progressMaxPercent - progressStart) * (itemCount / progressAt) + progressStart, "")
            Next accessory

            ' Add Drawn Areas and Fill Materials
            Dim itemNum As Integer = 29
            ' itemNum starts at 29 and rises before each area, so the first area is 30 and the
            ' second 31. It becomes ReportItemType only when fill materials are grouped by area.
            For Each area As CsArea In drawnAreas
                itemNum += 1
                itemCount += 1
                ' Each area has five fill slots. A material estimate takes every filled slot and a
                ' legend only the slots whose IncludeInLegend flag is True; a plant care report
                ' takes none, so it gets no fill rows.
                For f = 1 To 5
                    Dim fObj As CsFillMaterial = Nothing, rptObj As CsFillMaterial = Nothing
                    Select Case f
                        Case 1
                            If area.FillMaterial1 IsNot Nothing And (Me.ReportType = CsReportType.MaterialEstimate Or (Me.ReportType = CsReportType.Legend And area.IncludeInLegend1 = True)) Then
                                fObj = area.FillMaterial1
                            End If
                        Case 2
                            If area.FillMaterial2 IsNot Nothing And (Me.ReportType = CsReportType.MaterialEstimate Or (Me.ReportType = CsReportType.Legend And area.IncludeInLegend2 = True)) Then
                                fObj = area.FillMaterial2
                            End If
                        Case 3
                            If area.FillMaterial3 IsNot Nothing And (Me.ReportType = CsReportType.MaterialEstimate Or (Me.ReportType = CsReportType.Legend And area.IncludeInLegend3 = True)) Then
                                fObj = area.FillMaterial3
                            End If
                        Case 4
                            If area.FillMaterial4 IsNot Nothing And (Me.ReportType = CsReportType.MaterialEstimate Or (Me.ReportType = CsReportType.Legend And area.IncludeInLegend4 = True)) Then
                                fObj = area.FillMaterial4
                            End If
                        Case 5
                            If area.FillMaterial5 IsNot Nothing And (Me.ReportType = CsReportType.MaterialEstimate Or (Me.ReportType = CsReportType.Legend And area.IncludeInLegend5 = True)) Then
                                fObj = area.FillMaterial5
                            End If
                    End Select
                    If fObj IsNot Nothing Then
                        rptObj = fObj.Clone
                        rptObj.Description = rptObj.Description
                        Select Case Me.ReportType
                            Case CsReportType.MaterialEstimate
                                ' With MeFillMaterialsByArea set, the key is prefixed with the
                                ' area entity's Handle, so each area keeps its own rows under its
                                ' own item type, titled by the area's Description. Otherwise one
                                ' material merges across all areas under item type 30.
                                If csApp.Settings.MeFillMaterialsByArea Then
                                    rptObj.ReportKey = area.ParentEntity.Handle & "-" & rptObj.Key
                                    rptObj.ReportItemType = itemNum
                                    rptObj.ReportItemTypeName = area.Description
                                Else
                                    rptObj.ReportKey = rptObj.Key
                                    rptObj.ReportItemType = 30
                                    rptObj.ReportItemTypeName = "Fill Materials"
                                End If
                            Case CsReportType.Legend
                                ' Legend rows take the area entity's fill and add its
                                ' DescriptionKey to the key, so one material shown under two fills
                                ' gives two rows.
                                Dim fill As CsFill = area.ParentEntity.Fill
                                rptObj.Fill = fill
                                rptObj.ReportKey = rptObj.Key & "-" & fill.DescriptionKey
                                rptObj.ReportItemType = 30
                                rptObj.ReportItemTypeName = "Fill Materials"
                        End Select

                        ' The quantity is the area's CalculateFillArea for this slot number, and
                        ' it is summed when rows merge.
                        rptObj.ReportQuantity = area.CalculateFillArea(f)
                        If Me.ReportType = CsReportType.MaterialEstimate Or forcePricing Then
                            ePricing = getPricingFromTable(rptObj.Key, "FillMaterials", CsDatabaseType.Landscape)
                            rptObj.ListPrice = ePricing.ListPrice
                            rptObj.DiscountRate = ePricing.DiscountRate
                            rptObj.LaborRate = ePricing.LaborRate
                            rptObj.PartNumber = ePricing.PartNumber
                        End If
                        Try
                            Me.FillMaterials.Add(rptObj, rptObj.ReportKey)
                        Catch ex As Exception
                            Me.FillMaterials(rptObj.ReportKey).ReportQuantity += rptObj.ReportQuantity
                        End Try
                    End If

                Next f
                SetProgress((progressMaxPercent - progressStart) * (itemCount / progressAt) + progressStart, "")
            Next area
        End If

        ' Add Drawn Outdoor Lighting Items

        If Me.ReportType = CsReportType.Legend Or (Me.ReportType = CsReportType.MaterialEstimate And csApp.Settings.MeShowLighting) Then
            ' Add Drawn Fixtures
            For Each fixture As CsFixture In drawnFixtures
                ' Lighting items always go into legends, and into material estimates when
                ' MeShowLighting is set. Their tied assemblies use group 3, which feeds
                ' LightingSupplies.
                itemCount += 1
                Dim drawnObj As CsFixture = fixture.Clone
                drawnObj.SymbolReference = fixture.SymbolReference
                drawnObj.ReportQuantity = 1
                drawnObj.ReportKey = drawnObj.Key & "-" & drawnObj.Symbol
                drawnObj.Description = drawnObj.ManufacturerName & " " & drawnObj.Description
                If Me.ReportType = CsReportType.MaterialEstimate Or forcePricing Then
                    ePricing = getPricingFromTable(drawnObj.Key, "Fixtures", CsDatabaseType.Lighting)
                    drawnObj.ListPrice = ePricing.ListPrice
                    drawnObj.DiscountRate = ePricing.DiscountRate
                    drawnObj.LaborRate = ePricing.LaborRate
                    drawnObj.PartNumber = ePricing.PartNumber
                    drawnObj.TiedAssembly = ePricing.TiedAssembly
                    Try
                        Me.addTiedAssembly(drawnObj.TiedAssembly, 3)
                    Catch ex As Exception
                        ' IsEmpty Tied Assembly Key
                    End Try
                End If
                Try
                    Me.Fixtures.Add(drawnObj, drawnObj.ReportKey)
                Catch ex As Exception
                    Me.Fixtures(drawnObj.ReportKey).ReportQuantity += drawnObj.ReportQuantity
                End Try
                ' Lamps are listed only in a material estimate, and only for fixtures that include
                ' a lamp. Each fixture adds its NumberOfLamps, so two fixtures of 2 lamps with the
                ' same lamp key give a row of 4. Because of this outer test, the pricing test
                ' inside always passes.
                If Me.ReportType = CsReportType.MaterialEstimate And drawnObj.LampIncluded And drawnObj.Lamp IsNot Nothing Then
                    Dim drawnLamp As CsLamp = drawnObj.Lamp.Clone
                    drawnLamp.ReportQuantity = drawnObj.NumberOfLamps
                    drawnLamp.ReportKey = drawnObj.Lamp.Key
                    drawnLamp.Description = drawnObj.Lamp.Description
                    If Me.ReportType = CsReportType.MaterialEstimate Or forcePricing Then
                        ePricing = getPricingFromTable(drawnObj.Lamp.Key, "Lamps", CsDatabaseType.Lighting)
                        drawnLamp.ListPrice = ePricing.ListPrice
                        drawnLamp.DiscountRate = ePricing.DiscountRate
                        drawnLamp.LaborRate = ePricing.LaborRate
                        drawnLamp.PartNumber = ePricing.PartNumber
                    End If
                    Try
                        Me.Lamps.Add(drawnLamp, drawnLamp.ReportKey)
                    Catch ex As Exception
                        Me.Lamps(drawnLamp.ReportKey).ReportQuantity += drawnLamp.ReportQuantity
                    End Try
                End If
                SetProgress((progressMaxPercent - progressStart) * (itemCount / progressAt) + progressStart, "")
            Next fixture

            ' Add Drawn Transformers
            For Each transformer As CsTransformer In drawnTransformers
                itemCount += 1
                Dim transformerObj As CsTransformer = transformer.Clone
                transformerObj.SymbolReference = transformer.SymbolReference
                ' Transformers count 1 per drawn symbol and merge on Key plus Symbol, with prices
                ' from the lighting Transformers table.
                transformerObj.ReportKey = transformerObj.Key & "-" & transformerObj.Symbol
                transformerObj.ReportQuantity = 1
                transformerObj.Description = transformerObj.ManufacturerName & " " & transformerObj.Description
                If Me.ReportType = CsReportType.MaterialEstimate Or forcePricing Then
                    ePricing = getPricingFromTable(transformerObj.Key, "Transformers", CsDatabaseType.Lighting)
                    transformerObj.ListPrice = ePricing.ListPrice
                    transformerObj.DiscountRate = ePricing.DiscountRate
                    transformerObj.LaborRate = ePricing.LaborRate
                    transformerObj.PartNumber = ePricing.PartNumber
                    transformerObj.TiedAssembly = ePricing.TiedAssembly
                    Try
                        Me.addTiedAssembly(transformerObj.TiedAssembly, 3)
                    Catch ex As Exception
                        ' IsEmpty Tied Assembly Key
                    End Try
                End If
                Try
                    Me.Transformers.Add(transformerObj, transformerObj.ReportKey)
                Catch ex As Exception
                    Me.Transformers(transformerObj.ReportKey).ReportQuantity += transformerObj.ReportQuantity
                End Try
                SetProgress((progressMaxPercent - progressStart) * (itemCount / progressAt) + progressStart, "")
            Next transformer

            ' Add Drawn Lighting Accessories

            For Each accessory As CsAccessory In drawnLightAccessories
                itemCount += 1
                Dim accessoryObj As CsAccessory = accessory.Clone
                accessoryObj.SymbolReference = accessory.SymbolReference
                accessoryObj.ReportKey = "LiteAcc-" & accessoryObj.Key & "-" & accessoryObj.Symbol
                accessoryObj.ReportQuantity = 1
                accessoryObj.Description = accessoryObj.ManufacturerName & " " & accessoryObj.Description
                If Me.ReportType = CsReportType.MaterialEstimate Or forcePricing Then
                    ' Lighting accessories are priced from their own TableName in the lighting
                    ' database.
                    ePricing = getPricingFromTable(accessoryObj.Key, accessory.TableName, CsDatabaseType.Lighting)
                    accessoryObj.ListPrice = ePricing.ListPrice
                    accessoryObj.DiscountRate = ePricing.DiscountRate
                    accessoryObj.LaborRate = ePricing.LaborRate
                    accessoryObj.PartNumber = ePricing.PartNumber
                    accessoryObj.TiedAssembly = ePricing.TiedAssembly
                    Try
                        Me.addTiedAssembly(accessoryObj.TiedAssembly, 3)
                    Catch ex As Exception
                        ' IsEmpty Tied Assembly Key
                    End Try
                End If
                Try
                    Me.LightingAccessories.Add(accessoryObj, accessoryObj.ReportKey)
                Catch ex As Exception
                    Me.LightingAccessories(accessoryObj.ReportKey).ReportQuantity += accessoryObj.ReportQuantity
                End Try
                SetProgress((progressMaxPercent - progressStart) * (itemCount / progressAt) + progressStart, "")
            Next accessory

            ' Add Drawn Lighting Wires
            For Each wire As CsWire In drawnLightWires
                itemCount += 1
                Dim wireObj As CsWire = wire.Clone
                wireObj.ParentEntity = wire.ParentEntity
                ' Lighting wires merge by Key and sum length. They are priced from the lighting
                ' database's Wire table, only in a material estimate.
                wireObj.ReportKey = wireObj.Key
                wireObj.ReportQuantity = wire.Length
                wireObj.Description = wireObj.Description
                If Me.ReportType = CsReportType.MaterialEstimate Then
                    ePricing = getPricingFromTable(wireObj.Key, "Wire", CsDatabaseType.Lighting)
                    wireObj.ListPrice = ePricing.ListPrice
                    wireObj.DiscountRate = ePricing.DiscountRate
                    wireObj.LaborRate = ePricing.LaborRate
                    wireObj.PartNumber = ePricing.PartNumber
                End If
                Try
                    Me.LightingWires.Add(wireObj, wireObj.ReportKey)
                Catch ex As Exception
                    Me.LightingWires(wireObj.ReportKey).ReportQuantity += wireObj.ReportQuantity
                End Try
                SetProgress((progressMaxPercent - progressStart) * (itemCount / progressAt) + progressStart, "")
            Next wire
        End If

        ' Add Drawn Drainage Items

        If Me.ReportType = CsReportType.Legend Or (Me.ReportType = CsReportType.MaterialEstimate And csApp.Settings.MeShowDrainage) Then
            ' Add Drawn Equipment

            For Each eqmt As CsDrainageEquipment In drawnDrainageEquipment
                ' Drainage items always go into legends, and into material estimates when
                ' MeShowDrainage is set. Their tied assemblies use group 4, which feeds
                ' DrainageSupplies.
                itemCount += 1
                Dim drawnObj As CsDrainageEquipment = eqmt.Clone
                drawnObj.SymbolReference = eqmt.SymbolReference
                drawnObj.ReportKey = drawnObj.Key & "-" & drawnObj.Symbol
                drawnObj.ReportQuantity = 1
                drawnObj.Description = drawnObj.ManufacturerName & " " & drawnObj.Description
                If Me.ReportType = CsReportType.MaterialEstimate Or forcePricing Then
                    ePricing = getPricingFromTable(drawnObj.Key, "Equipment", CsDatabaseType.Drainage)
                    drawnObj.ListPrice = ePricing.ListPrice
                    drawnObj.DiscountRate = ePricing.DiscountRate
                    drawnObj.LaborRate = ePricing.LaborRate
                    drawnObj.PartNumber = ePricing.PartNumber
                    drawnObj.TiedAssembly = ePricing.TiedAssembly
                    Try
                        Me.addTiedAssembly(drawnObj.TiedAssembly, 4)
                    Catch ex As Exception
                        ' IsEmpty Tied Assembly Key
                    End Try
                End If
                Try
                    Me.DrainageEquipment.Add(drawnObj, drawnObj.ReportKey)
                Catch ex As Exception
                    Me.DrainageEquipment(drawnObj.ReportKey).ReportQuantity += drawnObj.ReportQuantity
                End Try
                SetProgress((progressMaxPercent - progressStart) * (itemCount / progressAt) + progressStart, "")
            Next eqmt

            ' Add Drawn Linear Drains
            For Each ldrain As CsLinearDrain In drawnLinearDrains
                itemCount += 1
                ' Linear drains with an empty Key are skipped. The rest merge by Key and sum their
                ' drawn lengths.
                If Not ldrain.Key = "" Then
                    Dim drainObj As CsLinearDrain = ldrain.Clone
                    drainObj.ParentEntity = ldrain.ParentEntity
                    drainObj.ReportKey = drainObj.Key
                    drainObj.ReportQuantity = ldrain.Length
                    If Me.ReportType = CsReportType.MaterialEstimate Or forcePricing Then
                        ePricing = getPricingFromTable(drainObj.Key, "LinearDrains", CsDatabaseType.Drainage)
                        drainObj.ListPrice = ePricing.ListPrice
                        drainObj.DiscountRate = ePricing.DiscountRate
                        drainObj.LaborRate = ePricing.LaborRate
                        drainObj.PartNumber = ePricing.PartNumber
                    End If
                    Try
                        Me.LinearDrains.Add(drainObj, drainObj.ReportKey)
                    Catch ex As Exception
                        Me.LinearDrains(drainObj.ReportKey).ReportQuantity += drainObj.ReportQuantity
                    End Try
                End If
                SetProgress((progressMaxPercent - progressStart) * (itemCount / progressAt) + progressStart, "")
            Next ldrain

            ' Add Drawn Drainage Accessories

            For Each accessory As CsAccessory In drawnDrainageAccessories
                itemCount += 1
                Dim accessoryObj As CsAccessory = accessory.Clone
                accessoryObj.SymbolReference = accessory.SymbolReference
                accessoryObj.ReportKey = "DrainAcc-" & accessoryObj.Key & "-" & accessoryObj.Symbol
                accessoryObj.ReportQuantity = 1
                accessoryObj.Description = accessoryObj.ManufacturerName & " " & accessoryObj.Description
                If Me.ReportType = CsReportType.MaterialEstimate Or forcePricing Then
                    ePricing = getPricingFromTable(accessoryObj.Key, accessory.TableName, CsDatabaseType.Drainage)
                    accessoryObj.ListPrice = ePricing.ListPrice
                    accessoryObj.DiscountRate = ePricing.DiscountRate
                    accessoryObj.LaborRate = ePricing.LaborRate
                    accessoryObj.PartNumber = ePricing.PartNumber
                    accessoryObj.TiedAssembly = ePricing.TiedAssembly
                    Try
                        Me.addTiedAssembly(accessoryObj.TiedAssembly, 4)
                    Catch ex As Exception
                        ' IsEmpty Tied Assembly Key
                    End Try
                End If
                Try
                    Me.DrainageAccessories.Add(accessoryObj, accessoryObj.ReportKey)
                Catch ex As Exception
                    Me.DrainageAccessories(accessoryObj.ReportKey).ReportQuantity += accessoryObj.ReportQuantity
                End Try
                SetProgress((progressMaxPercent - progressStart) * (itemCount / progressAt) + progressStart, "")
            Next accessory

            ' Add Drawn Drainage Pipe
            For Each pipe As CsDrainagePipe In drawnDrainagePipe
                itemCount += 1
                Dim pipeObj As CsDrainagePipe = pipe.Clone
                pipeObj.ParentEntity = pipe.ParentEntity
                ' Drainage pipe merges by Key alone in every report type, unlike irrigation pipe,
                ' whose legend rows split by type.
                pipeObj.ReportKey = pipeObj.Key
                pipeObj.ReportQuantity = pipe.Length
                pipeObj.Description = pipeObj.Description
                If Me.ReportType = CsReportType.MaterialEstimate Then
                    ePricing = getPricingFromTable(pipeObj.Key, "Pipe", CsDatabaseType.Drainage)
                    pipeObj.ListPrice = ePricing.ListPrice
                    pipeObj.DiscountRate = ePricing.DiscountRate
                    pipeObj.LaborRate = ePricing.LaborRate
                    pipeObj.PartNumber = ePricing.PartNumber
                End If
                Try
                    Me.DrainagePipe.Add(pipeObj, pipeObj.ReportKey)
                Catch ex As Exception
                    Me.DrainagePipe(pipeObj.ReportKey).ReportQuantity += pipeObj.ReportQuantity
                End Try
                SetProgress((progressMaxPercent - progressStart) * (itemCount / progressAt) + progressStart, "")
            Next pipe
        End If

        ' Layer items are added whatever the report type and section settings, but only for layers
        ' that gained some length. An enabled layer with no matching entities stays out of the
        ' report.
        For Each lItem As CsLayerItem In drawnLayerItems
            itemCount += 1
            If lItem.ReportQuantity > 0 Then
                Try
                    Me.LayerItems.Add(lItem, lItem.Name)
                Catch ex As Exception
                End Try
            End If
            SetProgress((progressMaxPercent - progressStart) * (itemCount / progressAt) + progressStart, "")
        Next lItem
        ' Only legends are sorted. Estimate and plant care collections keep the order in which
        ' their keys were first added.
        If ReportType = CsReportType.Legend Then
            sortItems()
        End If

    End Sub ' GatherItems

    '================================================================================================
    ' Sort Report Collections
    '================================================================================================

    Private Sub sortItems()
        ' Reorders ten collections for a legend: most by Description, pipes and tubing by inside
        ' diameter, and layer items by Name. Each sort gathers the distinct sort values, orders
        ' them, then walks the collection once per value, re-adding matching items under their
        ' ReportKey. Items sharing a value keep their earlier relative order.
        Dim sprinkler As CsSprinkler
        Dim backflow As CsBackflow
        Dim valve As CsValve
        Dim accessory As CsAccessory
        Dim pipe As CsPipe
        Dim tubing As CsDripTubing
        Dim plant As CsPlant
        Dim fillMaterial As CsFillMaterial
        Dim layerItem As CsLayerItem

        ' on_ holds the sort value being matched, whether a description, a name or, for pipes and
        ' tubing, a rounded diameter read back from the Hashtable.
        Dim on_ As String
        Dim qTable As New Collection
        Dim hTable As Hashtable
        Dim slist As SortedList

        Dim k As Double()
        Dim x As Integer = 0

        ' Sort Sprinklers
        hTable = New Hashtable
        qTable = New Collection
        For Each sprinkler In Me.Sprinklers
            Try
                ' The Hashtable only collects distinct descriptions, with each one as both key and
                ' value. A repeated description throws on Add and is skipped.
                hTable.Add(sprinkler.Description, sprinkler.Description)
            Catch ex As Exception
                ' IsEmpty item yet. They can not
                ' be added twice, so we will not err.
            End Try
        Next
        ' SortedList orders the entries by key with the default comparer. Because each key equals
        ' its value, iterating Values yields the descriptions in that order.
        slist = New SortedList(hTable)
        For Each on_ In slist.Values
            For Each sprinkler In Me.Sprinklers
                ' Sprinkler ReportKeys are already unique, because GatherItems merged rows with
                ' equal keys, so this Add does not hit an existing key.
                If sprinkler.Description = on_ Then qTable.Add(sprinkler, sprinkler.ReportKey)
            Next
        Next
        Me.Sprinklers = qTable

        ' Sort Backflows
        hTable = New Hashtable
        For Each backflow In Me.Backflows
            Try
                hTable.Add(backflow.Description, backflow.Description)
            Catch ex As Exception
                ' IsEmpty item yet. They can not
                ' be added twice, so we will not err.
            End Try
        Next
        slist = New SortedList(hTable)
        qTable = New Collection
        For Each on_ In slist.Values
            For Each backflow In Me.Backflows
                If backflow.Description = on_ Then qTable.Add(backflow, backflow.ReportKey)
            Next
        Next
        Me.Backflows = qTable

        ' Sort Valves
        hTable = New Hashtable
        For Each valve In Me.Valves
            Try
                hTable.Add(valve.Description, valve.Description)
            Catch ex As Exception
                ' IsEmpty item yet. They can not
                ' be added twice, so we will not err.
            End Try
        Next
        slist = New SortedList(hTable)
        qTable = New Collection
        For Each on_ In slist.Values
            For Each valve In Me.Valves
                If valve.Description = on_ Then qTable.Add(valve, valve.ReportKey)
            Next
        Next
        Me.Valves = qTable

        ' Sort Irrigation Accessories
        hTable = New Hashtable
        For Each accessory In Me.IrrigationAccessories
            Try
                hTable.Add(accessory.Description, accessory.Description)
            Catch ex As Exception
                ' IsEmpty item yet. They can not
                ' be added twice, so we will not err.
            End Try
        Next
        slist = New SortedList(hTable)
        qTable = New Collection
        For Each on_ In slist.Values
            For Each accessory In Me.IrrigationAccessories
                If accessory.Description = on_ Then qTable.Add(accessory, accessory.ReportKey)
            Next
        Next
        Me.IrrigationAccessories = qTable

        ' Sort Pipe
        hTable = New Hashtable
        qTable = New Collection
        For Each pipe In Me.Pipes
            Try
                ' Pipes sort by inside diameter rounded to two decimals, so sizes that round to
                ' the same value share a place in the order.
                hTable.Add(System.Math.Round(pipe.InsideDiameter, 2), System.Math.Round(pipe.InsideDiameter, 2))
            Catch ex As Exception
                ' IsEmpty item yet. They can not
                ' be added twice, so we will not err.
            End Try
        Next

        ' With no pipes, k gets zero length and the loops below do nothing.
        ReDim k(hTable.Count - 1)
        x = 0

        For Each on_ In hTable.Values
            k(x) = on_
            x += 1
        Next

        ' Array.Sort puts the distinct diameters in ascending order. For rows with diameters 1.0,
        ' 0.75 and 1.0, the result is the 0.75 row, then both 1.0 rows in their earlier order.
        Array.Sort(k)

        For x = 0 To k.Length - 1
            For Each pipe In Me.Pipes
                If System.Math.Round(pipe.InsideDiameter, 2) = System.Math.Round(k(x), 2) Then qTable.Add(pipe, pipe.ReportKey)
            Next
        Next
        Me.Pipes = qTable

        ' Sort Drip Tubing
        hTable = New Hashtable
        qTable = New Collection
        For Each tubing In Me.Tubings
            Try
                ' Drip tubing uses the same two-decimal diameter sort as pipe.
                hTable.Add(System.Math.Round(tubing.InsideDiameter, 2), System.Math.Round(tubing.InsideDiameter, 2))
            Catch ex As Exception
                ' IsEmpty item yet. They can not
                ' be added twice, so we will not err.
            End Try
        Next

        ReDim k(hTable.Count - 1)
        x = 0

        For Each on_ In hTable.Values
            k(x) = on_
            x += 1
        Next

        Array.Sort(k)

        For x = 0 To k.Length - 1
            For Each tubing In Me.Tubings
                If System.Math.Round(tubing.InsideDiameter, 2) = System.Math.Round(k(x), 2) Then qTable.Add(tubing, tubing.ReportKey)
            Next
        Next
        Me.Tubings = qTable

        ' Sort Landscape Plants
        hTable = New Hashtable
        For Each plant In Me.Plants
            Try
                ' Plants sort by their report Description, which GatherItems built from the plant
                ' name setting, so that setting decides the legend order.
                hTable.Add(plant.Description, plant.Description)
            Catch ex As Exception
                ' IsEmpty item yet. They can not
                ' be added twice, so we will not err.
            End Try
        Next
        slist = New SortedList(hTable)
        qTable = New Collection
        For Each on_ In slist.Values
            For Each plant In Me.Plants
                If plant.Description = on_ Then qTable.Add(plant, plant.ReportKey)
            Next
        Next
        Me.Plants = qTable

        ' Sort Landscape Accessories
        hTable = New Hashtable
        For Each accessory In Me.LandscapeAccessories
            Try
                hTable.Add(accessory.Description, accessory.Description)
            Catch ex As Exception
                ' IsEmpty item yet. They can not
                ' be added twice, so we will not err.
            End Try
        Next
        slist = New SortedList(hTable)
        qTable = New Collection
        For Each on_ In slist.Values
            For Each accessory In Me.LandscapeAccessories
                If accessory.Description = on_ Then qTable.Add(accessory, accessory.ReportKey)
            Next
        Next
        Me.LandscapeAccessories = qTable

        ' Sort Fill Materials

        hTable = New Hashtable
        For Each fillMaterial In Me.FillMaterials
            Try
                ' Fill materials sort by Description. Rows for one material under different fills
                ' share a description, so they end up next to each other.
                hTable.Add(fillMaterial.Description, fillMaterial.Description)
            Catch ex As Exception
                ' IsEmpty item yet. They can not
                ' be added twice, so we will not err.
            End Try
        Next
        slist = New SortedList(hTable)
        qTable = New Collection
        For Each on_ In slist.Values
            For Each fillMaterial In Me.FillMaterials
                If fillMaterial.Description = on_ Then qTable.Add(fillMaterial, fillMaterial.ReportKey)
            Next
        Next
        Me.FillMaterials = qTable

        ' Sort Layer Items

        hTable = New Hashtable
        For Each layerItem In Me.LayerItems
            Try
                ' Layer items sort by Name, but the rebuilt collection is keyed by ReportKey,
                ' which came from the Key column of the Layers table.
                hTable.Add(layerItem.Name, layerItem.Name)
            Catch ex As Exception
                ' IsEmpty item yet. They can not
                ' be added twice, so we will not err.
            End Try
        Next
        slist = New SortedList(hTable)
        qTable = New Collection
        For Each on_ In slist.Values
            For Each layerItem In Me.LayerItems
                If layerItem.Name = on_ Then qTable.Add(layerItem, layerItem.ReportKey)
            Next
        Next
        Me.LayerItems = qTable

    End Sub ' sortItems

    '================================================================================================
    ' Set Entity's Properties which are linked with a Layer
    '================================================================================================

    Private Sub setEntityProperties(ByRef dObject As CsDataObject, ByRef ent As CsEntity)

        '---------------
        ' Apply Color

        If ent.Color.Inherited Then
            ' For colour, line style and line thickness, an inherited entity setting is replaced
            ' by the value of the layer named by the entity's Layer. Line scale always comes from
            ' that layer. The results are written to the data object's Legend properties.
            dObject.LegendColor = doc.Layers(ent.Layer).Color
        Else
            dObject.LegendColor = ent.Color.Color
        End If

        '-----------------
        ' Apply LineStyle

        If ent.LineStyle = CsLineStyle.Inherited Then
            dObject.LegendLineStyle = doc.Layers(ent.Layer).LineStyle
        Else
            dObject.LegendLineStyle = ent.LineStyle
        End If

        '--------------------
        ' Apply LineThickness

        If ent.LineThickness.Inherited Then
            dObject.LegendLineThickness = doc.Layers(ent.Layer).LineThickness
        Else
            dObject.LegendLineThickness = ent.LineThickness.Thickness
        End If

        '-----------------
        ' Apply LineScale

        dObject.LegendLineScale = doc.Layers(ent.Layer).LineScale

    End Sub ' setEntityProperties

    '====================================================================================================
    ' Add Supplies to Report from Tied Assembly
    '====================================================================================================

    Private Sub addTiedAssembly(ByVal tKey As String, ByVal groupId As Integer)
        ' Finds the tied assembly for tKey in taCache, loading and caching it on a miss. It then
        ' adds each of its supplies to the collection chosen by groupId: 1 irrigation, 2
        ' landscape, 3 lighting and 4 drainage. Any other groupId adds no supplies.
        Dim ta As New CsTiedAssembly
        ' The Type set here only matters on a cache miss, where it is in place before LoadRecord
        ' runs. A cache hit replaces ta with the stored object.
        Select Case groupId
            Case 1
                ta.Type = CsAccessoryType.Irrigation
            Case 2
                ta.Type = CsAccessoryType.Landscape
            Case 3
                ta.Type = CsAccessoryType.Lighting
            Case 4
                ta.Type = CsAccessoryType.Drainage
        End Select
        Try
            ' Indexing a Collection by a missing key throws, and that is what sends a first
            ' request for a key to the database.
            ta = taCache(tKey)
        Catch ex As Exception
            ' A key that fails to load is cached as Nothing. Later requests for it find Nothing
            ' without reading the database again and add no supplies.
            If ta.LoadRecord(tKey) = False Then
                ta = Nothing
            End If
            taCache.Add(ta, tKey)
        End Try ' Get Tied Assembly from Cache or Database

        ' Add Supplies from Tied Assembly

        If Not ta Is Nothing Then
            ' Supplies accumulate per key. The first occurrence is stored as a clone, so this code
            ' never changes the cached assembly's own supply objects, and later occurrences add
            ' their quantity to it. An assembly listing 2 of one supply, tied to three valves,
            ' leaves 2 + 2 + 2 = 6.
            For Each liSupply As CsSupply In ta.Supplies
                Select Case groupId
                    Case 1
                        Try
                            Dim thisItem As CsSupply = IrrigationSupplies(liSupply.key)
                            thisItem.quantity += liSupply.quantity
                        Catch ex As Exception
                            Dim thisItem As CsSupply = liSupply.Clone
                            IrrigationSupplies.Add(thisItem, thisItem.key)
                        End Try
                    Case 2
                        Try
                            Dim thisItem As CsSupply = LandscapeSupplies(liSupply.key)
                            thisItem.quantity += liSupply.quantity
                        Catch ex As Exception
                            Dim thisItem As CsSupply = liSupply.Clone
                            LandscapeSupplies.Add(thisItem, thisItem.key)
                        End Try
                    Case 3
                        Try
                            Dim thisItem As CsSupply = LightingSupplies(liSupply.key)
                            thisItem.quantity += liSupply.quantity
                        Catch ex As Exception
                            Dim thisItem As CsSupply = liSupply.Clone
                            LightingSupplies.Add(thisItem, thisItem.key)
                        End Try
                    Case 4
                        Try
                            Dim thisItem As CsSupply = DrainageSupplies(liSupply.key)
                            thisItem.quantity += liSupply.quantity
                        Catch ex As Exception
                            Dim thisItem As CsSupply = liSupply.Clone
                            DrainageSupplies.Add(thisItem, thisItem.key)
                        End Try
                End Select
            Next liSupply
        End If

    End Sub ' addTiedAssembly

End Class
