' Imports a DWG or DXF file into a form that previews it as WPF wireframe graphics, lets the user
' pick source and destination units, and reflects a selected entity in a layer grid. openDWG reads
' the file and builds two parallel drawing pipelines: a main one (config, cache, WPF graphics,
' visual container) and a selection one whose members carry an "s" prefix. It then fills the layer
' and group grids, unions the entity areas into the drawing extents, and places the sheet offset
' at the group with the most entities. The cancelEvents flag stays set while graphics are built,
' and each unit combo box has a twin that the setters keep at the same index.
Option Explicit On

Imports WW.Cad.Model.Entities
Imports WW.Cad.Model
Imports WW.Cad.Model.Objects
Imports WW.Cad.IO
Imports System.Windows
Imports System.Windows.Forms.Integration
Imports WW.Cad.Drawing
Imports WW.Cad.Drawing.Wpf
Imports WW.Cad.Base
Imports WW.Math

Partial Public Class CsImportDwg
    Inherits System.Windows.Forms.Form

#Region " Variables "

#End Region

#Region " Properties "

    ''' <summary>
    ''' Shows exactly one of the two unit panels (simple or wizard) and stores the choice in the
    ''' application settings, so the last UI type can be restored next time.
    ''' </summary>
    Private Property UnitInterfaceType() As UnitUiType
        Get
            Return pUnitInterfaceType
        End Get
        Set(ByVal value As UnitUiType)

            pUnitInterfaceType = value

            If pUnitInterfaceType = UnitUiType.Simple Then
                sfPanelUnitInterfaceSimple.Visible = True
                sfPanelUnitInterfaceWizard.Visible = False
            Else
                sfPanelUnitInterfaceSimple.Visible = False
                sfPanelUnitInterfaceWizard.Visible = True
            End If

            csapp.Settings.LastDwgImportUiType = value

        End Set
    End Property


    ''' <summary>
    ''' Maps the combo index to a unit in this order: 0 inches, 1 feet, 2 meters, 3 centimeters, 4
    ''' millimeters. If no item is selected, the default enum value is returned.
    ''' </summary>
    Private Property SourceUnits() As CSImportSourceUnits
        Get
            Dim iu As CSImportSourceUnits

            Select Case cmbDwgUnits.SelectedIndex
                Case 0
                    iu = iu.Inches
                Case 1
                    iu = iu.Feet
                Case 2
                    iu = iu.Meters
                Case 3
                    iu = iu.Centimeters
                Case 4
                    iu = iu.Millimeters
            End Select

            Return iu
        End Get
        Set(ByVal iu As CSImportSourceUnits)

            ' Assigns the enum straight to SelectedIndex, so the enum's numeric values must follow
            ' the same 0–4 order as the combo items. Both twin combos are set so the simple and
            ' wizard panels agree.
            cmbDwgUnits.SelectedIndex = iu
            cmbDwgUnits2.SelectedIndex = iu

            ' The explanation label depends only on whether the units are inches, the case that
            ' architectural format forces.
            If iu = CSImportSourceUnits.Inches Then
                lblDwgUnits.Text = "It was determined that the DWG drawing’s display format is set to Architectural which uses inches as the units of measurement.  The DWG units of measurement have automatically been set to inches."
            Else
                lblDwgUnits.Text = "It was determined that the DWG drawing’s display format is set to decimal and the units of measurement are unknown.  Select the units of measurement as determined in Step 1."
            End If

        End Set
    End Property

    Private Property DestinationUnits() As CsImportDestinationUnits
        Get
            Dim iu As CsImportDestinationUnits

            ' Index 0 means feet and index 1 means meters, matching cmbIxrorioUnits and cmbIxrorioUnits2.
            Select Case cmbIxrorioUnits.SelectedIndex
                Case 0
                    iu = iu.Feet
                Case 1
                    iu = iu.Meters
            End Select

            Return iu
        End Get
        Set(ByVal Value As CsImportDestinationUnits)
            ' The enum value is used as the index for both destination combos, so feet must be 0
            ' and meters 1.
            cmbIxrorioUnits.SelectedIndex = Value
            cmbIxrorioUnits2.SelectedIndex = Value
        End Set
    End Property

    Public Property FileName() As String
        Get
            Return pFileName
        End Get
        Set(ByVal value As String)
            pFileName = value
        End Set
    End Property

    Public Property IsArchitectualScale() As Boolean
        Get
            Return pIsArchitectualScale
        End Get
        Set(ByVal value As Boolean)

            pIsArchitectualScale = value

            ' Architectural drawings are taken to be in inches, so the source combos are locked.
            ' Any other format re-enables them so the user can choose.
            If pIsArchitectualScale = True Then
                SourceUnits = CSImportSourceUnits.Inches
                cmbDwgUnits.Enabled = False
                cmbDwgUnits2.Enabled = False
            Else
                cmbDwgUnits.Enabled = True
                cmbDwgUnits2.Enabled = True
            End If

        End Set
    End Property

    ''' <summary>
    ''' Factor that multiplies a source-unit length into destination units, read from the source
    ''' combo and the first destination combo. For example, 100 inches to meters gives 100 × 0.0254
    ''' = 2.54, and 2 meters to feet gives 2 × 3.28084 = 6.56168.
    ''' </summary>
    Public ReadOnly Property UnitConversionFactor() As Double
        Get

            Dim convFact As Double

            Select Case cmbDwgUnits.SelectedIndex
                Case 0  'inches to 
                    If cmbIxrorioUnits.SelectedIndex = 0 Then
                        ' Approximates 1/12 (inches to feet) to five decimals.
                        convFact = 0.08333
                    Else
                        convFact = 0.0254
                    End If
                Case 1  'feet to 
                    If cmbIxrorioUnits.SelectedIndex = 0 Then
                        convFact = 1
                    Else
                        convFact = 0.3048
                    End If
                Case 2  'meters to 
                    If cmbIxrorioUnits.SelectedIndex = 0 Then
                        convFact = 3.28084
                    Else
                        convFact = 1
                    End If
                Case 3  'centimeters to 
                    If cmbIxrorioUnits.SelectedIndex = 0 Then
                        convFact = 0.0328084
                    Else
                        convFact = 0.01
                    End If
                Case 4  'millimeters to 
                    If cmbIxrorioUnits.SelectedIndex = 0 Then
                        convFact = 0.00328084
                    Else
                        convFact = 0.001
                    End If
            End Select

            Return convFact

        End Get
    End Property

    ''' <summary>
    ''' Converts destination units back to source units. For example, feet to meters gives 1 /
    ''' 0.3048 ≈ 3.2808. If no source index matched, the factor stays 0 and Double division yields
    ''' positive infinity.
    ''' </summary>
    Public ReadOnly Property InvUnitConversionFactor() As Double
        Get
            Return 1.0 / UnitConversionFactor
        End Get
    End Property

    Public Property MeasureMode() As Boolean
        Get
            Return pMeasureMode
        End Get
        Set(ByVal value As Boolean)
            pMeasureMode = value
            ' Checks the toolbar button and shows a cross cursor over the drawing host while
            ' measuring, so the mode is visible to the user.
            If pMeasureMode = True Then
                tsBtnMeasure.CheckState = Forms.CheckState.Checked
                ElementHostMain.Cursor = Forms.Cursors.Cross
            Else
                tsBtnMeasure.CheckState = Forms.CheckState.Unchecked
                ElementHostMain.Cursor = Forms.Cursors.Default
            End If
        End Set
    End Property

    Private Property SelectedEntity() As WW.Cad.Model.Entities.DxfEntity
        Get
            Return pSelectedEntity
        End Get
        Set(ByVal value As WW.Cad.Model.Entities.DxfEntity)

            ' The old row highlight is cleared before storing the new entity, so clearing the
            ' selection with Nothing leaves no layer row selected.
            dgLayers.ClearSelection()
            pSelectedEntity = value

            If pSelectedEntity IsNot Nothing Then

                Dim selectedRow As Forms.DataGridViewRow
                For Each r As Forms.DataGridViewRow In dgLayers.Rows
                    ' Rows are matched by a Tag holding the layer name. The first match wins.
                    If r.Tag = pSelectedEntity.Layer.Name Then
                        r.Selected = True
                        selectedRow = r
                        Exit For
                    End If
                Next

                ' The grid is scrolled only when it has a displayed row. If the selected row is
                ' above the view, it becomes the first row. If it is below, the view moves down by
                ' the overshoot plus 2. For example, with first 10, 8 rows shown and row 25
                ' selected, the first row becomes 10 + (25 − 18) + 2 = 19. Exceptions from
                ' scrolling are ignored.
                If dgLayers.FirstDisplayedScrollingRowIndex >= 0 Then
                    Try
                        If selectedRow.Index < dgLayers.FirstDisplayedScrollingRowIndex Then
                            dgLayers.FirstDisplayedScrollingRowIndex = selectedRow.Index
                        ElseIf selectedRow.Index > dgLayers.FirstDisplayedScrollingRowIndex + dgLayers.DisplayedRowCount(True) Then
                            dgLayers.FirstDisplayedScrollingRowIndex = dgLayers.FirstDisplayedScrollingRowIndex + _
                                (selectedRow.Index - (dgLayers.FirstDisplayedScrollingRowIndex + dgLayers.DisplayedRowCount(True))) + 2
                        End If
                    Catch ex As Exception

                    End Try
                End If
            End If

            ' Refreshes the model's selection display after the grid is updated.
            updateModelSelection()

        End Set
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' Reads the file named by FileName. Nothing happens when FileName is empty.
    ''' </summary>
    Private Sub openDWG(ByVal path As String)

        If Not String.IsNullOrEmpty(FileName) Then

            Dim ext As String = IO.Path.GetExtension(FileName)

            Dim layout As DxfLayout

            ' disable events
            cancelEvents = True

            ' open progress bar
            modInterface.OpenProgress()

            Try
                ' The extension is compared case-insensitively. Only ".dwg" uses the DWG reader,
                ' and every other extension goes to the DXF reader.
                If String.Compare(ext, ".dwg", True) = 0 Then
                    Model = DwgReader.Read(FileName)
                Else
                    Model = DxfReader.Read(FileName)
                End If
            Catch ex As Exception
                ' A read failure is reported and the progress bar is closed before leaving, so no
                ' graphics or grids are built.
                MsgBox("Error importing file:  " & ex.Message)
                modInterface.CloseProgress()
                Exit Sub
            End Try

            layout = Model.ActiveLayout
            ' When the header says model space is shown, the layout is cleared to Nothing, meaning
            ' model space rather than a paper layout.
            If Model.Header.ShowModelSpace Then
                layout = Nothing
            End If

            ' Setting IsArchitectualScale also sets the source units and locks or unlocks the unit
            ' combos.
            If Model.Header.LinearUnitFormat = LinearUnitFormat.Architectural Then
                IsArchitectualScale = True
            Else
                IsArchitectualScale = False
            End If

            If IsArchitectualScale = True Then
                SourceUnits = CSImportSourceUnits.Inches
            End If

            Try

                ' *** setup graphics that will draw the DWG paper space layout ***

                graphicsConfig = CType(GraphicsConfig.WhiteBackgroundCorrectForBackColor.Clone(), GraphicsConfig)
                ' Both configs clone the white-background template at 100 DPI with a default line
                ' weight of 25. The main view hides line weights, while the selection view shows
                ' them.
                graphicsConfig.DotsPerInch = 100
                graphicsConfig.DisplayLineWeight = False
                graphicsConfig.DefaultLineWeight = 25
                sGraphicsConfig = CType(GraphicsConfig.WhiteBackgroundCorrectForBackColor.Clone(), GraphicsConfig)
                sGraphicsConfig.DotsPerInch = 100
                sGraphicsConfig.DisplayLineWeight = True
                sGraphicsConfig.DefaultLineWeight = 25

                ' Each pipeline gets its own cache built from the whole model with an identity
                ' transform, so the two configs can differ without affecting each other.
                graphicsCache = New WireframeGraphics2Cache(False, False)
                graphicsCache.CreateDrawables(Model, Matrix4D.Identity)
                graphicsCache.Config = graphicsConfig
                sGraphicsCache = New WireframeGraphics2Cache(False, False)
                sGraphicsCache.CreateDrawables(Model, Matrix4D.Identity)
                sGraphicsCache.Config = sGraphicsConfig

                wpfGraphics = New WpfWireframeGraphics3DUsingDrawingVisual
                wpfGraphics.Config = graphicsConfig
                wpfGraphics.EnableDrawablesUpdate()
                vContainer = New WpfWireframeGraphics3DUsingDrawingVisual.VisualContainer
                sWpfGraphics = New WpfWireframeGraphics3DUsingDrawingVisual
                sWpfGraphics.Config = sGraphicsConfig
                sWpfGraphics.EnableDrawablesUpdate()
                svContainer = New WpfWireframeGraphics3DUsingDrawingVisual.VisualContainer

                ' Pen widths are set after both WPF graphics objects exist and before anything is
                ' drawn.
                setGraphicsPenWidth()

                ' The selection container is added after the main one, so it follows the main
                ' drawing in the host's child order.
                DrawingHost.Children.Add(vContainer)
                DrawingHost.Children.Add(svContainer)
                UpdateWpfGraphics()

            Catch ex As Exception
                Dim ef As New CsExceptionForm
                ef.txtError.Text = "Error setting DWG graphics:" & vbCrLf & vbCrLf & _
                    ex.Message & vbCrLf & vbCrLf & ex.StackTrace
                ef.ShowDialog()
                modInterface.CloseProgress()
                Exit Sub
            End Try

            ' ****************************************************************************

            updateModel()

            ' Events are re-enabled only after the graphics and model update succeed. The layer
            ' and area setup below runs with events active.
            cancelEvents = False

            Me.Text = "Import DWG - " & FileName

            ' ****************************************************************************

            setLayers()
            setEntityAreas()

            ' set drawing extents rect
            Dim cnt As Integer
            ' Drawing extents start as the first area's rectangle and grow by union with each
            ' later one. With no areas, loading stops with a message.
            If areas.Count > 0 Then

                For Each ea As CsEntityArea In areas
                    If cnt = 0 Then
                        drawingExtentsRect = ea.AreaRect
                    Else
                        drawingExtentsRect.Union(ea.AreaRect)
                    End If
                    cnt += 1
                Next

            Else
                MsgBox("Error loading drawing:  No entity areas found.")
                modInterface.CloseProgress()
                Exit Sub
            End If

            ' ****************************************************************************

            ' sets selected group 
            dgGroups.ClearSelection()
            Dim selectedGroupRow As Forms.DataGridViewRow
            ' Picks the group row with the most entities. Because the comparison is strict, a tie
            ' keeps the earlier row.
            For Each row As DataGridViewRow In dgGroups.Rows
                Dim currentGroup As CsEntityArea = CType(row.Tag, CsEntityArea)
                If selectedGroupRow Is Nothing Then
                    selectedGroupRow = row
                Else
                    Dim tgGroup As CsEntityArea = CType(selectedGroupRow.Tag, CsEntityArea)
                    If currentGroup.NumberOfEntities > tgGroup.NumberOfEntities Then
                        selectedGroupRow = row
                    End If
                End If
            Next

            If selectedGroupRow.Selected = False Then
                selectedGroupRow.Selected = True
            End If

            ' ****************************************************************************

            If selectedGroupRow IsNot Nothing Then
                Dim sga As CsEntityArea = selectedGroupRow.Tag

                ' The sheet offset is placed at the top-left of the chosen group's area and shown
                ' rounded to 2 decimals, before the sheet transform and sheet are recomputed.
                sheet.Offset = New Windows.Point( _
                    sga.AreaRect.Left, _
                    sga.AreaRect.Top)
                txtOffsetX.Text = Math.Round(sheet.Offset.X, 2)
                txtOffsetY.Text = Math.Round(sheet.Offset.Y, 2)

                setSheetTransform()
            End If

            updateSheet()

            ' close progress bar
            modInterface.CloseProgress()

        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the main drawing by clearing the WPF graphics and having every cached drawable draw
    ''' through a factory for paperSpaceLayout. It then regenerates the visuals.
    ''' </summary>
    Private Sub UpdateWpfGraphics()

        Me.wpfGraphics.Clear()

        Dim gfx As IWireframeGraphicsFactory2 = _
            Me.wpfGraphics.CreateGraphicsFactory(Me.paperSpaceLayout)
        For Each drawable As IWireframeDrawable2 In Me.graphicsCache.Drawables
            drawable.Draw(gfx)
        Next

        UpdateWpfVisuals()

    End Sub

    ''' <summary>
    ''' Same as UpdateWpfGraphics but for the selection pipeline, using its own cache and config so
    ''' line weights are shown.
    ''' </summary>
    Private Sub UpdateSelectionWpfGraphics()

        Me.sWpfGraphics.Clear()

        Dim gfx As IWireframeGraphicsFactory2 = _
            Me.sWpfGraphics.CreateGraphicsFactory(Me.paperSpaceLayout)
        For Each drawable As IWireframeDrawable2 In Me.sGraphicsCache.Drawables
            drawable.Draw(gfx)
        Next

        UpdateSelectionWpfVisuals()

    End Sub

    Private Sub UpdateWpfVisuals()

        ' The visuals are cleared before redrawing. Without this, each redraw would add a second
        ' copy of the drawing to the container.
        Me.vContainer.Visuals.Clear()
        Me.wpfGraphics.Draw(Me.vContainer.Visuals)

    End Sub

    Private Sub UpdateSelectionWpfVisuals()

        ' Clears the selection container before redrawing it, for the same reason as in
        ' UpdateWpfVisuals.
        Me.svContainer.Visuals.Clear()
        Me.sWpfGraphics.Draw(Me.svContainer.Visuals)

    End Sub

#End Region

End Class
