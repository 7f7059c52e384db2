' Shows the results of a low-voltage lighting calculation for the active document and marks the
' parts of the drawing that are not connected to any transformer. The caller assigns the
' Transformers, AllWire and AllFixtures collections; assigning Transformers rebuilds the summary
' grid at once, and the form's Load handler then draws the disconnection markers from all three
' collections, so they must be set before the form is shown. Grid buttons select a transformer or
' zone in the drawing, and UpdateSelection draws a data panel for the first selected lighting
' entity. Marker visibility and size are kept in the shared application settings, and the insert
' button turns the same figures into tables.
Imports System.Windows
Imports System.Windows.Forms
Imports System.Windows.Media

Public Class CsLightingCalculationViewer

    ''' <summary>
    ''' Taken from csApp.ActiveDocument in the Load handler; every drawing method reads its visuals,
    ''' selection and Scale, so none of them can run before a document has been captured.
    ''' </summary>
    Private doc As CsDocument
#Region " Public Properties "
    ''' <summary>
    ''' Each collection is read with For Each and cast to one type (CsTransformer, CsWire,
    ''' CsFixture), so an item of any other type stops the loop that reads it.
    ''' </summary>
    Private pTransformers As New Collection
    Private pAllWire As New Collection
    Private pAllFixtures As New Collection
    Public Property AllWire() As Collection
        Get
            Return pAllWire
        End Get
        Set(ByVal value As Collection)
            pAllWire = value
        End Set
    End Property
    Public Property AllFixtures() As Collection
        Get
            Return pAllFixtures
        End Get
        Set(ByVal value As Collection)
            pAllFixtures = value
        End Set
    End Property
    ''' <summary>
    ''' Unlike the other two setters, this one refreshes the grid straight away; the markers are
    ''' only redrawn by Load or by the combo boxes.
    ''' </summary>
    Public Property Transformers() As Collection
        Get
            Return pTransformers
        End Get
        Set(ByVal value As Collection)
            pTransformers = value
            ' Runs on every assignment, and because the grid is cleared first, reassigning the
            ' same collection does not produce duplicate rows.
            setTransformerData()
        End Set
    End Property
#End Region

#Region " Form Event Handlers "
    ''' <summary>
    ''' Clearing both visuals here means the markers and data panel disappear only when the form
    ''' really closes; the insert button hides the form instead, so the drawing overlays remain.
    ''' </summary>
    Private Sub CsLightingCalculation_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Visible = False
        If Not csApp.ActiveDocument Is Nothing Then
            clearLightingVisuals()
        End If
    End Sub
    Private Sub CsLightingCalculation_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Settings are saved before the movement timer is stopped, and the increment is reset to 0
        ' so the next use of the timer starts from rest.
        SaveFormSettings(Me)
        csApp.movementTimer.Stop()
        csApp.movementIncrement = 0
    End Sub
    ''' <summary>
    ''' When no document is open, the form closes straight away and returns, so doc stays Nothing
    ''' and nothing is drawn.
    ''' </summary>
    Private Sub CsLightingCalculation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        LoadFormSettings(Me)
        If Not csApp.ActiveDocument Is Nothing Then
            doc = csApp.ActiveDocument
        Else
            Me.Close()
            Return
        End If
        ' Setting SelectedIndex below raises the SelectedIndexChanged handlers; the flag stops
        ' them from writing the same values back to the settings and redrawing twice before the
        ' first draw.
        cancelEvents = True
        If csApp.Settings.LightingMarkersVisible = True Then
            cmbMarkerVisibility.SelectedIndex = 0
        Else
            cmbMarkerVisibility.SelectedIndex = 1
        End If
        ' The stored marker size is used directly as the list index, so the order of the items in
        ' cmbMarkerSize must match cases 0, 1 and 2 in drawDisconnectMarker.
        cmbMarkerSize.SelectedIndex = csApp.Settings.LightingMarkerSize
        cancelEvents = False
        UpdateLightingVisualMarkers()

    End Sub
#End Region

#Region " Control Events "
    ''' <summary>
    ''' Chooses the shape drawDisconnectMarker draws: a diamond for a fixture, a cross for a wire,
    ''' and a crossed disc for a node.
    ''' </summary>
    Public Enum CsLightingDisconnectionMarkerType
        Fixture
        Wire
        Node
    End Enum
#End Region

#Region " Set Data "
    ''' <summary>
    ''' Builds a two-column grid with blocks of rows. Each transformer gets a header row with a
    ''' Select button, then wattage, total wattage, a blank row, highest and lowest drop, variance
    ''' and another blank row. Each of its zones follows with its own header and Select button, then
    ''' highest, lowest and variance and a blank row. Only header rows are tagged with their object;
    ''' the others carry an empty string, so the click handler ignores them.
    ''' </summary>
    Private Sub setTransformerData()
        dgMain.Rows.Clear()
        For Each Transformer As CsTransformer In Transformers
            Dim curRow As New DataGridViewRow()
            curRow.DefaultCellStyle.BackColor = System.Drawing.Color.SteelBlue
            curRow.DefaultCellStyle.ForeColor = System.Drawing.Color.White
            Dim txtCell As New DataGridViewTextBoxCell
            txtCell.Value = Transformer.ManufacturerName & " " & Transformer.Description
            curRow.Cells.Add(txtCell)
            Dim buttonCell As New DataGridViewButtonCell
            buttonCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            buttonCell.Value = "Select"
            curRow.Cells.Add(buttonCell)
            ' The tag is how dgMain_CellContentClick finds the transformer again when this row's
            ' button is pressed.
            curRow.Tag = Transformer
            dgMain.Rows.Add(curRow)

            curRow = New DataGridViewRow()
            txtCell = New DataGridViewTextBoxCell
            txtCell.Value = "Transformer Wattage"
            curRow.Cells.Add(txtCell)
            txtCell = New DataGridViewTextBoxCell
            txtCell.Value = Math.Round(Transformer.Wattage, 2)
            curRow.Cells.Add(txtCell)
            ' A string tag has the type name "String", which matches neither case in the click
            ' handler.
            curRow.Tag = ""
            dgMain.Rows.Add(curRow)

            curRow = New DataGridViewRow()
            txtCell = New DataGridViewTextBoxCell
            txtCell.Value = "System Total Wattage"
            curRow.Cells.Add(txtCell)
            txtCell = New DataGridViewTextBoxCell
            txtCell.Value = Math.Round(Transformer.TotalWattage, 2)
            curRow.Cells.Add(txtCell)
            curRow.Tag = ""
            dgMain.Rows.Add(curRow)

            curRow = New DataGridViewRow()
            txtCell = New DataGridViewTextBoxCell
            txtCell.Value = ""
            curRow.Cells.Add(txtCell)
            txtCell = New DataGridViewTextBoxCell
            txtCell.Value = ""
            curRow.Cells.Add(txtCell)
            curRow.Tag = ""
            dgMain.Rows.Add(curRow)

            curRow = New DataGridViewRow()
            txtCell = New DataGridViewTextBoxCell
            txtCell.Value = "Highest Voltage Drop"
            curRow.Cells.Add(txtCell)
            txtCell = New DataGridViewTextBoxCell
            txtCell.Value = Math.Round(Transformer.HighestVoltageDrop, 2)
            curRow.Cells.Add(txtCell)
            curRow.Tag = ""
            dgMain.Rows.Add(curRow)

            curRow = New DataGridViewRow()
            txtCell = New DataGridViewTextBoxCell
            txtCell.Value = "Lowest Voltage Drop"
            curRow.Cells.Add(txtCell)
            txtCell = New DataGridViewTextBoxCell
            txtCell.Value = Math.Round(Transformer.LowestVoltageDrop, 2)
            curRow.Cells.Add(txtCell)
            curRow.Tag = ""
            dgMain.Rows.Add(curRow)

            curRow = New DataGridViewRow()
            txtCell = New DataGridViewTextBoxCell
            txtCell.Value = "Voltage Variance"
            curRow.Cells.Add(txtCell)
            txtCell = New DataGridViewTextBoxCell
            ' Variance is the spread between the worst and best drop, for example 1.85 - 0.40 =
            ' 1.45, rounded after the subtraction.
            txtCell.Value = Math.Round(Transformer.HighestVoltageDrop - Transformer.LowestVoltageDrop, 2)
            curRow.Cells.Add(txtCell)
            curRow.Tag = ""
            dgMain.Rows.Add(curRow)

            curRow = New DataGridViewRow()
            txtCell = New DataGridViewTextBoxCell
            txtCell.Value = ""
            curRow.Cells.Add(txtCell)
            txtCell = New DataGridViewTextBoxCell
            txtCell.Value = ""
            curRow.Cells.Add(txtCell)
            curRow.Tag = ""
            dgMain.Rows.Add(curRow)

            For Each Zone As CsLightingZone In Transformer.Zones
                curRow = New DataGridViewRow()
                ' Zones are only shown in their own colour when both wire sizing and automatic
                ' wire colouring are on; this is the same test btnInsert_Click uses for table
                ' headers, so the grid and tables agree.
                If csApp.Settings.LightingCalcSizeWire = True And csApp.Settings.AutoColorWire = True Then
                    curRow.DefaultCellStyle.BackColor = convColor(Zone.ZoneColor)
                Else
                    curRow.DefaultCellStyle.BackColor = System.Drawing.Color.SteelBlue
                End If
                curRow.DefaultCellStyle.ForeColor = System.Drawing.Color.White
                txtCell = New DataGridViewTextBoxCell
                ' For example, zone 2 with 4 fixtures totalling 140.333 watts reads "Zone 2 (4
                ' fixtures @ 140.33 watts)".
                txtCell.Value = "Zone " & Zone.ZoneNumber & " (" & Zone.Fixtures.Count & " fixtures @ " & Math.Round(Zone.TotalWattage, 2) & " watts)"
                curRow.Cells.Add(txtCell)
                buttonCell = New DataGridViewButtonCell
                buttonCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                buttonCell.Value = "Select"
                curRow.Cells.Add(buttonCell)
                curRow.Tag = Zone
                dgMain.Rows.Add(curRow)

                curRow = New DataGridViewRow()
                txtCell = New DataGridViewTextBoxCell
                txtCell.Value = "Highest Voltage Drop"
                curRow.Cells.Add(txtCell)
                txtCell = New DataGridViewTextBoxCell
                txtCell.Value = Math.Round(Zone.HighestVoltageDrop, 2)
                curRow.Cells.Add(txtCell)
                curRow.Tag = ""
                dgMain.Rows.Add(curRow)

                curRow = New DataGridViewRow()
                txtCell = New DataGridViewTextBoxCell
                txtCell.Value = "Lowest Voltage Drop"
                curRow.Cells.Add(txtCell)
                txtCell = New DataGridViewTextBoxCell
                txtCell.Value = Math.Round(Zone.LowestVoltageDrop, 2)
                curRow.Cells.Add(txtCell)
                curRow.Tag = ""
                dgMain.Rows.Add(curRow)

                curRow = New DataGridViewRow()
                txtCell = New DataGridViewTextBoxCell
                txtCell.Value = "Voltage Variance"
                curRow.Cells.Add(txtCell)
                txtCell = New DataGridViewTextBoxCell
                txtCell.Value = Math.Round(Zone.HighestVoltageDrop - Zone.LowestVoltageDrop, 2)
                curRow.Cells.Add(txtCell)
                curRow.Tag = ""
                dgMain.Rows.Add(curRow)

                curRow = New DataGridViewRow()
                txtCell = New DataGridViewTextBoxCell
                txtCell.Value = ""
                curRow.Cells.Add(txtCell)
                txtCell = New DataGridViewTextBoxCell
                txtCell.Value = ""
                curRow.Cells.Add(txtCell)
                curRow.Tag = ""
                dgMain.Rows.Add(curRow)
            Next
        Next
        ' Clears the default selection on the first row so that no row appears highlighted after a
        ' rebuild.
        dgMain.ClearSelection()
    End Sub
#End Region

#Region " Visual Data "
    ''' <summary>
    ''' Redraws doc.LightingVisual from scratch. Opening a new drawing replaces what was drawn
    ''' before, so when markers are hidden, closing the empty context is what removes them. Markers
    ''' show wires and fixtures that belong to no transformer, and dangling nodes inside a
    ''' transformer's network.
    ''' </summary>
    Public Sub UpdateLightingVisualMarkers()
        Dim dc As DrawingContext = doc.LightingVisual.RenderOpen
        If Not csApp.Settings.LightingMarkersVisible Then
            dc.Close()
            Return
        End If

        For Each lw As CsWire In AllWire
            Dim foundWire As Boolean = False
            For Each Transformer As CsTransformer In Transformers
                ' A wire counts as connected as soon as any transformer lists its handle, so the
                ' search stops at the first match.
                If Transformer.ConnectingWire.Contains(lw.Handle) Then foundWire = True : Exit For
            Next
            If foundWire = False Then
                Dim Point, null As Point
                ' The marker sits at the midpoint of the wire's path; the tangent at that point is
                ' also returned but not used.
                lw.ParentEntity.Path.GetPointAtFractionLength(0.5, Point, null)
                drawDisconnectMarker(dc, Point, CsLightingDisconnectionMarkerType.Wire, Colors.Black, Colors.White, Colors.Red)
            End If
        Next
        For Each Fixture As CsFixture In AllFixtures
            Dim foundFixture As Boolean = False
            For Each Transformer As CsTransformer In Transformers
                ' A fixture is matched by the handle of its symbol reference, not by the fixture
                ' object itself.
                If Transformer.Fixtures.Contains(Fixture.SymbolReference.Handle) Then foundFixture = True
            Next
            If foundFixture = False Then
                drawDisconnectMarker(dc, Fixture.Node.Point, CsLightingDisconnectionMarkerType.Fixture, Colors.Black, Colors.Red, Colors.White)
            End If
        Next
        For Each Transformer As CsTransformer In Transformers
            For Each Node As CsWireNode In Transformer.Nodes
                ' A node that is neither the input nor an output and touches exactly one wire is a
                ' loose end of a run. Nodes with two or more wires are junctions, and nodes with
                ' none are not marked.
                If Node.IsInput = False And Node.IsOutput = False And Node.ConnectingWireKeys.Count = 1 Then
                    drawDisconnectMarker(dc, Node.Point, CsLightingDisconnectionMarkerType.Node, Colors.Black, Colors.Red, Colors.White)
                End If
            Next
        Next
        ' The context must be closed before the new drawing is shown; the early return above
        ' closes it for the same reason.
        dc.Close()
    End Sub
    ''' <summary>
    ''' Marker sizes and pen widths are divided by doc.Scale, so a larger scale gives smaller
    ''' document-unit geometry and the marker keeps about the same on-screen size.
    ''' </summary>
    Private Sub drawDisconnectMarker(ByRef dc As DrawingContext, ByVal point As Point, ByVal Type As CsLightingDisconnectionMarkerType, ByVal exteriorColor As Color, ByVal fillColor As Color, ByVal interiorMarkerColor As Color)
        Dim markerSize As Double

        ' Any value other than 0, 1 or 2 leaves markerSize at 0, which draws zero-size geometry.
        Select Case csApp.Settings.LightingMarkerSize
            Case 0
                markerSize = 13 / doc.Scale
            Case 1
                markerSize = 17 / doc.Scale
            Case 2
                markerSize = 20 / doc.Scale
        End Select
        ' Half the size is the distance from the centre to each tip; for example, setting 1 at
        ' scale 2 gives 17 / 2 = 8.5 and size 4.25.
        Dim size As Double = markerSize / 2
        If Type = CsLightingDisconnectionMarkerType.Fixture Then
            Dim pg As New PathGeometry
            Dim pf As New PathFigure
            Dim ps As New PolyLineSegment
            ' Draws a closed diamond by going from bottom to right, top, left and back to bottom,
            ' with the outline in exteriorColor and the inside in fillColor.
            pf.StartPoint = New Point(point.X, point.Y + size)
            ps.Points.Add(New Point(point.X + size, point.Y))
            ps.Points.Add(New Point(point.X, point.Y - size))
            ps.Points.Add(New Point(point.X - size, point.Y))
            ps.Points.Add(New Point(point.X, point.Y + size))
            pf.Segments.Add(ps)
            pg.Figures.Add(pf)
            dc.DrawGeometry(New SolidColorBrush(fillColor), New Pen(New SolidColorBrush(exteriorColor), 1 / doc.Scale), pg)
        ElseIf Type = CsLightingDisconnectionMarkerType.Wire Then
            ' The wire cross is only an X in interiorMarkerColor, 60% of the half size (4.25 * 0.6
            ' = 2.55 in the example above); exteriorColor and fillColor are not used for this
            ' type.
            Dim usedsize As Double = (markerSize / 2) * 0.6
            dc.DrawLine(New Pen(New SolidColorBrush(interiorMarkerColor), 2 / doc.Scale), New Point(point.X + usedsize, point.Y + usedsize), New Point(point.X - usedsize, point.Y - usedsize))
            dc.DrawLine(New Pen(New SolidColorBrush(interiorMarkerColor), 2 / doc.Scale), New Point(point.X - usedsize, point.Y + usedsize), New Point(point.X + usedsize, point.Y - usedsize))
        ElseIf Type = CsLightingDisconnectionMarkerType.Node Then
            Dim usedsize As Double = (markerSize / 2) * 1
            dc.DrawEllipse(New SolidColorBrush(fillColor), Nothing, point, usedsize, usedsize)
            ' 0.71 is close to cos 45 degrees, so the ends of the X lie on the circle of radius
            ' usedsize (4.25 * 0.71, about 3.02, along each axis).
            dc.DrawLine(New Pen(New SolidColorBrush(interiorMarkerColor), 2 / doc.Scale), New Point(point.X + usedsize * 0.71, point.Y + usedsize * 0.71), New Point(point.X - usedsize * 0.71, point.Y - usedsize * 0.71))
            dc.DrawLine(New Pen(New SolidColorBrush(interiorMarkerColor), 2 / doc.Scale), New Point(point.X - usedsize * 0.71, point.Y + usedsize * 0.71), New Point(point.X + usedsize * 0.71, point.Y - usedsize * 0.71))
            ' The outline is drawn last so it stays on top of the fill and the cross.
            dc.DrawEllipse(Nothing, New Pen(New SolidColorBrush(exteriorColor), 1 / doc.Scale), point, usedsize, usedsize)
        End If
    End Sub
    ''' <summary>
    ''' Redraws doc.LightingDataVisual as a data panel for the first selected entity whose lighting
    ''' data object produces records, then stops. Passing clear, or having nothing selected, closes
    ''' the context empty and removes the panel.
    ''' </summary>
    Public Sub UpdateSelection(Optional ByVal clear As Boolean = False)
        Dim data As New CsHydraulicsData
        Dim dc As DrawingContext = doc.LightingDataVisual.RenderOpen
        If doc.Selection.Count > 0 And Not clear Then
            For Each csE As CsEntity In doc.Selection.Items
                If Not csE.DataObject Is Nothing Then
                    If csE.DataObject.IsLightingObject = True Then
                        Dim location As New Point
                        Select Case csE.DataObject.ObjectType
                            Case CsDataObjectType.CsTransformer
                                ' Assigning the entity to CsSymbolReference needs the selected
                                ' entity to be a symbol reference, which is how transformers are
                                ' placed in the drawing.
                                Dim CSTrans As CsSymbolReference = csE
                                Dim Transformer As CsTransformer = csE.DataObject
                                data.Records.Add(New CsHydraulicsDataRecord(Transformer.ManufacturerName, Transformer.Description))
                                data.Records.Add(New CsHydraulicsDataRecord("Location", Math.Round(CSTrans.InsertionPoint.X, 2) & ", " & Math.Round(CSTrans.InsertionPoint.Y, 2)))
                                data.Records.Add(New CsHydraulicsDataRecord("", ""))
                                data.Records.Add(New CsHydraulicsDataRecord("Transformer Wattage", Math.Round(Transformer.Wattage, 2)))
                                data.Records.Add(New CsHydraulicsDataRecord("Connected Fixture Wattage", Math.Round(Transformer.TotalWattage, 2)))
                                data.Records.Add(New CsHydraulicsDataRecord("Highest Voltage Drop", Math.Round(Transformer.HighestVoltageDrop, 2)))
                                data.Records.Add(New CsHydraulicsDataRecord("Lowest Voltage Drop", Math.Round(Transformer.LowestVoltageDrop, 2)))
                                data.Records.Add(New CsHydraulicsDataRecord("Voltage Variance", Math.Round(Transformer.HighestVoltageDrop - Transformer.LowestVoltageDrop, 2)))
                                location.X = CSTrans.InsertionPoint.X
                                ' The stored Y is negated before being passed to the panel's Draw
                                ' call as its location.
                                location.Y = CSTrans.InsertionPoint.Y * -1
                            Case CsDataObjectType.CsFixture
                                Dim CSFix As CsSymbolReference = csE
                                Dim Fixture As CsFixture = csE.DataObject
                                data.Records.Add(New CsHydraulicsDataRecord(Fixture.ManufacturerName, Fixture.Description))
                                data.Records.Add(New CsHydraulicsDataRecord("Location", Math.Round(CSFix.InsertionPoint.X, 2) & ", " & Math.Round(CSFix.InsertionPoint.Y, 2)))
                                data.Records.Add(New CsHydraulicsDataRecord("", ""))
                                data.Records.Add(New CsHydraulicsDataRecord("# Lamps", Fixture.NumberOfLamps))
                                data.Records.Add(New CsHydraulicsDataRecord("Lamp", Fixture.Lamp.Description))
                                data.Records.Add(New CsHydraulicsDataRecord("Lamp Wattage", Math.Round(Fixture.Lamp.Wattage, 2)))
                                data.Records.Add(New CsHydraulicsDataRecord("Total Wattage", Math.Round(Fixture.Wattage, 2)))
                                ' The drop is the lamp's voltage minus the voltage calculated at
                                ' the fixture, for example 12 - 10.8 = 1.2.
                                data.Records.Add(New CsHydraulicsDataRecord("Voltage Drop", Math.Round(Fixture.Lamp.Voltage - Fixture.CalculatedVoltage, 2)))
                                location.X = CSFix.InsertionPoint.X
                                location.Y = CSFix.InsertionPoint.Y * -1
                            Case CsDataObjectType.CsWire
                                Dim Wire As CsWire = csE.DataObject
                                data.Records.Add(New CsHydraulicsDataRecord("Wire", Wire.Description))
                                data.Records.Add(New CsHydraulicsDataRecord("Length", Math.Round(Wire.Length, 2)))
                                data.Records.Add(New CsHydraulicsDataRecord("Wattage", Math.Round(Wire.Wattage, 2)))
                                data.Records.Add(New CsHydraulicsDataRecord("Voltage Drop", Math.Round(Wire.VoltageDrop, 2)))
                                Dim null As Point
                                ' A wire has no insertion point, so its panel is placed at the
                                ' midpoint of its path, with Y negated as in the other cases.
                                csE.Path.GetPointAtFractionLength(0.5, location, null)
                                location.Y = location.Y * -1
                        End Select
                        ' An object type not handled above adds no records, so the loop goes on to
                        ' the next selected entity instead of drawing an empty panel.
                        If data.Records.Count > 0 Then
                            data.Draw(dc, doc.Scale, location)
                            Exit For
                        End If
                    End If
                End If
            Next
        End If
        dc.Close()
    End Sub
    ''' <summary>
    ''' Opening and at once closing each visual leaves both empty, which removes the markers and the
    ''' data panel.
    ''' </summary>
    Private Sub clearLightingVisuals()
        Dim dc As DrawingContext = doc.LightingVisual.RenderOpen
        dc.Close()
        dc = doc.LightingDataVisual.RenderOpen
        dc.Close()
    End Sub
#End Region

#Region " Form Buttons "

    ''' <summary>
    ''' Set to True while the Load handler fills the combo boxes, so their change handlers do
    ''' nothing during that time.
    ''' </summary>
    Private cancelEvents As Boolean

    ''' <summary>
    ''' Builds one two-column table per transformer and one per zone, with the same figures as the
    ''' grid. Row labels come from the language settings, so they follow what the user set on the
    ''' options page that btnLanguageSettings opens.
    ''' </summary>
    Private Sub btnInsert_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInsert.Click
        Dim tb As New CsTableBuilder
        Dim tbt As CsTable
        Dim tbr As New Collection
        tb.SourceForm = Me
        tb.Layer = "Lighting Calc Tables"
        For Each tr As CsTransformer In Transformers
            tbt = New CsTable
            tbt.Title = tr.ManufacturerName & " " & tr.Description
            tbt.ShowHeader = False
            tbt.Columns.Add(New CsTableColumn("Text", CsTableAlignment.Left))
            tbt.Columns.Add(New CsTableColumn("Value", CsTableAlignment.Right))
            tbr = New Collection
            ' Each row is a Collection keyed "Text" and "Value", the same names as the two columns
            ' defined above.
            tbr.Add(csApp.LanguageSettings.VdcTransformerWattage, "Text")
            tbr.Add(Math.Round(tr.Wattage, 2), "Value")
            tbt.Rows.Add(tbr)
            tbr = New Collection
            tbr.Add(csApp.LanguageSettings.VdcSystemTotalWattage, "Text")
            tbr.Add(Math.Round(tr.TotalWattage, 2), "Value")
            tbt.Rows.Add(tbr)
            tbr = New Collection
            tbr.Add("", "Text")
            tbr.Add("", "Value")
            tbt.Rows.Add(tbr)
            tbr = New Collection
            tbr.Add(csApp.LanguageSettings.VdcHighestVoltageDrop, "Text")
            tbr.Add(Math.Round(tr.HighestVoltageDrop, 2), "Value")
            tbt.Rows.Add(tbr)
            tbr = New Collection
            tbr.Add(csApp.LanguageSettings.VdcLowestVoltageDrop, "Text")
            tbr.Add(Math.Round(tr.LowestVoltageDrop, 2), "Value")
            tbt.Rows.Add(tbr)
            tbr = New Collection
            tbr.Add(csApp.LanguageSettings.VdcVoltageVariance, "Text")
            tbr.Add(Math.Round(tr.HighestVoltageDrop - tr.LowestVoltageDrop, 2), "Value")
            tbt.Rows.Add(tbr)
            tb.Tables.Add(tbt)
            For Each Zone As CsLightingZone In tr.Zones
                tbt = New CsTable
                tbt.Title = "Zone " & Zone.ZoneNumber & " (" & Zone.Fixtures.Count & " fixtures @ " & Math.Round(Zone.TotalWattage, 2) & " watts)"
                tbt.ShowHeader = False
                tbt.Columns.Add(New CsTableColumn("Text", CsTableAlignment.Left))
                tbt.Columns.Add(New CsTableColumn("Value", CsTableAlignment.Right))
                ' Same condition as the grid, so zone table headers use the zone colour only when
                ' the grid rows do.
                If csApp.Settings.LightingCalcSizeWire = True And csApp.Settings.AutoColorWire = True Then
                    tbt.OverrideHeaderColor = True
                    tbt.HeaderTextColor = Colors.White
                    tbt.HeaderBackColor = Zone.ZoneColor
                End If
                tbr = New Collection
                tbr.Add(csApp.LanguageSettings.VdcHighestVoltageDrop, "Text")
                tbr.Add(Math.Round(Zone.HighestVoltageDrop, 2), "Value")
                tbt.Rows.Add(tbr)
                tbr = New Collection
                tbr.Add(csApp.LanguageSettings.VdcLowestVoltageDrop, "Text")
                tbr.Add(Math.Round(Zone.LowestVoltageDrop, 2), "Value")
                tbt.Rows.Add(tbr)
                tbr = New Collection
                tbr.Add(csApp.LanguageSettings.VdcVoltageVariance, "Text")
                tbr.Add(Math.Round(Zone.HighestVoltageDrop - Zone.LowestVoltageDrop, 2), "Value")
                tbt.Rows.Add(tbr)
                tb.Tables.Add(tbt)
            Next
        Next
        Dim tbf As New CsTableForm
        tbf.Table = tb
        tbf.Show()
        ' Hiding instead of closing skips FormClosed, so the lighting markers and data panel stay
        ' in the drawing while the table form is open.
        Me.Hide()
    End Sub
    Private Sub btnLanguageSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLanguageSettings.Click
        Dim csLS As New CsOptions
        ' Opens the options dialog on its language tab, where the labels used by btnInsert_Click
        ' are set.
        csLS.TabControl1.SelectedTab = csLS.tabPageLanguage
        OpenForm(csLS)
    End Sub
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub
    ''' <summary>
    ''' Only button cells respond, and the row tag chooses what to select. After the current
    ''' selection is cleared, a transformer has its symbol selected and its data panel drawn; a zone
    ''' has every connecting wire and fixture selected without grips, and the panel is cleared
    ''' because several entities are selected at once.
    ''' </summary>
    Private Sub dgMain_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgMain.CellContentClick
        Dim ClickedCell As DataGridViewCell = dgMain.Rows(e.RowIndex).Cells(e.ColumnIndex)
        If ClickedCell.GetType.Name = "DataGridViewButtonCell" Then
            Try
                doc.Selection.Clear()
                ' The tag's runtime type name picks the case, so only rows tagged with a
                ' CsTransformer or a CsLightingZone do anything.
                Select Case dgMain.Rows(e.RowIndex).Tag.GetType.Name
                    Case "CsTransformer"
                        Dim Transformer As CsTransformer = dgMain.Rows(e.RowIndex).Tag
                        Transformer.SymbolReference.Selected = True
                        Transformer.SymbolReference.Update(CsUpdateType.Redraw)
                        UpdateSelection()
                    Case "CsLightingZone"
                        Dim Zone As CsLightingZone = dgMain.Rows(e.RowIndex).Tag
                        For Each el As CsWire In Zone.ConnectingWire
                            el.ParentEntity.Selected = True
                            el.ParentEntity.Update(CsUpdateType.SelectionWithNoGrips)
                        Next
                        For Each el As CsFixture In Zone.Fixtures
                            el.SymbolReference.Selected = True
                            el.SymbolReference.Update(CsUpdateType.SelectionWithNoGrips)
                        Next
                        ' Passing True removes any data panel instead of showing one for an
                        ' arbitrary member of the zone.
                        UpdateSelection(True)
                End Select
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Index 0 means visible and any other index means hidden; the setting is stored before
    ''' redrawing because UpdateLightingVisualMarkers reads it.
    ''' </summary>
    Private Sub cmbMarkerVisibility_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMarkerVisibility.SelectedIndexChanged
        If cancelEvents = False Then
            If cmbMarkerVisibility.SelectedIndex = 0 Then
                csApp.Settings.LightingMarkersVisible = True
            Else
                csApp.Settings.LightingMarkersVisible = False
            End If
            UpdateLightingVisualMarkers()
        End If
    End Sub
    Private Sub cmbMarkerSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMarkerSize.SelectedIndexChanged
        If cancelEvents = False Then
            ' The list index is stored as the size setting that drawDisconnectMarker reads, so the
            ' redraw uses the new size straight away.
            csApp.Settings.LightingMarkerSize = cmbMarkerSize.SelectedIndex
            UpdateLightingVisualMarkers()
        End If
    End Sub
#End Region

End Class
