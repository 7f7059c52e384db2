''' <summary>
''' Picks a sprinkler from the Sprinklers catalogue (by manufacturer and category), its operating
''' pressure and nozzle body, and starts placing it: one head (Symbol mode), a row of heads
''' (SprinklerLayout mode) or a variable arc head (VanPlacement mode). The document places copies
''' of the sprinkler handed over.
''' </summary>
Public Class CsSprinklerForm

    ''' <summary>
    ''' While True, the handlers for the three combos, the check marks and the symbol browser skip
    ''' their setting writes, reloads and database saves. Routines that fill controls save and
    ''' restore it, so a nested fill keeps the caller's value.
    ''' </summary>
    Private cancelEvents As Boolean
    ''' <summary>
    ''' The catalogue record for the selected row, or Nothing when no row is selected or its load
    ''' fails. Symbol and colour edits are saved straight to it, while OK places a clone of it.
    ''' </summary>
    Private currSprinkler As CsSprinkler

    Private Sub CsSprinklerForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadFormSettings(Me)
        ' While set, filling the controls neither writes settings back nor reloads the list.
        cancelEvents = True
        symbolBrowser.SymbolPath = csApp.Path & "\Symbols\Sprinklers"
        cmbType.Items.AddRange(sTypes)
        ' A stored type index outside the list, such as -1 or one past the last type, falls back
        ' to the first type.
        If csApp.Settings.LastSprinklerType >= 0 And csApp.Settings.LastSprinklerType < cmbType.Items.Count Then cmbType.SelectedIndex = csApp.Settings.LastSprinklerType Else cmbType.SelectedIndex = 0
        ' Any stored filter value other than 1 shows all sprinklers, checked or not.
        cmbFilterType.SelectedIndex = If(csApp.Settings.SprinklerFilterType = 1, 1, 0)
        cmbPlacement.SelectedIndex = 0
        ' Manufacturers must be filled first, because loadSprinklers queries by the selected
        ' manufacturer and exits with an empty list when none is selected.
        loadManufacturers()
        loadSprinklers()
        cancelEvents = False
    End Sub

    Private Sub CsSprinklerForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveFormSettings(Me)
    End Sub

    Private Sub loadManufacturers()
        Dim rs As ADODB.Recordset = OpenQuery(iConn, "SELECT Key, Name FROM SprinklerManufacturers ORDER BY Name ASC")
        fillComboFromRecords(cmbManufacturers, rs, "Name", csApp.Settings.LastSprinklerManufacturer)
    End Sub

    ''' <summary>
    ''' Sprinklers of the chosen manufacturer and category; the second filter shows only the
    ''' checked (Visible) ones.
    ''' </summary>
    Private Sub loadSprinklers()
        ' Any reload drops the current sprinkler and disables the properties until a row is
        ' selected again.
        lvMain.Items.Clear()
        currSprinkler = Nothing
        grpProperties.Enabled = False
        If cmbManufacturers.SelectedIndex < 0 Then Exit Sub
        Dim sql As String = "SELECT Key, Description, Visible FROM Sprinklers WHERE ManufacturerKey = ? AND Type = ?"
        If cmbFilterType.SelectedIndex = 1 Then sql &= " AND Visible = TRUE"
        ' The values fill the ? marks in order: the manufacturer key, then the type's position in
        ' cmbType as text. For example, the third type matches Type = "2".
        Dim rs As ADODB.Recordset = OpenQuery(iConn, sql & " ORDER BY Description ASC", cmbManufacturers.SelectedItem.Value, CStr(cmbType.SelectedIndex))
        ' Setting the check marks must not write them back to the table.
        Dim wasCancelled As Boolean = cancelEvents
        cancelEvents = True
        Do Until rs.EOF
            Dim item As ListViewItem = lvMain.Items.Add(rs.Fields("Description").Value)
            item.Tag = CStr(rs.Fields("Key").Value)
            item.Checked = CBool(rs.Fields("Visible").Value)
            ' Reselects the sprinkler that btnOk_Click last stored, so reopening the form returns
            ' to it.
            If CStr(item.Tag) = csApp.Settings.LastSprinkler Then
                item.Selected = True
                item.EnsureVisible()
            End If
            rs.MoveNext()
        Loop
        rs.Close()
        ' Restoring the saved value rather than False keeps Load's suppression in force until Load
        ' itself clears it.
        cancelEvents = wasCancelled
    End Sub

    ''' <summary>
    ''' Nozzle bodies of the chosen manufacturer; the first entry is none.
    ''' </summary>
    Private Sub loadNozzleBodies()
        cmbNozzleBody.Items.Clear()
        ' The "(None)" entry at index 0 has an empty key, and btnOk_Click loads a nozzle body only
        ' for an index above 0.
        addComboItem(cmbNozzleBody, "(None)", "")
        cmbNozzleBody.SelectedIndex = 0
        If cmbManufacturers.SelectedIndex < 0 Then Exit Sub
        Dim rs As ADODB.Recordset = OpenQuery(iConn, "SELECT Key, Description FROM SprayNozzleBodies WHERE ManufacturerKey = ? ORDER BY Description ASC", cmbManufacturers.SelectedItem.Value)
        Do Until rs.EOF
            addComboItem(cmbNozzleBody, rs.Fields("Description").Value, CStr(rs.Fields("Key").Value))
            rs.MoveNext()
        Loop
        rs.Close()
    End Sub

    ''' <summary>
    ''' Shows the loaded sprinkler: symbol, colour and its pressure rows, the lowest selected.
    ''' </summary>
    Private Sub setSprinkler()
        ' Suppression stops the symbol assignment below from reaching symbolBrowser_SymbolChanged
        ' and saving the record back unchanged.
        Dim wasCancelled As Boolean = cancelEvents
        cancelEvents = True
        symbolBrowser.Symbol = currSprinkler.Symbol
        lblColor.BackColor = convColor(currSprinkler.Color)
        lvPerformance.Items.Clear()
        ' Headers take their unit labels from the current settings, matching the conversions
        ' applied to each row.
        colPressure.Text = "Pressure " & getPressureLabel(True)
        colFlow.Text = "Flow " & getFlowLabel(True)
        colRadius.Text = "Radius " & getUnitLabel(True)
        For Each pfr As CsSprinklerPFR In currSprinkler.LoadPerformance()
            ' Conversion and rounding to two decimals are for display only. The raw record is kept
            ' in Tag, and the radius is converted from feet.
            Dim item As ListViewItem = lvPerformance.Items.Add(CStr(Math.Round(convPressure(pfr.Pressure), 2)))
            item.SubItems.Add(CStr(Math.Round(convFlow(pfr.Flow), 2)))
            item.SubItems.Add(CStr(Math.Round(convFeetToUnits(pfr.Radius), 2)))
            item.Tag = pfr
        Next
        ' lvPerformance_SelectedIndexChanged does not test cancelEvents, so this first row still
        ' becomes the sprinkler's current performance.
        If lvPerformance.Items.Count > 0 Then lvPerformance.Items(0).Selected = True
        ' The list resets to "(None)" for every loaded sprinkler, because the bodies listed depend
        ' on the manufacturer.
        loadNozzleBodies()
        cancelEvents = wasCancelled
    End Sub

    Private Sub cmbManufacturers_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbManufacturers.SelectedIndexChanged
        If Not cancelEvents Then
            ' Stores the manufacturer's key, the item's Value, not its position in the list.
            csApp.Settings.LastSprinklerManufacturer = cmbManufacturers.SelectedItem.Value
            loadSprinklers()
        End If
    End Sub

    Private Sub cmbType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbType.SelectedIndexChanged
        If Not cancelEvents Then
            csApp.Settings.LastSprinklerType = cmbType.SelectedIndex
            loadSprinklers()
        End If
    End Sub

    Private Sub cmbFilterType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbFilterType.SelectedIndexChanged
        If Not cancelEvents Then
            csApp.Settings.SprinklerFilterType = cmbFilterType.SelectedIndex
            loadSprinklers()
        End If
    End Sub

    Private Sub lvMain_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvMain.SelectedIndexChanged
        ' Moving from one row to another also raises this event with nothing selected, which
        ' briefly clears the sprinkler before the new row loads.
        If lvMain.SelectedItems.Count > 0 Then
            currSprinkler = New CsSprinkler
            ' Tag holds the sprinkler key as text. When the load fails, execution falls through
            ' and clears the current sprinkler.
            If currSprinkler.LoadRecord(lvMain.SelectedItems(0).Tag) Then
                grpProperties.Enabled = True
                setSprinkler()
                Exit Sub
            End If
        End If
        currSprinkler = Nothing
        grpProperties.Enabled = False
    End Sub

    Private Sub lvPerformance_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvPerformance.SelectedIndexChanged
        If lvPerformance.SelectedItems.Count > 0 And currSprinkler IsNot Nothing Then
            ' Tag holds the CsSprinklerPFR that setSprinkler stored for this row.
            currSprinkler.CurrentPerformance = lvPerformance.SelectedItems(0).Tag
            currSprinkler.CurrentPerformance.Current = True
        End If
    End Sub

    ''' <summary>
    ''' ItemCheck comes before the check changes, so the new state is e.NewValue.
    ''' </summary>
    Private Sub lvMain_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles lvMain.ItemCheck
        If Not cancelEvents Then
            ' The new state is written to the table at once, with no OK needed. With the
            ' checked-only filter, an unchecked row stays listed until the next reload.
            ExecuteQuery(iConn, "UPDATE Sprinklers SET Visible = ? WHERE Key = ?", e.NewValue = CheckState.Checked, CStr(lvMain.Items(e.Index).Tag))
        End If
    End Sub

    Private Sub symbolBrowser_SymbolChanged() Handles symbolBrowser.SymbolChanged
        ' A new symbol is saved to the catalogue record immediately, not just to the placed copy.
        If Not cancelEvents And currSprinkler IsNot Nothing Then
            currSprinkler.Symbol = symbolBrowser.Symbol
            currSprinkler.SaveRecord()
        End If
    End Sub

    Private Sub lblColor_Click(sender As Object, e As EventArgs) Handles lblColor.Click
        ' A result of Nothing means the dialog was cancelled, and the colour is left unchanged.
        Dim obj As Object = GetColorFromDialog(currSprinkler.Color)
        If obj IsNot Nothing Then
            currSprinkler.Color = obj
            lblColor.BackColor = convColor(currSprinkler.Color)
            currSprinkler.SaveRecord()
        End If
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        If currSprinkler Is Nothing Then
            MsgBox("You must select a sprinkler for placement.")
            Exit Sub
        End If
        Dim doc As CsDocument = csApp.ActiveDocument
        If doc Is Nothing Then
            MsgBox("There is no active document for placement.")
            Exit Sub
        End If
        ' Kept so that loadSprinklers selects this sprinkler the next time the list fills.
        csApp.Settings.LastSprinkler = currSprinkler.Key
        ' The valve-in-head flag and nozzle body chosen here are set on the copy returned by
        ' Clone.
        Dim spr As CsSprinkler = currSprinkler.Clone
        spr.ValveInHead = chkValveInHead.Checked
        If cmbNozzleBody.SelectedIndex > 0 Then spr.NozzleBody.LoadRecord(cmbNozzleBody.SelectedItem.Value)

        Select Case cmbPlacement.SelectedIndex
            Case 0
                ' The file name comes from the sprinkler's Symbol under the same
                ' Symbols\Sprinklers folder that the browser lists.
                Dim sym As New CsSymbolReference(doc, csApp.Path & "\Symbols\Sprinklers\" & spr.Symbol & ".ixrorio", False)
                ' A symbol file that gives no entities places nothing.
                If sym.Entities.Count > 0 Then
                    ' Symbol and sprinkler refer to each other, tying the drawn symbol to its
                    ' data.
                    sym.DataObject = spr
                    spr.SymbolReference = sym
                    ' The colour is set explicitly instead of inherited, so the head shows its
                    ' catalogue colour.
                    sym.Color.Inherited = False
                    sym.Color.Color = spr.Color
                    ' The stored sprinkler symbol scale is in feet and is converted to drawing
                    ' units.
                    sym.Scale = convFeetToUnits(csApp.Settings.SymbolScaleIrrigation(CsDataObjectType.CsSprinkler))
                    doc.ClearCurrentEntity()
                    csApp.placeEntity(sym, CsMode.Symbol)
                End If
            Case 1
                ' In the other two modes the document's own tool receives the sprinkler, and
                ' placing happens in the drawing after this form closes.
                doc.SprinklerLayout.Sprinkler = spr
                doc.Mode = CsMode.SprinklerLayout
            Case 2
                ' Only an arc given as a number passes. For example, "90" passes, while a
                ' non-numeric pattern shows the message and leaves the form open.
                If Not IsNumeric(spr.ArcPattern) Then
                    MsgBox("Variable arc placement needs a sprinkler whose arc is given in degrees.")
                    Exit Sub
                End If
                doc.VanPlacement.Sprinkler = spr
                doc.Mode = CsMode.VanPlacement
        End Select
        ' Also reached in symbol mode when the file gave no entities, so the form closes without
        ' placing anything.
        Me.Close()
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
