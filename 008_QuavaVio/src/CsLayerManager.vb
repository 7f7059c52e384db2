''' <summary>
''' Shows a document's layers in a grid and applies the user's edits back to the document's layers,
''' display flags and entities. setLayersFromDocument binds the form to a document and fills the
''' grid through addLayerRow; each row's Tag holds its layer name, and every handler uses that name
''' to find the layer again. The cancelEvents flag mutes the change handlers while the code itself
''' sets controls. The cancelLostFocus flag stops the Deactivate handler from hiding the form while
''' a message box or the color dialog has focus. On deactivation the form forces the active layer to
''' be visible and unlocked, then hides itself rather than closing.
''' </summary>
Public Class CsLayerManager

    ''' <summary>
    ''' Set only by setLayersFromDocument, and read by every handler, so that call must come before
    ''' the grid or buttons are used.
    ''' </summary>
    Dim doc As CsDocument
    ''' <summary>
    ''' Raised around message boxes and the color dialog, because those take activation from the
    ''' form and would otherwise trigger the Deactivate handler, which hides the form.
    ''' </summary>
    Dim cancelLostFocus As Boolean
    ''' <summary>
    ''' True while the code fills or reverts controls, so the CheckedChanged, CellValueChanged and
    ''' line style handlers don't write those values back to the document.
    ''' </summary>
    Dim cancelEvents As Boolean

    ''' <summary>
    ''' These six icons are Nothing until the Load handler scales them from the resources;
    ''' addLayerRow and the click handlers copy them into the cells.
    ''' </summary>
    Dim layerOn As Bitmap
    Dim layerOff As Bitmap
    Dim visibleOn As Bitmap
    Dim visibleOff As Bitmap
    Dim editableOn As Bitmap
    Dim editableOff As Bitmap

    ''' <summary>
    ''' Rebuilds the grid from the document with rows ordered by layer name. It then copies the
    ''' display flags into the check boxes and selects and scrolls to the row for the first selected
    ''' entity's layer, or to the active layer when nothing is selected. Events stay muted for the
    ''' whole rebuild.
    ''' </summary>
    Public Overloads Function setLayersFromDocument(ByVal Document As CsDocument)

        ' The hashtable removes duplicates. Add throws on a key already present, and the empty
        ' Catch skips it, so a name that appears twice yields one row.
        Dim loadHash As New Hashtable
        Dim loadList As SortedList

        Dim loadName As String
        Dim loadDocLayer As CsLayer
        Dim loadRow As DataGridViewRow

        doc = Document
        cancelEvents = True

        dgMain.Rows.Clear()
        ' Index 3 is also the value btnApplyLayerThickness treats as "nothing to apply".
        cmbLineThicknessPercent.SelectedIndex = 3 '			= "100%"

        For Each loadDocLayer In doc.Layers
            Try
                loadHash.Add(loadDocLayer.Name, loadDocLayer.Name)
            Catch exceptError As Exception
            End Try
        Next

        ' SortedList orders its entries by key, and the keys are the layer names, so the rows come
        ' out alphabetically; for example, "0", "New Layer 1", "Walls".
        loadList = New SortedList(loadHash)

        For Each loadName In loadList.Values
            Try
                ' If the name lookup or the row build throws, that layer is skipped and the rest
                ' still load.
                loadDocLayer = doc.Layers.Item(loadName)
                addLayerRow(loadDocLayer)
            Catch exErr As Exception
            End Try
        Next

        chkShowFills.Checked = doc.ShowFills
        chkShowRender.Checked = doc.ShowRender
        chkShowArcs.Checked = doc.ShowSprinklerArcs
        chkShowLeaders.Checked = doc.ShowPipeLeaders
        chkShowWireLeaders.Checked = doc.ShowWireLeaders
        chkShowSprinklerZone.Checked = doc.ShowSprinklerZoneLabels
        chkShowValveZone.Checked = doc.ShowValveZoneLabels

        ' An entity's Layer holds a layer name, which indexes the Layers collection.
        If doc.Selection.Count > 0 Then
            loadName = doc.Layers.Item(doc.Selection.Items(0).Layer).Name
        Else
            loadName = doc.ActiveLayer.Name
        End If

        ' If no row carries the name, the grid keeps whatever selection it had.
        For Each loadRow In dgMain.Rows
            If loadRow.Tag = loadName Then
                dgMain.ClearSelection()
                loadRow.Selected = True
                dgMain.FirstDisplayedScrollingRowIndex = loadRow.Index
            End If
        Next

        ' Events are re-enabled only after every control is set, so the check box assignments
        ' above didn't trigger a Regen or write back to doc.
        cancelEvents = False

    End Function

    ''' <summary>
    ''' Appends one row for a layer, tags it with the layer name, and fills all eight columns:
    ''' active marker, visibility, editability, name, color swatch, line style name, thickness and
    ''' scale. Writing cell values raises CellValueChanged, so callers set cancelEvents first.
    ''' </summary>
    Private Function addLayerRow(ByVal layer As CsLayer) As DataGridViewRow

        dgMain.Rows.Add()

        Dim newRow As DataGridViewRow = dgMain.Rows(dgMain.Rows.Count - 1)
        newRow.Tag = layer.Name
        ' The row height follows the DPI factor; for example, a factor of 1.5 gives 33 pixels.
        newRow.Height = 22 * DpiScaleFactor

        Dim imgCell As DataGridViewImageCell = newRow.Cells(0)

        If layer.Name = doc.ActiveLayer.Name Then
            imgCell.Value = layerOn
        Else
            imgCell.Value = layerOff
        End If

        imgCell = newRow.Cells(1)

        If layer.Visible Then
            imgCell.Value = visibleOn
        Else
            imgCell.Value = visibleOff
        End If

        imgCell = newRow.Cells(2)

        ' The column shows editability, so a locked layer gets the "off" icon.
        If layer.Locked Then
            imgCell.Value = editableOff
        Else
            imgCell.Value = editableOn
        End If

        Dim stringCell As DataGridViewTextBoxCell = newRow.Cells(3)
        stringCell.Value = layer.Name

        imgCell = newRow.Cells(4)

        ' The swatch is a solid bitmap filled with the layer color, converted by convColor. The
        ' Graphics is disposed after use, and the bitmap stays owned by the cell. The color click
        ' handler in dgMain_CellClick redraws this swatch at a fixed 20 by 20.
        Dim b As New Bitmap(40 * DpiScaleFactor, 40 * DpiScaleFactor, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        Dim g As Graphics
        g = Graphics.FromImage(b)
        g.Clear(convColor(layer.Color))
        g.Dispose()

        imgCell.Value = b

        stringCell = newRow.Cells(5)
        stringCell.Value = GetLineStyleName(layer.LineStyle)

        stringCell = newRow.Cells(6)
        ' Rounded for display only, e.g. 0.3333 shows as 0.33; with events muted, the layer keeps
        ' its full value.
        stringCell.Value = Math.Round(layer.LineThickness, 2)

        stringCell = newRow.Cells(7)
        stringCell.Value = Math.Round(layer.LineScale, 2)

        Return newRow

    End Function

    ''' <summary>
    ''' Unless a dialog is open, this moves focus off the grid, makes sure the active layer is
    ''' visible and unlocked, and hides the form so the same instance can be shown again.
    ''' </summary>
    Private Sub CsLayerManager_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate

        If cancelLostFocus = True Then
            Exit Sub
        End If

        btnAddLayer.Focus()

        ' Drawing needs the active layer to be visible and editable, so both properties are
        ' corrected here before the form goes away.
        If doc.ActiveLayer.Visible = False Or doc.ActiveLayer.Locked = True Then
            MsgBox("The drawing's current layer cannot be visible or locked.  The current layer will be set to visible and unlocked.")
            If doc.ActiveLayer.Visible = False Then doc.ActiveLayer.Visible = True
            If doc.ActiveLayer.Locked = True Then doc.ActiveLayer.Locked = False
        End If

        Me.Hide()

    End Sub

    Private Sub CsLayerManager_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    ''' <summary>
    ''' Points F1 help at the application's help file, scales the column widths by the DPI factor,
    ''' and scales the icons by half that factor; for example, a factor of 2 passes 1 to
    ''' ScaleBitmap.
    ''' </summary>
    Private Sub CsLayerManager_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ixrorioHelp.HelpNamespace = csApp.Path & "\help.chm"
        ixrorioHelp.SetHelpKeyword(Me, "Layer Manager")
        ixrorioHelp.SetHelpNavigator(Me, HelpNavigator.KeywordIndex)

        For i As Integer = 0 To dgMain.Columns.Count - 1
            dgMain.Columns(i).Width = dgMain.Columns(i).Width * DpiScaleFactor
        Next

        ' The line style combo is laid over cells in column 5, so its width matches that column
        ' after scaling.
        cmbLineStyle.Width = dgMain.Columns(5).Width

        layerOn = ScaleBitmap(My.Resources.LayerImages.Layer_On, DpiScaleFactor / 2)
        layerOff = ScaleBitmap(My.Resources.LayerImages.Layer_Off, DpiScaleFactor / 2)
        visibleOn = ScaleBitmap(My.Resources.LayerImages.Visible_On, DpiScaleFactor / 2)
        visibleOff = ScaleBitmap(My.Resources.LayerImages.Visible_Off, DpiScaleFactor / 2)
        editableOn = ScaleBitmap(My.Resources.LayerImages.Editable_On, DpiScaleFactor / 2)
        editableOff = ScaleBitmap(My.Resources.LayerImages.Editable_Off, DpiScaleFactor / 2)

    End Sub

    ''' <summary>
    ''' Only the name column is guarded here, and any attempt to edit the name of layer "0" is
    ''' cancelled before the editor opens.
    ''' </summary>
    Private Sub dgMain_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgMain.CellBeginEdit

        If e.ColumnIndex <> 3 Then
            Exit Sub
        End If

        Dim docLayer As CsLayer
        Dim row As DataGridViewRow

        row = dgMain.Rows(e.RowIndex)
        docLayer = doc.Layers.Item(CStr(row.Tag))

        If CStr(row.Tag) = "0" Then
            e.Cancel = True
        End If

    End Sub

    ''' <summary>
    ''' Fires when the user picks from the combo that dgMain_CellClick opens over a line style cell.
    ''' Tag holds the name of that cell's layer. The whole body is wrapped so a failed lookup is
    ''' silently ignored.
    ''' </summary>
    Private Sub cmbLineStyle_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbLineStyle.SelectedIndexChanged

        Try

            If cancelEvents = True Then
                Exit Sub
            End If

            cmbLineStyle.Visible = False

            ' The combo index is stored directly as the LineStyle, so the item order must match
            ' the numbering GetLineStyleName reads.
            doc.Layers.Item(CStr(cmbLineStyle.Tag)).LineStyle = cmbLineStyle.SelectedIndex

            Dim comboCell As DataGridViewTextBoxCell
            Dim row As DataGridViewRow

            ' Only selected rows are refreshed, so the cell text updates when the clicked row is
            ' still selected.
            For Each row In dgMain.SelectedRows

                If CStr(row.Tag) = CStr(cmbLineStyle.Tag) Then

                    comboCell = row.Cells(5)
                    comboCell.Value = GetLineStyleName(doc.Layers.Item(CStr(cmbLineStyle.Tag)).LineStyle)

                End If

            Next

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Clicks are dispatched by column, and each toggle or change is written to the layer at once
    ''' and then reflected in the row's cell.
    ''' </summary>
    Private Sub dgMain_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgMain.CellClick

        ' Hidden first so the combo doesn't stay over a cell after the user clicks somewhere else.
        cmbLineStyle.Visible = False

        Dim row As DataGridViewRow
        Dim Row2 As DataGridViewRow
        Dim imgCell As DataGridViewImageCell
        Dim stringCell As DataGridViewTextBoxCell
        Dim layer As CsLayer
        Dim entity As CsEntity
        Dim b As Bitmap
        Dim g As Graphics

        ' Header clicks give RowIndex -1, so Rows throws and the handler exits; an unknown tag
        ' exits the same way.
        Try
            row = dgMain.Rows(e.RowIndex)
            layer = doc.Layers.Item(CStr(row.Tag))
        Catch ex As Exception
            Exit Sub
        End Try

        Select Case e.ColumnIndex
            Case 0

                doc.ActiveLayer = layer

                ' Every row's marker is redrawn, so only the row named like the active layer shows
                ' it as on.
                For Each Row2 In dgMain.Rows

                    imgCell = Row2.Cells(0)

                    If CStr(Row2.Tag) = doc.ActiveLayer.Name Then
                        imgCell.Value = layerOn
                    Else
                        imgCell.Value = layerOff
                    End If

                Next

            Case 1

                ' Hiding a layer also deselects its entities, so hidden entities can't stay in the
                ' selection.
                layer.Visible = Not (layer.Visible)

                If layer.Visible = False Then

                    ' Walking backwards keeps the remaining indexes valid if deselecting removes
                    ' an entity from Selection.Items.
                    For i As Integer = doc.Selection.Items.Count - 1 To 0 Step -1

                        entity = doc.Selection.Items(i)

                        If entity.Layer = layer.Name Then

                            entity.Selected = False
                            entity.Update(CsUpdateType.Redraw)

                        End If

                    Next

                    ' Selection is refreshed once after all deselections rather than once per
                    ' entity.
                    doc.Selection.Update()

                End If

                imgCell = row.Cells(1)

                If layer.Visible Then
                    imgCell.Value = visibleOn
                Else
                    imgCell.Value = visibleOff
                End If

            Case 2

                ' Locking follows the same rule as hiding: selected entities on a newly locked
                ' layer are deselected and redrawn.
                layer.Locked = Not (layer.Locked)

                If layer.Locked = True Then

                    For i As Integer = doc.Selection.Items.Count - 1 To 0 Step -1

                        entity = doc.Selection.Items(i)

                        If entity.Layer = layer.Name Then

                            entity.Selected = False
                            entity.Update(CsUpdateType.Redraw)

                        End If

                    Next

                    doc.Selection.Update()

                End If

                imgCell = row.Cells(2)

                If layer.Locked Then
                    imgCell.Value = editableOff
                Else
                    imgCell.Value = editableOn
                End If

            Case 4

                ' The color dialog takes activation from this form, so the flag keeps Deactivate
                ' from hiding the form underneath it.
                cancelLostFocus = True

                Dim c As Object = GetColorFromDialog(layer.Color)

                If Not c Is Nothing Then

                    ' Only a Color result is applied; Nothing or any other type leaves the layer
                    ' color unchanged.
                    If c.GetType.Name = "Color" Then

                        layer.Color = c

                        imgCell = row.Cells(4)

                        b = New Bitmap(20, 20, Imaging.PixelFormat.Format24bppRgb)
                        g = Graphics.FromImage(b)
                        g.Clear(convColor(layer.Color))
                        g.Dispose()

                        imgCell.Value = b

                    End If

                End If

                cancelLostFocus = False

            Case 5

                stringCell = row.Cells(5)
                ' The combo's Tag records which layer the pick belongs to, for
                ' cmbLineStyle_SelectedIndexChanged.
                cmbLineStyle.Tag = row.Tag

                ' Events are muted while the combo is placed and preset to the current style, so
                ' only the user's later pick writes to the layer.
                cancelEvents = True
                ' The cell rectangle is in grid coordinates, so it goes to screen coordinates and
                ' then to form coordinates. Only Y is used, because the combo's left edge stays
                ' where the designer placed it.
                cmbLineStyle.Top = Me.PointToClient(dgMain.PointToScreen(New Point(dgMain.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, False).X, dgMain.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, False).Y))).Y
                cmbLineStyle.Visible = True
                cmbLineStyle.SelectedIndex = layer.LineStyle
                cmbLineStyle.DroppedDown = True
                cancelEvents = False

        End Select

    End Sub

    ''' <summary>
    ''' Checks an edit before it is committed. On rejection it calls CancelEdit, which restores the
    ''' old cell value, instead of setting e.Cancel, so the user can still leave the cell. Names
    ''' must follow these rules: Door and Window layers can't be renamed, an empty name is reverted
    ''' without a message, listed characters are refused, and names must be unique ignoring case.
    ''' Thickness and scale must be numeric.
    ''' </summary>
    Private Sub dgMain_CellValidating(ByVal sender As Object, _
                                      ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) _
                                      Handles dgMain.CellValidating

        Dim row As DataGridViewRow = dgMain.Rows(e.RowIndex)
        Dim strCell As DataGridViewTextBoxCell
        Dim layer As CsLayer = doc.Layers.Item(CStr(row.Tag))

        Select Case e.ColumnIndex

            Case 3

                Dim InvalidCharacters() As String = {"<", ">", "/", "\", Chr(34), ":", ";", "?", "*", "|", "=", "'"}
                Dim cell3 As DataGridViewTextBoxCell = row.Cells(3)
                Dim tagName As String = row.Tag
                Dim newName As String = cell3.EditedFormattedValue

                Select Case layer.Type
                    Case CsLayer.CsLayerType.DoorWindow

                        cancelLostFocus = True
                        dgMain.CancelEdit()
                        MsgBox("Door and Window layers cannot be renamed.")
                        cancelLostFocus = False

                        Exit Sub

                End Select

                ' An empty name just reverts, with no message.
                If newName.Length = 0 Then
                    cancelLostFocus = True
                    dgMain.CancelEdit()
                    cancelLostFocus = False
                    Exit Sub
                End If

                For i As Integer = 0 To InvalidCharacters.Length - 1
                    If newName.Contains(InvalidCharacters(i)) = True Then
                        dgMain.CancelEdit()
                        cancelLostFocus = True
                        MsgBox("Invalid layer name.  Layer names cannot contain the following characters: < > / \ " & Chr(34) & " : ; ? * | = '")
                        cancelLostFocus = False
                        Exit Sub
                    End If
                Next

                ' The lookup skips the layer's own object, so changing only the case of a name,
                ' such as "Pipe" to "PIPE", passes, while "walls" fails when a layer named "Walls"
                ' exists.
                If newName <> layer.Name Then

                    Dim layersCollection As New Microsoft.VisualBasic.Collection

                    For Each resultLayer As CsLayer In doc.Layers
                        If Not resultLayer Is layer Then
                            If newName.ToLower = resultLayer.Name.ToLower Then
                                cancelLostFocus = True
                                MsgBox("Layer names must be unique.")
                                dgMain.CancelEdit()
                                cancelLostFocus = False
                            End If
                        End If
                    Next

                End If

            Case 6
                strCell = row.Cells(6)
                ' IsNumeric tests the text being edited; for example, "1.5" passes and "abc"
                ' reverts to the old value.
                If IsNumeric(strCell.EditedFormattedValue) = False Then
                    cancelLostFocus = True
                    MsgBox("Invalid numeric value.")
                    dgMain.CancelEdit()
                    cancelLostFocus = False
                End If

            Case 7
                strCell = row.Cells(7)
                If IsNumeric(strCell.EditedFormattedValue) = False Then
                    cancelLostFocus = True
                    MsgBox("Invalid numeric value.")
                    dgMain.CancelEdit()
                    cancelLostFocus = False
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Applies committed edits to the layer named by the row's tag: renames in column 3, thickness
    ''' in column 6 and scale in column 7. Errors from the outer block are swallowed, leaving the
    ''' layer unchanged.
    ''' </summary>
    Private Sub dgMain_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgMain.CellValueChanged

        If cancelEvents Then Exit Sub

        Try

            Dim row As DataGridViewRow = dgMain.Rows(e.RowIndex)
            Dim layer As CsLayer = doc.Layers.Item(CStr(row.Tag))
            Dim strCell As DataGridViewTextBoxCell
            Dim layersCollection As Microsoft.VisualBasic.Collection
            Dim loadLayer As CsLayer

            Select Case e.ColumnIndex

                Case 3

                    layersCollection = New Microsoft.VisualBasic.Collection

                    strCell = row.Cells(3)
                    Dim oldName As String = layer.Name

                    Try

                        ' Layers are found by name, so after a rename the collection is rebuilt by
                        ' re-adding every layer into a new CsLayers. Re-adding registers the new
                        ' name, and updating row.Tag keeps later lookups from this row working.
                        If layer.Name <> CStr(strCell.Value) Then

                            layer.Name = strCell.Value

                            For Each loadLayer In doc.Layers
                                layersCollection.Add(loadLayer)
                            Next

                            doc.Layers = New CsLayers

                            For Each loadLayer In layersCollection
                                doc.Layers.Add(loadLayer)
                            Next

                            row.Tag = strCell.Value

                        End If

                    Catch ex As Exception

                        ' On failure the old name is restored. If the rebuild stopped partway,
                        ' leaving fewer layers than were copied, it is rebuilt again from the
                        ' copy. The cell is reset with events muted so this handler isn't
                        ' re-entered.
                        layer.Name = oldName
                        If doc.Layers.Count < layersCollection.Count Then
                            doc.Layers = New CsLayers
                            For Each loadLayer In layersCollection
                                doc.Layers.Add(loadLayer)
                            Next
                        End If
                        cancelLostFocus = True
                        MsgBox("Layer names must be unique.")
                        cancelEvents = True
                        strCell.Value = layer.Name
                        cancelEvents = False
                        cancelLostFocus = False

                    End Try

                Case 6
                    strCell = row.Cells(6)
                    ' The cell value converts implicitly to the layer's number; column 6 passed
                    ' the IsNumeric check in dgMain_CellValidating.
                    layer.LineThickness = strCell.Value

                Case 7
                    strCell = row.Cells(7)
                    layer.LineScale = strCell.Value

            End Select

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Only the fills and render flags trigger a full Regen here; the other check boxes just set
    ''' their document flag.
    ''' </summary>
    Private Sub chkShowFills_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowFills.CheckedChanged
        If Not cancelEvents Then
            doc.ShowFills = sender.Checked
            doc.Regen(CsRegenType.All)
        End If
    End Sub

    Private Sub chkShowRender_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowRender.CheckedChanged
        If Not cancelEvents Then
            doc.ShowRender = sender.Checked
            doc.Regen(CsRegenType.All)
        End If
    End Sub

    Private Sub chkShowArcs_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowArcs.CheckedChanged
        If Not cancelEvents Then
            doc.ShowSprinklerArcs = sender.Checked
        End If
    End Sub

    Private Sub chkShowLeaders_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowLeaders.CheckedChanged
        If Not cancelEvents Then
            doc.ShowPipeLeaders = sender.Checked
        End If
    End Sub

    Private Sub chkShowSprinklerZone_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowSprinklerZone.CheckedChanged
        If Not cancelEvents Then
            doc.ShowSprinklerZoneLabels = sender.Checked
        End If
    End Sub

    Private Sub chkShowValveZone_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowValveZone.CheckedChanged
        If Not cancelEvents Then
            doc.ShowValveZoneLabels = sender.Checked
        End If
    End Sub

    Private Sub chkShowWireLeaders_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowWireLeaders.CheckedChanged
        If Not cancelEvents Then
            doc.ShowWireLeaders = sender.Checked
        End If
    End Sub

    ''' <summary>
    ''' Adds a layer named with the lowest free "New Layer n" number, starting at 1; for example,
    ''' with "New Layer 1" and "New Layer 2" taken it picks "New Layer 3". It then opens the new
    ''' row's name cell for editing.
    ''' </summary>
    Private Sub btnAddLayer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddLayer.Click

        Dim newLayer As New CsLayer(doc)

        Dim count As Integer
        Dim valid As Boolean
        Dim vmerror As String

        While valid = False

            count += 1

            If doc.Layers.Contains("New Layer " & count) = False Then
                newLayer.Name = "New Layer " & count
                doc.Layers.Add(newLayer)
                valid = True
            End If

            ' The search gives up once count passes 1000.
            If count > 1000 Then
                MsgBox("Error Adding Layer: " & vmerror)
                Exit Sub
            End If

        End While

        ' The row is built with events muted. Putting the name cell into edit mode lets the user
        ' type a name right away, which then goes through validation and CellValueChanged.
        cancelEvents = True
        Dim newRow As DataGridViewRow = addLayerRow(newLayer)
        cancelEvents = False

        dgMain.CurrentCell = newRow.Cells(3)
        dgMain.BeginEdit(True)

    End Sub

    ''' <summary>
    ''' Deletes the first selected row's layer and every entity on it after confirmation. It refuses
    ''' when nothing is selected, when only one layer exists, and for layer "0" and Door and Window
    ''' layers. cancelLostFocus stays raised throughout, because each branch may show a message box.
    ''' </summary>
    Private Sub btnDeleteLayer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteLayer.Click

        cancelLostFocus = True

        Dim row As DataGridViewRow
        Dim layer As CsLayer
        Dim entity As CsEntity

        If dgMain.SelectedRows.Count > 0 Then
            row = dgMain.SelectedRows(0)
            layer = doc.Layers(row.Tag)
        Else
            MsgBox("No layer has been selected for deletion.  Click on any part of the layer row to select it.  Selected layers will highlight with a blue background.")
            cancelLostFocus = False
            Exit Sub
        End If

        If doc.Layers.Count <= 1 Then
            MsgBox("The selected layer cannot be deleted.  At least 1 layer must exist on the drawing.")
            cancelLostFocus = False
            Exit Sub
        End If

        If layer.Name = "0" Then
            MsgBox("Layer 0 cannot be delete.")
            cancelLostFocus = False
            Exit Sub
        End If

        Select Case layer.Type
            Case CsLayer.CsLayerType.DoorWindow
                MsgBox("Doors or Windows layers cannot be deleted.")
                cancelLostFocus = False
                Exit Sub
        End Select

        If MsgBox("Are you sure you want to delete the """ & layer.Name & """ layer and all of it's entities?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

            ' Walking backwards keeps indexes valid if Delete removes the entity from Entities.
            For i As Integer = doc.Entities.Count - 1 To 0 Step -1
                entity = doc.Entities.Item(i)
                If entity.Layer = layer.Name Then
                    entity.Delete(False)
                End If
            Next

            ' If the active layer is being deleted, layer "0" becomes active. If "0" can't be
            ' found, the active layer is left as it was, but the row markers still show "0" as
            ' active.
            If layer.Name = doc.ActiveLayer.Name Then
                Try
                    doc.ActiveLayer = doc.Layers.Item("0")
                Catch ex As Exception
                End Try
                Dim row2 As DataGridViewRow
                Dim imgCell As DataGridViewImageCell
                For Each row2 In dgMain.Rows
                    If CStr(row2.Tag) = "0" Then
                        imgCell = row2.Cells(0)
                        imgCell.Value = layerOn
                    Else
                        imgCell = row2.Cells(0)
                        imgCell.Value = layerOff
                    End If
                Next
            End If

            doc.Layers.Remove(layer.Name)
            dgMain.Rows.Remove(row)

            doc.Selection.Update()

        End If

        cancelLostFocus = False

    End Sub

    ''' <summary>
    ''' Replaces the selection with the entities on the active sheet that belong to the active
    ''' layer, not the highlighted row. Progress counts active-sheet entities out of all entities,
    ''' so with 200 entities and 50 on the active sheet the bar ends at 25.
    ''' </summary>
    Private Sub btnSelectLayer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectLayer.Click

        Dim lEntity As CsEntity
        Dim count As Integer
        Dim entityCount As Integer

        entityCount = doc.Entities.Count
        OpenProgress()

        doc.Selection.Clear()

        For Each lEntity In doc.Entities
            If lEntity.SheetNumber = doc.ActiveSheetNumber Then
                count += 1
                If lEntity.Layer = doc.ActiveLayer.Name Then
                    lEntity.Selected = True
                    lEntity.Update(CsUpdateType.SelectionWithNoGrips)
                End If
                SetProgress(count / entityCount * 100, "")
            End If
        Next lEntity

        ' The handle point is the center of the selection bounds; for example, X 10 and width 20
        ' give 20.
        doc.Selection.HandlePoint = New Windows.Point _
        (doc.Selection.Bounds.X +
        doc.Selection.Bounds.Width / 2,
        doc.Selection.Bounds.Y +
        doc.Selection.Bounds.Height / 2)

        ' Update runs after all entities are flagged and before the dependency pass.
        doc.Selection.Update()

        doc.Selection.UpdateSelectionDependencies()
        CloseProgress()
        cancelLostFocus = False

    End Sub

    ''' <summary>
    ''' The combo's position was fixed when it opened, so scrolling would leave it over the wrong
    ''' row.
    ''' </summary>
    Private Sub dgMain_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles dgMain.Scroll
        cmbLineStyle.Visible = False
    End Sub

    Private Sub cmbLineThicknessPercent_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmbLineThicknessPercent.Validating

        ' The percent sign is stripped, so "150%" and "150" are read the same.
        Dim percent As String = cmbLineThicknessPercent.Text.Replace("%", "")

        If IsNumeric(percent) Then
            ' CInt rounds half to even, so "24.5" becomes 24 and is refused, while "24.6" becomes
            ' 25 and passes. Rejection refocuses the box and sets e.Cancel.
            If CInt(percent) < 25 Or CInt(percent) > 400 Then
                e.Cancel = True
                MsgBox("Layer line thickness scaling percent field must be a numeric value between 25% and 400%.")
                cmbLineThicknessPercent.Focus()
                cmbLineThicknessPercent.SelectAll()
            End If
        Else
            ' Non-numeric text shows a message but doesn't set e.Cancel, so focus can still move
            ' on.
            MsgBox("Invalid numeric value.")
            cmbLineThicknessPercent.Focus()
            cmbLineThicknessPercent.SelectAll()
        End If

    End Sub

    ''' <summary>
    ''' Multiplies the thickness of every listed layer by the chosen percent and copies the result
    ''' into hatch thickness wherever thickness is inherited. It then redraws the entities on the
    ''' visible sheet. The combo is reset to 100% afterwards, so percentages compound across
    ''' applies; for example, 200% then 50% returns the original thickness.
    ''' </summary>
    Private Sub btnApplyLayerThickness_Click(sender As System.Object, e As System.EventArgs) Handles btnApplyLayerThickness.Click

        ' Index 3 is 100%, which would change nothing.
        If cmbLineThicknessPercent.SelectedIndex = 3 Then
            Exit Sub
        End If

        OpenProgress()

        Dim percent As Double

        Try
            ' For example, "150%" gives 1.5, so a thickness of 0.5 becomes 0.75.
            percent = CDbl(cmbLineThicknessPercent.Text.Replace("%", "")) / 100
        Catch ex As Exception
            MsgBox("Invalid percent value.")
            CloseProgress()
            Exit Sub
        End Try

        For Each row As DataGridViewRow In dgMain.Rows

            Dim lyr As CsLayer = csApp.ActiveDocument.Layers.Item(row.Tag)
            ' Each layer's thickness is set without an update, and the layer is updated once
            ' afterwards.
            lyr.setLineThicknessWithoutUpdate(lyr.LineThickness * percent)

            ' Because cancelEvents is False here, writing the cell raises CellValueChanged, which
            ' stores the rounded value back into the layer's LineThickness; for example, 0.333
            ' becomes 0.33.
            row.Cells(6).Value = Math.Round(lyr.LineThickness, 2)

            lyr.Update()

        Next

        Dim e1 As CsEntity
        Dim e2 As CsEntity
        Dim sr As CsSymbolReference

        For Each e1 In csApp.ActiveDocument.Entities

            ' Only hatch-filled entities that inherit thickness take their hatch thickness from
            ' their layer's new value.
            If e1.Fill.Type = CsFillType.Hatch And e1.LineThickness.Inherited Then
                e1.Fill.HatchThickness = csApp.ActiveDocument.Layers.Item(e1.Layer).LineThickness
                e1.Fill.Update()
            End If

            If e1.EntityType = "CsSymbolReference" Then

                sr = e1

                For Each e2 In sr.Entities
                    ' Children of a symbol reference are matched on inherited thickness alone,
                    ' whatever their fill type.
                    If e2.LineThickness.Inherited Then
                        e2.Fill.HatchThickness = csApp.ActiveDocument.Layers.Item(e2.Layer).LineThickness
                        e2.Fill.Update()
                    End If
                Next

            End If

            ' Redraws only entities on the active sheet, or on a master sheet the active sheet
            ' shows.
            If e1.SheetNumber = csApp.ActiveDocument.ActiveSheetNumber Or (csApp.ActiveDocument.Sheets.Item(e1.SheetNumber).IsMasterSheet And csApp.ActiveDocument.ActiveSheet.ShowMasterSheet) Then e1.Update(CsUpdateType.Redraw)
        Next

        CloseProgress()

        ' Reset to 100% so pressing Apply again does nothing until a new percent is chosen.
        cmbLineThicknessPercent.SelectedIndex = 3

    End Sub

End Class
