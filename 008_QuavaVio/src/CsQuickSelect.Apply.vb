' Builds a selection of drawing entities from the quick-select form's criteria and applies it to
' the active document. applySelection picks the pool to scan: the whole drawing for Overwrite and
' Append, or the current selection for Remove. It maps the chosen entity kind to the entity type
' names and data-object type it accepts, then tests each entity against the chosen property,
' operator and value, collecting matches in entSelect. Those matches are selected, appended or
' deselected according to SelectionModifierMode, keeping the running list entTotal in step, and
' the open companion forms are refreshed, all between OpenProgress and CloseProgress.
Partial Public Class CsQuickSelect
    Inherits System.Windows.Forms.Form

    Private Sub applySelection()
        ' The result count is cleared before work starts and written back from entTotal at the
        ' end, so the label never shows a count from an earlier pass while this one runs.
        Label7.Text = ""

        Dim dwg As CsDocument = csApp.ActiveDocument

        Dim ent As CsEntity
        Dim str As String
        ' Holds the EntityType strings an entity may have to qualify. Some kinds accept several
        ' geometries, such as pipes drawn as polylines or arcs.
        Dim colTypes As New Collection
        ' Stays CsNone for plain drawing kinds, which then accept only entities with no data
        ' object or a door/window data object. The irrigation and landscape kinds set it so the
        ' entity's data object must be of that type.
        Dim entType As CsDataObjectType = CsDataObjectType.CsNone
        Dim entDataObject As Boolean
        Dim entType2 As Boolean
        ' Matches are gathered here first and applied to the document only after the scan, so the
        ' selection is not changed while it may itself be the collection being walked in Remove
        ' mode.
        Dim entSelect As New CsEntities

        ' Paired with CloseProgress at the end of the method. Any new early exit must close the
        ' progress display as well.
        OpenProgress()

        Dim entities As CsEntities
        ' In Remove mode only entities already selected are candidates, because only they can be
        ' deselected.
        Select Case SelectionModifierMode
            Case CsQuickSelect.CsSelectionModifierMode.Overwrite, CsQuickSelect.CsSelectionModifierMode.Append
                entities = dwg.Entities
            Case CsQuickSelect.CsSelectionModifierMode.Remove
                entities = dwg.Selection.Items
        End Select

        ' An entity kind text not listed below leaves colTypes empty, so no entity passes the type
        ' test and nothing is selected.
        Dim Objtype As Object = cmbEntityType.SelectedItem
        If Objtype = "Line" Then
            colTypes.Add("CsPolyline")
        ElseIf Objtype = "Curve" Then
            colTypes.Add("CsCurve")
        ElseIf Objtype = "Arc" Then
            colTypes.Add("CsArc")
        ElseIf Objtype = "Ellipse & Circle" Then
            colTypes.Add("CsEllipse")
        ElseIf Objtype = "Image" Then
            colTypes.Add("CsImage")
        ElseIf Objtype = "Text" Then
            colTypes.Add("CsText")
        ElseIf Objtype = "Leader" Then
            colTypes.Add("CsLeader")
        ElseIf Objtype = "Dimension" Then
            colTypes.Add("CsDimension")
        ElseIf Objtype = "Symbol Reference" Then
            colTypes.Add("CsSymbolReference")
        ElseIf Objtype = "Revision Cloud" Then
            colTypes.Add("CsRevisionCloud")
        ElseIf Objtype = "Water Source" Then
            colTypes.Add("CsSymbolReference")
            entType = CsDataObjectType.CsWaterSource
        ElseIf Objtype = "Sprinkler" Then
            colTypes.Add("CsSymbolReference")
            entType = CsDataObjectType.CsSprinkler
        ElseIf Objtype = "Control Valve" Then
            colTypes.Add("CsSymbolReference")
            entType = CsDataObjectType.CsValve
        ElseIf Objtype = "Mainline Pipe" Then
            colTypes.Add("CsPolyline")
            colTypes.Add("CsArc")
            entType = CsDataObjectType.CsPipe
        ElseIf Objtype = "Lateral Pipe" Then
            colTypes.Add("CsPolyline")
            colTypes.Add("CsArc")
            entType = CsDataObjectType.CsPipe
        ElseIf Objtype = "Sleeving" Then
            colTypes.Add("CsPolyline")
            entType = CsDataObjectType.CsPipe
        ElseIf Objtype = "Drip Tubing" Then
            colTypes.Add("CsPolyline")
            entType = CsDataObjectType.CsDripTubing
        ElseIf Objtype = "Backflow Device" Then
            colTypes.Add("CsSymbolReference")
            entType = CsDataObjectType.CsBackflow
        ElseIf Objtype = "Filter" Then
            colTypes.Add("CsSymbolReference")
            entType = CsDataObjectType.CsFilter
        ElseIf Objtype = "Accessory" Then
            colTypes.Add("CsSymbolReference")
            entType = CsDataObjectType.CsAccessory
        ElseIf Objtype = "Plant" Then
            colTypes.Add("CsSymbolReference")
            colTypes.Add("CsPolyline")
            entType = CsDataObjectType.CsPlant
        ElseIf Objtype = "Area" Then
            colTypes.Add("CsPolyline")
            entType = CsDataObjectType.CsArea
        ElseIf Objtype = "Misc Landscape" Then
            colTypes.Add("CsSymbolReference")
            entType = CsDataObjectType.CsMiscLandscape
        End If

        ' Each entity must pass three gates in turn: sheet and layer, geometry type, then
        ' data-object type. Only after that is the property comparison made.
        For Each ent In entities
            ' Only entities on the active sheet whose layer, looked up by name, is both visible
            ' and unlocked can be picked. Anything the user cannot see or edit is skipped.
            If ent.SheetNumber = dwg.ActiveSheetNumber And dwg.Layers.Item(ent.Layer).Visible = True And dwg.Layers.Item(ent.Layer).Locked = False Then

                ' Reset for every entity, because the loop reuses the same flags across
                ' iterations.
                entType2 = False
                For Each str In colTypes

                    If ent.EntityType = str Then
                        entType2 = True
                    End If
                Next

                ' Entities without a data object pass only when a plain kind was chosen. With a
                ' data kind such as Sprinkler, they are rejected.
                entDataObject = False
                If ent.DataObject Is Nothing Then
                    If entType = CsDataObjectType.CsNone Then
                        entDataObject = True
                    End If

                Else
                    ' With a plain kind, an entity carrying a door/window data object still counts
                    ' as plain geometry. Every other data object must match entType exactly.
                    If entType = ent.DataObject.ObjectType Or (entType = CsDataObjectType.CsNone And ent.DataObject.ObjectType = CsDataObjectType.CsDoorWindow) Then
                        entDataObject = True
                    End If
                End If

                ' The property name picks the comparison. A property with no case here adds
                ' nothing, so the selection comes out empty.
                If entType2 = True And entDataObject = True Then
                    Select Case cmbProperties.SelectedItem
                        Case "Layer"
                            If (ValueOperator = CsValueOperator.Equals And ent.Layer = cmbValue.SelectedItem) Or (ValueOperator = CsValueOperator.NotEquals And ent.Layer <> cmbValue.SelectedItem) Then
                                entSelect.Add(ent)
                            End If

                        Case "Color"
                            ' An inherited entity colour matches Equals only when the chosen
                            ' colour is also inherited, and matches NotEquals only when it is not.
                            ' The actual colour values are not compared in that branch.
                            If ent.Color.Inherited = True Then
                                If (ValueOperator = CsValueOperator.Equals And valueColor.Inherited = True) Or (ValueOperator = CsValueOperator.NotEquals And valueColor.Inherited = False) Then
                                    entSelect.Add(ent)
                                End If

                            Else
                                ' For an explicit entity colour the colour values are compared
                                ' directly, whether or not valueColor is marked inherited.
                                If (ValueOperator = CsValueOperator.Equals And System.Windows.Media.Color.Equals(ent.Color.Color, valueColor.Color)) Or (ValueOperator = CsValueOperator.NotEquals And Not System.Windows.Media.Color.Equals(ent.Color.Color, valueColor.Color)) Then
                                    entSelect.Add(ent)
                                End If
                            End If

                        Case "Line Style"
                            If (ValueOperator = CsValueOperator.Equals And ent.LineStyle = valueLineStyle) Or (ValueOperator = CsValueOperator.NotEquals And ent.LineStyle <> valueLineStyle) Then
                                entSelect.Add(ent)
                            End If

                        Case "Line Thickness"
                            ' Inheritance is handled as for colour. GreaterThan and LessThan never
                            ' match an inherited thickness.
                            If ent.LineThickness.Inherited = True Then
                                If (ValueOperator = CsValueOperator.Equals And valueThickness.Inherited = True) Or (ValueOperator = CsValueOperator.NotEquals And valueThickness.Inherited = False) Then
                                    entSelect.Add(ent)
                                End If
                            Else
                                ' An explicit entity thickness is compared only against an
                                ' explicit chosen thickness. If the chosen thickness is inherited,
                                ' no operator adds the entity.
                                If valueThickness.Inherited = False Then
                                    Select Case ValueOperator
                                        Case CsValueOperator.Equals
                                            ' Both sides are rounded to three decimals before
                                            ' comparing, which absorbs floating-point noise. For
                                            ' example, 0.2504 and 0.2501 both round to 0.25 and
                                            ' count as equal.
                                            If Math.Round(ent.LineThickness.Thickness, 3) = Math.Round(valueThickness.Thickness, 3) Then entSelect.Add(ent)
                                        Case CsValueOperator.NotEquals
                                            If Math.Round(ent.LineThickness.Thickness, 3) <> Math.Round(valueThickness.Thickness, 3) Then entSelect.Add(ent)
                                        Case CsValueOperator.GreaterThan
                                            If Math.Round(ent.LineThickness.Thickness, 3) > Math.Round(valueThickness.Thickness, 3) Then entSelect.Add(ent)
                                        Case CsValueOperator.LessThan
                                            If Math.Round(ent.LineThickness.Thickness, 3) < Math.Round(valueThickness.Thickness, 3) Then entSelect.Add(ent)
                                    End Select
                                End If
                            End If

                        Case "Length"
                            ' CDbl converts the text box using the current culture and throws on
                            ' text that is not a number.
                            Dim entlen2 As Double = CDbl(txtValue.Text)
                            Dim entLen As Double
                            ' Only these four geometries supply a length. Any other type leaves
                            ' entLen at 0, so it compares as a zero length.
                            Select Case ent.EntityType
                                Case "CsPolyline"
                                    Dim line As CsPolyline = ent
                                    entLen = line.Length
                                Case "CsArc"
                                    Dim arc As CsArc = ent
                                    entLen = arc.Length
                                Case "CsCurve"
                                    Dim curve As CsCurve = ent
                                    entLen = curve.Length
                                Case "CsEllipse"
                                    Dim ellipse As CsEllipse = ent
                                    entLen = ellipse.Length
                            End Select

                            ' This case reads the operator combo's index rather than
                            ' ValueOperator. Indexes 0 to 3 are taken as equal, not equal, greater
                            ' and less, and any other index adds nothing.
                            Select Case cmbOperator.SelectedIndex
                                Case 0
                                    If Math.Round(entLen, 3) = Math.Round(entlen2, 3) Then entSelect.Add(ent)
                                Case 1
                                    If Math.Round(entLen, 3) <> Math.Round(entlen2, 3) Then entSelect.Add(ent)
                                Case 2
                                    If Math.Round(entLen, 3) > Math.Round(entlen2, 3) Then entSelect.Add(ent)
                                Case 3
                                    If Math.Round(entLen, 3) < Math.Round(entlen2, 3) Then entSelect.Add(ent)
                            End Select

                        Case "Text Value"
                            Dim entText As CsText = ent
                            ' Both texts are lowered first, so the match ignores case: "Valve A"
                            ' equals "valve a".
                            If (ValueOperator = CsValueOperator.Equals And entText.Text.ToLower = txtValue.Text.ToLower) Or (ValueOperator = CsValueOperator.NotEquals And entText.Text.ToLower <> txtValue.Text.ToLower) Then
                                entSelect.Add(ent)
                            End If

                        Case "Dimension Value"
                            Dim entDim As CsDimension = ent
                            Dim entLen2 As Double = CDbl(txtValue.Text)
                            Dim entLen As Double
                            ' Dimensions are compared by their measured value, rounded to three
                            ' decimals like the other numeric properties, and use the operator
                            ' combo's index as in Length.
                            entLen = entDim.Measurement

                            Select Case cmbOperator.SelectedIndex
                                Case 0
                                    If Math.Round(entLen, 3) = Math.Round(entLen2, 3) Then entSelect.Add(ent)
                                Case 1
                                    If Math.Round(entLen, 3) <> Math.Round(entLen2, 3) Then entSelect.Add(ent)
                                Case 2
                                    If Math.Round(entLen, 3) > Math.Round(entLen2, 3) Then entSelect.Add(ent)
                                Case 3
                                    If Math.Round(entLen, 3) < Math.Round(entLen2, 3) Then entSelect.Add(ent)
                            End Select

                        Case "Sprinkler Manufacturer"
                            ' The data-object filter above already ensured the data object's type.
                            ' These casts rely on the property list offering sprinkler properties
                            ' only for the Sprinkler kind.
                            Dim entSpr As CsSprinkler = ent.DataObject
                            ' Text properties support only Equals and NotEquals, compared without
                            ' regard to case. GreaterThan and LessThan add nothing here.
                            If (ValueOperator = CsValueOperator.Equals And entSpr.ManufacturerName.ToLower = cmbValue.SelectedItem.ToLower) Or (ValueOperator = CsValueOperator.NotEquals And entSpr.ManufacturerName.ToLower <> cmbValue.SelectedItem.ToLower) Then
                                entSelect.Add(ent)
                            End If

                        Case "Sprinkler Category"
                            Dim entSpr As CsSprinkler = ent.DataObject
                            If (ValueOperator = CsValueOperator.Equals And entSpr.TypeName.ToLower = cmbValue.SelectedItem.ToLower) Or (ValueOperator = CsValueOperator.NotEquals And entSpr.TypeName.ToLower <> cmbValue.SelectedItem.ToLower) Then
                                entSelect.Add(ent)
                            End If

                        Case "Nozzle"
                            Dim entSpr As CsSprinkler = ent.DataObject
                            If (ValueOperator = CsValueOperator.Equals And entSpr.Description.ToLower = cmbValue.SelectedItem.ToLower) Or (ValueOperator = CsValueOperator.NotEquals And entSpr.Description.ToLower <> cmbValue.SelectedItem.ToLower) Then
                                entSelect.Add(ent)
                            End If

                        Case "Nozzle Body"
                            Dim entSpr As CsSprinkler = ent.DataObject
                            If (ValueOperator = CsValueOperator.Equals And entSpr.NozzleBody.Description.ToLower = cmbValue.SelectedItem.ToLower) Or (ValueOperator = CsValueOperator.NotEquals And entSpr.NozzleBody.Description.ToLower <> cmbValue.SelectedItem.ToLower) Then
                                entSelect.Add(ent)
                            End If

                        Case "Control Valve Manufacturer"
                            Dim entValve As CsValve = ent.DataObject
                            If (ValueOperator = CsValueOperator.Equals And entValve.ManufacturerName.ToLower = cmbValue.SelectedItem.ToLower) Or (ValueOperator = CsValueOperator.NotEquals And entValve.ManufacturerName.ToLower <> cmbValue.SelectedItem.ToLower) Then
                                entSelect.Add(ent)
                            End If

                        Case "Control Valve Name"
                            Dim entValve As CsValve = ent.DataObject
                            If (ValueOperator = CsValueOperator.Equals And entValve.Description.ToLower = cmbValue.SelectedItem.ToLower) Or (ValueOperator = CsValueOperator.NotEquals And entValve.Description.ToLower <> cmbValue.SelectedItem.ToLower) Then
                                entSelect.Add(ent)
                            End If

                        ' One case serves all three pipe kinds. The pipe's own Type must match the
                        ' kind named in the property, so a lateral pipe is never caught by a
                        ' mainline query.
                        Case "Mainline Pipe Category", "Lateral Pipe Category", "Sleeving Pipe Category"
                            Dim entPipe As CsPipe = ent.DataObject
                            If (cmbProperties.SelectedItem = "Mainline Pipe Category" And entPipe.Type = CsPipeType.Mainline) Or
                                (cmbProperties.SelectedItem = "Lateral Pipe Category" And entPipe.Type = CsPipeType.Lateral) Or
                                (cmbProperties.SelectedItem = "Sleeving Pipe Category" And entPipe.Type = CsPipeType.Sleeving) Then
                                ' The pipe category is compared without regard to case against the
                                ' chosen value.
                                If (ValueOperator = CsValueOperator.Equals And entPipe.CategoryName.ToLower = cmbValue.SelectedItem.ToLower) Or (ValueOperator = CsValueOperator.NotEquals And entPipe.CategoryName.ToLower <> cmbValue.SelectedItem.ToLower) Then
                                    entSelect.Add(ent)
                                End If
                            End If

                        Case "Mainline Pipe Name", "Lateral Pipe Name", "Sleeving Pipe Name"
                            Dim entPipe As CsPipe = ent.DataObject
                            If (cmbProperties.SelectedItem = "Mainline Pipe Name" And entPipe.Type = CsPipeType.Mainline) Or
                                (cmbProperties.SelectedItem = "Lateral Pipe Name" And entPipe.Type = CsPipeType.Lateral) Or
                                (cmbProperties.SelectedItem = "Sleeving Pipe Name" And entPipe.Type = CsPipeType.Sleeving) Then
                                If (ValueOperator = CsValueOperator.Equals And entPipe.Description.ToLower = cmbValue.SelectedItem.ToLower) Or (ValueOperator = CsValueOperator.NotEquals And entPipe.Description.ToLower <> cmbValue.SelectedItem.ToLower) Then
                                    entSelect.Add(ent)
                                End If
                            End If

                        ' The length is read before the type check, but it is used only when the
                        ' pipe's Type matches the property's kind.
                        Case "Mainline Pipe Length", "Lateral Pipe Length", "Sleeving Length"
                            Dim entPipe As CsPipe = ent.DataObject
                            Dim entLen2 As Double = CDbl(txtValue.Text)
                            Dim entLen As Double = entPipe.Length

                            If (cmbProperties.SelectedItem = "Mainline Pipe Length" And entPipe.Type = CsPipeType.Mainline) Or
                                (cmbProperties.SelectedItem = "Lateral Pipe Length" And entPipe.Type = CsPipeType.Lateral) Or
                                (cmbProperties.SelectedItem = "Sleeving Length" And entPipe.Type = CsPipeType.Sleeving) Then

                                ' Unlike the Length case, pipe lengths use ValueOperator, so all
                                ' four operators apply.
                                Select Case ValueOperator
                                    Case CsValueOperator.Equals
                                        If Math.Round(entLen, 3) = Math.Round(entLen2, 3) Then entSelect.Add(ent)
                                    Case CsValueOperator.NotEquals
                                        If Math.Round(entLen, 3) <> Math.Round(entLen2, 3) Then entSelect.Add(ent)
                                    Case CsValueOperator.GreaterThan
                                        If Math.Round(entLen, 3) > Math.Round(entLen2, 3) Then entSelect.Add(ent)
                                    Case CsValueOperator.LessThan
                                        If Math.Round(entLen, 3) < Math.Round(entLen2, 3) Then entSelect.Add(ent)
                                End Select
                            End If

                        Case "Drip Tubing Manufacturer"
                            Dim entDt As CsDripTubing = ent.DataObject
                            ' The manufacturer property is matched against the tubing's
                            ' CategoryName.
                            If (ValueOperator = CsValueOperator.Equals And entDt.CategoryName.ToLower = cmbValue.SelectedItem.ToLower) Or (ValueOperator = CsValueOperator.NotEquals And entDt.CategoryName.ToLower <> cmbValue.SelectedItem.ToLower) Then
                                entSelect.Add(ent)
                            End If

                        Case "Drip Tubing Name"
                            Dim entDt As CsDripTubing = ent.DataObject
                            If (ValueOperator = CsValueOperator.Equals And entDt.Description.ToLower = cmbValue.SelectedItem.ToLower) Or (ValueOperator = CsValueOperator.NotEquals And entDt.Description.ToLower <> cmbValue.SelectedItem.ToLower) Then
                                entSelect.Add(ent)
                            End If

                        Case "Drip Tubing Length"
                            Dim entDt As CsDripTubing = ent.DataObject
                            Dim entLen2 As Double = CDbl(txtValue.Text)
                            Dim entLen As Double
                            entLen = entDt.Length

                            ' Drip tubing length uses the operator combo's index, with 0 to 3 read
                            ' as equal, not equal, greater and less.
                            Select Case cmbOperator.SelectedIndex
                                Case 0
                                    If Math.Round(entLen, 3) = Math.Round(entLen2, 3) Then entSelect.Add(ent)
                                Case 1
                                    If Math.Round(entLen, 3) <> Math.Round(entLen2, 3) Then entSelect.Add(ent)
                                Case 2
                                    If Math.Round(entLen, 3) > Math.Round(entLen2, 3) Then entSelect.Add(ent)
                                Case 3
                                    If Math.Round(entLen, 3) < Math.Round(entLen2, 3) Then entSelect.Add(ent)
                            End Select

                        Case "Backflow Device Manufacturer"
                            Dim entBackflow As CsBackflow = ent.DataObject
                            If (ValueOperator = CsValueOperator.Equals And entBackflow.ManufacturerName.ToLower = cmbValue.SelectedItem.ToLower) Or (ValueOperator = CsValueOperator.NotEquals And entBackflow.ManufacturerName.ToLower <> cmbValue.SelectedItem.ToLower) Then
                                entSelect.Add(ent)
                            End If

                        Case "Backflow Device Name"
                            Dim entBackflow As CsBackflow = ent.DataObject
                            If (ValueOperator = CsValueOperator.Equals And entBackflow.Description.ToLower = cmbValue.SelectedItem.ToLower) Or (ValueOperator = CsValueOperator.NotEquals And entBackflow.Description.ToLower <> cmbValue.SelectedItem.ToLower) Then
                                entSelect.Add(ent)
                            End If

                        Case "Filter Manufacturer"
                            Dim entFilter As CsFilter = ent.DataObject
                            If (ValueOperator = CsValueOperator.Equals And entFilter.ManufacturerName.ToLower = cmbValue.SelectedItem.ToLower) Or (ValueOperator = CsValueOperator.NotEquals And entFilter.ManufacturerName.ToLower <> cmbValue.SelectedItem.ToLower) Then
                                entSelect.Add(ent)
                            End If

                        Case "Filter Name"
                            Dim entFilter As CsFilter = ent.DataObject
                            If (ValueOperator = CsValueOperator.Equals And entFilter.Description.ToLower = cmbValue.SelectedItem.ToLower) Or (ValueOperator = CsValueOperator.NotEquals And entFilter.Description.ToLower <> cmbValue.SelectedItem.ToLower) Then
                                entSelect.Add(ent)
                            End If

                        Case "Plant Category"
                            Dim entPlant As CsPlant = ent.DataObject
                            ' Plant category and size are matched by name, without regard to case.
                            If (ValueOperator = CsValueOperator.Equals And entPlant.PlantCategoryName.ToLower = cmbValue.SelectedItem.ToLower) Or (ValueOperator = CsValueOperator.NotEquals And entPlant.PlantCategoryName.ToLower <> cmbValue.SelectedItem.ToLower) Then
                                entSelect.Add(ent)
                            End If

                        Case "Plant Size"
                            Dim entPlant As CsPlant = ent.DataObject
                            If (ValueOperator = CsValueOperator.Equals And entPlant.CurrentPlantSize.Name.ToLower = cmbValue.SelectedItem.ToLower) Or (ValueOperator = CsValueOperator.NotEquals And entPlant.CurrentPlantSize.Name.ToLower <> cmbValue.SelectedItem.ToLower) Then
                                entSelect.Add(ent)
                            End If

                        ' Area and volume in feet, yards or meters are all derived from the area's
                        ' stored Area and its depths. A value is converted into the unit family
                        ' the property asks for before comparing.
                        Case "Square Feet", "Cubic Feet", "Square Yards", "Cubic Yards", "Square Meters", "Cubic Meters"
                            Dim area As CsArea = ent.DataObject

                            Dim areaLen2 As Double = CDbl(txtValue.Text)
                            Dim areaPer As Double
                            ' Feet and yard properties work from square feet. Meter properties
                            ' work from square meters, converting when the document's units
                            ' differ.
                            Select Case cmbProperties.SelectedItem
                                Case "Square Feet", "Cubic Feet", "Square Yards", "Cubic Yards"
                                    If csApp.ActiveDocument.Units = CsUnits.English Then
                                        areaPer = area.Area

                                    Else
                                        ' A metric document stores square meters, and dividing by
                                        ' 0.09290304 (0.3048 squared) gives square feet. For
                                        ' example, 10 m² becomes about 107.639 ft².
                                        areaPer = area.Area / 0.09290304
                                    End If

                                Case "Square Meters", "Cubic Meters"
                                    If csApp.ActiveDocument.Units = CsUnits.English Then
                                        ' An English document stores square feet, so 100 ft²
                                        ' becomes 9.290304 m².
                                        areaPer = area.Area * 0.09290304
                                    Else
                                        areaPer = area.Area
                                    End If
                            End Select

                            Dim areaOut As Double = areaPer
                            ' The deepest of the five depths is used. Starting from 0 means zero
                            ' or negative depths are ignored.
                            Dim deepVol As Double = 0

                            If area.Depth1 > deepVol Then deepVol = area.Depth1
                            If area.Depth2 > deepVol Then deepVol = area.Depth2
                            If area.Depth3 > deepVol Then deepVol = area.Depth3
                            If area.Depth4 > deepVol Then deepVol = area.Depth4
                            If area.Depth5 > deepVol Then deepVol = area.Depth5

                            ' When every depth is zero or less, a cubic property falls back to the
                            ' plain area with no depth applied.
                            If (cmbProperties.SelectedItem = "Cubic Feet" Or cmbProperties.SelectedItem = "Cubic Yards" Or cmbProperties.SelectedItem = "Cubic Meters") And deepVol > 0 Then
                                ' The depth takes the unit family of the area: in English units a
                                ' depth of 6 gives 0.5 ft, or 0.1524 m for Cubic Meters. A metric
                                ' depth of 30 gives 0.3 m, or 0.984 ft for Cubic Feet and Yards.
                                If csApp.ActiveDocument.Units = CsUnits.English Then
                                    deepVol = deepVol / 12
                                    If cmbProperties.SelectedItem = "Cubic Meters" Then deepVol = deepVol * 0.3048

                                Else
                                    deepVol = deepVol / 100
                                    If cmbProperties.SelectedItem <> "Cubic Meters" Then deepVol = deepVol / 0.3048
                                End If

                                ' The area, in square feet or meters, times the depth in the same
                                ' family gives cubic feet or meters.
                                areaOut = areaOut * deepVol
                            End If

                            ' Yard conversions run last, on a value already in square or cubic
                            ' feet.
                            If cmbProperties.SelectedItem = "Cubic Yards" Then
                                ' 0.037037 is about 1/27, turning cubic feet into cubic yards. An
                                ' English area of 270 ft² at depth 6 gives 0.5 ft, so 135 ft³
                                ' times 0.037037 is 4.999995, which rounds to 5.000.
                                areaOut = areaOut * 0.037037
                            ElseIf cmbProperties.SelectedItem = "Square Yards" Then
                                ' There are 9 square feet in a square yard.
                                areaOut = areaOut / 9
                            End If

                            ' Area and volume use ValueOperator and compare values rounded to
                            ' three decimals.
                            Select Case ValueOperator
                                Case CsValueOperator.Equals
                                    If Math.Round(areaOut, 3) = Math.Round(areaLen2, 3) Then entSelect.Add(ent)

                                Case CsValueOperator.NotEquals
                                    If Math.Round(areaOut, 3) <> Math.Round(areaLen2, 3) Then entSelect.Add(ent)

                                Case CsValueOperator.GreaterThan
                                    If Math.Round(areaOut, 3) > Math.Round(areaLen2, 3) Then entSelect.Add(ent)

                                Case CsValueOperator.LessThan
                                    If Math.Round(areaOut, 3) < Math.Round(areaLen2, 3) Then entSelect.Add(ent)
                            End Select
                    End Select
                End If
            End If
        Next

        ' In every mode entSelect holds the matches. Only the way they are applied to the document
        ' and to entTotal differs.
        Select Case SelectionModifierMode
            Case CsQuickSelect.CsSelectionModifierMode.Overwrite
                ' The document selection and entTotal are both emptied first, so afterwards they
                ' hold exactly this pass's matches.
                csApp.ActiveDocument.Selection.Clear()
                ' Each newly selected entity is redrawn one at a time, and the selection object is
                ' refreshed once after the loop.
                If entTotal.Count > 0 Then entTotal.Clear()
                For Each ent In entSelect
                    ent.Selected = True
                    ent.Update(CsUpdateType.Redraw)
                    AddEntityToList(entTotal, ent)
                Next

                csApp.ActiveDocument.Selection.Update()

            ' Append leaves the existing selection and entTotal in place and adds the matches to
            ' both.
            Case CsQuickSelect.CsSelectionModifierMode.Append
                For Each ent In entSelect
                    ent.Selected = True
                    ent.Update(CsUpdateType.Redraw)
                    AddEntityToList(entTotal, ent)
                Next

                csApp.ActiveDocument.Selection.Update()

            ' Candidates here came from the selection itself. Each is deselected through the
            ' selection's own item, looked up by handle, and then redrawn.
            Case CsQuickSelect.CsSelectionModifierMode.Remove
                For Each ent In entSelect
                    If csApp.ActiveDocument.Selection.Items.Contains(ent.Handle) Then
                        csApp.ActiveDocument.Selection.Items.Item(ent.Handle).Selected = False
                        ent.Update(CsUpdateType.Redraw)

                    End If
                    ' Each match is removed from entTotal, even when the handle was not found in
                    ' the selection.
                    RemoveEntityFromList(entTotal, ent)
                Next
        End Select

        ' The label reports the size of entTotal, the running list kept across passes, not the
        ' number found in this pass.
        Label7.Visible = True
        Label7.Text = entTotal.Count.ToString

        ' The companion views are refreshed so they reflect the new selection. The zoning form is
        ' updated only when it exists and is visible.
        csApp.updateActivePropertiesControls()
        If ZoningForm IsNot Nothing Then
            If ZoningForm.Visible = True Then ZoningForm.SetSelectionFlow()
        End If

        ' Each form refresh has its own Try, so an exception in one is discarded without skipping
        ' the others or the hydraulics update.
        Try
            If PropertiesForm.Visible = True Then PropertiesForm.SetSelection(dwg)

        Catch ex As Exception
        End Try
        Try
            If FillForm.Visible = True Then FillForm.SetSelection(dwg)

        Catch ex As Exception
        End Try

        Try
            If ShadowForm.Visible = True Then ShadowForm.SetSelection()

        Catch ex As Exception
        End Try

        ' The hydraulics summary is recalculated only while it is open.
        If IsHydraulicsOpen() = True Then
            HydraulicsSummary.UpdateHydraulics(dwg)
        End If

        ' Ends the progress display opened at the start of the scan.
        CloseProgress()
    End Sub

End Class
