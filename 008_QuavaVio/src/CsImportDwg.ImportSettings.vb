' Turns the user's edits on the DWG import form into changes to the loaded CAD model, the paper
' sheet and the view. A click on a layer's visibility cell flips that cell's icon and Boolean Tag,
' queues the row and restarts layerTimer. On its tick the timer applies every queued row to
' Model.Layers and redraws once through updateModel. Unit, paper size, scale, border, orientation
' and offset controls write into Sheet or Sheet.Paper and then call updateSheet. Several handlers
' return at once while cancelEvents is set, so controls can be filled from code without firing
' updates.
Imports System.Windows.Forms.Integration
Imports System.Windows.Media
Imports WW.Cad.Drawing.Wpf
Imports System.Windows
Imports WW.Cad.Model
Imports Xceed.Wpf.Toolkit.Primitives
Imports WW.Cad.Model.Entities
Imports WW.Cad.Model.Tables
Imports WW.Cad.IO
Imports WW.Cad.Drawing
Imports System.Math
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Threading
Imports System.Windows.Media.Animation
Imports System.Windows.Media.Effects
Imports System.Collections.ObjectModel
Partial Public Class CsImportDwg
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The values count from 0 (Inches) to 4 (Millimeters). The dwg units combos assign their
    ''' SelectedIndex straight to SourceUnits, so the order of their items matters.
    ''' </summary>
    Private Enum CSImportSourceUnits
        Inches
        Feet
        Meters
        Centimeters
        Millimeters
    End Enum
    ''' <summary>
    ''' The order must match the items in cmbIxrorioUnits and cmbIxrorioUnits2 (0 = Feet, 1 = Meters),
    ''' because the selected index is stored directly.
    ''' </summary>
    Private Enum CsImportDestinationUnits
        Feet
        Meters
    End Enum
    ''' <summary>
    ''' The wizard buttons switch between these two values through the UnitInterfaceType property.
    ''' </summary>
    Private Enum UnitUiType
        Simple
        Wizard
    End Enum



    ''' <summary>
    ''' Only the ColVisible column reacts, and header clicks (RowIndex -1) are ignored. The on or
    ''' off state is the Boolean in Tag of cell 0, and Value holds only the icon, so the visible
    ''' column is expected at index 0.
    ''' </summary>
    Private Sub dgLayers_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLayers.CellContentClick
        If e.RowIndex < 0 Then
            Exit Sub
        End If
        Select Case dgLayers.Columns(e.ColumnIndex).Name
            Case "ColVisible"
                ' Stopping the timer and starting it again further down restarts its interval, so
                ' a burst of clicks is applied in a single tick.
                layerTimer.Stop()
                If dgLayers.Rows(e.RowIndex).Cells(0).Tag = True Then
                    dgLayers.Rows(e.RowIndex).Cells(0).Value = visibleOff
                    dgLayers.Rows(e.RowIndex).Cells(0).Tag = False
                Else
                    dgLayers.Rows(e.RowIndex).Cells(0).Value = visibleOn
                    dgLayers.Rows(e.RowIndex).Cells(0).Tag = True
                End If
            Case Else
                Exit Sub
        End Select
        ' The tick reads each row's Tag when it runs, so a row queued twice still ends in its
        ' latest state.
        changedLayerRows.Add(dgLayers.Rows(e.RowIndex))
        layerTimer.Start()
    End Sub

    Private Sub dgLayers_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLayers.CellValueChanged
        If settingLayers = True Then
            Exit Sub
        End If
        If formActivated = False Then
            Exit Sub
        End If
        Select Case dgLayers.Columns(e.ColumnIndex).Name
            Case "ColVisible"
            Case Else
        End Select
    End Sub

    Private Sub dgLayers_CellValueNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValueEventArgs) Handles dgLayers.CellValueNeeded
        Select Case dgLayers.Columns(e.ColumnIndex).Name
            Case "ColVisible"
        End Select
    End Sub

    Private Sub dgLayers_CellValuePushed(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValueEventArgs) Handles dgLayers.CellValuePushed
        Select Case dgLayers.Columns(e.ColumnIndex).Name
            Case "ColVisible"
        End Select
    End Sub

    ''' <summary>
    ''' Each row's Tag holds the layer name used as the key into Model.Layers. A visible row sets
    ''' Enabled True and Frozen False, and a hidden row sets the reverse.
    ''' </summary>
    Private Sub layerTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles layerTimer.Tick
        For Each row As DataGridViewRow In changedLayerRows
            Dim layer As DxfLayer = Model.Layers(row.Tag)
            Dim enabled As Boolean
            If row.Cells(0).Tag = True Then
                enabled = True
            Else
                enabled = False
            End If
            layer.Enabled = enabled
            layer.Frozen = Not enabled
            ' The current selection is dropped only when its entity sits on a layer that was just
            ' hidden. Showing a layer never touches the selection.
            If SelectedEntity Is Nothing = False And enabled = False Then
                If enabled = False And (row.Tag = SelectedEntity.Layer.Name) Then
                    SelectedEntity = Nothing
                End If
            End If
        Next

        ' The queue is emptied and the timer stopped before the single updateModel call, so later
        ' clicks start a new batch.
        changedLayerRows.Clear()
        layerTimer.Stop()
        updateModel()
    End Sub

    ''' <summary>
    ''' The last column deletes the group. Only a Yes answer deletes it, and No or Cancel do
    ''' nothing. Each row's Tag holds its CsEntityArea.
    ''' </summary>
    Private Sub dgGroups_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgGroups.CellClick
        If e.RowIndex >= 0 Then
            If e.ColumnIndex = dgGroups.ColumnCount - 1 Then 'delete column
                Dim z = MsgBox("Are you sure you want to delete this entity group?", MsgBoxStyle.YesNoCancel, "Confirm Group Delete")
                If z = MsgBoxResult.Yes Then
                    OpenProgress()
                    Dim area As CsEntityArea = dgGroups.Rows(e.RowIndex).Tag
                    For Each a As DxfEntity In area.Entities
                        ' An exception from one removal is swallowed, so the remaining entities of
                        ' the group are still removed.
                        Try
                            Model.Entities.Remove(a)
                        Catch ex As Exception
                        End Try

                    Next
                    ' The group is dropped from the areas list and from the grid only after its
                    ' entities are gone. The model is then redrawn once.
                    areas.Remove(area)
                    dgGroups.Rows.RemoveAt(e.RowIndex)
                    updateModel()
                    CloseProgress()
                End If

            Else 'zoom to group
                ' A click on any other column zooms to the clicked row's area, but only while some
                ' row is selected.
                If dgGroups.SelectedRows.Count > 0 Then
                    Dim area As CsEntityArea = dgGroups.Rows(e.RowIndex).Tag
                    zoomWindow(area.AreaRect)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Only the first selected row is used, and rows whose Tag holds no area are skipped.
    ''' </summary>
    Private Sub dgGroups_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgGroups.SelectionChanged
        If dgGroups.SelectedRows.Count > 0 Then
            Dim area As CsEntityArea = dgGroups.SelectedRows(0).Tag
            If area Is Nothing = False Then
                zoomWindow(area.AreaRect)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The simple and wizard combos share this handler, so the index is read late-bound from
    ''' whichever combo sent the event. The sheet is updated and the pen width reset before the
    ''' model is redrawn. The pen width property is then assigned its own value, which runs its
    ''' setter again.
    ''' </summary>
    Private Sub cmbDwgUnits_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDwgUnits.SelectedIndexChanged, cmbDwgUnits2.SelectedIndexChanged
        If cancelEvents = True Then
            Exit Sub
        End If
        SourceUnits = sender.SelectedIndex
        updateSheet()
        setGraphicsPenWidth()
        wpfGraphics.NonTextPenWidth = wpfGraphics.NonTextPenWidth
        updateModel()
    End Sub

    ''' <summary>
    ''' The index maps onto CsImportDestinationUnits (0 Feet, 1 Meters). Only the sheet is refreshed
    ''' here, and the model is not redrawn.
    ''' </summary>
    Private Sub cmbIxrorioUnits_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbIxrorioUnits.SelectedIndexChanged, cmbIxrorioUnits2.SelectedIndexChanged
        If cancelEvents = True Then
            Exit Sub
        End If
        DestinationUnits = sender.SelectedIndex
        updateSheet()
    End Sub
    Private Sub btnShowWizard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowWizard.Click
        UnitInterfaceType = UnitUiType.Wizard
    End Sub


    Private Sub btnHideWizard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHideWizard.Click
        UnitInterfaceType = UnitUiType.Simple
    End Sub
    ''' <summary>
    ''' When validateNumTextBox fails, the paper size stays unchanged. On success the text is
    ''' converted to the new width, and the height is kept.
    ''' </summary>
    Private Sub txtWidth_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtWidth.Validating
        If validateNumTextBox(sender, , True) Then
            Sheet.Paper.PaperSize = New Size(sender.Text, Sheet.Paper.PaperSize.Height)
            updateSheet()
        End If

    End Sub

    Private Sub txtHeight_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtHeight.Validating
        If validateNumTextBox(sender, , True) Then
            Sheet.Paper.PaperSize = New Size(Sheet.Paper.PaperSize.Width, sender.Text)
            updateSheet()
        End If

    End Sub
    ''' <summary>
    ''' Index 0 is treated as inches and any other index as millimetres, the same mapping
    ''' picBtnPaper_Click uses.
    ''' </summary>
    Private Sub cmbPaperUnits_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPaperUnits.SelectedIndexChanged
        If cancelEvents = False Then
            Sheet.Paper.PaperUnits = cmbPaperUnits.SelectedIndex
            updateSheet()
        End If

    End Sub
    ''' <summary>
    ''' Index 0 is skipped. Every other item must have the form "output:units", and a missing colon
    ''' makes units(1) throw. For example, "1:100" sets txtScaleOutput to "1" and txtScaleUnits to
    ''' "100". Sheet.Paper is set here directly, because changing the text from code does not raise
    ''' Validating.
    ''' </summary>
    Private Sub cmbScale_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbScale.SelectedIndexChanged
        If cancelEvents = True Then
            Exit Sub
        End If
        If cmbScale.SelectedIndex > 0 Then
            Dim units() As String = CStr(cmbScale.SelectedItem).Split(":"c)
            txtScaleOutput.Text = units(0)
            txtScaleUnits.Text = units(1)
            Sheet.Paper.PaperScaleOutput = units(0)
            Sheet.Paper.PaperScaleUnits = units(1)
            updateSheet()
            scaleChanged = True
        End If
    End Sub

    Private Sub txtScaleOutput_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtScaleOutput.Validating
        If validateNumTextBox(sender) Then
            Sheet.Paper.PaperScaleOutput = sender.Text
            updateSheet()
            scaleChanged = True
        End If
    End Sub

    Private Sub txtScaleUnits_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtScaleUnits.Validating
        If validateNumTextBox(sender) Then
            Sheet.Paper.PaperScaleUnits = sender.Text
            updateSheet()
            scaleChanged = True
        End If
    End Sub

    ''' <summary>
    ''' The border is capped at one inch in either unit: 1 when index 0 (inches) is selected,
    ''' otherwise 25.4 (mm). For example, 30 mm is rewritten to "25.4" before it is stored.
    ''' </summary>
    Private Sub txtPaperBorder_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtPaperBorder.Validating
        If validateNumTextBox(sender) Then
            Dim val As Double = CDbl(sender.Text)
            If cmbPaperUnits.SelectedIndex = 0 Then
                If val > 1 Then
                    sender.Text = "1"
                End If
            Else
                If val > 25.4 Then
                    sender.Text = "25.4"
                End If
            End If
            Sheet.Paper.BorderMargin = sender.Text
            updateSheet()
        End If
    End Sub
    ''' <summary>
    ''' Moving focus to btnClose makes any text box still being edited run its Validating handler
    ''' before the orientation changes. The button images then follow the orientation just stored.
    ''' </summary>
    Private Sub picButtonOrientationPortrait_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picButtonOrientationPortrait.Click
        btnClose.Focus()
        Sheet.Paper.PaperOrientation = CsPaperOrientation.Portrait
        If Sheet.Paper.PaperOrientation = CsPaperOrientation.Portrait Then
            picButtonOrientationPortrait.Image = My.Resources.IXRORIO_Main.button_orientation_portrait_on
            picButtonOrientationLandscape.Image = My.Resources.IXRORIO_Main.button_orientation_landscape_off
        Else
            picButtonOrientationPortrait.Image = My.Resources.IXRORIO_Main.button_orientation_portrait_off
            picButtonOrientationLandscape.Image = My.Resources.IXRORIO_Main.button_orientation_landscape_on
        End If
        updateSheet()

    End Sub

    ''' <summary>
    ''' Same steps as the portrait handler, with landscape stored.
    ''' </summary>
    Private Sub picButtonOrientationLandscape_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picButtonOrientationLandscape.Click
        btnClose.Focus()
        Sheet.Paper.PaperOrientation = CsPaperOrientation.Landscape
        If Sheet.Paper.PaperOrientation = CsPaperOrientation.Portrait Then
            picButtonOrientationPortrait.Image = My.Resources.IXRORIO_Main.button_orientation_portrait_on
            picButtonOrientationLandscape.Image = My.Resources.IXRORIO_Main.button_orientation_landscape_off
        Else
            picButtonOrientationPortrait.Image = My.Resources.IXRORIO_Main.button_orientation_portrait_off
            picButtonOrientationLandscape.Image = My.Resources.IXRORIO_Main.button_orientation_landscape_on
        End If
        updateSheet()

    End Sub

    ''' <summary>
    ''' SelectedPaperSize is divided by 100 to get inches, then converted to mm when the sheet uses
    ''' mm. For example, a width of 850 gives 8.5 in, or about 215.9 mm. The sheet's own PaperUnits
    ''' picks the stored units, while the text boxes follow cmbPaperUnits.
    ''' </summary>
    Private Sub picBtnPaper_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picBtnPaper.Click
        Dim paperForm As New CsPaperSizeForm
        btnClose.Focus()
        paperForm.Owner = Me
        If cmbPaperUnits.SelectedIndex = 0 Then
            paperForm.PaperUnits = CsPaperUnits.Inches
        Else
            paperForm.PaperUnits = CsPaperUnits.MM
        End If

        ' The form stays hidden while the dialog is open and is shown again whatever the result. A
        ' cancel leaves the sheet unchanged.
        Hide()
        Dim re = paperForm.ShowDialog()
        If re = DialogResult.OK Then

            If paperForm.SelectedPaperSize Is Nothing = False Then
                If Sheet.Paper.PaperUnits = CsPaperUnits.Inches Then
                    Sheet.Paper.PaperSize = New Size(paperForm.SelectedPaperSize.Width / 100, paperForm.SelectedPaperSize.Height / 100)
                Else
                    Sheet.Paper.PaperSize = New Size(convInchesToMm(paperForm.SelectedPaperSize.Width / 100), convInchesToMm(paperForm.SelectedPaperSize.Height / 100))
                End If
                updateSheet()
                If cmbPaperUnits.SelectedIndex = 0 Then
                    ' Rounding to one decimal affects only the text shown, and the sheet keeps the
                    ' unrounded size.
                    txtWidth.Text = Round(paperForm.SelectedPaperSize.Width / 100, 1)
                    txtHeight.Text = Round(paperForm.SelectedPaperSize.Height / 100, 1)
                Else
                    txtWidth.Text = Round(convInchesToMm(paperForm.SelectedPaperSize.Width / 100), 1)
                    txtHeight.Text = Round(convInchesToMm(paperForm.SelectedPaperSize.Height / 100), 1)
                End If
            End If
        End If
        MyBase.Show()
    End Sub
    ''' <summary>
    ''' Keeps the current offset in sheetOffsetHold and sets movingSheet. This handler moves nothing
    ''' itself.
    ''' </summary>
    Private Sub picBtnMovePaper_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picBtnMovePaper.Click
        btnClose.Focus()
        sheetOffsetHold = New Point(Sheet.Offset.X, Sheet.Offset.Y)
        movingSheet = True

    End Sub

    ''' <summary>
    ''' setSheetTransform runs before updateSheet, so the sheet is redrawn at the new X. The Y
    ''' handler below follows the same order.
    ''' </summary>
    Private Sub txtOffsetX_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtOffsetX.Validating
        If validateNumTextBox(sender) Then
            Sheet.Offset = New Point(sender.Text, Sheet.Offset.Y)
            setSheetTransform()
            updateSheet()
        End If

    End Sub

    Private Sub txtOffsetY_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtOffsetY.Validating
        If validateNumTextBox(sender) Then
            Sheet.Offset = New Point(Sheet.Offset.X, sender.Text)
            setSheetTransform()
            updateSheet()
        End If

    End Sub

    ''' <summary>
    ''' The rectangle starts at the sheet offset, and its size is the paper's drawing size scaled by
    ''' InvUnitConversionFactor.
    ''' </summary>
    Private Sub tsBtnZoomPaper_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnZoomPaper.Click
        zoomWindow(New System.Windows.Rect(Sheet.Offset.X, Sheet.Offset.Y, (Sheet.Paper.DrawingWidth * InvUnitConversionFactor), (Sheet.Paper.DrawingHeight * InvUnitConversionFactor)))
    End Sub

    ''' <summary>
    ''' The first area starts the extents and each later area is unioned into them. When there are
    ''' no areas, drawingExtentsRect keeps its previous value.
    ''' </summary>
    Private Sub tsBtnZoomExtents_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnZoomExtents.Click
        Dim index As Integer
        For Each area As CsEntityArea In areas
            If index = 0 Then
                drawingExtentsRect = area.AreaRect
            Else
                drawingExtentsRect.Union(area.AreaRect)
            End If
            index += 1
        Next
        zoomWindow(drawingExtentsRect)
    End Sub

    ''' <summary>
    ''' The toolbar button and the form button share this handler and both turn on MeasureMode.
    ''' </summary>
    Private Sub tsBtnMeasure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnMeasure.Click, btnMeasure.Click
        MeasureMode = True
    End Sub

    Private Sub ElementHostMain_ChildChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.Integration.ChildChangedEventArgs) Handles ElementHostMain.ChildChanged

    End Sub

    Private Sub txtOffsetX_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOffsetX.TextChanged

    End Sub

End Class
