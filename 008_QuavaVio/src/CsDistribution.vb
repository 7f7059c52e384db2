' Shows each zone's area, flow and precipitation rate for the sprinklers and drip tubing on the
' document's active sheet, and draws densograms for the sprinkler zones the user checks. Load
' binds the form to the active document and restores settings. On first show, setZones sorts
' entities into sprinkler and drip zones and adds one list row per zone, then calculateZones fills
' those rows. The list rows, tagged with zone ids, are the state that the Show and Insert buttons
' later read; closing the form clears the drawn densogram.
Imports QuavaVio.modConversions
Imports System.Windows.Media

Public Class CsDistribution

    Private doc As CsDocument
    ''' <summary>
    ''' Holds zone ids (integers keyed by their string form) while setZones scans entities, then is
    ''' rebuilt as CsZone objects under the same keys, in ascending id order.
    ''' </summary>
    Private zones As New Collection
    Private dripZones As New Collection
    Private cancelEvents As Boolean
    Private isFormClosing As Boolean
    ''' <summary>
    ''' Set on first Shown so setZones, which adds list rows without clearing them, runs only once
    ''' per form instance.
    ''' </summary>
    Private calculated As Boolean
    Private dripWarningShown As Boolean 'so it is not shown repeatedly

    Private Sub CsDistribution_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.Escape Then
            ' Escape only raises the shared cancel flag while an operation is running; otherwise
            ' the key does nothing.
            If csApp.OperationInProgress Then
                CancelOperation = True
            End If
        End If
    End Sub

    Private Sub CsDistribution_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If calculated = False Then
            calculated = True
            
            ' Repaints before the synchronous zone building so the form is drawn while the work
            ' runs.
            Me.lvZones.Refresh()
            Me.Refresh()

            setZones
            calculateZones
            
            CloseProgress
        End If
    End Sub

    Private Sub CsDistribution_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveFormSettings(Me)

        ' Removing the visual's children takes the densogram off the drawing when the form closes.
        doc.DistributionVisual.Children.Clear()
        Me.isFormClosing = True
        CloseProgress
    End Sub

    Private Sub CsDistribution_Load(sender As Object, e As EventArgs) Handles Me.Load

        ixrorioHelp.HelpNamespace = csApp.Path & "\help.chm"
        ixrorioHelp.SetHelpKeyword(Me, "Drip Tubing")
        ixrorioHelp.SetHelpNavigator(Me, HelpNavigator.KeywordIndex)

        LoadFormSettings(Me)

        OpenProgress

        doc = csApp.ActiveDocument

        ' The flag stops the CheckedChanged handler from writing the value just read back into the
        ' settings.
        cancelEvents = True

        chkAdjustDensogram.Checked = csApp.Settings.AdjustDensogram

        cancelEvents = False
        ' Column widths are scaled once per load, e.g. a 100-pixel column at a factor of 1.5
        ' becomes 150.
        For i = 0 To lvZones.Columns.Count - 1
            lvZones.Columns(i).Width *= DpiScaleFactor
        Next
    End Sub

    ''' <summary>
    ''' Redraws the densogram from scratch. It first draws a translucent white fill over each
    ''' checked zone's combined coverage, then draws every checked sprinkler zone's sprinklers on
    ''' the active sheet, scaled either to their own peak or to one shared peak.
    ''' </summary>
    Private Sub calculateDensogram()
        Dim i As CsZone
        Dim s As CsSprinkler
        Dim density As Double
        Dim lvItem As ListViewItem

        doc.DistributionVisual.Children.Clear
        Dim visual As New DrawingVisual
        ' The fill visual is added first, so children added to the same collection afterwards
        ' render above it.
        doc.DistributionVisual.Children.Add(visual)
        Dim dc As DrawingContext = visual.RenderOpen

        For Each i In zones
            For Each lvItem In lvZones.Items
                If CInt(lvItem.Tag) = i.ZoneId And lvItem.Checked Then
                    ' Alpha 200 of 255 gives a mostly opaque white that lightens the drawing under
                    ' the zones.
                    dc.DrawGeometry(New SolidColorBrush(Color.FromArgb(200, 255, 255, 255)), Nothing, i.ZonePath)
                End If
            Next
        Next

        ' The context must be closed before its drawing is kept by the visual.
        dc.Close

        ' Without per-sprinkler adjustment, one density is found across all checked sprinkler
        ' zones, starting from 0. For example, zone peaks of 1.2 and 0.9 with a sprinkler peak of
        ' 1.5 give 1.5, so every sprinkler shares one colour scale.
        If chkAdjustDensogram.Checked = False Then
            For Each i In zones
                For Each lvItem In lvZones.Items
                    If CInt(lvItem.Tag) = i.ZoneId And lvItem.Checked And lvItem.Group Is lvZones.Groups(0) Then
                
                        If i.HighestPrecipRate > density Then
                            density = i.HighestPrecipRate
                        End If

                        For Each s In i.Symbols
                            If s.HighestDistributionPrecipRate > density Then
                                density = s.HighestDistributionPrecipRate
                            End If
                        Next
                    End If
                Next
            Next
        End If

        For Each i In zones
            For Each lvItem In lvZones.Items
                ' The group check keeps a drip row that has the same zone number from matching a
                ' sprinkler zone.
                If CInt(lvItem.Tag) = i.ZoneId And lvItem.Checked And lvItem.Group Is lvZones.Groups(0) Then

                    For Each s In i.Symbols
                        If s.SymbolReference.SheetNumber = doc.ActiveSheetNumber Then

                            If chkAdjustDensogram.Checked Then
                                ' Adjusted mode scales each sprinkler to its own peak, so
                                ' sprinklers can't be compared by colour with each other.
                                s.DrawDistribution(doc.DistributionVisual, s.HighestDistributionPrecipRate)
                            Else
                                s.DrawDistribution(doc.DistributionVisual, density)
                            End If

                        End If
                    Next

                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Computes each zone's totals and writes them into the matching list rows. Sprinkler zones
    ''' take their area from the union of the sprinklers' arc paths, while drip zones add up
    ''' polyline areas by tubing type.
    ''' </summary>
    Private Sub calculateZones()

        With doc

            Dim i As CsZone
            Dim s As CsSprinkler
            Dim t As CsDripTubing
            Dim pline As CsPolyline
            Dim lvItem As ListViewItem

            ' setZones moved progress through 0–20 while scanning entities; this step resumes at
            ' 20.
            SetProgress(20, "Building zones")

            Dim total As Double = 0
            Dim d As Double
            Dim sprinklercount As Integer

            For Each i In zones
                For Each s In i.Symbols
                    ' Each sprinkler's distribution and arc path are rebuilt before
                    ' DistributionArcPath is read for the union.
                    s.SetDistribution()
                    s.SetDistributionArcPath()

                    If Not s.DistributionArcPath Is Nothing Then
                        If i.ZonePath Is Nothing Then
                            ' The first path is cloned so the zone does not hold the sprinkler's
                            ' own geometry object.
                            i.ZonePath = s.DistributionArcPath.Clone
                        Else
                            ' Unioning counts overlapping coverage once. Two sprinklers each
                            ' covering 100 with 20 overlapping give 180 rather than 200.
                            i.ZonePath = Geometry.Combine(i.ZonePath, s.DistributionArcPath, GeometryCombineMode.Union, Nothing)
                        End If
                    End If
                    
                    i.Flow += s.CurrentPerformance.Flow

                    sprinklercount += 1
                    ' The larger of the two radii is added, e.g. 12 and 15 adds 15.
                    If s.CurrentPerformance.Radius > s.CurrentPerformance.Radius2 Then
                        total += s.CurrentPerformance.Radius
                    Else
                        total += s.CurrentPerformance.Radius2
                    End If

                Next
                If Not i.ZonePath Is Nothing Then
                    ' A zone whose sprinklers have no arc path keeps its area unset, which leads
                    ' to a division by zero below.
                    i.TotalArea = i.ZonePath.GetArea(0.01, ToleranceType.Absolute)
                End If

                ' English areas are used directly, while metric areas are converted to square feet
                ' before the 96.3 factor. For example, a flow of 8 over 800 gives 8 × 96.3 / 800 =
                ' 0.963.
                If doc.Units = CsUnits.English Then
                    i.PrecipRate = i.Flow * 96.3 / i.TotalArea
                Else
                    i.PrecipRate = (i.Flow * 96.3) / convSquareMetersToSquareFeet(i.TotalArea)
                End If
            Next

            total = total / sprinklercount
        
            d = total / 4

            For Each i In zones

                For Each lvItem In lvZones.Items

                    ' Sprinkler and drip zones are numbered separately, so the group check stops
                    ' sprinkler totals from landing in a drip row with the same number.
                    If lvItem.Group Is lvZones.Groups(0) Then

                        'Sprinkler zone data
                        If CInt(lvItem.Tag) = i.ZoneId Then

                            If i.TotalArea > 0 Then
                                lvItem.SubItems(1).Text = Math.Round(i.TotalArea, 2) & " " & getAreaLabel(False)
                            Else
                                lvItem.SubItems(1).Text = "N/A"
                            End If

                            lvItem.SubItems(2).Text = Math.Round(convFlow(i.Flow), 2) & " " & getFlowLabel(False)

                            ' Positive flow over zero area gives infinity in Double arithmetic,
                            ' which is shown as N/A instead of a number.
                            If Double.IsInfinity(i.PrecipRate) = False Then
                                lvItem.SubItems(3).Text = Math.Round(convInchesToInMm(i.PrecipRate), 2) & " " & getPrecipRateLabel(False)
                            Else
                                lvItem.SubItems(3).Text = "N/A"
                            End If

                        End If

                    End If

                Next

            Next

            lvZones.Refresh()


            'Drip zone data

            For Each i In dripZones

                For Each t In i.Tubing

                    ' The tubing's parent entity is treated as a polyline so its enclosed area can
                    ' be read.
                    pline = t.ParentEntity

                    ' Area tubing adds both area and flow, boundary tubing adds only area, and
                    ' single-line tubing adds only flow. A boundary of 500 with single-line tubing
                    ' of flow 2 therefore gives area 500 and flow 2.
                    Select Case t.Type
                        Case CsDripTubingType.Area
                            i.TotalArea += pline.Area
                            i.Flow += t.Flow
                        Case CsDripTubingType.Boundary
                            i.TotalArea += pline.Area
                        Case CsDripTubingType.SingleLine
                            i.Flow += t.Flow
                    End Select

                Next

                If doc.Units = CsUnits.English Then
                    i.PrecipRate = i.Flow * 96.3 / i.TotalArea
                Else
                    i.PrecipRate = (i.Flow * 96.3) / convSquareMetersToSquareFeet(i.TotalArea)
                End If

                For Each lvItem In lvZones.Items

                    If lvItem.Group Is lvZones.Groups(1) Then

                        If CInt(lvItem.Tag) = i.ZoneId Then

                            lvItem.SubItems(1).Text = Math.Round(i.TotalArea, 2) & " " & getAreaLabel(False)
                            ' Drip flow uses the low-volume conversion and label, unlike the
                            ' sprinkler rows.
                            lvItem.SubItems(2).Text = Math.Round(convLowVolumeFlow(i.Flow), 2) & " " & getLowVolumeFlowLabel(False)
                            ' Here the precipitation rate is guarded by area rather than by an
                            ' infinity check.
                            If i.TotalArea > 0 Then
                                lvItem.SubItems(3).Text = Math.Round(convInchesToInMm(i.PrecipRate), 2) & " " & getPrecipRateLabel(False)
                            Else
                                lvItem.SubItems(3).Text = "N/A"
                            End If

                        End If

                    End If

                Next

            Next

        End With

    End Sub

    ''' <summary>
    ''' Scans the active sheet's entities, groups zoned sprinklers and drip tubing into sorted zone
    ''' collections, attaches the tubing to boundaries, and adds a placeholder list row for each
    ''' zone.
    ''' </summary>
    Private Sub setZones()

        Dim s As CsSprinkler
        Dim t, t2 As CsDripTubing
        Dim ctr As Integer
        Dim irrigationItems As New Collection
        Dim driptubingItems As New Collection
        Dim nonzoneDripTubing As New Collection

        zones = New Collection

        For Each ent In doc.Entities

            ctr += 1

            If ent.SheetNumber = doc.ActiveSheetNumber Then
                Select Case ent.EntityType
                    Case "CsSymbolReference"

                        If Not ent.DataObject Is Nothing Then

                            Select Case ent.DataObject.ObjectType
                                Case CsDataObjectType.CsSprinkler
                                    s = ent.DataObject
                                    ' Sprinklers with no zone or a zero radius are left out
                                    ' entirely.
                                    If s.ZoneId > 0 And s.CurrentPerformance.Radius > 0 Then
                                        Try
                                            ' A VB Collection throws on a duplicate key, so the
                                            ' exception is how each zone id ends up stored only
                                            ' once.
                                            zones.Add(s.ZoneId, CStr(s.ZoneId))
                                        Catch ex As Exception
                                            'already exists, which is ok
                                        End Try
                                        irrigationItems.Add(s)
                                    End If

                            End Select

                        End If
                    Case "CsPolyline"
                        If Not ent.DataObject Is Nothing Then
                            Select Case ent.DataObject.ObjectType
                                Case CsDataObjectType.CsDripTubing
                                    t = ent.DataObject
                                    ' Unzoned tubing, or single-line tubing, is kept aside and
                                    ' later attached to any boundary it connects to.
                                    If t.Type <> CsDripTubingType.SingleLine And t.ZoneId > 0 Then
                                        Try
                                            dripZones.Add(t.ZoneId, CStr(t.ZoneId))
                                        Catch ex As Exception
                                            'already exists, which is ok
                                        End Try
                                        
                                        driptubingItems.Add(t)
                                    Else
                                        nonzoneDripTubing.Add(t)
                                    End If
                            End Select
                        End If
                End Select

            End If
            ' Maps scan progress onto 0–20. For example, entity 50 of 200 reports 50 / 200 × 100 ×
            ' 0.2 = 5.
            SetProgress(ctr / doc.Entities.Count * 100 * 0.2, "")
        Next


        ' With no zones the upper bound is -1, which gives an empty array, so the loops below do
        ' nothing.
        Dim zoneList(zones.Count - 1) As Integer
        ' Collection items are indexed from 1, while the array is indexed from 0.
        For i = 1 To zones.Count
            zoneList(i - 1) = zones.Item(i)
        Next
        ' Sorting puts the list rows in ascending zone order, e.g. ids 3, 1, 2 become rows 1, 2,
        ' 3.
        Array.Sort(zoneList)
        zones = New Collection
        For i = 0 To zoneList.Count - 1
            Dim zone As New CsZone
            zone.ZoneId = zoneList(i)
            zones.Add(zone, CStr(zone.ZoneId))
        Next

        Dim dripzoneList(dripZones.Count - 1) As Integer
        For i = 1 To dripZones.Count
            dripzoneList(i - 1) = dripZones.Item(i)
        Next
        Array.Sort(dripzoneList)
        dripZones = New Collection
        For i = 0 To dripzoneList.Count - 1
            Dim zone As New CsZone
            zone.ZoneId = dripzoneList(i)
            dripZones.Add(zone, CStr(zone.ZoneId))
        Next

        For Each s In irrigationItems
            Try
                zones.Item(CStr(s.ZoneId)).Symbols.Add(s)
            Catch ex As Exception

            End Try
        Next
        For Each t In driptubingItems
            If t.Type = CsDripTubingType.Area Then
                Try
                    dripZones.Item(CStr(t.ZoneId)).Tubing.Add(t)
                Catch ex As Exception

                End Try
            ElseIf t.Type = CsDripTubingType.Boundary Then
                Try
                    dripZones.Item(CStr(t.ZoneId)).Tubing.Add(t)
                    ' Each connected unzoned or single-line piece is added to the zone of every
                    ' boundary it touches, so one piece touching two boundaries counts in both
                    ' zones.
                    For Each t2 In nonzoneDripTubing
                        If t.TubingConnected(t2) Then
                            dripZones.Item(CStr(t.ZoneId)).Tubing.Add(t2)
                        End If
                    Next
                Catch ex As Exception

                End Try
                
            End If
        Next

        Dim lvItem As ListViewItem
        For i = 0 To zoneList.Length - 1
            ' Each row gets three subitems (area, flow, precipitation rate), which calculateZones
            ' and btnInsert read by index 1 to 3. The Tag holds the zone id used for matching.
            lvItem = lvZones.Items.Add(CStr(zoneList(i)))
            lvItem.Group = lvZones.Groups(0)
            lvItem.Tag = zoneList(i)
            lvItem.SubItems.Add("Calculating...")
            lvItem.SubItems.Add("Calculating...")
            lvItem.SubItems.Add("Calculating...")
        Next
        For i = 0 To dripzoneList.Length - 1
            lvItem = lvZones.Items.Add(CStr(dripzoneList(i)))
            lvItem.Group = lvZones.Groups(1)
            lvItem.Tag = dripzoneList(i)
            lvItem.SubItems.Add("Calculating...")
            lvItem.SubItems.Add("Calculating...")
            lvItem.SubItems.Add("Calculating...")
        Next

        ' Repaints so the placeholder rows are visible before calculateZones starts.
        Me.Refresh
        lvZones.Refresh()

    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close
    End Sub

    Private Sub btnShow_Click(sender As Object, e As EventArgs) Handles btnShow.Click
        calculateDensogram
    End Sub

    Private Sub chkAdjustDensogram_CheckedChanged(sender As Object, e As EventArgs) Handles chkAdjustDensogram.CheckedChanged
        If Not cancelEvents Then
            csApp.Settings.AdjustDensogram = chkAdjustDensogram.Checked
        End If
    End Sub

    ''' <summary>
    ''' Builds two tables from the list rows' displayed text, so the cells carry the rounded values,
    ''' unit labels and N/A exactly as shown.
    ''' </summary>
    Private Sub btnInsert_Click(sender As Object, e As EventArgs) Handles btnInsert.Click
        Dim builder As New CsTableBuilder
        Dim t As CsTable
        Dim row As New Collection
        Dim lvItem As New ListViewItem
        builder.SourceForm = Me
        builder.Layer = "Distribution Tables"

        'Zone summary
        t = New CsTable
        t.Title = csApp.LanguageSettings.SprinklerZoneData
        t.Columns.Add(New CsTableColumn(csApp.LanguageSettings.ZoneNumber, CsTableAlignment.Center))
        t.Columns.Add(New CsTableColumn(csApp.LanguageSettings.TotalArea, CsTableAlignment.Right))
        t.Columns.Add(New CsTableColumn(csApp.LanguageSettings.TotalFlow, CsTableAlignment.Right))
        t.Columns.Add(New CsTableColumn(csApp.LanguageSettings.PrecipRate, CsTableAlignment.Right))

        For Each lvItem In lvZones.Items
            If lvItem.Group Is lvZones.Groups(0) Then
                row = New Collection
                ' Each cell is keyed by its column's language-setting title.
                row.Add(lvItem.Text, csApp.LanguageSettings.ZoneNumber)
                row.Add(lvItem.SubItems(1).Text, csApp.LanguageSettings.TotalArea)
                row.Add(lvItem.SubItems(2).Text, csApp.LanguageSettings.TotalFlow)
                row.Add(lvItem.SubItems(3).Text, csApp.LanguageSettings.PrecipRate)
                t.Rows.Add(row)
            End If
        Next
        builder.Tables.Add(t)


        'Drip zone summary
        t = New CsTable
        t.Title = csApp.LanguageSettings.DripZoneData
        t.Columns.Add(New CsTableColumn(csApp.LanguageSettings.ZoneNumber, CsTableAlignment.Center))
        t.Columns.Add(New CsTableColumn(csApp.LanguageSettings.TotalArea, CsTableAlignment.Right))
        t.Columns.Add(New CsTableColumn(csApp.LanguageSettings.TotalFlow, CsTableAlignment.Right))
        t.Columns.Add(New CsTableColumn(csApp.LanguageSettings.PrecipRate, CsTableAlignment.Right))

        For Each lvItem In lvZones.Items
            If lvItem.Group Is lvZones.Groups(1) Then
                row = New Collection
                row.Add(lvItem.Text, csApp.LanguageSettings.ZoneNumber)
                row.Add(lvItem.SubItems(1).Text, csApp.LanguageSettings.TotalArea)
                row.Add(lvItem.SubItems(2).Text, csApp.LanguageSettings.TotalFlow)
                row.Add(lvItem.SubItems(3).Text, csApp.LanguageSettings.PrecipRate)
                t.Rows.Add(row)
            End If
        Next
        builder.Tables.Add(t)

        Dim frm As New CsTableForm
        frm.Table = builder
        frm.Show()
        ' The table form takes over from here; this form is hidden, not closed, so its densogram
        ' stays drawn.
        Me.Hide()
    End Sub

    Private Sub lvZones_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles lvZones.ItemChecked
        ' Drip rows can't stay checked because densograms are drawn only for sprinkler zones.
        ' Unchecking raises this event again, but with the box already clear nothing further
        ' changes.
        If e.Item.Group Is lvZones.Groups(1) Then
            e.Item.Checked = False
            If Not dripWarningShown Then
                dripWarningShown = True
                MsgBox("Densograms will only shown for sprinkler zones.")
            End If
        End If
    End Sub
    Private Sub btnLanguageSettings_Click(sender As Object, e As EventArgs) Handles btnLanguageSettings.Click
        Dim frm As New CsOptions()
        ' Opens options on the language tab, whose settings supply the table titles and column
        ' headings used by Insert.
        frm.TabControl1.SelectedTab = frm.tabPageLanguage
        OpenForm(frm)
    End Sub


End Class
