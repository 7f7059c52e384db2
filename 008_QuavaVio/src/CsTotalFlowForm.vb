Imports WW.Cad.Drawing

Public Class CsTotalFlowForm
    ''' <summary>
    ''' These form fields are filled by buildTotalFlow and never cleared, so it should run only once
    ''' per form instance.
    ''' </summary>
    Dim sprinklers As New Collection
    Dim tubings As New Collection
    Dim waterSources As New Collection

    Private Sub FormCalcTotalFlow_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'add help namespace and general form properties
        ixrorioHelp.HelpNamespace = csApp.Path & "\help.chm"
        ixrorioHelp.SetHelpKeyword(Me, "Total Flow")
        ixrorioHelp.SetHelpNavigator(Me, Windows.Forms.HelpNavigator.KeywordIndex)
        LoadFormSettings(Me)

        'set the flow labels
        lvMain.Columns(1).Text = "Flow " + getFlowLabel(True)
        ' The column indexes follow the designer order: 1 is Flow and 3 is Flow Per Zone.
        lvMain.Columns(3).Text = "Flow Per Zone " + getFlowLabel(True)

        'scale list view columns
        Dim i As Integer
        For i = 0 To lvMain.Columns.Count - 1
            ' Designer widths assume 96 DPI and are scaled once on load.
            lvMain.Columns(i).Width = CInt(lvMain.Columns(i).Width * DpiScaleFactor)

        Next

        'find the total flow and set the result to the label
        buildTotalFlow()
    End Sub

    Private Sub RainCADForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing

        'save form size information if the form is being closed
        SaveFormSettings(Me)

    End Sub

    Private Sub buildTotalFlow()

        'define a few variables to handle the different fields
        'for the scallop collection
        Dim sTotal(UBound(sTypes)) As Double
        Dim symDoc As CsDocument
        Dim ent As CsEntity
        Dim sprinkler As CsSprinkler
        Dim tubing As CsDripTubing
        Dim waterSource As CsWaterSource
        Dim y As Integer
        Dim zones As Integer
        Dim totalZones As Integer
        Dim dblTotalFlow As Double
        Dim dblTotalTubingFlow As Double
        Dim dblWaterSourceMaximumFlow As Double

        'open the database
        If Not csApp.ActiveDocument Is Nothing Then

            symDoc = csApp.ActiveDocument

        Else
            ' With no open drawing, the dialog closes without filling the table.
            Me.Close()
            Exit Sub
        End If

        'loop through everything in the drawing and
        'find and tally sprinklers in the model
        For Each ent In symDoc.Entities

            ' Sprinklers and water sources are symbol references, while drip tubing is a polyline.
            ' Other entities, and entities without a data object, are ignored.
            If ent.EntityType = "CsSymbolReference" Then

                'find the sprinkler on the screen
                If Not ent.DataObject Is Nothing Then
                    If ent.DataObject.ObjectType = CsDataObjectType.CsSprinkler Then
                        sprinklers.Add(ent.DataObject)

                    ElseIf ent.DataObject.ObjectType = CsDataObjectType.CsWaterSource Then

                        waterSource = ent.DataObject
                        waterSources.Add(waterSource)
                        If waterSource.Type = CsWaterSourceType.Meter Then
                            ' Each water source found overwrites this value. It is only used when
                            ' exactly one source exists, so it is then that source's limit.
                            dblWaterSourceMaximumFlow = waterSource.MaximumMeterFlow
                        Else
                            dblWaterSourceMaximumFlow = waterSource.MaximumPumpFlow
                        End If

                    End If
                End If

            ElseIf ent.EntityType = "CsPolyline" Then
                If Not ent.DataObject Is Nothing Then
                    If ent.DataObject.ObjectType = CsDataObjectType.CsDripTubing Then
                        tubings.Add(ent.DataObject)

                    End If
                End If
            End If

        Next ent

        'loop through the collection of sprinklers
        For Each sprinkler In sprinklers

            'if sprinkler found, then add the flow to the appropriate array cell
            'for sprinklers flow rate.  Precipitation rates are for later version.
            sTotal(sprinkler.Type) += sprinkler.CurrentPerformance.Flow
        Next

        'step through the list view to set the sprinkler count and flow
        'and zone information
        lvMain.Items.Clear()
        ' The designer rows are cleared and rebuilt here: one row per entry of sTypes, in index
        ' order, with the drip row appended after. sprinkler.Type must lie within 0 to
        ' UBound(sTypes).
        For y = 0 To UBound(sTotal)
            Dim item = lvMain.Items.Add(sTypes(y))
            ' Totals stay in internal flow units. convFlow and rounding only apply to the
            ' displayed text.
            item.SubItems.Add(Math.Round(convFlow(sTotal(y)), 2))

            'if there is only one water source, then set the number
            'of zones and sprinkler flow per zone
            If waterSources.Count = 1 Then

                ' Both values must be above zero: a zero maximum would divide by zero below, and a
                ' zero category total would give zero zones and a zero divisor on the per-zone
                ' flow.
                If sTotal(y) > 0 And dblWaterSourceMaximumFlow > 0 Then

                    'calculate number of zones
                    zones = Math.Ceiling(sTotal(y) / dblWaterSourceMaximumFlow)
                    ' Zones round up so that no zone exceeds the source's maximum. For example, a
                    ' total of 25 with a maximum of 10 gives Ceiling(2.5) = 3 zones of about 8.33
                    ' each.
                    totalZones += zones

                    'set table values
                    item.SubItems.Add(zones)
                    item.SubItems.Add(Math.Round(convFlow(sTotal(y) / zones), 2))
                Else
                    item.SubItems.Add("N/A")
                    item.SubItems.Add("N/A")
                End If
                'if there is no water source or multiple water
                'sources, then simply don't put up any data
            Else
                item.SubItems.Add("N/A")
                item.SubItems.Add("N/A")

            End If

            'set total flow for all sprinklers
            dblTotalFlow += sTotal(y)

        Next

        'loop through the collection of drip tubings and add up the flow for each
        For Each tubing In tubings
            dblTotalTubingFlow += tubing.Flow
        Next tubing

        'find total flow for drip tubing
        Dim drip = lvMain.Items.Add("Drip Tubing")
        drip.SubItems.Add(Math.Round(convFlow(dblTotalTubingFlow), 2))

        'if there is only one water source, then
        'set the number of zones and sprinkler flow per zone
        If waterSources.Count = 1 Then
            ' This uses the same guard as the sprinkler rows, so a drawing without tubing shows
            ' N/A instead of dividing by zero.
            If dblTotalTubingFlow > 0 And dblWaterSourceMaximumFlow > 0 Then

                'calculate number of zones
                zones = Math.Ceiling(dblTotalTubingFlow / dblWaterSourceMaximumFlow)
                totalZones += zones

                'set table values
                drip.SubItems.Add(zones)
                drip.SubItems.Add(Math.Round(convFlow(dblTotalTubingFlow / zones), 2))
            Else
                drip.SubItems.Add("N/A")
                drip.SubItems.Add("N/A")
            End If

            'if there is no water source or multiple water
            'sources, then simply don't put up any data
        Else
            drip.SubItems.Add("N/A")
            drip.SubItems.Add("N/A")

        End If

        'set total flow for all sprinklers
        dblTotalFlow += dblTotalTubingFlow

        'set total flow
        lblTotalFlow.Text = "Total flow for all sprinklers = " & Math.Round(convFlow(dblTotalFlow), 2)

        'set the total number of zones
        If waterSources.Count = 1 Then
            ' VB Collection indexes start at 1, so this is the only water source.
            waterSource = waterSources(1)
            If waterSource.Type = CsWaterSourceType.Meter Then
                ' This re-checks the single source's own limit for the message, and it matches the
                ' value used in the zone calculation.
                If waterSource.MaximumMeterFlow > 0 Then
                    lblZones.Text = "Recommended minumum number of zones = " & totalZones
                Else
                    lblZones.Text = "The maximum recommended flow through the water source has not been set.  QuavaVio cannot recommend the total number of zones."
                End If
            Else
                If waterSource.MaximumPumpFlow > 0 Then
                    lblZones.Text = "Recommended minumum number of zones = " & totalZones

                Else
                    lblZones.Text = "The maximum recommended flow through the water source has not been set.  QuavaVio cannot recommend the total number of zones."
                End If
            End If

        ElseIf waterSources.Count = 0 Then
            lblZones.Text = "No water sources have been set.  QuavaVio cannot recommend the total number of zones."
        Else
            lblZones.Text = "Multiple water sources have been set.  QuavaVio cannot recommend the total number of zones."
        End If

    End Sub


    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click

        'close the form
        Me.Close()

    End Sub


End Class
