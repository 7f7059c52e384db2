''' <summary>
''' Shows a form where the user picks zones, runsets, sizing limits and catalog pipe for the active
''' drawing, then runs lateral or mainline pipe sizing through the RainCAD library and writes the
''' resulting sizes back onto the drawing's pipe entities. On load it reads the active document and
''' settings, then builds the zone list and per-zone flow totals before the runset list, because
''' runset flows are summed from that zone table. Runsets are edited only as list-view text and are
''' parsed back into the document's runsets on every close and before each calculation. A
''' calculation first evaluates the network, auto-breaks pipes, gathers checked catalog pipe and
''' equipment, sets the library's shared unit and connection settings, then applies each result pipe
''' with an undo record. The shared cancelEvents flag keeps handlers from writing to the database or
''' document while the code itself is changing lists and combos.
''' </summary>
Public Class CsPipeSizing
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Assigned only in Load from the active document; Closing tests it for Nothing so a form
    ''' closed early by Load saves nothing.
    ''' </summary>
    Friend doc As CsDocument
    ''' <summary>
    ''' Keyed by zone id as a string; SetZones first uses it to hold distinct ids, then refills it
    ''' with CsZone objects carrying summed flow, which runset flow totals look up.
    ''' </summary>
    Dim zones As New Collection
    ''' <summary>
    ''' Created per calculation run; the Set*PipeRunPipeSizes methods append one record per changed
    ''' pipe, and EndUndo is called after all results are applied.
    ''' </summary>
    Private undo As CsUndoPipeSizing
    Private up As CsUndoPipeSizingRecord
    ''' <summary>
    ''' True while the form populates or bulk-changes controls, so ItemCheck, ItemChecked and the
    ''' operation-type handler skip their side effects.
    ''' </summary>
    Private cancelEvents As Boolean

    Private Sub FormCalcPipeSizing_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Both saves are skipped when doc is Nothing, which happens when Load closed the form
        ' because no document was active.
        If doc IsNot Nothing Then SaveFormSettings(Me)
        ' Rewrites doc.Runsets from the list-view rows on every close, including after the OK
        ' buttons already saved them.
        If doc IsNot Nothing Then saveRunsets()
    End Sub

    Private Sub FormCalcPipeSizing_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The help file is looked up next to the application's own path.
        ixrorioHelp.HelpNamespace = csApp.Path & "\help.chm"
        ixrorioHelp.SetHelpKeyword(Me, "Automatic Pipe Sizing")
        ixrorioHelp.SetHelpNavigator(Me, HelpNavigator.KeywordIndex)

        ' Suppresses handlers fired by the assignments below; note that
        ' cmbPipeCategory_SelectedIndexChanged, fired from loadPipeCategories, sets the flag back
        ' to False itself.
        cancelEvents = True
        If Not csApp.ActiveDocument Is Nothing Then
            doc = csApp.ActiveDocument
        Else
            ' Exiting here leaves doc Nothing, so Closing skips saving settings and runsets.
            Me.Close()
            Exit Sub
        End If

        LoadFormSettings(Me)
        ' SetZones must run before SetRunsets, because runset flow totals read the CsZone flows it
        ' stores in zones.
        SetZones()
        SetRunsets()
        ' Selecting a category here fires the category handler, which fills lvPipe.
        loadPipeCategories()
        ' Velocities are stored in feet-based units and converted for display; the Validating
        ' handlers convert the typed value back before storing it.
        txtLateralVelocity.Text = Math.Round(convFeetToUnits(csApp.Settings.LateralVelocity), 2)
        txtMainVelocity.Text = Math.Round(convFeetToUnits(csApp.Settings.MainVelocity), 2)
        txtPressureVariance.Text = csApp.Settings.PressureVariance
        cmbPipeLabelLocationType.SelectedIndex = csApp.Settings.PipeLabelLocationType
        chkAutoColorPipe.Checked = csApp.Settings.AutoColorPipe
        Label3.Text = "Maximum Lateral Line Velocity " & getUnitLabel(True) & ":"
        Label5.Text = "Maximum Mainline Velocity " & getUnitLabel(True) & ":"

        ' Single column fills the list width less a vertical scrollbar, so no horizontal scrollbar
        ' appears.
        lvZones.Columns(0).Width = lvZones.Width - ScrollbarWidth()

        ' Flow column is a fixed 100 pixels scaled for DPI; the zone-list column takes the
        ' remaining width.
        lvRunsets.Columns(1).Width = 100 * DpiScaleFactor
        lvRunsets.Columns(0).Width = lvRunsets.Width - lvRunsets.Columns(1).Width - ScrollbarWidth()

        lvPipe.Columns(0).Width = lvPipe.Width - ScrollbarWidth()

        cancelEvents = False


    End Sub

    Private Sub setPipeSizing()
        Dim doc As CsDocument
        For Each Ent As CsEntity In doc.Entities
            Select Case Ent.EntityType
                Case "CsSymbolReference"
                    If Not (Ent.DataObject Is Nothing) Then
                        Select Case Ent.DataObject.ObjectType
                            Case CsDataObjectType.CsSprinkler

                            Case CsDataObjectType.CsValve

                        End Select
                    End If
                Case "CsPolyline"
                    If Not (Ent.DataObject Is Nothing) Then
                        Select Case Ent.DataObject.ObjectType
                            Case CsDataObjectType.CsPipe

                            Case CsDataObjectType.CsDripTubing

                        End Select
                    End If
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Fills the category combo with Name as text and Key as value in PipeCategoryId order,
    ''' reselecting the category last used for sizing; if none matches, the first category is
    ''' selected.
    ''' </summary>
    Private Sub loadPipeCategories()
        Dim rs As New ADODB.Recordset
        Dim SQL As String

        SQL = "SELECT * FROM PipeCategories ORDER BY PipeCategoryId ASC"
        ' Arguments 0 and 1 are the ADO forward-only cursor and read-only lock, enough for a
        ' single pass.
        rs.Open(SQL, iConn, 0, 1)
        cmbPipeCategory.Items.Clear()
        Do While Not rs.EOF
            Dim item As New ComboItem
            item.Text = rs.Fields("Name").Value
            item.Value = rs.Fields("Key").Value
            cmbPipeCategory.Items.Add(item)
            ' Keys are compared as strings; the SelectedIndex set here fires the category handler
            ' for that row.
            If csApp.Settings.LastPipeSizingCategory = CStr(item.Value) Then
                cmbPipeCategory.SelectedIndex = cmbPipeCategory.Items.Count - 1
            End If
            rs.MoveNext()
        Loop
        rs.Close()
        If cmbPipeCategory.SelectedIndex = -1 Then
            cmbPipeCategory.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' Reloads the pipe list for the chosen category, ordered by inside diameter ascending; each
    ''' row's Tag holds the pipe key and its check mirrors the Available column in the database.
    ''' </summary>
    Private Sub cmbPipeCategory_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPipeCategory.SelectedIndexChanged

        Dim SQL As String
        Dim rs As New ADODB.Recordset

        cancelEvents = True
        lvPipe.Items.Clear()

        Dim li As ListViewItem
        With cmbPipeCategory.SelectedItem
            Dim k As String = .value
            ' The chosen category is remembered in settings at once, so the next load reselects
            ' it.
            csApp.Settings.LastPipeSizingCategory = k

            ' Doubling single quotes keeps the key a valid SQL literal, e.g. a'b becomes a''b.
            SQL = "SELECT * FROM Pipe WHERE PipeCategoryKey = '" & Replace(k, "'", "''") & "' ORDER BY InsideDiameter ASC"
            rs.Open(SQL, iConn, 0, 1)
            Do While Not rs.EOF
                li = lvPipe.Items.Add(rs.Fields("Description").Value)
                li.Tag = CStr(rs.Fields("Key").Value)
                li.Checked = rs.Fields("Available").Value
                rs.MoveNext()
            Loop

        End With

        rs.Close()
        ' Cleared unconditionally, including when this handler fires during Load.
        cancelEvents = False

    End Sub

    ''' <summary>
    ''' Writes a pipe's availability straight to the Pipe table when the user toggles its check, so
    ''' the choice persists beyond this form and outside any undo.
    ''' </summary>
    Private Sub lvPipe_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lvPipe.ItemCheck
        If cancelEvents Then Exit Sub
        Dim li As ListViewItem
        Dim SQL As String
        Dim rs As New ADODB.Recordset

        With lvPipe
            li = .Items(e.Index)
            Dim setAvailable As Boolean
            ' ItemCheck fires before the check state changes, so the new state must come from
            ' e.NewValue rather than li.Checked.
            If e.NewValue = CheckState.Checked Then
                setAvailable = True
            Else
                setAvailable = False
            End If
            SQL = "SELECT Key, Available FROM Pipe WHERE Key = '" & Replace(CStr(li.Tag), "'", "''") & "'"
            ' Cursor type 1 and lock type 3 are ADO keyset and optimistic locking, which allow the
            ' Update below.
            rs.Open(SQL, iConn, 1, 3)
            ' A key with no matching row is left alone.
            If rs.EOF = False And rs.BOF = False Then
                rs.Fields("Available").Value = setAvailable
                rs.Update()
            End If
            rs.Close()
        End With
    End Sub

    Private Sub txtLateralVelocity_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtLateralVelocity.Validating
        ' Only a value that passes validation is converted to feet units and stored; otherwise
        ' Cancel keeps focus in the box.
        If validateNumTextBox(txtLateralVelocity, False, False) Then
            csApp.Settings.LateralVelocity = convUnitsToFeet(CDbl(txtLateralVelocity.Text))
        Else
            e.Cancel = True
        End If
    End Sub

    Private Sub txtMainVelocity_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtMainVelocity.Validating
        If validateNumTextBox(txtMainVelocity, False, False) Then
            csApp.Settings.MainVelocity = convUnitsToFeet(CDbl(txtMainVelocity.Text))
        Else
            e.Cancel = True
        End If
    End Sub

    Private Sub txtPressureVariance_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtPressureVariance.Validating
        If validateNumTextBox(txtPressureVariance, False, False) Then
            ' Pressure variance is stored as typed, with no unit conversion.
            csApp.Settings.PressureVariance = CDbl(txtPressureVariance.Text)
        Else
            e.Cancel = True
        End If
    End Sub

    Private Sub cmbPipeLabelLocationType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPipeLabelLocationType.SelectedIndexChanged
        ' Written to settings immediately with no cancelEvents check, so the assignment made in
        ' Load writes the same value back.
        csApp.Settings.PipeLabelLocationType = cmbPipeLabelLocationType.SelectedIndex
    End Sub

    Private Sub chkAutoColorPipe_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutoColorPipe.CheckedChanged
        csApp.Settings.AutoColorPipe = chkAutoColorPipe.Checked
    End Sub

    ''' <summary>
    ''' The button's caption acts as its state: "Check All Zones" checks every row, any other
    ''' caption unchecks every row.
    ''' </summary>
    Private Sub btnCheckZones_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckZones.Click
        ' Per-item ItemChecked handling is suppressed during the bulk change; the buttons are
        ' refreshed once afterwards.
        cancelEvents = True
        Dim li As ListViewItem
        For Each li In lvZones.Items
            If btnCheckZones.Text = "Check All Zones" Then
                li.Checked = True
            Else
                li.Checked = False
            End If
        Next
        cancelEvents = False
        SetZoneButtons()
    End Sub

    ''' <summary>
    ''' Updates the bulk-check button from the current checks: the caption flips only when all rows
    ''' are checked or all unchecked, so a mixed list such as two of three checked keeps the current
    ''' caption.
    ''' </summary>
    Private Sub SetZoneButtons()
        Dim li As ListViewItem
        Dim allChecked As Boolean = True
        Dim allUnChecked As Boolean = True
        For Each li In lvZones.Items
            If li.Checked Then
                allUnChecked = False
            Else
                allChecked = False
            End If
        Next
        ' With an empty list both flags stay True, but the button is simply disabled.
        If lvZones.Items.Count > 0 Then
            btnCheckZones.Enabled = True
            If allUnChecked Then btnCheckZones.Text = "Check All Zones"
            If allChecked Then btnCheckZones.Text = "Uncheck All Zones"
        Else
            btnCheckZones.Enabled = False
        End If
    End Sub

    Private Sub lvZones_ItemChecked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lvZones.ItemChecked
        If cancelEvents Then Exit Sub
        SetZoneButtons()
    End Sub

    ''' <summary>
    ''' Rebuilds the zone list and per-zone flows from active-sheet entities in two passes: first
    ''' distinct zone ids from valves and valve-in-head sprinklers with a positive id, then flow
    ''' sums from every sprinkler and from drip tubing.
    ''' </summary>
    Public Sub SetZones()
        Dim zone As CsZone
        Dim dt As CsDripTubing
        Dim drips, boundaries As New Collection
        ' Reset so ids from a previous call or sheet do not linger.
        zones = New Collection
        For Each Ent As CsEntity In doc.Entities
            If Ent.SheetNumber = doc.ActiveSheetNumber Then
                Select Case Ent.EntityType
                    Case "CsSymbolReference"
                        If Not (Ent.DataObject Is Nothing) Then
                            Select Case Ent.DataObject.ObjectType
                                Case CsDataObjectType.CsSprinkler
                                    With CType(Ent.DataObject, CsSprinkler)
                                        If .ValveInHead And .ZoneId > 0 Then
                                            Try
                                                ' Using the id as the key makes a duplicate Add
                                                ' throw, which the empty Catch swallows, so each id
                                                ' is kept once; e.g. valves in zones 3, 3, 1 yield
                                                ' {3, 1}.
                                                zones.Add(.ZoneId, .ZoneId)
                                            Catch ex As Exception

                                            End Try
                                        End If
                                    End With
                                Case CsDataObjectType.CsValve
                                    With CType(Ent.DataObject, CsValve)
                                        If .ZoneId > 0 Then
                                            Try
                                                zones.Add(.ZoneId, .ZoneId)
                                            Catch ex As Exception

                                            End Try
                                        End If
                                    End With
                            End Select
                        End If
                    Case "CsPolyline"

                End Select
            End If
        Next

        ' With no zones this returns before the list view is rebuilt and before SetZoneButtons,
        ' leaving zones empty so runset flows sum to 0.
        If zones.Count = 0 Then
            MsgBox("No control valves or valve-in-head sprinklers have been assigned to a zone.")
            Exit Sub
        End If

        ' The ids are copied into an array because a Collection cannot be sorted; the Collection
        ' is 1-based and the array 0-based.
        Dim zid(zones.Count - 1) As Integer
        Dim i As Integer

        For i = 1 To zones.Count
            zid(i - 1) = zones(i)
        Next

        ' Sorted as integers, so {12, 3, 1} becomes {1, 3, 12} rather than string order.
        Array.Sort(zid)


        lvZones.Items.Clear()

        For i = 0 To zid.Length - 1
            ' Row text and Tag both hold the zone id; CalculateLateralZones reads the Tag.
            With lvZones.Items.Add(zid(i))
                .Tag = zid(i)
            End With
        Next

        ' Rebuilt with CsZone objects keyed by the id string, so later lookups with
        ' zones(CStr(id)) find them.
        zones = New Collection
        For i = 0 To zid.Length - 1
            zone = New CsZone
            zone.ZoneId = zid(i)
            zones.Add(zone, zone.ZoneId)
        Next

        For Each Ent As CsEntity In doc.Entities
            If Ent.SheetNumber = doc.ActiveSheetNumber Then
                Select Case Ent.EntityType
                    Case "CsSymbolReference"
                        If Not (Ent.DataObject Is Nothing) Then
                            Select Case Ent.DataObject.ObjectType
                                Case CsDataObjectType.CsSprinkler
                                    With CType(Ent.DataObject, CsSprinkler)
                                        Try
                                            ' A sprinkler whose zone id is not in the table, such
                                            ' as id 0, throws on lookup and is skipped.
                                            zones(CStr(.ZoneId)).Flow += .CurrentPerformance.Flow
                                        Catch ex As Exception

                                        End Try
                                    End With
                            End Select
                        End If
                    Case "CsPolyline"
                        If Not (Ent.DataObject Is Nothing) Then
                            Select Case Ent.DataObject.ObjectType
                                Case CsDataObjectType.CsDripTubing
                                    dt = Ent.DataObject
                                    ' Single-line tubing is kept aside so its flow can be credited
                                    ' to the boundary tubing that encloses it; all other types go
                                    ' to drips.
                                    If dt.Type = CsDripTubingType.SingleLine Then
                                        boundaries.Add(dt)
                                    Else
                                        drips.Add(dt)
                                    End If
                            End Select
                        End If
                End Select
            End If
        Next

        For Each dt In drips
            Select Case dt.Type
                Case CsDripTubingType.Area
                    Try
                        ' Area tubing adds its own flow to its zone; an unknown zone id is
                        ' ignored.
                        zones(CStr(dt.ZoneId)).Flow += dt.Flow
                    Catch ex As Exception

                    End Try
                ' Boundary tubing collects the flow of each single-line tubing that has any point
                ' on or within its boundary line, within pipeConnectionDistance.
                Case CsDripTubingType.Boundary
                    For Each db As CsDripTubing In boundaries
                        For j As Integer = 0 To db.Points.Count - 1
                            Dim pt As System.Windows.Point = db.Points(j)
                            If pointInBoundaryline(pt, dt.Points, True, pipeConnectionDistance) Then
                                Try
                                    zones(CStr(dt.ZoneId)).Flow += db.Flow
                                Catch ex As Exception

                                End Try
                                ' Leaves only the point loop, so each single-line tubing is
                                ' counted at most once per boundary; one lying inside two
                                ' boundaries is counted for both.
                                Exit For
                            End If
                        Next
                    Next
            End Select
        Next

        SetZoneButtons()

    End Sub

    ''' <summary>
    ''' Sets the operation-type combo from the document and lists each runset as comma-separated
    ''' zone ids, e.g. "1, 3, 5", with its flow summed from the zones table, converted by convFlow
    ''' and rounded to two decimals.
    ''' </summary>
    Public Sub SetRunsets()

        Dim rs As CsRunset
        Dim zId As Integer
        Dim li As ListViewItem
        Dim zList As String
        Dim i As Integer = 0
        Dim rsFlow As Double

        ' Setting SelectedIndex fires cmbOperationType_SelectedIndexChanged; during Load
        ' cancelEvents is True, so only the panel visibility changes.
        If doc.MultiValveOperation = False Then
            cmbOperationType.SelectedIndex = 0
        Else
            cmbOperationType.SelectedIndex = 1
        End If

        lvRunsets.Items.Clear()

        For Each rs In doc.Runsets
            i += 1
            rsFlow = 0
            zList = ""
            For Each zId In rs.Zones
                If zList = "" Then
                    zList = zId
                Else
                    zList = zList & ", " & zId
                End If
                Try
                    ' A zone missing from the table, e.g. one whose valve was removed, contributes
                    ' no flow instead of stopping the listing.
                    rsFlow += zones(CStr(zId)).Flow
                Catch ex As Exception

                End Try
            Next
            li = lvRunsets.Items.Add(zList)
            li.SubItems.Add(Math.Round(convFlow(rsFlow), 2) & " " & getFlowLabel(False))
        Next

    End Sub

    ''' <summary>
    ''' The list view is the working copy of the runsets; this parses each row's comma-separated
    ''' text back into zone ids, so "1, 3, x" yields zones 1 and 3.
    ''' </summary>
    Private Sub saveRunsets()
        doc.Runsets.Clear()
        For Each li As ListViewItem In lvRunsets.Items
            ' Blank rows are skipped; a row whose tokens all fail to parse still adds a runset
            ' with no zones.
            If li.Text = "" Then Continue For
            Dim rs As New CsRunset

            Dim s As String = li.Text
            Dim words = s.Split(New Char() {","c})
            For i As Integer = 0 To words.Length - 1
                Try
                    Dim Id As Integer = CInt(words(i).Trim)
                    rs.Zones.Add(Id)
                Catch ex As Exception
                End Try
            Next

            doc.Runsets.Add(rs)
        Next
    End Sub

    Private Sub cmbOperationType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbOperationType.SelectedIndexChanged
        ' The document flag changes only on user selection, but the panel visibility below is
        ' always updated so it matches the combo, even during Load.
        If Not cancelEvents Then
            If sender.SelectedIndex = 0 Then
                doc.MultiValveOperation = False
            Else
                doc.MultiValveOperation = True
            End If
        End If

        If sender.SelectedIndex = 0 Then
            sfPanelMultiple.Visible = False
        Else
            sfPanelMultiple.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Opens the runset editor on copies of the zones with every Checked cleared, so the editor's
    ''' changes never touch this form's zone table.
    ''' </summary>
    Private Sub btnAddRs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddRs.Click

        Dim rse As New CsRunsetEditor
        Dim zn As CsZone
        Dim newZone As CsZone
        Dim newZones As New Collection

        For Each zn In zones
            newZone = New CsZone
            newZone.ZoneId = zn.ZoneId
            newZone.Flow = zn.Flow
            newZone.Checked = False
            newZones.Add(newZone, newZone.ZoneId)
        Next

        rse.Zones = newZones

        ' After OK, the checked zones form the row text in the editor collection's order and their
        ' flows are summed from the form's own table via Me.zones, since the local zones string
        ' hides the field.
        If rse.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim zones As String = ""
            Dim rsFlow As Double = 0
            For Each zn In rse.Zones
                If zn.Checked Then
                    If zones = "" Then
                        zones = zn.ZoneId
                    Else
                        zones = zones & ", " & zn.ZoneId
                    End If
                    Try
                        rsFlow += Me.zones(CStr(zn.ZoneId)).Flow
                    Catch ex As Exception

                    End Try
                End If
            Next
            ' If no zone was checked, no row is added.
            If zones <> "" Then
                Dim li As ListViewItem = lvRunsets.Items.Add(zones)
                li.SubItems.Add(Math.Round(convFlow(rsFlow), 2) & " " & getFlowLabel(False))
                li.Selected = True
            End If
        End If
    End Sub

    Private Sub btnDeleteRs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteRs.Click
        If lvRunsets.SelectedItems.Count > 0 Then
            If MsgBox("Are you sure you want to delete this runset?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                ' Only the first selected row is removed; doc.Runsets changes when the list is
                ' next saved.
                lvRunsets.Items.RemoveAt(lvRunsets.SelectedItems(0).Index)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the runset editor on copies of all zones, pre-checking those listed in the selected
    ''' row, and rewrites that row's text and flow on OK.
    ''' </summary>
    Private Sub btnEditRs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditRs.Click

        Dim rse As New CsRunsetEditor
        Dim zn, newZone As CsZone
        Dim newZones As New Collection
        Dim words() As String

        If lvRunsets.SelectedItems.Count > 0 Then
            Dim s As String = lvRunsets.SelectedItems(0).Text
            words = s.Split(New Char() {","c})
            Dim zArray(words.Length - 1) As Integer
            For i As Integer = 0 To words.Length - 1
                Try
                    Dim Id As Integer = CInt(words(i).Trim)
                    ' A token that fails to parse leaves 0 in its slot; since SetZones only keeps
                    ' ids above 0, a 0 never pre-checks a zone.
                    zArray(i) = Id
                Catch ex As Exception
                End Try
            Next

            Dim chk As Boolean
            For Each zn In zones
                chk = False
                newZone = New CsZone
                newZone.ZoneId = zn.ZoneId
                newZone.Flow = zn.Flow
                For j As Integer = 0 To zArray.Length - 1
                    If zArray(j) = zn.ZoneId Then chk = True
                Next
                If chk Then
                    newZone.Checked = True
                Else
                    newZone.Checked = False
                End If
                newZones.Add(newZone, newZone.ZoneId)
            Next

            rse.Zones = newZones

            If rse.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                Dim zones As String = ""
                Dim rsFlow As Double
                For Each zn In rse.Zones
                    If zn.Checked Then
                        If zones = "" Then
                            zones = zn.ZoneId
                        Else
                            zones = zones & ", " & zn.ZoneId
                        End If
                        Try
                            rsFlow += Me.zones(CStr(zn.ZoneId)).Flow
                        Catch ex As Exception

                        End Try
                    End If
                Next
                ' Unchecking every zone leaves the row unchanged rather than emptying it.
                If zones <> "" Then
                    lvRunsets.SelectedItems(0).Text = zones
                    lvRunsets.SelectedItems(0).SubItems(1).Text = Math.Round(convFlow(rsFlow), 2) & " " & getFlowLabel(False)
                End If
            End If
        Else
            MsgBox("You must select a runset to edit.")
        End If

    End Sub

    ''' <summary>
    ''' Saves runsets, then requires at least one checked zone (only when the first tab is active)
    ''' and at least one checked pipe before sizing laterals.
    ''' </summary>
    Private Sub btnOkLateral_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOkLateral.Click
        saveRunsets()
        If tabMain.SelectedIndex = 0 Then
            Dim li As ListViewItem
            Dim zoneChecked As Boolean
            For Each li In lvZones.Items
                If li.Checked Then zoneChecked = True
            Next
            If zoneChecked = False Then
                MsgBox("No zones have been marked for pipe sizing.")
                Exit Sub
            End If
        End If
        Dim itemChecked As Boolean
        For Each li As ListViewItem In lvPipe.Items
            If li.Checked Then itemChecked = True
        Next
        If itemChecked = False Then
            MsgBox("No pipe has been selected for sizing.  Switch to the Sizing Options tab and check at least one pipe size to be used for pipe sizing.")
            Exit Sub
        End If
        ' The form closes here as well as inside the calculation, so it also closes when a
        ' calculation returns early after being hidden.
        CalculateLateralZones()
        CloseProgress()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Mainline sizing needs only a checked pipe; runsets are saved first because CalculateMainline
    ''' reads them from the document.
    ''' </summary>
    Private Sub btnOkMainline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOkMainline.Click
        saveRunsets()
        Dim itemChecked As Boolean
        For Each li As ListViewItem In lvPipe.Items
            If li.Checked Then itemChecked = True
        Next
        If itemChecked = False Then
            MsgBox("No pipe has been selected for sizing.  Switch to the Sizing Options tab and check at least one pipe size to be used for pipe sizing.")
            Exit Sub
        End If
        CalculateMainline()
        CloseProgress()
        Me.Close()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCloseLateral.Click, btnClose2.Click, btnClose3.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sizes the lateral pipe of each checked zone: evaluates the zones, auto-breaks their pipe,
    ''' builds the library inputs, then sizes each zone in turn and applies results under one undo.
    ''' </summary>
    Private Sub CalculateLateralZones()

        Dim pb As New CsPipeBreak
        Dim PipeSizing As New RainCAD.RcLateralPipeSizing
        Dim Pipe As RainCAD.RcPipeCollection
        Dim Equipment As New RainCAD.RcIrrigationCollection
        Dim PipeSizingResults As RainCAD.RcPipeSizingCalculations
        Dim isChecked As Boolean
        Dim zoneIds As New Collection
        Dim li As ListViewItem
        Dim id As Integer


        If csApp.ActiveDocument Is Nothing Then Exit Sub

        Me.Hide()

        OpenProgress()

        For Each li In lvZones.Items
            If CStr(li.Tag) <> "" Then
                ' Only rows with a non-empty Tag that are checked are sized.
                If li.Checked = True Or isChecked = True Then zoneIds.Add(li.Tag)
            End If
        Next

        Try
            ' Closes any evaluation form left from an earlier run; the exception when there is
            ' none is ignored.
            EvalForm.Close()
        Catch ex As Exception

        End Try

        EvalForm = New CsNetworkEvaluation
        EvalForm.StartEvaluation(CsNetworkEvaluation.CsEvaluationTarget.PipeSizing)

        Dim i As Integer = 0
        For Each id In zoneIds
            i += 1
            EvalForm.EvaluateLateralZone(id)
            ' Progress leaves room for two more steps, e.g. 3 zones report 25, 50 and 75 before
            ' the final 100.
            SetProgress(i / (zoneIds.Count + 2) * 100, "")
        Next

        ' When the evaluation reports failure, sizing stops before any pipe is broken or changed.
        If EvalForm.EndEvaulation = False Then
            CloseProgress()
            Exit Sub
        End If

        ' Pipes are broken only after the evaluation passes and before the document is read by
        ' GetIrrigation below.
        pb.AutoBreakLateralPipe(csApp.ActiveDocument, zoneIds)

        SetProgress(100, "")

        CloseProgress()
        Pipe = GetPipeForSizing()

        Equipment = GetIrrigation(doc)

        ' RcSettings values are shared by the library, so units and connection distance must be
        ' set before calculating.
        If csApp.Units = CsUnits.English Then
            RainCAD.RcSettings.UnitType = RainCAD.RcUnitType.Feet
        Else
            RainCAD.RcSettings.UnitType = RainCAD.RcUnitType.Meters
        End If

        RainCAD.RcSettings.PipeConnectionDistance = GetPipeConnectionDistance()
        PipeSizing.Equipment = Equipment
        PipeSizing.PipeUsedForSizing = Pipe
        PipeSizing.MaximumLateralVelocity = csApp.Settings.LateralVelocity
        PipeSizing.PressureVariance = csApp.Settings.PressureVariance

        ' One undo object covers every zone sized in this run.
        undo = New CsUndoPipeSizing(doc)

        Dim x As Integer = 0
        For Each id In zoneIds
            x += 1
            ' Colour index cycles 1 to 9, so zone number ten in the loop reuses index 1.
            If x > 9 Then x = 1
            Try
                ' Each zone is calculated on its own; an error is reported and the loop moves on
                ' to the next zone.
                PipeSizingResults = PipeSizing.CalculateLateralZone(1, id)
                If PipeSizingResults IsNot Nothing Then SetLateralPipeRunPipeSizes(PipeSizingResults.PipeRuns, PipeSizingResults.Nodes, x)
            Catch ex As Exception
                MsgBox("Error calculating zone " & id & ":  " & ex.Message)
            End Try
        Next

        ' Ended after the loop even when some zones failed, so completed zones can still be
        ' undone.
        undo.EndUndo()

        Me.Close()

    End Sub

    ''' <summary>
    ''' Sizes the mainline: for multi-valve operation it passes the document's runsets to the
    ''' library, then evaluates, auto-breaks mainline pipe, sizes once and applies results under one
    ''' undo.
    ''' </summary>
    Private Sub CalculateMainline()

        Dim pb As New CsPipeBreak
        Dim PipeSizing As New RainCAD.RcMainlinePipeSizing
        Dim Pipe As RainCAD.RcPipeCollection
        Dim Equipment As New RainCAD.RcIrrigationCollection
        Dim PipeSizingResults As RainCAD.RcPipeSizingCalculations
        Dim runsets As New RainCAD.RcRunsetCollection
        Dim run As RainCAD.RcRunSet
        Dim zone As RainCAD.RcZone

        If csApp.ActiveDocument Is Nothing Then Exit Sub

        Me.Hide()

        ' Runsets are passed only for multi-valve operation, where at least one runset is
        ' required; each runset zone is given WaterSourceId 1.
        If doc.MultiValveOperation = True Then
            If doc.Runsets.Count > 0 Then
                For Each rs As CsRunset In doc.Runsets
                    run = New RainCAD.RcRunSet
                    For Each z As Integer In rs.Zones
                        zone = New RainCAD.RcZone
                        zone.WaterSourceId = 1
                        zone.ZoneId = z
                        run.Zones.Add(zone)
                    Next
                    runsets.Add(run)
                Next
                PipeSizing.Runsets = runsets
            Else
                MsgBox("One or more runsets must be set to continue mainline sizing with simultaneous valve operation.")
                Exit Sub
            End If
        End If

        OpenProgress()

        Try
            EvalForm.Close()
        Catch ex As Exception

        End Try


        EvalForm = New CsNetworkEvaluation
        EvalForm.StartEvaluation(CsNetworkEvaluation.CsEvaluationTarget.PipeSizing)

        EvalForm.EvaluateMainline()
        ' A fixed 50 percent marks the single mainline evaluation step.
        SetProgress(50, "")

        If EvalForm.EndEvaulation = False Then
            CloseProgress()
            Exit Sub
        End If

        pb.AutoBreakMainlinePipe(csApp.ActiveDocument)
        SetProgress(100, "")
        CloseProgress()

        Pipe = GetPipeForSizing()

        Equipment = GetIrrigation(doc)

        If csApp.Units = CsUnits.English Then
            RainCAD.RcSettings.UnitType = RainCAD.RcUnitType.Feet
        Else
            RainCAD.RcSettings.UnitType = RainCAD.RcUnitType.Meters
        End If

        RainCAD.RcSettings.PipeConnectionDistance = GetPipeConnectionDistance()

        PipeSizing.Equipment = Equipment
        PipeSizing.PipeUsedForSizing = Pipe
        PipeSizing.MaximumMainlineVelocity = csApp.Settings.MainVelocity

        Try
            PipeSizingResults = PipeSizing.CalculateMainline()
            ' A Nothing result returns before the undo is created, so nothing is recorded or
            ' changed.
            If PipeSizingResults Is Nothing Then Exit Sub
            undo = New CsUndoPipeSizing(doc)
            SetMainlinePipeRunPipeSizes(PipeSizingResults.PipeRuns, PipeSizingResults.Nodes)
            undo.EndUndo()
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try

        Me.Close()

    End Sub

    ''' <summary>
    ''' Applies lateral sizing results to drawing pipes; in Transitions label mode a run shows its
    ''' label only on the segments touching its changedNode, and only when that node is an input or
    ''' a size change occurs there.
    ''' </summary>
    Private Sub SetLateralPipeRunPipeSizes(ByVal PipeRuns As RainCAD.RcPipeRunCollection, ByVal MainNodes As RainCAD.RcNodeCollection, Optional ByVal autoColorIndex As Integer = 1)
        Dim pr, pr2 As RainCAD.RcPipeRun
        Dim p As RainCAD.RcPipe
        Dim runSizeChanged As Boolean
        Dim changedNode, n As RainCAD.RcPipeNode
        For Each pr In PipeRuns
            runSizeChanged = False
            ' changedNode is FNode when FlowDirection is 1, otherwise TNode.
            If pr.FlowDirection = 1 Then
                changedNode = pr.FNode
            Else
                changedNode = pr.TNode
            End If

            If csApp.Settings.PipeLabelLocationType = CsPipeLabelLocationType.Transitions Then
                For Each n In MainNodes
                    ' A match on either end of the run marks changedNode itself as an input.
                    If n.IsInput And (n.Id = pr.FNode.Id Or n.Id = pr.TNode.Id) Then
                        changedNode.IsInput = True
                    End If
                Next
                If changedNode.IsInput = False Then
                    For Each pr2 In PipeRuns
                        If pr.Key <> pr2.Key Then
                            ' Another run sharing changedNode counts as a size change when it
                            ' starts there with FlowDirection 0 or ends there with FlowDirection 1
                            ' and has a different size label, e.g. a 3/4 run meeting a 1 run.
                            If pr2.FNode.Id = changedNode.Id And pr2.FlowDirection = 0 And pr2.PipeSize.PipeSizeLabel <> pr.PipeSize.PipeSizeLabel Then
                                runSizeChanged = True
                                Exit For
                            End If
                            If pr2.TNode.Id = changedNode.Id And pr2.FlowDirection = 1 And pr2.PipeSize.PipeSizeLabel <> pr.PipeSize.PipeSizeLabel Then
                                runSizeChanged = True
                                Exit For
                            End If
                        End If
                    Next
                Else
                    runSizeChanged = True
                End If
            End If

            For Each p In pr.RunPipe
                Dim showLabel As Boolean = True
                If csApp.Settings.PipeLabelLocationType = CsPipeLabelLocationType.Transitions Then
                    If runSizeChanged = False Then
                        showLabel = False
                    Else
                        ' Only segments touching changedNode keep the label, so a changed run is
                        ' labelled once at the transition.
                        If (p.FNode.Id <> changedNode.Id) And (p.TNode.Id <> changedNode.Id) Then
                            showLabel = False
                        End If
                    End If
                End If
                Try
                    ' A handle missing from the document or a non-pipe data object throws, and
                    ' that pipe is skipped silently.
                    Dim pipeEntity As CsEntity = doc.Entities(p.Handle)
                    Dim pipe As CsPipe = pipeEntity.DataObject
                    up = New CsUndoPipeSizingRecord
                    up.Entity = pipeEntity
                    ' The clone is taken before SetPipeFromRcPipe, so the undo record holds the
                    ' pipe as it was.
                    up.Pipe = pipe.Clone
                    undo.UndoRecords.Add(up)
                    SetPipeFromRcPipe(pipe, p)
                    pipe.ShowLabel = showLabel
                    doc.SetLayer(pipe.LayerName, CsLayer.CsLayerType.PipeLateral)
                    pipeEntity.Layer = pipe.LayerName
                    ' With auto colour on, the settings colour at autoColorIndex replaces the pipe
                    ' colour; otherwise the colour set by SetPipeFromRcPipe is kept.
                    If csApp.Settings.AutoColorPipe Then pipe.Color = csApp.Settings(autoColorIndex)
                    ' Turning off inheritance makes the entity draw in the pipe's colour rather
                    ' than its layer's.
                    pipeEntity.Color.Inherited = False
                    pipeEntity.Color.Color = pipe.Color
                    pipeEntity.Update(CsUpdateType.Redraw)
                Catch ex As Exception
                End Try

            Next


        Next
    End Sub

    ''' <summary>
    ''' Applies mainline results; in Transitions mode each end of a run is flagged when it is an
    ''' input node or another run touching that node has a different size label, and only segments
    ''' touching a flagged end show a label.
    ''' </summary>
    Private Sub SetMainlinePipeRunPipeSizes(ByVal PipeRuns As RainCAD.RcPipeRunCollection, ByVal MainNodes As RainCAD.RcNodeCollection, Optional ByVal autoColorIndex As Integer = 1)
        Dim pr, pr2 As RainCAD.RcPipeRun
        Dim p As RainCAD.RcPipe
        Dim showLabel, firstNodeIsInput, secondNodeIsInput As Boolean
        Dim n As RainCAD.RcPipeNode

        For Each pr In PipeRuns
            firstNodeIsInput = False
            secondNodeIsInput = False
            If csApp.Settings.PipeLabelLocationType = CsPipeLabelLocationType.Transitions Then
                For Each n In MainNodes
                    ' ElseIf means a node matching FNode is not also tested against TNode in that
                    ' iteration.
                    If n.IsInput And n.Id = pr.FNode.Id Then
                        firstNodeIsInput = True
                    ElseIf n.IsInput And n.Id = pr.TNode.Id Then
                        secondNodeIsInput = True
                    End If
                Next

                For Each pr2 In PipeRuns
                    If pr2.Key <> pr.Key Then
                        ' Either end of another run touching this node counts, regardless of flow
                        ' direction.
                        If (pr2.FNode.Id = pr.FNode.Id Or pr2.TNode.Id = pr.FNode.Id) And pr2.PipeSize.PipeSizeLabel <> pr.PipeSize.PipeSizeLabel Then firstNodeIsInput = True
                        If (pr2.FNode.Id = pr.TNode.Id Or pr2.TNode.Id = pr.TNode.Id) And pr2.PipeSize.PipeSizeLabel <> pr.PipeSize.PipeSizeLabel Then secondNodeIsInput = True
                    End If
                Next
            End If

            For Each p In pr.RunPipe
                ' Labels default to hidden in Transitions mode, so a run with neither end flagged
                ' shows no label.
                showLabel = False
                If csApp.Settings.PipeLabelLocationType = CsPipeLabelLocationType.Transitions Then
                    If p.FNode.Id = pr.FNode.Id Or p.TNode.Id = pr.FNode.Id Then
                        If firstNodeIsInput = True Then showLabel = True
                    End If
                    If p.FNode.Id = pr.TNode.Id Or p.TNode.Id = pr.TNode.Id Then
                        If secondNodeIsInput = True Then showLabel = True
                    End If
                Else
                    showLabel = True
                End If

                Try
                    Dim pipeEntity As CsEntity = doc.Entities(p.Handle)
                    Dim pipe As CsPipe = pipeEntity.DataObject
                    up = New CsUndoPipeSizingRecord
                    up.Entity = pipeEntity
                    up.Pipe = pipe.Clone
                    undo.UndoRecords.Add(up)
                    SetPipeFromRcPipe(pipe, p)
                    pipe.ShowLabel = showLabel
                    doc.SetLayer(pipe.LayerName, CsLayer.CsLayerType.PipeMainline)
                    pipeEntity.Layer = pipe.LayerName
                    ' Mainline pipe always uses settings colour index 0; laterals use 1 to 9.
                    If csApp.Settings.AutoColorPipe Then pipe.Color = csApp.Settings(0)
                    pipeEntity.Color.Inherited = False
                    pipeEntity.Color.Color = pipe.Color
                    pipeEntity.Update(CsUpdateType.Redraw)
                Catch ex As Exception
                End Try
            Next
        Next
    End Sub

    ''' <summary>
    ''' Builds the library pipe list from checked rows only, loading each by the key in its Tag and
    ''' skipping any key that fails to load; order follows the list, which is inside diameter
    ''' ascending.
    ''' </summary>
    Private Function GetPipeForSizing() As RainCAD.RcPipeCollection
        Dim Pipe As CsPipe
        Dim RCPipe As RainCAD.RcPipe
        Dim PipeCollection As New RainCAD.RcPipeCollection
        For Each Item In lvPipe.Items
            If Item.Checked Then
                Pipe = New CsPipe
                If Pipe.LoadRecord(Item.Tag) Then
                    RCPipe = New RainCAD.RcPipe
                    SetRcPipeFromPipe(RCPipe, Pipe, True)
                    PipeCollection.Add(RCPipe)
                End If
            End If
        Next
        Return PipeCollection
    End Function

End Class
