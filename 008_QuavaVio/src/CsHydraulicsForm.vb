' Lets the user pick one zone or a run set of zones on the active sheet, runs a hydraulic
' calculation for that choice and opens a summary window with the results. On load, SetZones
' builds the ascending list of zones with their summed flows, and SetRunsets then fills the run
' set list from the document, pricing each run set from those zone flows. SetZones must therefore
' run first. While the form is open, run sets live only as comma-separated zone id text in the
' list view. saveRunsets writes them back to the document on close and before each calculation.
' The cancelEvents flag stops the change handlers from writing to the document or settings while
' Load fills the controls.
Imports RainCAD

Public Class CsHydraulicsForm
    ''' <summary>
    ''' Taken from the active document in Load. Closing persists run sets only when this has been
    ''' set.
    ''' </summary>
    Friend doc As CsDocument
    ''' <summary>
    ''' Holds CsZone objects keyed by CStr(ZoneId), in ascending id order. SetZones briefly uses it
    ''' for bare ids during its first pass. Flow lookups elsewhere go through the string key, so an
    ''' id that is not listed throws, and the callers swallow that.
    ''' </summary>
    Private zones As New Collection
    ''' <summary>
    ''' Replaced with a new instance on every calculation.
    ''' </summary>
    Friend rcHydraulics As RcHydraulics
    ''' <summary>
    ''' True while Load sets combo and text values, so their SelectedIndexChanged handlers skip
    ''' writing back to the document and settings.
    ''' </summary>
    Private cancelEvents As Boolean

    ''' <summary>
    ''' Saves window placement, then persists the list view run sets into the document before
    ''' hiding.
    ''' </summary>
    Private Sub IsHydraulicsForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        saveFormSettings(Me)
        If Not doc Is Nothing Then saveRunsets()
        Me.Visible = False
    End Sub

    Private Sub IsHydraulicsForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ixrorioHelp.HelpNamespace = csApp.Path & "\help.chm"
        ixrorioHelp.SetHelpKeyword(Me, "Hydraulics")
        ixrorioHelp.SetHelpNavigator(Me, HelpNavigator.KeywordIndex)
        ' Must be set before cmbTransparency.SelectedIndex changes below, or its handler would
        ' write the same value straight back into settings.
        cancelEvents = True
        ' Without an active document there is nothing to list, so the form closes.
        If Not csApp.ActiveDocument Is Nothing Then
            doc = csApp.ActiveDocument
        Else
            Me.Close()
            Exit Sub
        End If
        cmbTransparency.SelectedIndex = csApp.Settings.HydraulicsTransparency
        ' The setting is stored in feet and shown in display units, rounded to 3 decimals; the
        ' Validating handler converts it back.
        txtHydraulicsFlowArrowSize.Text = Math.Round(convFeetToUnits(csApp.Settings.HydraulicsFlowArrowSize), 3)
        loadFormSettings(Me)
        SetZones()
        ' SetRunsets sets cmbOperationType, which fires its handler; cancelEvents keeps
        ' doc.MultiValveOperation untouched, but the panel and height layout still switch.
        SetRunsets()
        ' Both columns share the list width minus a vertical scrollbar equally.
        lvRunsets.Columns(0).Width = (lvRunsets.Width - ScrollbarWidth()) / 2
        lvRunsets.Columns(1).Width = (lvRunsets.Width - ScrollbarWidth()) / 2
        cancelEvents = False
    End Sub

    ''' <summary>
    ''' Runs in two passes over the active sheet's entities. The first finds which zone ids exist;
    ''' the second totals flow into them.
    ''' </summary>
    Sub SetZones()
        'This function builds the list of zones on the current sheet
        Dim ent As CsEntity, bz As CsZone
        Dim zoneTubing As New Collection, singleLineTubing As New Collection
        zones = New Collection
        For Each ent In doc.Entities
            If ent.SheetNumber = doc.ActiveSheetNumber Then
                Select Case ent.EntityType
                    Case "CsSymbolReference"
                        If Not ent.DataObject Is Nothing Then
                            Select Case ent.DataObject.ObjectType
                                Case CsDataObjectType.CsSprinkler
                                    With CType(ent.DataObject, CsSprinkler)
                                        ' Only valve-in-head sprinklers and valves with a positive
                                        ' ZoneId define a zone; plain sprinklers never create one.
                                        If .ValveInHead = True And .ZoneId > 0 Then
                                            Try
                                                ' The id is also the key, so adding an id a second
                                                ' time throws and is ignored, leaving each id once.
                                                zones.Add(.ZoneId, .ZoneId)
                                            Catch ex As Exception

                                            End Try
                                        End If
                                    End With
                                Case CsDataObjectType.CsValve
                                    With CType(ent.DataObject, CsValve)
                                        If .ZoneId > 0 Then
                                            Try
                                                zones.Add(.ZoneId, .ZoneId)
                                            Catch ex As Exception

                                            End Try
                                        End If
                                    End With
                            End Select
                        End If

                End Select
            End If
        Next
        '
        If zones.Count = 0 Then
            ' With no zones found, the method ends here, and zones stays empty.
            MsgBox("No control valves or valve-in-head sprinklers have been assigned to a zone.")
        Else
            'Sort ascending
            Dim ir(zones.Count - 1) As Integer, i As Integer
            ' Collection keeps insertion order, so ids are copied out, sorted and re-added. For
            ' example, found order 5, 2, 9 becomes 2, 5, 9 in both zones and cmbZone.
            For i = 1 To zones.Count
                ir(i - 1) = zones(i)
            Next
            Array.Sort(ir)
            zones = New Collection
            For i = 0 To ir.Length - 1
                bz = New CsZone
                bz.ZoneId = ir(i)
                zones.Add(bz, bz.ZoneId)
            Next
            'Add flow for each water source to comb where sprinkler zone
            For Each ent In doc.Entities
                If ent.SheetNumber = doc.ActiveSheetNumber Then
                    Select Case ent.EntityType
                        Case "CsSymbolReference"
                            If Not ent.DataObject Is Nothing Then
                                Select Case ent.DataObject.ObjectType
                                    Case CsDataObjectType.CsSprinkler
                                        With CType(ent.DataObject, CsSprinkler)
                                            Try

                                                ' Every sprinkler on the sheet adds its current flow
                                                ' to its zone. One whose ZoneId has no entry, such
                                                ' as 0, throws on the key lookup and is skipped.
                                                zones(CStr(.ZoneId)).Flow += .CurrentPerformance.Flow

                                            Catch ex As Exception

                                            End Try
                                        End With
                                End Select
                            End If
                        Case "CsPolyline"
                            If Not ent.DataObject Is Nothing Then
                                If ent.DataObject.ObjectType = CsDataObjectType.CsDripTubing Then
                                    Dim bdt As CsDripTubing = CType(ent.DataObject, CsDripTubing)
                                    ' Single-line tubing is kept aside because it has no zone of
                                    ' its own to add to.
                                    If bdt.Type = CsDripTubingType.SingleLine Then
                                        ' Single-line tubing is only counted through the
                                        ' boundaries that contain it. Every other tubing type goes
                                        ' to zoneTubing.
                                        singleLineTubing.Add(bdt)
                                    Else
                                        zoneTubing.Add(bdt)
                                    End If
                                End If
                            End If
                    End Select
                End If
            Next
            'Get comb flow where area type drip; boundary-line type assign to a zone
            'IMPORTANT NOTE:  If area drip lines overlap, they're added to both zones
            Dim bo As CsDripTubing
            For Each bo In zoneTubing
                Select Case bo.Type
                    Case CsDripTubingType.Area
                        Try
                            ' Area tubing adds its own flow to its own ZoneId.
                            zones(CStr(bo.ZoneId)).Flow += bo.Flow
                        Catch ex As Exception

                        End Try
                    Case CsDripTubingType.Boundary
                        ' Each single-line run is credited to this boundary's zone once, as soon
                        ' as any one of its points lies on or within the boundary, within
                        ' pipeConnectionDistance. Exit For stops checking its remaining points.
                        For Each bdp As CsDripTubing In singleLineTubing
                            For i = 0 To bdp.Points.Count - 1
                                If pointInBoundaryline(bdp.Points(i), bo.Points, True, pipeConnectionDistance) = True Then 'assign to that zone
                                    Try
                                        zones(CStr(bo.ZoneId)).Flow += bdp.Flow
                                    Catch ex As Exception

                                    End Try
                                    Exit For
                                End If
                            Next
                        Next
                End Select
            Next
            ' Refilled only when zones exist; the first, lowest id is preselected.
            cmbZone.Items.Clear()
            For Each bz In zones
                cmbZone.Items.Add(bz.ZoneId)
            Next
            If cmbZone.Items.Count > 0 Then
                cmbZone.SelectedIndex = 0
            End If
        End If
    End Sub

    Sub SetRunsets()
        'This procedure reloads the runset selection list
        Dim ir As Integer, rs As CsRunset
        Dim lvi As ListViewItem, itext As String, iflow As Double
        Dim c As Integer = 0
        ' Index 0 means single-valve operation and index 1 means multiple.
        If doc.MultiValveOperation = False Then
            cmbOperationType.SelectedIndex = 0
        Else
            cmbOperationType.SelectedIndex = 1
        End If
        lvRunsets.Items.Clear()
        For Each rs In doc.Runsets
            c += 1
            iflow = 0
            itext = ""
            ' Joins the ids as display text, for example zones 3 and 7 give "3, 7". Their flows
            ' are summed, for example 4.5 + 2.25 = 6.75, before unit conversion.
            For Each ir In rs.Zones
                If itext = "" Then
                    itext = ir
                Else
                    itext = itext & ", " & ir
                End If
                Try
                    ' Ids with no zone on the active sheet add no flow but still appear in the
                    ' text.
                    iflow += zones(CStr(ir)).Flow
                Catch ex As Exception

                End Try
            Next
            lvi = lvRunsets.Items.Add(itext)
            ' Flow is shown converted to display units, rounded to 2 decimals, and followed by its
            ' unit label.
            lvi.SubItems.Add(Math.Round(convFlow(iflow), 2) & " " & getFlowLabel(False))
        Next
    End Sub

    ''' <summary>
    ''' doc.Runsets is cleared and rebuilt in list view order. CalculateHydraulics relies on this
    ''' order to map a selected row index to a run set.
    ''' </summary>
    Private Sub saveRunsets()
        'This routine saves all runsets to the document
        Dim rs As CsRunset, ir As Integer, itext As String
        doc.Runsets.Clear()
        For Each itm As ListViewItem In lvRunsets.Items
            If itm.Text <> "" Then
                rs = New CsRunset
                itext = itm.Text
                ' Text such as "3, 7" splits into "3" and " 7"; each part is trimmed and converted
                ' to Integer. A part that fails to convert is dropped.
                Dim sa() As String = itext.Split(",")
                For i As Integer = 0 To sa.Length - 1
                    Try
                        ir = sa(i).Trim
                        rs.Zones.Add(ir)
                    Catch ex As Exception

                    End Try
                Next
                doc.Runsets.Add(rs)
            End If
        Next
    End Sub

    Private Sub cmbOperationType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbOperationType.SelectedIndexChanged
        ' During Load only the layout below runs; the document flag is left as loaded.
        If cancelEvents = False Then
            If sender.SelectedIndex = 0 Then
                doc.MultiValveOperation = False
            Else
                doc.MultiValveOperation = True
            End If
        End If
        If sender.SelectedIndex = 0 Then
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.SizableToolWindow
            sfPanelMultiple.Visible = False
            sfPanelSingle.Visible = True
            btnOk.Text = "&Calculate Selected Zone"
            ' Heights are design-time pixel values scaled for the current DPI.
            Me.Height = 254 * DpiScaleFactor
        Else
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.SizableToolWindow
            sfPanelMultiple.Visible = True
            sfPanelSingle.Visible = False
            btnOk.Text = "&Calculate Selected Run Set"
            Me.Height = 481 * DpiScaleFactor
        End If
    End Sub

    Private Sub btnAddRs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddRs.Click
        ' The editor gets copies of the zones, all unchecked, so cancelling leaves the form's
        ' zones unchanged.
        Dim rse As New CsRunsetEditor, bz As CsZone, nz As CsZone, ic As New Collection
        For Each bz In zones
            nz = New CsZone
            nz.ZoneId = bz.ZoneId
            nz.Flow = bz.Flow
            nz.Checked = False
            ic.Add(nz, nz.ZoneId)
        Next
        rse.Zones = ic
        If rse.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim itext As String = "", iflow As Double = 0
            For Each nz In rse.Zones
                If nz.Checked = True Then
                    If itext = "" Then
                        itext = nz.ZoneId
                    Else
                        itext = itext & ", " & nz.ZoneId
                    End If
                    Try
                        iflow += zones(CStr(nz.ZoneId)).Flow
                    Catch ex As Exception

                    End Try
                End If
            Next
            ' Confirming with nothing checked adds no row. Rows are not stored in the document
            ' until saveRunsets runs.
            If itext <> "" Then
                Dim lvi As ListViewItem
                lvi = lvRunsets.Items.Add(itext)
                lvi.SubItems.Add(Math.Round(convFlow(iflow), 2) & " " & getFlowLabel(False))
                lvi.Selected = True
            End If
        End If
    End Sub

    Private Sub btnDeleteRs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeleteRs.Click
        If lvRunsets.SelectedItems.Count > 0 Then
            If MsgBox("Are you sure you want to delete this run set?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                ' Only the first selected row is removed.
                lvRunsets.Items.RemoveAt(lvRunsets.SelectedItems(0).Index)
            End If
        End If
    End Sub

    Private Sub btnEditRs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEditRs.Click
        Dim rse As New CsRunsetEditor, bz As CsZone, nz As CsZone, ic As New Collection
        Dim sa() As String, ia() As Integer, i As Integer, itext As String, iflow As Double, fnd As Boolean
        If lvRunsets.SelectedItems.Count > 0 Then
            ' Parses the selected row's text back into ids. An entry that fails to convert stays
            ' 0, which never matches a zone because zone ids are positive.
            sa = lvRunsets.SelectedItems(0).Text.Split(",")
            ReDim ia(sa.Length - 1)
            For i = 0 To sa.Length - 1
                Try
                    ia(i) = sa(i).Trim
                Catch ex As Exception

                End Try
            Next
            ' Each zone copy is pre-checked when its id appears in the selected run set.
            For Each bz In zones
                fnd = False
                nz = New CsZone
                nz.ZoneId = bz.ZoneId
                nz.Flow = bz.Flow
                For i = 0 To ia.Length - 1
                    If ia(i) = bz.ZoneId Then
                        fnd = True
                    End If
                Next
                If fnd = True Then
                    nz.Checked = True
                Else
                    nz.Checked = False
                End If
                ic.Add(nz, nz.ZoneId)
            Next
            rse.Zones = ic
            If rse.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                itext = ""
                For Each nz In rse.Zones
                    If nz.Checked = True Then
                        If itext = "" Then
                            itext = nz.ZoneId
                        Else
                            itext = itext & ", " & nz.ZoneId
                        End If
                        Try
                            iflow += zones(CStr(nz.ZoneId)).Flow
                        Catch ex As Exception

                        End Try
                    End If
                Next
                ' If every zone is unchecked, the row keeps its old text and flow.
                If itext <> "" Then
                    lvRunsets.SelectedItems(0).Text = itext
                    lvRunsets.SelectedItems(0).SubItems(1).Text = Math.Round(convFlow(iflow), 2) & " " & getFlowLabel(False)
                End If
            End If
        Else
            MsgBox("You must select a run set to edit.")
        End If
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' Saving first keeps doc.Runsets in the same order as the list rows, so the selected index
        ' picks the matching run set.
        saveRunsets()
        CalculateHydraulics()
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Builds a single RcRunSet from either the selected run set or the zone chosen in cmbZone,
    ''' always with water source 1. It then evaluates the network, breaks pipes, sets the shared
    ''' RcSettings, calculates and replaces the summary window.
    ''' </summary>
    Private Sub CalculateHydraulics()
        Dim ent As CsEntity, sref As CsSymbolReference, ib As Integer
        Dim pipeBreaks As New CsPipeBreak, hruns As New RcRunsetCollection
        Dim hpipes As RcPipeCollection, irrigation As New RcIrrigationCollection
        If csApp.ActiveDocument Is Nothing Then Exit Sub
        rcHydraulics = New RcHydraulics
        Dim rs As CsRunset = Nothing, iz As Integer, hrs As RcRunSet = Nothing, hz As RcZone
        Dim bc As Integer, hids As Collection
        'Setup runset if one exists for multiple valve operation
        If doc.MultiValveOperation = True Then
            If doc.Runsets.Count > 0 And lvRunsets.SelectedItems.Count > 0 Then
                Try
                    ' The list row index is used directly as the run set index, relying on the
                    ' order set by saveRunsets.
                    rs = doc.Runsets(lvRunsets.SelectedItems(0).Index)
                Catch ex As Exception

                End Try
                hrs = New RcRunSet
                For Each iz In rs.Zones
                    hz = New RcZone
                    hz.WaterSourceId = 1
                    hz.ZoneId = iz
                    hrs.Zones.Add(hz)
                Next
                hruns.Add(hrs)
            ElseIf doc.Runsets.Count = 0 Then
                MsgBox("Add a runset with one or more zones assigned and select it for hydraulic calculations.")
                Exit Sub
            ElseIf lvRunsets.SelectedItems.Count = 0 Then
                MsgBox("A runset has not been selected for hydraulic calculations.")
                Exit Sub
            End If
        Else
            'Setup runset for single valve operation
            If cmbZone.SelectedIndex >= 0 Then
                Try
                    hrs = New RcRunSet
                    hz = New RcZone
                    hz.WaterSourceId = 1
                    ' cmbZone.Text is converted to the integer ZoneId; a conversion failure is
                    ' reported through the message below.
                    hz.ZoneId = cmbZone.Text
                    hrs.Zones.Add(hz)
                    hruns.Add(hrs)
                Catch ex As Exception
                    MsgBox("Error setting hydraulics zone:  " & ex.Message)
                    Exit Sub
                End Try
            Else
                MsgBox("A zone has not been selected for hydraulic calculations.")
                Exit Sub
            End If
        End If
        OpenProgress()
        Try
            ' Any earlier evaluation window is closed first; a failure, such as none being open,
            ' is ignored.
            EvalForm.Close()
        Catch ex As Exception

        End Try
        EvalForm = New CsNetworkEvaluation
        EvalForm.StartEvaluation(CsNetworkEvaluation.CsEvaluationTarget.Hydraulics)
        EvalForm.EvaluateMainline()
        For Each hz In hrs.Zones
            bc += 1
            EvalForm.EvaluateLateralZone(hz.ZoneId)
            ' Lateral evaluation fills the first half of the progress bar. With 4 zones, for
            ' example, it reports 12.5, 25, 37.5 and 50.
            SetProgress((bc / (hrs.Zones.Count * 2)) * 100, "")
        Next
        ' A False result stops the calculation before any pipe is broken.
        If EvalForm.EndEvaulation() = False Then
            CloseProgress()
            Exit Sub
        End If
        ' Lateral pipe breaking is limited to the ids of the zones being calculated; mainline
        ' breaking covers the whole document.
        hids = New Collection
        For Each hz In hrs.Zones
            hids.Add(hz.ZoneId)
        Next
        pipeBreaks.AutoBreakLateralPipe(csApp.ActiveDocument, hids)
        SetProgress(75, "")
        pipeBreaks.AutoBreakMainlinePipe(csApp.ActiveDocument)
        SetProgress(100, "")
        irrigation = getIrrigation(doc)
        ' RcSettings values are set here just before the calculation, from the current units and
        ' settings.
        If csApp.Units = CsUnits.English Then
            RcSettings.UnitType = RcUnitType.Feet
        Else
            RcSettings.UnitType = RcUnitType.Meters
        End If
        RcSettings.FittingLossPercent = csApp.Settings.FittingLossPercent
        RcSettings.PipeConnectionDistance = GetPipeConnectionDistance()
        rcHydraulics.Equipment = irrigation
        Try
            rcHydraulics.Runsets = hruns
            rcHydraulics.CalculateHydraulics()
        Catch ex As Exception
            CloseProgress()
            ShowExceptionForm("Error in Hydraulics Calculations", ex)
            Exit Sub
        End Try
        CloseProgress()

        If Not csApp.ActiveDocument Is Nothing Then
            ' An existing summary is closed and disposed before being replaced, each step ignoring
            ' errors.
            If Not HydraulicsSummary Is Nothing Then
                Try
                    HydraulicsSummary.Close()
                Catch ex As Exception

                End Try
                Try
                    HydraulicsSummary.Dispose()
                Catch ex As Exception

                End Try
            End If
            HydraulicsSummary = New CsHydraulicsSummary
            OpenForm(HydraulicsSummary)
        End If
    End Sub

    Private Sub cmbHydraulicsTransparency_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTransparency.SelectedIndexChanged
        If cancelEvents = False Then
            ' The setting is saved immediately, and an open summary is redrawn to apply it.
            csApp.Settings.HydraulicsTransparency = sender.SelectedIndex
            If IsHydraulicsOpen() = True Then
                HydraulicsSummary.setHydraulicsTransparency(True)
            End If
        End If
    End Sub

    Private Sub txtHydraulicsFlowArrowSize_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtHydraulicsFlowArrowSize.KeyUp
        ' Moving focus to btnOk makes the text box raise Validating, which stores the value.
        If e.KeyCode = Keys.Enter Then
            btnOk.Focus()
        End If
    End Sub

    Private Sub txtHydraulicsFlowArrowSize_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtHydraulicsFlowArrowSize.Validating
        ' Only a value that passes numeric validation is saved, converted from display units to
        ' feet; an open summary is then refreshed through the same call the transparency handler
        ' uses.
        If validateNumTextBox(sender, , True) = True Then
            csApp.Settings.HydraulicsFlowArrowSize = convUnitsToFeet(sender.Text)
            If IsHydraulicsOpen() = True Then
                HydraulicsSummary.setHydraulicsTransparency(True)
            End If
        End If
    End Sub
End Class
