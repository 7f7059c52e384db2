Imports RainCAD

''' <summary>
''' Results of the hydraulics run of the open CsHydraulicsForm: pressures per run set and zone,
''' and the figures of the selected items. While it is shown, the items outside the calculation
''' fade by the Hydraulics Transparency setting and calculated pipes draw flow arrows.
''' </summary>
Public Class CsHydraulicsSummary

    ''' <summary>
    ''' Captured on load from the active document; UpdateHydraulics ignores any other document, and
    ''' setHydraulicsTransparency walks this document's entities.
    ''' </summary>
    Private doc As CsDocument
    ''' <summary>
    ''' Taken from an open CsHydraulicsForm; if several are open, the last one met in
    ''' Application.OpenForms is kept.
    ''' </summary>
    Private hydraulics As RcHydraulics
    ''' <summary>
    ''' Each calculated item by drawing handle. A valve-in-head zone valve shares the handle of
    ''' its sprinkler, which is kept.
    ''' </summary>
    Private results As New Dictionary(Of String, RcIrrigationObject)

    ''' <summary>
    ''' Handles of the drawing entities that took part in the calculation.
    ''' </summary>
    Public ReadOnly Property IrrigationEntities() As ICollection(Of String)
        Get
            ' The dictionary's key collection is handed out directly, so callers see the handles
            ' as they stand in results rather than a separate list.
            Return results.Keys
        End Get
    End Property

    Private Sub CsHydraulicsSummary_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadFormSettings(Me)
        doc = csApp.ActiveDocument
        ' No Exit For, so the loop runs to the end and a later CsHydraulicsForm overwrites an
        ' earlier one.
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is CsHydraulicsForm Then hydraulics = CType(frm, CsHydraulicsForm).rcHydraulics
        Next
        ' Closing from Load still raises FormClosed, whose guard on doc and hydraulics keeps the
        ' opacity reset from running without a document.
        If doc Is Nothing Or hydraulics Is Nothing Then
            Close()
            Exit Sub
        End If
        ' Order matters because Remember keeps the first object per handle: within a zone the
        ' sprinklers come before z.Valve, so a valve-in-head valve that shares its sprinkler's
        ' handle is dropped and the sprinkler stays.
        For Each rs As RcRunSet In hydraulics.Runsets
            For Each o As RcIrrigationObject In rs.WaterSources : Remember(o) : Next
            For Each o As RcIrrigationObject In rs.Backflows : Remember(o) : Next
            For Each o As RcIrrigationObject In rs.MasterValves : Remember(o) : Next
            For Each o As RcIrrigationObject In rs.Filters : Remember(o) : Next
            For Each run As RcPipeRun In rs.PipeRuns
                For Each o As RcIrrigationObject In run.RunPipe : Remember(o) : Next
            Next
            For Each z As RcZone In rs.Zones
                For Each o As RcIrrigationObject In z.Sprinklers : Remember(o) : Next
                For Each o As RcIrrigationObject In z.LateralPipe : Remember(o) : Next
                For Each o As RcIrrigationObject In z.DripTubing : Remember(o) : Next
                For Each o As RcIrrigationObject In z.Filters : Remember(o) : Next
                If z.Valve IsNot Nothing Then Remember(z.Valve)
            Next
        Next
        ' All three run only after results is complete: the drawing data is updated, then the
        ' summary is listed, then the current selection.
        ApplyResults()
        FillSummary()
        UpdateHydraulics(doc)
    End Sub

    ''' <summary>
    ''' Fading waits for Shown, when results already holds every calculated handle, so only the
    ''' items outside the calculation fade.
    ''' </summary>
    Private Sub CsHydraulicsSummary_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        setHydraulicsTransparency(True)
    End Sub

    Private Sub CsHydraulicsSummary_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveFormSettings(Me)
    End Sub

    ''' <summary>
    ''' Once hidden, IsHydraulicsOpen is False, so the redraw removes the arrows.
    ''' </summary>
    Private Sub CsHydraulicsSummary_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Mirrors the early close in Load: when doc or hydraulics is missing there is nothing to
        ' restore.
        If doc IsNot Nothing And hydraulics IsNot Nothing Then setHydraulicsTransparency(False)
    End Sub

    Private Sub Remember(o As RcIrrigationObject)
        ' Objects without a handle are skipped, and a repeated handle keeps its first object.
        If o.Handle <> "" AndAlso Not results.ContainsKey(o.Handle) Then results.Add(o.Handle, o)
    End Sub

    ''' <summary>
    ''' Copies the computed flows and pressures onto the drawing's pipes and equipment.
    ''' </summary>
    Private Sub ApplyResults()
        ' Handles no longer in the document are skipped. data and rc are typed Object, so the
        ' property copies below are late bound.
        For Each pair As KeyValuePair(Of String, RcIrrigationObject) In results
            If doc.Entities.Contains(pair.Key) Then
                Dim data As Object = doc.Entities(pair.Key).DataObject
                Dim rc As Object = pair.Value
                If data IsNot Nothing Then
                    ' Pipes take flow, direction, velocity and friction loss; the four equipment
                    ' types take flow and pressures; any other type, sprinklers included, is left
                    ' unchanged.
                    Select Case CType(data, CsDataObject).ObjectType
                        Case CsDataObjectType.CsPipe
                            data.Flow = rc.Flow
                            data.FlowDirection = rc.FlowDirection
                            data.Velocity = rc.Velocity
                            data.FrictionLoss = rc.FrictionLoss
                        Case CsDataObjectType.CsValve, CsDataObjectType.CsBackflow, CsDataObjectType.CsFilter, CsDataObjectType.CsWaterSource
                            data.Flow = rc.Flow
                            data.ActualPressure = rc.ActualPressure
                            data.PressureLoss = rc.PressureLoss
                    End Select
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' The value is rounded after conversion: if convPressure returns 45.678, the text is 45.68
    ''' followed by the short pressure label.
    ''' </summary>
    Private Function Pressure(psi As Double) As String
        Return Math.Round(convPressure(psi), 2) & " " & getPressureLabel(False)
    End Function

    Private Function Flow(gpm As Double) As String
        Return Math.Round(convFlow(gpm), 2) & " " & getFlowLabel(False)
    End Function

    Private Sub AddRow(lv As ListView, group As ListViewGroup, caption As String, value As String)
        Dim item As ListViewItem = lv.Items.Add(caption)
        item.SubItems.Add(value)
        item.Group = group
    End Sub

    ''' <summary>
    ''' One group per run set (its water sources and mainline components) and per zone (its
    ''' losses, requirement and residual pressure).
    ''' </summary>
    Private Sub FillSummary()
        Dim ls As CsLanguageSettings = csApp.LanguageSettings
        lvSummary.Items.Clear()
        lvSummary.Groups.Clear()
        ' Run sets are numbered from 1, giving group keys rs1, rs2 and so on. Zone keys include
        ' this number, so zones with the same id in different run sets get separate groups.
        Dim n As Integer = 0
        For Each rs As RcRunSet In hydraulics.Runsets
            n += 1
            Dim g As ListViewGroup = lvSummary.Groups.Add("rs" & n, ls.HydRunSet & " " & n)
            For Each ws As RcWaterSource In rs.WaterSources
                AddRow(lvSummary, g, ls.HydWaterSource & " " & ws.WaterSourceId, ws.Description)
                AddRow(lvSummary, g, ls.HydType, If(ws.WsType = RcWaterSourceType.Meter, ls.HydMeter, ls.HydPump))
            Next
            With rs.Hydraulics
                AddRow(lvSummary, g, ls.HydStaticPressure, Pressure(.StaticPressure))
                AddRow(lvSummary, g, ls.HydMeterLoss, Pressure(.LossMeter))
                AddRow(lvSummary, g, ls.HydServiceLine, Pressure(.LossServiceLine))
                AddRow(lvSummary, g, ls.HydBackflowLoss, Pressure(.LossBackflow))
                AddRow(lvSummary, g, ls.HydMasterValveLoss, Pressure(.LossMasterValve))
                AddRow(lvSummary, g, ls.HydFilterLoss, Pressure(.LossFilter))
            End With
            For Each z As RcZone In rs.Zones
                Dim zg As ListViewGroup = lvSummary.Groups.Add("z" & n & "-" & z.ZoneId, ls.HydZone & " " & z.ZoneId)
                AddRow(lvSummary, zg, ls.Flow, Flow(z.TotalFlow))
                With z.Hydraulics
                    AddRow(lvSummary, zg, ls.HydMainlineLoss, Pressure(.LossMainline))
                    AddRow(lvSummary, zg, ls.HydValveLoss, Pressure(.LossValve))
                    AddRow(lvSummary, zg, ls.HydFilterLoss, Pressure(.LossFilter))
                    AddRow(lvSummary, zg, ls.HydLateralLoss, Pressure(.LossLateralLine))
                    ' One row holds the sum of the mainline and lateral fittings losses.
                    AddRow(lvSummary, zg, ls.HydFittingsLoss, Pressure(.LossFittingsMainline + .LossFittingsLateralLine))
                    ' Elevation, and the residual pressure below, are shown as a high / low pair.
                    AddRow(lvSummary, zg, ls.HydElevation, Pressure(.LossElevationHigh) & " / " & Pressure(.LossElevationLow))
                    AddRow(lvSummary, zg, ls.HydSprinklerRequirement, Pressure(.SprinklerRequirement))
                    AddRow(lvSummary, zg, ls.HydTotalDesignPressure, Pressure(.TotalDesignPressure))
                    AddRow(lvSummary, zg, ls.HydResidualPressure, Pressure(.ResidualPressureHigh) & " / " & Pressure(.ResidualPressureLow))
                End With
            Next
        Next
    End Sub

    ''' <summary>
    ''' Lists the results of the selected entities of doc that were calculated.
    ''' </summary>
    Public Sub UpdateHydraulics(ByVal document As CsDocument)
        lvSelection.Items.Clear()
        lvSelection.Groups.Clear()
        ' The lists are cleared before this check, so for any other document the selection list
        ' stays empty.
        If document IsNot doc Then Exit Sub
        Dim ls As CsLanguageSettings = csApp.LanguageSettings
        For Each ent As CsEntity In document.Selection.Items
            Dim rc As RcIrrigationObject = Nothing
            ' Selected entities that were not part of the calculation get no group.
            If Not results.TryGetValue(ent.Handle, rc) Then Continue For
            ' Each group is keyed by the entity handle and captioned with the entity's type name
            ' and description.
            Dim g As ListViewGroup = lvSelection.Groups.Add(ent.Handle, ent.DataObject.ObjectTypeDisplayName & " " & ent.DataObject.Description)
            Select Case rc.ObjectType
                Case RcObjectType.RcPipe
                    Dim p As RcPipe = CType(rc, RcPipe)
                    AddRow(lvSelection, g, ls.Flow, Flow(p.Flow))
                    ' Velocity goes through the feet-to-units conversion with the velocity label,
                    ' not through convFlow.
                    AddRow(lvSelection, g, "Velocity", Math.Round(convFeetToUnits(p.Velocity), 2) & " " & getVelocityLabel(False))
                    AddRow(lvSelection, g, "Friction Loss", Pressure(p.FrictionLoss))
                Case RcObjectType.RcSprinkler
                    Dim s As RcSprinkler = CType(rc, RcSprinkler)
                    AddRow(lvSelection, g, ls.Flow, Flow(s.Flow))
                    AddRow(lvSelection, g, "Required Pressure", Pressure(s.Pressure))
                    AddRow(lvSelection, g, "Actual Pressure", Pressure(s.ActualPressure))
                Case RcObjectType.RcDripTubing
                    AddRow(lvSelection, g, ls.Flow, Flow(CType(rc, RcDripTubing).Flow))
                ' Valves, backflows, filters, water sources and other types are read late bound,
                ' so each one needs Flow, ActualPressure and PressureLoss members.
                Case Else
                    Dim o As Object = rc
                    AddRow(lvSelection, g, ls.Flow, Flow(o.Flow))
                    AddRow(lvSelection, g, "Actual Pressure", Pressure(o.ActualPressure))
                    AddRow(lvSelection, g, "Pressure Loss", Pressure(o.PressureLoss))
            End Select
        Next
    End Sub

    ''' <summary>
    ''' With visible True, the entities of the active sheet outside the calculation take the
    ''' opacity of the Hydraulics Transparency setting (None, Low, Med, High, Full); False puts
    ''' them back. Calculated pipes are redrawn so their flow arrows follow the arrow size.
    ''' </summary>
    Public Sub setHydraulicsTransparency(ByVal visible As Boolean)
        ' Indexed by the setting: 0 gives opacity 1 (None) and 4 gives 0 (Full), so a setting of 2
        ' fades to 0.5.
        Dim levels() As Double = {1, 0.75, 0.5, 0.25, 0}
        ' With visible False, faded stays 1, so every non-calculated entity is made fully opaque
        ' again.
        Dim faded As Double = 1
        ' Out-of-range settings are clamped: 7 reads levels(4), giving opacity 0, and -1 reads
        ' levels(0), giving opacity 1.
        If visible Then faded = levels(Math.Max(0, Math.Min(4, csApp.Settings.HydraulicsTransparency)))
        For Each ent As CsEntity In doc.Entities
            ' Only the active sheet is touched; entities on other sheets keep whatever opacity
            ' they already had.
            If ent.SheetNumber = doc.ActiveSheetNumber Then
                If results.ContainsKey(ent.Handle) Then
                    ' Calculated entities are set to full opacity in both directions, so they stay
                    ' opaque whatever the setting.
                    ent.EntityVisual.Opacity = 1
                    ' Only pipes are redrawn, since the arrows are drawn from the pipe's flow data
                    ' copied in ApplyResults.
                    If ent.DataObject IsNot Nothing AndAlso ent.DataObject.ObjectType = CsDataObjectType.CsPipe Then ent.Update(CsUpdateType.Redraw)
                Else
                    ent.EntityVisual.Opacity = faded
                End If
            End If
        Next
    End Sub

End Class
