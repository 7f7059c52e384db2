' Previews a CAD model on a hosted WPF canvas over a paper sheet, and lets the user toggle layers,
' list entity groups, select, pan, zoom, measure and drag the sheet before importing. Load builds
' the visual tree (canvas, then drawingCanvas holding SheetHost, DrawingHost and UtilityHost),
' copies the active document's sheet settings, draws the sheet and calls openDWG when FileName is
' set. Pan, wheel and zoomWindow all compute an offset and scale and pass them to
' transformDrawing, which keeps xScale and xTrans as the shared view state that later mouse
' handlers read. The cancelEvents and settingLayers flags are raised while controls are filled
' from code.
Partial Public Class CsImportDwg
  Inherits Form

  Private Sub setFromCurrentDrawingSettings()

        ' Stays True for every control assignment below and is reset only at the end, so the flag
        ' covers the whole fill.
        cancelEvents = True
        'Get units
        SourceUnits = csApp.Settings.LastDwgImportUnits
        DestinationUnits = csApp.ActiveDocument.Units
        'End Get Units
        'Get Sheet
        Sheet = New CsSheet(Nothing)
        Sheet.Offset = csApp.ActiveDocument.ActiveSheet.Offset
        Sheet.Paper.PaperSize = csApp.ActiveDocument.ActiveSheet.Paper.PaperSize
        Sheet.Paper.PaperUnits = csApp.ActiveDocument.ActiveSheet.Paper.PaperUnits
        Sheet.Paper.PaperScaleUnits = csApp.ActiveDocument.ActiveSheet.Paper.PaperScaleUnits
        Sheet.Paper.PaperScaleOutput = csApp.ActiveDocument.ActiveSheet.Paper.PaperScaleOutput
        Sheet.Paper.PaperOrientation = csApp.ActiveDocument.ActiveSheet.Paper.PaperOrientation
        Sheet.Paper.BorderMargin = csApp.ActiveDocument.ActiveSheet.Paper.BorderMargin
        'Set Sheet
        txtWidth.Text = Math.Round(Sheet.Paper.PaperSize.width, 2)
        txtHeight.Text = Math.Round(Sheet.Paper.PaperSize.Height, 2)
        If Sheet.Paper.PaperOrientation = CsPaperOrientation.portrait Then
            picButtonOrientationPortrait.Image = My.Resources.IXRORIO_Main.button_orientation_portrait_on
            picButtonOrientationLandscape.Image = My.Resources.IXRORIO_Main.button_orientation_landscape_off
        Else
            picButtonOrientationPortrait.Image = My.Resources.IXRORIO_Main.button_orientation_portrait_off
            picButtonOrientationLandscape.Image = My.Resources.IXRORIO_Main.button_orientation_landscape_on
        End If
        cmbPaperUnits.SelectedIndex = Sheet.Paper.PaperUnits
        txtPaperBorder.Text = Math.Round(Sheet.Paper.BorderMargin, 2)
        If Sheet.Paper.PaperOrientation = CsPaperOrientation.portrait Then
            picButtonOrientationPortrait.Image = My.Resources.IXRORIO_Main.button_orientation_portrait_on
            picButtonOrientationLandscape.Image = My.Resources.IXRORIO_Main.button_orientation_landscape_off
        Else
            picButtonOrientationPortrait.Image = My.Resources.IXRORIO_Main.button_orientation_portrait_off
            picButtonOrientationLandscape.Image = My.Resources.IXRORIO_Main.button_orientation_landscape_on
        End If
        txtScaleOutput.Text = Math.Round(Sheet.Paper.PaperScaleOutput, 2)
        txtScaleUnits.Text = Math.Round(Sheet.Paper.PaperScaleUnits, 2)
        ' Builds a label from the rounded output and unit values, e.g. output 1 and units 48 give
        ' "1:48", and compares it with each scale entry; the loop does not stop at a match, so the
        ' last equal entry is selected, and index 0 is used when nothing matches.
        Dim testStr As String = Math.Round(CDbl(txtScaleOutput.Text), 2) & ":" & Math.Round(CDbl(txtScaleUnits.Text), 2)
        Dim scaleIndex As Integer
        Dim scaleFound As Boolean
        For scaleIndex = 0 To cmbScale.Items.Count - 1
            If testStr = cmbScale.Items(scaleIndex) Then
                cmbScale.SelectedIndex = scaleIndex
                scaleFound = True
            End If
        Next scaleIndex
        If scaleFound = False Then
            cmbScale.SelectedIndex = 0
        End If
        ' Index 0 of cmbPaperUnits is treated as inches and any other index as millimetres;
        ' updateSheet sets the same labels.
        If cmbPaperUnits.SelectedIndex = 0 Then
            lblPaperBorderUnits.Text = "in"
            lblPaperUnits.Text = "in = "
        Else
            lblPaperBorderUnits.Text = "mm"
            lblPaperUnits.Text = "mm = "
        End If
        txtOffsetX.Text = Math.Round(Sheet.Offset.X, 2)
        txtOffsetY.Text = Math.Round(Sheet.Offset.Y, 2)
        cancelEvents = False
    End Sub
  ''' <summary>
  ''' Refills the layer grid alphabetically by name. Each row's Tag is the layer name and the image
  ''' cell's Tag is the layer's Enabled state as a Boolean, so later code can read state without
  ''' comparing bitmaps.
  ''' </summary>
  Private Sub setLayers()
    Dim sortedLayers As New List(Of String)
    dgLayers.Rows.Clear()
    For Each layer As WW.Cad.Model.Tables.DxfLayer In Model.Layers
      sortedLayers.Add(layer.Name)
    Next
    sortedLayers.Sort()

    Dim row As DataGridViewRow
    Dim imageCell As DataGridViewImageCell
    Dim cell As DataGridViewTextBoxCell

    ' Raised while rows are added so grid events fired by the fill can be told apart from user
    ' edits.
    settingLayers = True
    For Each layerName As String In sortedLayers
      dgLayers.Rows.Add()
      ' Rows.Add appends, so the row just added is the last one.
      row = dgLayers.Rows(dgLayers.Rows.Count - 1)
      row.Tag = layerName
      row.Height = CInt(22 * DpiScaleFactor)
      imageCell = CType(row.Cells(0), DataGridViewImageCell)
      If Model.Layers(layerName).Enabled Then
        imageCell.Value = visibleOn
        imageCell.Tag = True
      Else
        imageCell.Value = visibleOff
        imageCell.Tag = False
      End If
      cell = CType(row.Cells(1), DataGridViewTextBoxCell)
      cell.Value = layerName

    Next
    settingLayers = False

  End Sub

  ''' <summary>
  ''' Groups model entities into areas of nearby geometry and lists them in dgGroups. Pass one
  ''' assigns each entity to the first area its padded bounds touch, or starts a new area; pass two
  ''' merges overlapping areas; empty and zero-size areas are then dropped, and each remaining area
  ''' gets a row whose Tag is the area.
  ''' </summary>
  Private Sub setEntityAreas()
    Dim row As DataGridViewRow
    Dim cell As DataGridViewTextBoxCell
    Dim imageCell As DataGridViewImageCell

    Dim calc As New WW.Cad.Drawing.BoundsCalculator
    areas.Clear()
    For Each e As WW.Cad.Model.Entities.DxfEntity In Model.Entities

      Dim blnAdded As Boolean = False

      Dim ents As New Collections.ObjectModel.Collection(Of WW.Cad.Model.Entities.DxfEntity)
      ents.Add(e)
      ' A fresh calculator for each entity keeps its Bounds limited to that one entity.
      calc = New WW.Cad.Drawing.BoundsCalculator
      calc.GetBounds(Model, e)

      Dim bounds As WW.Math.Bounds3D = calc.Bounds
      ' Entities with no computable bounds are left out of every area.
      If Not bounds.Initialized Then
        Continue For
      End If
      Dim entSpan As New Windows.Rect(bounds.Min.X, bounds.Min.Y, bounds.Max.X - bounds.Min.X, bounds.Max.Y - bounds.Min.Y)
      ' Inflate adds 40 to each side, so an entity spanning (0,0)-(10,5) becomes (-40,-40) with
      ' size 90 x 85; two entities up to 80 units apart therefore touch and end up in the same
      ' area.
      entSpan.Inflate(40, 40)

      '*****NON-DESTRUCTIVE CODE*****
      For Each a As CsEntityArea In areas
        Dim hori As Boolean = entSpan.IntersectsWith(a.AreaRect)
        Dim verti As Boolean = a.AreaRect.Contains(entSpan)
        If hori = True Or verti = True Then
          blnAdded = True
          ' Only the first matching area takes the entity; areas it also touches are joined later
          ' in pass two.
          a.Entities.Add(e, Nothing, Nothing, Nothing)
          a.AreaRect.Union(entSpan)
          Exit For
        End If
      Next a
      If blnAdded = False Then
        Dim a As New CsEntityArea
        a.Key = generateHandle()
        ' Only the entity that creates an area is added with the area's generated key.
        a.Entities.Add(e, a.Key, Nothing, Nothing)
        a.AreaRect = entSpan
        areas.Add(a)
      End If

    Next
    'Group Pass 2*****DESTRUCTIVE*****
    For Each a As CsEntityArea In areas
      If a.AreaRect.IsEmpty = False Then
        ' For each live area, at most one other live area that overlaps it is absorbed per outer
        ' step (Exit For); the absorbed area is emptied and cleared rather than removed, so the
        ' collection being enumerated keeps its size.
        For Each s As CsEntityArea In areas
          If s.AreaRect.IsEmpty = False Then
            If a IsNot s Then
              Dim hori As Boolean = a.AreaRect.Contains(s.AreaRect)
              Dim verti As Boolean = a.AreaRect.IntersectsWith(s.AreaRect)
              If hori = True Or verti = True Then
                For Each ent As WW.Cad.Model.Entities.DxfEntity In s.Entities
                  a.Entities.Add(ent, Nothing, Nothing, Nothing)
                Next ent
                a.AreaRect.Union(s.AreaRect)
                s.AreaRect = Windows.Rect.Empty
                s.Entities.Clear()
                Exit For
              End If
            End If
          End If
        Next s
      End If
    Next a
    Dim cnt As Integer
    ' Walking backwards means RemoveAt does not shift the indices still to be visited.
    For cnt = areas.Count - 1 To 0 Step -1
      Dim s As CsEntityArea = areas(cnt)
      If s.AreaRect.IsEmpty Then
        areas.RemoveAt(cnt)
      Else
        If s.AreaRect.Width = 0 And s.AreaRect.Height = 0 Then
          areas.RemoveAt(cnt)
        End If
      End If
    Next cnt
    For Each obj As CsEntityArea In areas
      dgGroups.Rows.Add()
      row = dgGroups.Rows(dgGroups.Rows.Count - 1)
      row.Tag = obj
      row.Height = CInt(22 * DpiScaleFactor)
      ' An exception while filling cells is caught, leaving the row with whatever cells were
      ' already set.
      Try
        cell = CType(row.Cells(0), DataGridViewTextBoxCell)
        cell.Value = obj.Entities.Count
        cell = CType(row.Cells(1), DataGridViewTextBoxCell)
        ' Shows the area's centre, truncated to whole units, e.g. X 10, width 30 gives 25.
        cell.Value = CStr(CInt(obj.AreaRect.X + (obj.AreaRect.Width / 2))) & ", " & CStr(CInt(obj.AreaRect.Y + (obj.AreaRect.Height / 2)))
        cell = CType(row.Cells(2), DataGridViewTextBoxCell)
        cell.Value = CStr(CInt(obj.AreaRect.Width)) & " x " & CStr(CInt(obj.AreaRect.Height))
        imageCell = CType(row.Cells(3), DataGridViewImageCell)
        imageCell.Value = trashcanBitmap
      Catch ex As Exception

      End Try
    Next
  End Sub

  Private Sub updateModel()
    ' Rebuilds drawables for the whole model with no extra transform before the WPF graphics are
    ' refreshed.
    graphicsCache.CreateDrawables(Model, WW.Math.Matrix4D.Identity)
    UpdateWpfGraphics()
  End Sub
  ''' <summary>
  ''' Shows the current selection in its own cache: the selected entity's Color is set in the model,
  ''' and only that entity is drawn into sGraphicsCache; with no selection the cache is cleared so
  ''' the highlight disappears.
  ''' </summary>
  Private Sub updateModelSelection()
    Call OpenProgress()

    If SelectedEntity IsNot Nothing Then

      SelectedEntity.Color = selectedEntityColor

      Dim ents As New List(Of WW.Cad.Model.Entities.DxfEntity)
      ents.Add(SelectedEntity)
      sGraphicsCache.CreateDrawables(Model, ents, WW.Math.Matrix4D.Identity)
      UpdateSelectionWpfGraphics()
    Else
      sGraphicsCache.Clear()
      UpdateSelectionWpfGraphics()
    End If
    Call CloseProgress()
  End Sub
  ''' <summary>
  ''' Redraws the sheet visual: RenderOpen replaces its previous content with a white paper
  ''' rectangle and a black border rectangle, and Close commits it.
  ''' </summary>
  Private Sub updateSheet()

    'Opens the WPF DrawingVisual context
    Dim wpfDC As Windows.Media.DrawingContext
    Dim wpfPaperRectangle As Windows.Rect
    Dim wpfBorderRectangle As Windows.Rect
    Dim uConv As Double
    Dim borderOffset As Double

    wpfDC = sheetDV.RenderOpen()

    ' The pen width follows the scale ratio, e.g. units 48 over output 1 gives 48, multiplied by
    ' the mm-to-inch conversion of 1 when the paper is in inches.
    If Sheet.Paper.PaperUnits = CsPaperUnits.inches Then
      uConv = Sheet.Paper.PaperScaleUnits / Sheet.Paper.PaperScaleOutput * convMmToInches(1)
    Else
      uConv = Sheet.Paper.PaperScaleUnits / Sheet.Paper.PaperScaleOutput * 1
    End If

    ' With ratio 48 and a margin of 0.5 the offset is 24 times InvUnitConversionFactor; the paper
    ' starts that far up and left of the origin, so the border at (0,0) sits one margin inside it.
    borderOffset = ((Sheet.Paper.PaperScaleUnits / Sheet.Paper.PaperScaleOutput) * Sheet.Paper.BorderMargin) * InvUnitConversionFactor

    wpfPaperRectangle.X = -borderOffset
    wpfPaperRectangle.Y = -borderOffset
    wpfPaperRectangle.Width = Sheet.Paper.DrawingWidth * InvUnitConversionFactor
    wpfPaperRectangle.Height = Sheet.Paper.DrawingHeight * InvUnitConversionFactor
    wpfDC.DrawRectangle(New Windows.Media.SolidColorBrush(Windows.Media.Color.FromArgb(255, 255, 255, 255)), Nothing, wpfPaperRectangle)

    Try
      wpfBorderRectangle.X = 0
      wpfBorderRectangle.Y = 0
      wpfBorderRectangle.Width = Sheet.Paper.BorderBounds.Width * InvUnitConversionFactor
      wpfBorderRectangle.Height = Sheet.Paper.BorderBounds.Height * InvUnitConversionFactor
      ' Scaling uConv happens inside the Try, so if reading BorderBounds throws, the border is
      ' zero size and the pen keeps the unscaled width.
      uConv = uConv * InvUnitConversionFactor
    Catch ex As Exception
      wpfBorderRectangle.Width = 0
      wpfBorderRectangle.Height = 0
    End Try
    wpfDC.DrawRectangle(Nothing, New Windows.Media.Pen(Windows.Media.Brushes.Black, uConv), wpfBorderRectangle)

    If cmbPaperUnits.SelectedIndex = 0 Then
      lblPaperBorderUnits.Text = "in"
      lblPaperUnits.Text = "in = "
    Else
      lblPaperBorderUnits.Text = "mm"
      lblPaperUnits.Text = "mm = "
    End If
    'Close the WPF DrawingVisual context
    wpfDC.Close()
  End Sub
  ''' <summary>
  ''' Moves only the sheet visual by Sheet.Offset and echoes the offset into the text boxes; the
  ''' paper geometry itself is drawn by updateSheet.
  ''' </summary>
  Private Sub setSheetTransform()
    'translate based on the screen offset
    sheetDV.Transform = New Windows.Media.TranslateTransform(Sheet.Offset.X, Sheet.Offset.Y)
    txtOffsetX.Text = Math.Round(Sheet.Offset.X, 2)
    txtOffsetY.Text = Math.Round(Sheet.Offset.Y, 2)
  End Sub
  ''' <summary>
  ''' Applies the view: scale first, then translate, so the offset is in screen units. With scale 2
  ''' and offset (100,300), model point (10,5) lands at (120,290) because Y is negated. xScale and
  ''' xTrans are saved for later pan and wheel steps.
  ''' </summary>
  Private Sub transformDrawing(ByVal offset As Windows.Point, ByVal newScale As Double)
    Dim transGroup As New Windows.Media.TransformGroup
    'translate based on the screen offset
    Dim scaleTrans As New Windows.Media.ScaleTransform
    Dim wpfTrans As New Windows.Media.TranslateTransform()

    xScale = newScale
    xTrans.X = offset.X
    xTrans.Y = offset.Y

    'Set Scale Transform
    scaleTrans.CenterX = 0
    scaleTrans.CenterY = 0
    scaleTrans.ScaleX = xScale
    'transparency flip in the Y Mirror flip, so that points are solid and canvas is mirrored (this corrects text mirroring)
    scaleTrans.ScaleY = -xScale
    transGroup.Children.Add(scaleTrans)

    'Set Translate Transform
    wpfTrans.X = xTrans.X
    wpfTrans.Y = xTrans.Y
    transGroup.Children.Add(wpfTrans)
    drawingCanvas.RenderTransform = transGroup

    ' The measure overlay is redrawn with the new scale so its look follows the zoom.
    If MeasureMode Then
      If measure.Points.Count > 0 Then
        measure.Update(xScale)
      End If
    End If

  End Sub
  Private Sub selectAtPoint(ByVal selPoint As Windows.Point)

    OpenProgress()
    'call function to select an item on the canvas
    Dim result As List(Of WW.Cad.Drawing.RenderedEntityInfo) = WW.Cad.Drawing.EntitySelector.GetEntitiesCloseToPoint(Model, graphicsConfig, WW.Math.Matrix4D.Identity, New WW.Math.Point2D(selPoint.X, selPoint.Y), 10 / xScale)
    If result.Count > 0 Then

      If result(0).ParentEntity Is Nothing Then
        SelectedEntity = result(0).Entity
      Else
        ' When the nearest hit belongs to an INSERT, the whole insert is selected instead of the
        ' piece inside it.
        If result(0).ParentEntity.EntityType = "INSERT" Then
          SelectedEntity = result(0).ParentEntity
        Else
          SelectedEntity = result(0).Entity
        End If
      End If
    Else
      SelectedEntity = Nothing
    End If
    CloseProgress()
  End Sub
  ''' <summary>
  ''' Fits zRect into the canvas less a 20-unit margin. For an 820 x 620 canvas at DPI factor 1 and
  ''' a 100 x 50 rect, the ratios are 8 and 12, and the smaller, 8, keeps the whole rect visible.
  ''' </summary>
  Private Sub zoomWindow(ByVal zRect As Windows.Rect)
    Dim minScale As Double
    Dim offset As Windows.Point
    Dim resize As Double = 20
    Dim halfResize As Double = resize / 2
    'set the new scale
    canvas.Width = ElementHostMain.ClientSize.Width
    canvas.Height = ElementHostMain.ClientSize.Height

    offset.X = (canvas.Width / DpiScaleFactor - resize) / zRect.Width
    offset.Y = (canvas.Height / DpiScaleFactor - resize) / zRect.Height
    If offset.X < offset.Y Then
      minScale = offset.X
    Else
      minScale = offset.Y
    End If

    'set the new offsets
    offset.X = -((zRect.X + zRect.Width / 2) * minScale)
    offset.X = offset.X + (canvas.Width / DpiScaleFactor / 2)
    offset.X = offset.X + halfResize

    ' Y is added rather than subtracted because transformDrawing flips Y.
    offset.Y = (zRect.Y + zRect.Height / 2) * minScale
    offset.Y = offset.Y + (canvas.Height / DpiScaleFactor / 2)
    offset.Y = offset.Y - halfResize

    'transform the on screen drawing
    transformDrawing(offset, minScale)
  End Sub
  Private Sub setGraphicsPenWidth()
    ' Line width is chosen per source unit; any unit not listed keeps the previous width. The
    ' selection pen is always three times the normal pen.
    Select Case SourceUnits
      Case CsImportSourceUnits.inches
        wpfGraphics.NonTextPenWidth = 1.8
      Case CsImportSourceUnits.feet
        wpfGraphics.NonTextPenWidth = 0.15
      Case CsImportSourceUnits.meters
        wpfGraphics.NonTextPenWidth = 0.05
      Case CsImportSourceUnits.centimeters
        wpfGraphics.NonTextPenWidth = 0.5
      Case CsImportSourceUnits.millimeters
        wpfGraphics.NonTextPenWidth = 5
    End Select
    sWpfGraphics.NonTextPenWidth = wpfGraphics.NonTextPenWidth * 3
  End Sub

  Private Sub CsImportDwg_Activated(sender As Object, e As EventArgs) Handles Me.Activated
    If Not formActivated Then
      formActivated = True
    End If
  End Sub

  Private Sub CsImportDwg_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
    SaveFormSettings(Me)
  End Sub

  Private Sub CsImportDwg_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
    ' Escape undoes a sheet drag by restoring sheetOffsetHold. In measure mode it removes the last
    ' point, and once no points remain the next Escape leaves measure mode.
    If e.KeyCode = Keys.Escape Then
      'cancel moving of paper
      If movingSheet Then
        Sheet.Offset = sheetOffsetHold
        setSheetTransform()
        movingSheet = False
      End If
      'remove the last or all measure points
      If MeasureMode = True Then
        If measure.Points.Count > 0 Then
          measure.Points.RemoveAt(measure.Points.Count - 1)
          measure.Update(xScale)
        Else
          'just end the measure
          measure.Points.Clear()
          measure.Update(xScale)
          MeasureMode = False
        End If
      End If
    ElseIf e.KeyCode = Keys.Enter Then
      'FINISH moving of paper
      movingSheet = False
      If MeasureMode = True Then
        'just end the measure
        measure.Points.Clear()
        measure.Update(xScale)
      End If
    End If
  End Sub

  Private Sub CsImportDwg_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    '''''*NOTE: Do not put initialization code in here, put it in the initProgram code****
    '''''*NOTE: Load Normal Form*****''''************
    ixrorioHelp.HelpNamespace = csApp.Path & "\help.chm"
    ixrorioHelp.SetHelpKeyword(Me, "Import")
    ixrorioHelp.SetHelpNavigator(Me, HelpNavigator.KeywordIndex)
    LoadFormSettings(Me)
    ' Every toolbar and grid image is scaled by half the DPI factor.
    trashcanBitmap = ScaleBitmap(My.Resources.IXRORIO_Main.Trashcan, DpiScaleFactor / 2)
    visibleOn = ScaleBitmap(My.Resources.LayerImages.Visible_On, DpiScaleFactor / 2)
    visibleOff = ScaleBitmap(My.Resources.LayerImages.Visible_Off, DpiScaleFactor / 2)
    zoomExtentsBitmap = ScaleBitmap(My.Resources.IXRORIO_Main.Zoom_Extents, DpiScaleFactor / 2)
    zoomPaperBitmap = ScaleBitmap(My.Resources.IXRORIO_Main.Zoom_Paper, DpiScaleFactor / 2)
    measurementBitmap = ScaleBitmap(My.Resources.IXRORIO_Main.Measurement, DpiScaleFactor / 2)

    tsBtnZoomPaper.Image = zoomPaperBitmap
    tsBtnZoomExtents.Image = zoomExtentsBitmap
    tsBtnMeasure.Image = measurementBitmap
    btnMeasure.Image = measurementBitmap

    'set the canvas
    ElementHostMain.Child = canvas
    'set the initial Hosted canvas and child canvi (canvae)
    'define the hosted canvas
    canvas.Background = System.Windows.Media.Brushes.SteelBlue
    'Anchor the image to the top left corner
    canvas.HorizontalAlignment = System.Windows.HorizontalAlignment.Left
    canvas.VerticalAlignment = System.Windows.VerticalAlignment.Top

    canvas.Width = ElementHostMain.Width
    canvas.Height = ElementHostMain.Height

    'add children to canvas
    canvas.Children.Add(drawingCanvas)
    drawingCanvas.Children.Add(SheetHost)
    drawingCanvas.Children.Add(DrawingHost)
    drawingCanvas.Children.Add(UtilityHost)

    UtilityHost.Children.Add(measure.dv)
    SheetHost.Children.Add(sheetDV)

    UnitInterfaceType = csApp.Settings.LastDwgImportUiType
    ' Sheet must be filled here before setSheetTransform and updateSheet read it, and before a
    ' file is opened over it.
    setFromCurrentDrawingSettings()

    setSheetTransform()
    updateSheet()

    If FileName <> "" Then
      openDWG(FileName)
    End If

    layerTimer.Interval = 250
    dgGroups.Columns(0).Width = CInt(60 * DpiScaleFactor)
    dgGroups.Columns(3).Width = CInt(20 * DpiScaleFactor)
    ' Columns 1 and 2 split equally what is left after the two fixed columns and the scrollbar.
    dgGroups.Columns(1).Width = CInt((dgGroups.Width - dgGroups.Columns(0).Width - dgGroups.Columns(3).Width - ScrollbarWidth()) / 2)
    dgGroups.Columns(2).Width = CInt((dgGroups.Width - dgGroups.Columns(0).Width - dgGroups.Columns(3).Width - ScrollbarWidth()) / 2)
    dgLayers.Columns(0).Width = CInt(60 * DpiScaleFactor)
    dgLayers.Columns(1).Width = CInt(dgLayers.Width - dgLayers.Columns(0).Width - ScrollbarWidth())

    tsMain.ImageScalingSize = New Drawing.Size(16 * DpiScaleFactor, 16 * DpiScaleFactor)

    tsBtnZoomPaper.Visible = True
    tsBtnZoomExtents.Visible = True
    tsBtnMeasure.Visible = True

    tsMain.Refresh()

  End Sub

  Private Sub btnImport_Click(sender As Object, e As EventArgs) Handles btnImport.Click

    ' Saves the chosen source unit index for the next import, then hides rather than closes the
    ' form, so it stays available to the code that showed it.
    csApp.Settings.LastDwgImportUnits = Me.cmbDwgUnits.SelectedIndex
    DialogResult = DialogResult.OK
    Me.Hide()
  End Sub

  Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
    DialogResult = DialogResult.Cancel
    Close()
  End Sub

  Private Sub canvas_sizeChanged(sender As Object, e As Windows.SizeChangedEventArgs) Handles canvas.SizeChanged

  End Sub
  Private Sub Canvas_MouseDown(sender As Object, e As Windows.Input.MouseButtonEventArgs) Handles canvas.MouseDown

    mPointScreen = e.GetPosition(canvas)
    Dim mousePoint As System.Windows.Point = e.GetPosition(DrawingHost)

    ' Clicking while the sheet is being dragged drops it there; because movingSheet is then False,
    ' the same click outside measure mode also selects the entity under the pointer.
    If e.LeftButton = Windows.Input.MouseButtonState.Pressed Then
      If movingSheet Then
        movingSheet = False
      End If
      If MeasureMode Then
        measure.Points.Add(mousePoint)
        measure.Update(xScale)
      End If
      If Not movingSheet And Not MeasureMode Then 'Select an Entity
        selectAtPoint(mousePoint)
      End If
    End If
    If e.MiddleButton = Windows.Input.MouseButtonState.Pressed Then
      'Init Panning
      panLocation = mPointScreen
      panning = True
    End If

  End Sub
  Private Sub Canvas_MouseMove(sender As Object, e As Windows.Input.MouseEventArgs) Handles canvas.MouseMove
    Dim canvasPosition As Windows.Point
    Dim worldPosition As Windows.Point

    canvasPosition = e.GetPosition(canvas)
    worldPosition = e.GetPosition(drawingCanvas)

    'Needed Scaled Drawings
    btnFocus.Focus()

    If panning Then
      Dim newPosition As Windows.Point
      ' Adds the pointer's movement since the last event to the saved translation, e.g. xTrans.X
      ' 100 and a 15-unit move right gives 115, at the same scale.
      newPosition.X = xTrans.X + (canvasPosition.X - panLocation.X)
      newPosition.Y = xTrans.Y + (canvasPosition.Y - panLocation.Y)
      panLocation = canvasPosition
      transformDrawing(newPosition, xScale)
    End If
    If movingSheet Then 'Update the Sheet? If moving the sheet
      ' While dragging, the sheet's offset follows the pointer in drawing coordinates.
      Sheet.Offset = New Windows.Point(worldPosition.X, worldPosition.Y)
      setSheetTransform()
      updateSheet()
    End If

    If IsArchitectualScale Then
      ' Architectural text is used only when both unit combos are at index 0; otherwise values are
      ' rounded to two places.
      If cmbDwgUnits.SelectedIndex = 0 And cmbIxrorioUnits.SelectedIndex = 0 Then
        statusX.Text = convDecimalInchesToArchitectualDisplayText(worldPosition.X)
        statusY.Text = convDecimalInchesToArchitectualDisplayText(worldPosition.Y)
      Else
        statusX.Text = Math.Round(worldPosition.X, 2)
        statusY.Text = Math.Round(worldPosition.Y, 2)
      End If
    Else
      statusX.Text = Math.Round(worldPosition.X, 2)
      statusY.Text = Math.Round(worldPosition.Y, 2)
    End If
    ' This label shows the canvas (screen) position, not the drawing position.
    lblWorldCoords.Text = Math.Round(canvasPosition.X, 2) & ", " & Math.Round(canvasPosition.Y, 2)
  End Sub
  Private Sub Canvas_MouseUp(sender As Object, e As Windows.Input.MouseButtonEventArgs) Handles canvas.MouseUp
    ' Panning ends once the middle button is no longer pressed, whichever button was released.
    If e.MiddleButton <> Windows.Input.MouseButtonState.Pressed Then
      panning = False
      canvas.ReleaseMouseCapture()
    End If
  End Sub
  Private Sub Canvas_MouseWheel(sender As Object, e As Windows.Input.MouseWheelEventArgs) Handles canvas.MouseWheel

    Dim canvasPosition As Windows.Point
    Dim worldPosition As Windows.Point
    canvasPosition = e.GetPosition(canvas)
    worldPosition = e.GetPosition(drawingCanvas)

    OpenProgress()

    ' The wheel zooms around the pointer: canvasPosition is the screen point and worldPosition the
    ' model point under it.
    MouseWheel(e.Delta, canvasPosition, worldPosition)

    CloseProgress()
  End Sub
  Private Sub btnFocus_MouseWheel(sender As Object, e As MouseEventArgs) Handles btnFocus.MouseWheel
    Dim canvasPositionDW As System.Drawing.Point
    canvasPositionDW = btnFocus.PointToScreen(New System.Drawing.Point(e.X, e.Y))
    ' The WinForms point is turned into screen coordinates and then into canvas and DrawingHost
    ' coordinates, so both wheel paths pass the same kind of points to MouseWheel.
    Dim canvasPosition As System.Windows.Point = canvas.PointFromScreen(New System.Windows.Point(canvasPositionDW.X, canvasPositionDW.Y))
    Dim worldPosition As System.Windows.Point = DrawingHost.PointFromScreen(New System.Windows.Point(canvasPositionDW.X, canvasPositionDW.Y))
    MouseWheel(e.Delta, canvasPosition, worldPosition)
  End Sub
  Private Sub MouseWheel(delta As Integer, cPoint As Windows.Point, wPoint As Windows.Point)

    Dim newScale As Double
    Dim newOffset As Windows.Point
    Dim doPan As Boolean

    ' Zoom in multiplies by 1.25 and zoom out by 0.8, which undo each other; a delta of 0 changes
    ' nothing.
    If delta > 0 Then
      newScale = xScale * 1.25
      doPan = True
    ElseIf delta < 0 Then
      newScale = xScale * 0.8
      doPan = True
    End If

    If doPan Then
      ' Solving screen = model × scale + offset keeps the point under the cursor fixed, e.g. model
      ' X 10 at screen 200 with new scale 2.5 gives offset 175; Y uses + because the Y scale is
      ' negated.
      newOffset.X = cPoint.X - (wPoint.X * newScale)
      newOffset.Y = cPoint.Y + (wPoint.Y * newScale)
      transformDrawing(newOffset, newScale)
    End If
  End Sub

  Private Sub Canvas_LostMouseCapture(sender As Object, e As Windows.Input.MouseEventArgs) Handles canvas.LostMouseCapture
    ' If capture is lost, panning stops so later mouse moves do not keep panning.
    panning = False
  End Sub
  Private Sub CsImportDwg_Resize(sender As Object, e As EventArgs) Handles Me.Resize
    ' Keeps the WPF canvas the same size as the host's client area.
    canvas.Width = ElementHostMain.ClientSize.Width
    canvas.Height = ElementHostMain.ClientSize.Height
  End Sub
End Class
