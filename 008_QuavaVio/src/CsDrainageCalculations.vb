''' <summary>
''' Shows every drainage area in the active document in a list and lets the user edit the selected
''' one's runoff coefficient and rainfall intensity, with runoff, minimum pipe size and grate area
''' recalculated on each change. The selected list item's Tag holds the area object, and the
''' currArea field mirrors it for all the edit handlers; cancelEvents is raised while code fills
''' controls so their change handlers do not write back into the area or settings. Other actions
''' add, delete, rename, combine and split areas on the drawing and then rebuild the list through
''' SetAreas, or build a results table for insertion through a separate table form.
''' </summary>
Public Class CsDrainageCalculations
    Dim currArea As CsDrainageArea
    Dim cancelEvents As Boolean
    Private Sub CsDrainageCalculations_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveFormSettings(Me)
    End Sub

    Private Sub CsDrainageCalculations_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        LoadFormSettings(Me)
        lblRainfallIntensity.Text = getPrecipRateLabel(False)
        ' Raised so that restoring the saved add mode does not run cmbAddMode_SelectedIndexChanged
        ' and write the same value straight back to the settings.
        cancelEvents = True
        cmbAddMode.SelectedIndex = csApp.Settings.AreaAddMode
        cancelEvents = False
        ' Setting the index runs cmbMapType_SelectedIndexChanged, which loads the map image for
        ' index 0.
        cmbMapType.SelectedIndex = 0

        ' Widens the single column to the list's width less a scrollbar, so no horizontal
        ' scrollbar shows.
        lvArea.Columns.Item(0).Width = lvArea.Width - ScrollbarWidth()
        SetAreas()
    End Sub

    ''' <summary>
    ''' Rebuilds the list from the document's entities, taking only those whose DataObject is a
    ''' drainage area; each item's Tag holds that area. When an entity's handle equals
    ''' defaultHandle, that item ends up selected, scrolled into view and open for renaming.
    ''' </summary>
    Public Sub SetAreas(Optional ByVal defaultHandle As String = "")
        lvArea.Items.Clear()
        Dim item As ListViewItem
        Dim defaultItem As ListViewItem = Nothing
        If Not (csApp.ActiveDocument Is Nothing) Then
            For Each ent As CsEntity In csApp.ActiveDocument.Entities
                If Not ent.DataObject Is Nothing Then
                    If ent.DataObject.ObjectType = CsDataObjectType.CsDrainageArea Then
                        Dim area As CsDrainageArea = ent.DataObject
                        item = lvArea.Items.Add(area.Description)
                        item.Tag = area
                        If ent.Handle = defaultHandle Then
                            defaultItem = item
                        End If
                    End If
                End If
            Next
            ' After Items.Clear nothing is selected, so any non-empty list gets its first item
            ' selected, which fires lvArea_SelectedIndexChanged to load the area and enable the
            ' panel; an empty list leaves the panel disabled.
            If lvArea.SelectedItems.Count = 0 And lvArea.Items.Count > 0 Then
                lvArea.Items.Item(0).Selected = True
            Else
                enableArea(False)
            End If
        Else
            enableArea(False)
        End If
        If Not defaultItem Is Nothing Then
            defaultItem.Selected = True
            defaultItem.EnsureVisible()
            defaultItem.BeginEdit()
            ' Called directly so the default item's values show at once, whatever the selection
            ' events did before.
            setArea()
        End If
    End Sub

    ''' <summary>
    ''' Needs a selected item. The raised flag stops the runoff combo and rainfall text box, filled
    ''' here, from writing their values back into the area.
    ''' </summary>
    Private Sub setArea()
        currArea = lvArea.SelectedItems.Item(0).Tag
        cancelEvents = True
        lblArea.Text = Math.Round(currArea.Area, 2) & " " & getAreaLabel(False)
        cmbRunoff.SelectedIndex = currArea.CoefficientOfRunoffType
        ' Intensity is stored in inches and shown in the document's units.
        txtRainfallIntensity.Text = Math.Round(convInchesToInMm(currArea.RainfallIntensity), 2)
        setResults()
        cancelEvents = False
    End Sub

    ''' <summary>
    ''' Reads the computed values off the area and formats each to two decimals with its unit label.
    ''' </summary>
    Private Sub setResults()
        lblRunoff.Text = Math.Round(convFlow(currArea.Runoff), 2) & " " & getFlowLabel(False)
        lblPipeSize.Text = Math.Round(convInchesToInMm(currArea.MinimumPipeInsideDiameter), 2) & " " & getInMmLabel(False)

        If csApp.ActiveDocument.Units = CsUnits.English Then
            lblGrateArea.Text = Math.Round(currArea.GrateOpenSurfaceArea, 2) & " sq " & getInCmLabel(False)
        Else
            ' 6.4516 is 2.54 squared, turning square inches into square centimetres; 10 sq in
            ' shows as 64.52 sq cm.
            lblGrateArea.Text = Math.Round(currArea.GrateOpenSurfaceArea * 6.4516, 2) & " sq " & getInCmLabel(False)
        End If
    End Sub

    Private Sub enableArea(ByVal enabled As Boolean)
        sfPanelAreaProperties.Enabled = enabled
        btnInsert.Enabled = enabled
    End Sub

    Private Sub btnAddArea_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddArea.Click
        If Not (csApp.ActiveDocument Is Nothing) Then
            Dim newArea As CsDrainageArea = New CsDrainageArea
            newArea.Description = "New Area"

            ' The new area is handed to the document, and the form closes so the user can draw or
            ' pick it on the plan. A pipe handed to an earlier command does not go to it.
            csApp.ActiveDocument.PipeToDraw = Nothing
            csApp.ActiveDocument.DrainageAreaToDraw = newArea
            ' Index 0 lets the user draw a new outline, 1 lets them pick an existing entity, and 2
            ' clears the current selection and enters boundary mode.
            Select Case cmbAddMode.SelectedIndex
                Case 0
                    csApp.ActiveDocument.Mode = CsMode.Polyline
                Case 1
                    csApp.ActiveDocument.Mode = CsMode.Selection
                    csApp.ActiveDocument.DrainageAreaToDraw = newArea
                    csApp.ActiveDocument.setModeControls()
                Case 2
                    csApp.ActiveDocument.Selection.Clear()
                    csApp.ActiveDocument.Mode = CsMode.Boundary
            End Select
            ' The form closes whichever mode was chosen; nothing happens at all when no document
            ' is open.
            Me.Close()
        End If
    End Sub

    Private Sub btnDeleteArea_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteArea.Click
        If lvArea.SelectedItems.Count > 0 And Not (csApp.ActiveDocument Is Nothing) Then
            ' Dropped so the confirmation box is not hidden behind this form, and restored
            ' whichever answer is given.
            TopMost = False
            If MsgBox("Are you sure you want to delete this area?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Try
                    Dim deleteArea As CsDrainageArea = lvArea.SelectedItems.Item(0).Tag
                    ' The entity is found by its handle in the document's collection; the list
                    ' item is removed only if that delete does not throw.
                    csApp.ActiveDocument.Entities.Item(deleteArea.ParentEntity.Handle).Delete(False)
                    lvArea.Items.Remove(lvArea.SelectedItems.Item(0))
                Catch ex As Exception
                    MsgBox("Error deleting area:  " & ex.Message)
                End Try
            End If
            TopMost = True
        End If
    End Sub

    Private Sub btnRenameArea_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRenameArea.Click
        If lvArea.SelectedItems.Count > 0 Then
            ' Starts in-place editing; the new name is stored by lvArea_AfterLabelEdit.
            lvArea.SelectedItems.Item(0).BeginEdit()
        End If
    End Sub

    Private Sub txtRainfallIntensity_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtRainfallIntensity.Validating
        ' Runs when focus leaves the box; the value is stored only if the text passes
        ' validateNumTextBox.
        If validateNumTextBox(sender, , True) Then
            currArea.RainfallIntensity = convInMmToInches(txtRainfallIntensity.Text)
            setResults()
        End If
    End Sub

    ''' <summary>
    ''' Ignored while setArea fills the combo; otherwise the selected index becomes the area's
    ''' runoff type.
    ''' </summary>
    Private Sub cmbRunoff_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbRunoff.SelectedIndexChanged
        If cancelEvents = False Then
            currArea.CoefficientOfRunoffType = cmbRunoff.SelectedIndex
            setResults()
        End If
    End Sub

    ''' <summary>
    ''' Builds one table of seven columns with one row per listed area, hands it to a table form and
    ''' hides this form rather than closing it.
    ''' </summary>
    Private Sub btnInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsert.Click
        Dim tableBuilder As CsTableBuilder = New CsTableBuilder
        Dim table As CsTable
        Dim row As Microsoft.VisualBasic.Collection = New Microsoft.VisualBasic.Collection
        Dim item As ListViewItem = New ListViewItem
        Dim area As CsDrainageArea
        If lvArea.Items.Count > 0 Then
            tableBuilder.SourceForm = Me
            ' Tables built here go onto this named layer.
            tableBuilder.Layer = "Drainage Runoff Calculation Tables"
            table = New CsTable()
            table.Title = csApp.LanguageSettings.DcDrainageHeader
            table.ShowHeader = True
            table.Columns.Add(New CsTableColumn(csApp.LanguageSettings.DcDescription, CsTableAlignment.Left))
            table.Columns.Add(New CsTableColumn(csApp.LanguageSettings.DcArea, CsTableAlignment.Right))
            table.Columns.Add(New CsTableColumn(csApp.LanguageSettings.DcCoefficientOfRunoff, CsTableAlignment.Left))
            table.Columns.Add(New CsTableColumn(csApp.LanguageSettings.DcRainfallIntensity, CsTableAlignment.Left))
            table.Columns.Add(New CsTableColumn(csApp.LanguageSettings.DcRunoff, CsTableAlignment.Left))
            table.Columns.Add(New CsTableColumn(csApp.LanguageSettings.DcMinimumPipeSize, CsTableAlignment.Left))
            table.Columns.Add(New CsTableColumn(csApp.LanguageSettings.DcGrateSurfaceArea, CsTableAlignment.Left))

            For Each item In lvArea.Items
                area = item.Tag
                row = New Microsoft.VisualBasic.Collection
                ' Each cell's key is its column header text from the language settings; a
                ' Collection throws on a duplicate key, so two headers with the same text would
                ' fail here.
                row.Add(area.Description, csApp.LanguageSettings.DcDescription)
                ' The "#.##" format drops trailing zeros, so 3.5 shows as "3.5" and zero shows as
                ' an empty string.
                row.Add(area.Area.ToString("#.##") & " " & getAreaLabel(False), csApp.LanguageSettings.DcArea)
                row.Add(area.CoefficientOfRunoff.ToString("#.##") & "  " & area.CoefficientOfRunoffDescription, csApp.LanguageSettings.DcCoefficientOfRunoff)
                row.Add(convInchesToInMm(area.RainfallIntensity).ToString("#.#") & " " & getPrecipRateLabel(False), csApp.LanguageSettings.DcRainfallIntensity)
                row.Add(Math.Round(convFlow(area.Runoff), 2) & " " & getFlowLabel(False), csApp.LanguageSettings.DcRunoff)
                ' Pipe size gets three decimals here, against two in the form's label.
                row.Add(Math.Round(convInchesToInMm(area.MinimumPipeInsideDiameter), 3) & " " & getInMmLabel(False), csApp.LanguageSettings.DcMinimumPipeSize)

                If csApp.ActiveDocument.Units = CsUnits.English Then
                    row.Add(Math.Round(convInchesToInCm(area.GrateOpenSurfaceArea), 2) & " sq " & getInCmLabel(False), csApp.LanguageSettings.DcGrateSurfaceArea)
                Else
                    row.Add(Math.Round(area.GrateOpenSurfaceArea * 6.4516, 2) & " sq " & getInCmLabel(False), csApp.LanguageSettings.DcGrateSurfaceArea)
                End If
                table.Rows.Add(row)
            Next
            tableBuilder.Tables.Add(table)
            Dim tableForm As CsTableForm = New CsTableForm
            tableForm.Table = tableBuilder
            tableForm.Show()
            Me.Hide()
        Else
            MsgBox("There are no drainage area calculations to insert on the drawing.")
        End If
    End Sub

    Private Sub cmbAddMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAddMode.SelectedIndexChanged
        If cancelEvents = False Then
            ' Persists the chosen add mode so the next opening of the form restores it.
            csApp.Settings.AreaAddMode = sender.SelectedIndex
        End If
    End Sub

    Private Sub btnLanguageSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLanguageSettings.Click
        Dim form As New CsOptions
        ' Opens the options on the language tab, where the table title and headers read by
        ' btnInsert_Click are set.
        form.TabControl1.SelectedTab = form.tabPageLanguage
        OpenForm(form)
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub lvArea_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles lvArea.AfterLabelEdit
        ' The label is Nothing when the edit is cancelled, so the description is kept as it was.
        If Not e.Label Is Nothing Then currArea.Description = e.Label
    End Sub

    Private Sub lvArea_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvArea.SelectedIndexChanged
        If lvArea.SelectedItems.Count > 0 Then
            setArea()
            enableArea(True)
        Else
            ' Cleared with the panel disabled, so the edit handlers that use currArea can't be
            ' reached with no area selected.
            currArea = Nothing
            enableArea(False)
        End If
    End Sub

    Private Sub btnCombineAreas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCombineAreas.Click

        Dim areaSelection As CsDrainageAreaSelection = New CsDrainageAreaSelection
        Dim areas As Collection = New Collection
        Dim item As ListViewItem

        ' The selection dialog is offered every listed area and returns the checked ones.
        If lvArea.Items.Count > 1 Then
            For Each item In lvArea.Items
                areas.Add(item.Tag)
            Next
            areaSelection.Type = CsDrainageAreaSelection.CsDrainageAreaSelectionType.Combine
            areaSelection.Areas = areas
            If areaSelection.ShowDialog = Windows.Forms.DialogResult.OK Then
                areas = areaSelection.SelectedAreas
                If areas.Count > 1 Then
                    ' The Collection is 1-based, so the first checked area's polyline absorbs all
                    ' the others; checking A, B and C gives A two extra sub-areas and deletes B
                    ' and C.
                    Dim parentPoly As CsPolyline = areas.Item(1).ParentEntity
                    Dim poly As CsPolyline
                    Dim polyArea As CsPolylineArea
                    Dim point As System.Windows.Point

                    For i As Integer = 2 To areas.Count
                        poly = areas.Item(i).ParentEntity
                        polyArea = New CsPolylineArea
                        ' Only each absorbed polyline's outline points are copied across, as new
                        ' Point values.
                        For Each point In poly.Points
                            polyArea.Points.Add(New System.Windows.Point(point.X, point.Y))
                        Next
                        polyArea.UpdatePath()
                        parentPoly.PolylineAreas.Add(polyArea)
                        poly.Delete(False)
                    Next
                    parentPoly.Update(CsUpdateType.Redraw)
                    ' Rebuilt because absorbed areas have been deleted from the document.
                    SetAreas()
                Else
                    MsgBox("More than one area must be checked for combining.")
                End If
            End If
        Else
            MsgBox("More than one drainage area must exist to continue.")
        End If
    End Sub

    Private Sub btnBreakAreas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBreakAreas.Click
        Dim areaSelection As CsDrainageAreaSelection = New CsDrainageAreaSelection
        Dim areas As Collection = New Collection
        Dim item As ListViewItem
        If lvArea.Items.Count > 0 Then
            For Each item In lvArea.Items
                Dim area As CsDrainageArea = item.Tag
                Dim poly As CsPolyline = area.ParentEntity
                ' Only areas whose polyline holds combined sub-areas are offered for breaking.
                If poly.PolylineAreas.Count > 0 Then
                    areas.Add(area)
                End If
            Next

            areaSelection.Type = CsDrainageAreaSelection.CsDrainageAreaSelectionType.Break
            areaSelection.Areas = areas
            If areaSelection.ShowDialog = Windows.Forms.DialogResult.OK Then
                areas = areaSelection.SelectedAreas
                If areas.Count > 0 Then
                    For Each area As CsDrainageArea In areas
                        Dim poly As CsPolyline = area.ParentEntity
                        Dim newPoly As CsPolyline
                        Dim counter As Integer = 0
                        ' Each sub-area becomes its own polyline: the parent is cloned, stripped
                        ' of sub-areas, holes and points, then given the sub-area's outline.
                        For Each polyArea As CsPolylineArea In poly.PolylineAreas
                            counter += 1
                            newPoly = poly.Clone(poly.Document)
                            newPoly.PolylineAreas.Clear()
                            newPoly.PolylineHoles.Clear()
                            newPoly.Points.Clear()
                            Dim point As System.Windows.Point
                            For Each point In polyArea.Points
                                newPoly.Points.Add(point)
                            Next
                            newPoly.Update(CsUpdateType.Redraw)
                            ' After being added to the document's entities, the clone's data
                            ' object is read back as a drainage area for renaming.
                            addEntityToEntitiesCollection(newPoly, newPoly.Document.Entities)
                            Dim newArea As CsDrainageArea = newPoly.DataObject
                            ' Numbered from 1 in sub-area order, so splitting "Lot" with two
                            ' sub-areas gives "Lot (1)" and "Lot (2)".
                            newArea.Description = area.Description & " (" & counter & ")"
                        Next
                        ' The original keeps only its own outline once all its sub-areas have been
                        ' copied out.
                        poly.PolylineAreas.Clear()
                        poly.Update(CsUpdateType.Redraw)
                    Next
                    SetAreas()
                Else
                    MsgBox("One or more areas must be checked for breaking.")
                End If
            End If
        Else
            MsgBox("One or more drainage areas must exist to continue.")
        End If
    End Sub

    Private Sub cmbMapType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMapType.SelectedIndexChanged
        ' Only index 0 has a map image; any other index leaves the current image in place.
        Select Case cmbMapType.SelectedIndex
            Case 0
                picRainfallMap.Image = My.Resources.RainfallMaps.US_Rainfall
        End Select
    End Sub

    Private Sub picRainfallMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picRainfallMap.Click
        enlargeMap()
    End Sub

    Private Sub btnEnlargeMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnlargeMap.Click
        enlargeMap()
    End Sub

    Private Sub enlargeMap()
        Dim form As New CsRainfallMaps
        ' The enlarged view is told which map type to show and opens modally.
        form.Type = cmbMapType.SelectedIndex
        form.ShowDialog()
    End Sub

    ''' <summary>
    ''' Recalculates on every keystroke; text that fails conversion sets intensity to 0 so the
    ''' results still refresh.
    ''' </summary>
    Private Sub txtRainfallIntensity_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRainfallIntensity.TextChanged
        If cancelEvents = False Then
            Try
                currArea.RainfallIntensity = convInMmToInches(txtRainfallIntensity.Text)
                setResults()
            Catch ex As Exception
                currArea.RainfallIntensity = 0
                setResults()
            End Try
        End If
    End Sub
End Class
