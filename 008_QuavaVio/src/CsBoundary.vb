' Builds closed boundary polylines from drawing entities, either from the current selection or by
' searching outward from a point inside an area. Chosen entities are flattened into point runs in
' bSegments. processSegments splits those runs where they cross or touch, gives nearby ends shared
' integer node numbers and drops duplicate runs. buildLoops then removes dangling runs and walks
' node to node to collect closed loops in Loops. When CreateFromSelection finds several loops it
' sets WaitingForSelectionLoopPoint, and the caller finishes with SelectLoopAtPoint;
' CreateFromPoint instead sizes a search area with a grid of cells, keeps only nearby entities and
' picks the smallest loop around the point, adding enclosed loops as holes.
Imports System.Windows
Imports System.Windows.Media

''' <summary>
''' An instance is tied to one document: the constructor adds its preview visual to that document's
''' utility visual and fixes the tolerances from the document's units.
''' </summary>
Public Class CsBoundary
    Private Document As CsDocument
    ''' <summary>
    ''' Preview visual: Update redraws it from Points and Clear empties it.
    ''' </summary>
    Private dv As New DrawingVisual
    ''' <summary>
    ''' Outline vertices that Update renders; Clear and both Create methods empty it.
    ''' </summary>
    Public Points As New PointCollection
    ''' <summary>
    ''' Working list of point runs: breakIntersections replaces runs with their split pieces,
    ''' processSegments numbers and removes runs, and buildLoops prunes them before tracing.
    ''' </summary>
    Private bSegments As New System.Collections.ObjectModel.Collection(Of CsBoundarySegment)
    ''' <summary>
    ''' VB Collection (1-based) of CsBoundaryLoop keyed by loopKey, so a loop reached from several
    ''' start nodes is stored once.
    ''' </summary>
    Public Loops As New Collection
    ''' <summary>
    ''' Distance tolerance for joining run ends, dropping near-duplicate points and snapping split
    ''' points; it is set once from the document units in New.
    ''' </summary>
    Dim connDistance As Double
    ''' <summary>
    ''' Angle tolerance in degrees: two directions closer than this are treated as parallel, both
    ''' for crossing tests and for duplicate-run removal.
    ''' </summary>
    Dim maxAngleDifference As Double
    ''' <summary>
    ''' Scales the flood-fill cell size in getEntitiesBoundary: 1 on the first attempt and 0.5 on
    ''' the higher-precision retry, which halves every cell.
    ''' </summary>
    Dim pointCellFactor As Double = 1.0
    ''' <summary>
    ''' Candidate entities for the current run; processPoint removes entities that do not reach the
    ''' search rectangle, so CreateFromPoint keeps a second list to restore it.
    ''' </summary>
    Dim entities As CsEntities = New CsEntities
    ''' <summary>
    ''' Copy of the interior point used as the centre of the probe and seed cells and as the
    ''' reference for measured side distances.
    ''' </summary>
    Dim adjInteriorPoint As Point
    ''' <summary>
    ''' Flood-fill visited set: every cell tested without cancelAdding ends up here, whether clear
    ''' or touching, and its extent becomes the search rectangle.
    ''' </summary>
    Dim finishedCells As CsBoundaryCells = New CsBoundaryCells
    ''' <summary>
    ''' Flood-fill frontier of clear-cell neighbours still to be tested; checkCell removes each cell
    ''' from it as the cell is processed.
    ''' </summary>
    Dim checkCells As CsBoundaryCells = New CsBoundaryCells
    ''' <summary>
    ''' Last failure recorded by processPoint; CreateFromPoint reads it to decide between offering a
    ''' retry and showing the error.
    ''' </summary>
    Dim errorType As CsBoundaryErrorType = CsBoundaryErrorType.None
    ''' <summary>
    ''' True after CreateFromSelection finds more than one loop; the caller then supplies a point to
    ''' SelectLoopAtPoint, which relies on Loops being left unchanged in between.
    ''' </summary>
    Public WaitingForSelectionLoopPoint As Boolean
    ''' <summary>
    ''' Debug drawing context on Document.DebugVisual, opened by CreateFromPoint; drawCells writes
    ''' into it, so it has to be open whenever drawCells runs.
    ''' </summary>
    Dim dc As DrawingContext
    ''' <summary>
    ''' When True, drawCells shades each visited cell and marks the interior point.
    ''' </summary>
    Public debugCells As Boolean = False
    ''' <summary>
    ''' Adds the preview visual to the document and sets the tolerances; connDistance follows
    ''' Document.Units at this moment only.
    ''' </summary>
    Public Sub New(ByVal BoundaryDocument As CsDocument)
        Document = BoundaryDocument
        Document.UtilityVisual.Children.Add(dv)
        If Document.Units = CsUnits.English Then
            connDistance = 0.1
        Else
            connDistance = 0.03
        End If
        ' Example: directions of 45 and 52 degrees differ by 7, under 10, so they count as
        ' parallel.
        maxAngleDifference = 10
    End Sub
    ''' <summary>
    ''' Opening and immediately closing the render context stores an empty drawing in dv, which
    ''' erases the previous preview.
    ''' </summary>
    Public Sub Clear()
        Points.Clear()
        Dim dcp As DrawingContext = dv.RenderOpen
        dcp.Close()
    End Sub
    ''' <summary>
    ''' Redraws dv as one closed, translucent yellow shape with a thin black stroke; with fewer than
    ''' two points the context is still opened and closed, leaving dv empty.
    ''' </summary>
    Public Sub Update()
        ' This local hides the dc field, so Update never writes to Document.DebugVisual.
        Dim dc As DrawingContext
        Dim pen As Pen
        Dim fillBrush As Brush
        Dim geometry As New PathGeometry
        Dim figure As New PathFigure
        Dim figures As New PathFigureCollection
        Dim segment As New PolyLineSegment
        Dim figurePoints As New PointCollection

        dc = dv.RenderOpen

        If Points.Count > 1 Then
            ' The first point starts the figure and the rest form one polyline segment; IsClosed
            ' joins the last point back to the first, so Points need not repeat the first vertex.
            figure.StartPoint = Points(0)
            For p1 As Integer = 1 To Points.Count - 1
                figurePoints.Add(Points(p1))
            Next
            segment.Points = figurePoints
            figure.Segments.Add(segment)
            figure.IsClosed = True
            figures.Add(figure)
            geometry.Figures = figures
            ' An alpha of 50 out of 255 keeps the fill see-through over the drawing.
            fillBrush = New SolidColorBrush(Color.FromArgb(50, 255, 255, 0))
            pen = New Pen(Brushes.Black, 0.1)
            dc.DrawGeometry(fillBrush, pen, geometry)
        End If
        dc.Close()
    End Sub
    ''' <summary>
    ''' Resets all working state, turns eligible selected curves into runs and builds loops. Returns
    ''' the new polyline, already added to the document, when exactly one loop results; otherwise
    ''' returns Nothing, after an error dialog when there are no loops, or with
    ''' WaitingForSelectionLoopPoint set when there are several.
    ''' </summary>
    Public Function CreateFromSelection() As CsEntity
        entities.Clear()
        bSegments.Clear()
        Loops.Clear()
        Points.Clear()
        finishedCells.Clear()
        checkCells.Clear()
        ' Clearing the flag here stops a previous unanswered multi-loop result from carrying into
        ' this run.
        WaitingForSelectionLoopPoint = False
        OpenProgress()
        For Each sEntity As CsEntity In Document.Selection.Items
            Select Case sEntity.EntityType
                ' Only these four entity kinds are considered; any other selected entity is
                ' skipped.
                Case "CsPolyline", "CsCurve", "CsArc", "CsEllipse"
                    Dim useEntity As Boolean = True
                    ' Pipes and single-line drip tubing are left out even though their geometry is
                    ' a curve; unlike CreateFromPoint, wires are not filtered out here.
                    If sEntity.DataObject IsNot Nothing Then
                        Select Case sEntity.DataObject.ObjectType
                            Case CsDataObjectType.CsPipe
                                useEntity = False
                            Case CsDataObjectType.CsDripTubing
                                Dim t As CsDripTubing = sEntity.DataObject
                                If t.Type = CsDripTubingType.SingleLine Then useEntity = False
                        End Select
                    End If
                    If useEntity Then
                        entities.Add(sEntity)
                    End If
            End Select
        Next
        Dim selB As Rect = Document.Selection.Bounds
        For Each sEntity In entities
            Dim bSeg As CsBoundarySegment = New CsBoundarySegment
            sEntity.ClearFlattenedPathPoints()
            Dim fpp As PointCollection = sEntity.FlattenedPathPoints
            ' Every flattened point is copied as is; processPoint, by contrast, skips points
            ' within connDistance of the previous one.
            For Each pnt As Windows.Point In fpp
                bSeg.Points.Add(New Point(pnt.X, pnt.Y))
            Next
            bSegments.Add(bSeg)
        Next
        ' processSegments has to run first, because buildLoops traces loops by the node numbers it
        ' assigns.
        processSegments()
        buildLoops()
        CloseProgress()
        If Loops.Count = 0 Then
            showBoundaryErrorForm(CsBoundaryErrorType.NoLoopsError)
            Return Nothing
        ElseIf Loops.Count = 1 Then
            Dim pl As New CsPolyline(Document)
            pl.Points = Loops(1).Points
            pl.FixCoincidingPoints()
            pl.Update(CsUpdateType.Redraw)
            ' The polyline goes into Document.Entities here, so the caller receives an entity
            ' already in the drawing.
            addEntityToEntitiesCollection(pl, Document.Entities)
            Return pl
        Else
            ' With several loops no entity is created; Loops is kept for the SelectLoopAtPoint
            ' call that follows.
            WaitingForSelectionLoopPoint = True
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Second step after a multi-loop CreateFromSelection, using the Loops that call left. It picks
    ''' the smallest-area loop whose fill contains the point, adds it to the document as a polyline
    ''' and attaches as holes the other loops lying fully inside it that do not contain the point.
    ''' </summary>
    Public Function SelectLoopAtPoint(ByVal InteriorPoint As Point) As CsEntity
        Dim selectedLoop As CsBoundaryLoop
        For Each bl As CsBoundaryLoop In Loops
            ' Nested loops can all contain the point, so the smallest area wins: with loops of
            ' area 100 and 20 both around the point, the area-20 loop is chosen.
            If bl.Path.FillContains(InteriorPoint, 0.01, ToleranceType.Absolute) Then
                If selectedLoop Is Nothing Then
                    selectedLoop = bl
                ElseIf bl.Area < selectedLoop.Area Then
                    selectedLoop = bl
                End If
            End If
        Next
        If selectedLoop IsNot Nothing Then
            Dim pl As New CsPolyline(Document)
            pl.Points = selectedLoop.Points
            pl.FixCoincidingPoints()
            pl.Update(CsUpdateType.Redraw)
            addEntityToEntitiesCollection(pl, Document.Entities)
            For Each bl As CsBoundaryLoop In Loops
                ' Comparing loopKey skips the chosen loop itself.
                If bl.loopKey <> selectedLoop.loopKey Then
                    Dim fillContainsDetail As IntersectionDetail = selectedLoop.Path.FillContainsWithDetail(bl.Path, 0.01, ToleranceType.Absolute)
                    If fillContainsDetail = IntersectionDetail.FullyContains Then
                        ' A loop that surrounds the point is never turned into a hole, even when
                        ' it lies inside the chosen loop; this test uses the default tolerance,
                        ' not 0.01.
                        If Not bl.Path.FillContains(InteriorPoint) Then
                            Dim polylineHole As CsPolylineArea = New CsPolylineArea
                            polylineHole.Points = bl.Points
                            polylineHole.UpdatePath()
                            pl.PolylineHoles.Add(polylineHole)
                        End If
                    End If
                End If
            Next
            ' Holes are attached after the polyline has been redrawn and added to the document.
            Return pl
        Else
            ' Reached when the point is inside none of the loops.
            showBoundaryErrorForm(CsBoundaryErrorType.LoopFoundError)
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Finds the area around an interior point among all usable entities on the active sheet with
    ''' visible layers. It runs processPoint with full-size cells and, on any failure other than
    ''' CellExpansionError, offers one retry with half-size cells. Returns the polyline, already
    ''' added to the document, or Nothing after an error dialog.
    ''' </summary>
    Public Function CreateFromPoint(ByVal InteriorPoint As Point) As CsPolyline
        Dim hatchEntities As CsEntities = New CsEntities
        entities = New CsEntities
        ' hatchEntities holds the same entities in a separate collection, so the removals
        ' processPoint makes from entities leave it intact for the retry.
        hatchEntities = New CsEntities
        bSegments.Clear()
        Loops.Clear()
        Points.Clear()
        finishedCells.Clear()
        checkCells.Clear()
        WaitingForSelectionLoopPoint = False
        ' The debug context opened here is closed on every return path below, and reopened only to
        ' draw cells after a successful retry.
        dc = Document.DebugVisual.RenderOpen
        For Each sEntity As CsEntity In Document.Entities
            ' Only entities on the active sheet whose layer is visible are considered;
            ' Document.Layers is indexed by the entity's layer name.
            If sEntity.SheetNumber = Document.ActiveSheetNumber And Document.Layers(sEntity.Layer).Visible Then
                Select Case sEntity.EntityType
                    Case "CsPolyline", "CsCurve", "CsArc", "CsEllipse"
                        Dim useEntity As Boolean = True
                        If sEntity.DataObject IsNot Nothing Then
                            Select Case sEntity.DataObject.ObjectType
                                Case CsDataObjectType.CsDripTubing
                                    Dim t As CsDripTubing = sEntity.DataObject
                                    If t.Type = CsDripTubingType.SingleLine Then useEntity = False
                                ' Pipes and wires are excluded here, as well as single-line drip
                                ' tubing.
                                Case CsDataObjectType.CsPipe, CsDataObjectType.CsWire
                                    useEntity = False
                            End Select
                        End If
                        If useEntity Then
                            entities.Add(sEntity)
                            hatchEntities.Add(sEntity)
                        End If
                End Select
            End If
        Next
        ' Reset to full-size cells so a previous retry does not leave the grid halved.
        pointCellFactor = 1
        OpenProgress()
        errorType = CsBoundaryErrorType.None
        Dim pl As CsPolyline = processPoint(InteriorPoint)
        If pl Is Nothing Then
            ' CellExpansionError means no search rectangle was found at all, so a retry with
            ' smaller cells is not offered.
            If errorType <> CsBoundaryErrorType.CellExpansionError Then
                ' Only Yes retries; No and Cancel both fall through to the error dialog.
                If MsgBox("There was a failure determining an enclosed area.  Do you want to use a higher degree of precision to calculate the area?", MsgBoxStyle.YesNoCancel) = MsgBoxResult.Yes Then
                    ' processPoint closes the progress display on each return, so it has to be
                    ' reopened for the second attempt.
                    OpenProgress()
                    pointCellFactor = 0.5
                    errorType = CsBoundaryErrorType.None
                    bSegments.Clear()
                    Loops.Clear()
                    finishedCells.Clear()
                    checkCells.Clear()
                    '
                    '   Restore the originally gathered entities
                    '   >>>>>
                    entities = hatchEntities
                    '   <<<<<
                    '
                    pl = processPoint(InteriorPoint)
                    '
                    If pl Is Nothing Then
                        showBoundaryErrorForm(errorType)
                    Else
                        dc.Close()
                        dc = Document.DebugVisual.RenderOpen
                        ' After a successful retry the visited cells are drawn; drawCells draws
                        ' nothing unless debugCells is True.
                        drawCells(finishedCells)
                        dc.Close()
                        pl.FixCoincidingPoints()
                        Return pl
                    End If
                Else
                    showBoundaryErrorForm(errorType)
                    pl = Nothing
                End If
            Else
                showBoundaryErrorForm(errorType)
                pl = Nothing
            End If
        End If
        dc.Close()
        ' On success the coinciding-point cleanup runs here, because processPoint adds the
        ' polyline without it.
        If Not pl Is Nothing Then pl.FixCoincidingPoints()
        Return pl
    End Function
    ''' <summary>
    ''' Does the work for CreateFromPoint. It bounds the search with getEntitiesBoundary, drops
    ''' entities that do not reach that rectangle, turns the rest into runs without near-duplicate
    ''' points, builds loops and picks the smallest loop containing the point. Failures return
    ''' Nothing and set errorType; the dialog is left to the caller.
    ''' </summary>
    Private Function processPoint(ByVal InteriorPoint As Point) As CsPolyline
        Dim bRect As Rect = getEntitiesBoundary(InteriorPoint)
        ' getEntitiesBoundary returns a zero-size Rect when there are no entities, a side walk
        ' runs past its limit, or the flood fill runs 500 clear cells in a row.
        If bRect.Width = 0 Or bRect.Height = 0 Then
            errorType = CsBoundaryErrorType.CellExpansionError
            CloseProgress()
            Return Nothing
        End If
        Dim bPath As RectangleGeometry = New RectangleGeometry(bRect)
        Dim iDetail As IntersectionDetail
        ' Walking backward keeps RemoveAt from shifting entities that are not yet visited.
        For p1 As Integer = entities.Count - 1 To 0 Step -1
            iDetail = bPath.FillContainsWithDetail(entities(p1).Path, 0.01, ToleranceType.Absolute)
            ' Entities inside or crossing the rectangle are kept; an entity that misses it, or
            ' whose fill encloses the whole rectangle, is removed.
            If iDetail = IntersectionDetail.FullyContains Or iDetail = IntersectionDetail.Intersects Then
                Continue For
            Else
                entities.RemoveAt(p1)
                Continue For
            End If
        Next
        For Each sEntity As CsEntity In entities
            Dim bSeg As CsBoundarySegment = New CsBoundarySegment
            sEntity.ClearFlattenedPathPoints()
            Dim fpp As PointCollection = sEntity.FlattenedPathPoints
            For Each pnt As Windows.Point In fpp
                ' Points within connDistance of the last kept point are skipped: with connDistance
                ' 0.1, points at x = 0, 0.05 and 0.2 keep only 0 and 0.2.
                If bSeg.Points.Count > 0 Then
                    If getDistance(pnt, bSeg.Points(bSeg.Points.Count - 1)) > connDistance Then
                        bSeg.Points.Add(New Point(pnt.X, pnt.Y))
                    End If
                Else
                    bSeg.Points.Add(New Point(pnt.X, pnt.Y))
                End If
            Next
            bSegments.Add(bSeg)
        Next
        processSegments()
        buildLoops()
        CloseProgress()
        If Loops.Count = 0 Then
            errorType = CsBoundaryErrorType.NoLoopsError
            Return Nothing
        Else
            ' Same choice as in SelectLoopAtPoint: among loops containing the point, the one with
            ' the smallest Area.
            Dim selectedLoop As CsBoundaryLoop
            For Each bl As CsBoundaryLoop In Loops
                If bl.Path.FillContains(InteriorPoint, 0.01, ToleranceType.Absolute) Then
                    If selectedLoop Is Nothing Then
                        selectedLoop = bl
                    ElseIf bl.Area < selectedLoop.Area Then
                        selectedLoop = bl
                    End If
                End If
            Next
            If selectedLoop IsNot Nothing Then
                Dim pl As New CsPolyline(Document)
                pl.Points = selectedLoop.Points
                ' FixCoincidingPoints is not called here; CreateFromPoint applies it to the
                ' returned polyline.
                pl.Update(CsUpdateType.Redraw)
                addEntityToEntitiesCollection(pl, Document.Entities)

                ' Candidate holes: other loops fully inside the chosen loop that do not contain
                ' the point.
                Dim redrawLoops As New Collection
                For Each bl As CsBoundaryLoop In Loops
                    If bl.loopKey <> selectedLoop.loopKey Then
                        Dim fillContainsDetail As IntersectionDetail = selectedLoop.Path.FillContainsWithDetail(bl.Path, 0.01, ToleranceType.Absolute)
                        If fillContainsDetail = IntersectionDetail.FullyContains Then
                            If Not bl.Path.FillContains(InteriorPoint) Then
                                redrawLoops.Add(bl)
                            End If
                        End If
                    End If
                Next
                ' Keeps only the outermost candidates. A candidate inside another candidate is
                ' dropped, and of two crossing candidates the smaller is dropped. Example: island
                ' A of area 10 with island B of area 2 inside it leaves only A. The walk runs
                ' backward by 1-based index so Remove(p1) shifts only items already visited.
                For p1 As Integer = redrawLoops.Count To 1 Step -1
                    Dim bl As CsBoundaryLoop = redrawLoops.Item(p1)
                    Dim deleteLoop As Boolean = False
                    For Each blComp As CsBoundaryLoop In redrawLoops
                        If bl.loopKey <> blComp.loopKey Then
                            ' This call uses the default tolerance, unlike the 0.01 absolute used
                            ' for the first containment test.
                            Dim fillContainsDetail As IntersectionDetail = blComp.Path.FillContainsWithDetail(bl.Path)
                            If fillContainsDetail = IntersectionDetail.FullyContains Then
                                deleteLoop = True
                                Exit For
                            ElseIf fillContainsDetail = IntersectionDetail.Intersects Then
                                If bl.Area < blComp.Area Then
                                    deleteLoop = True
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                    If deleteLoop Then redrawLoops.Remove(p1)
                Next
                ' Each surviving candidate becomes a hole on the polyline that was already added
                ' to the document.
                For Each bl As CsBoundaryLoop In redrawLoops
                    Dim polylineHole As CsPolylineArea = New CsPolylineArea
                    polylineHole.Points = bl.Points
                    polylineHole.UpdatePath()
                    pl.PolylineHoles.Add(polylineHole)
                Next
                Return pl
            Else
                errorType = CsBoundaryErrorType.LoopFoundError
                Return Nothing
            End If
        End If
    End Function
    ''' <summary>
    ''' Estimates a rectangle around the area containing the point in three stages. It sizes a probe
    ''' cell by doubling or halving, walks that cell outward east, west, north and south until it
    ''' touches an entity, then flood-fills cells one eighth of the shorter span with checkCell. The
    ''' result is the extent of the visited cells grown by one cell on each side, or a zero-size
    ''' Rect when there are no entities or a limit is hit.
    ''' </summary>
    Private Function getEntitiesBoundary(ByVal InteriorPoint As Point) As Rect
        Dim boundaryBounds As Rect
        Dim segBaseNode As Point = InteriorPoint
        Dim startCell As CsBoundaryCell
        Dim expandCells As CsBoundaryCells = New CsBoundaryCells
        Dim boundsExceeded As Boolean
        Dim maxBounds As Boolean
        Dim firstPass As Boolean = True
        Dim iDetail As IntersectionDetail
        Dim xFactor As Double = 0
        Dim nextPoint As Point
        Dim nextPointOffset As Point
        Dim sideP As Point
        Dim cell As CsBoundaryCell
        '
        '   Create an initial cell at the interior point of 1.0 length
        '
        Dim cellLength As Double = 1
        ' Values are copied, so later cells are centred on the original point.
        adjInteriorPoint.X = InteriorPoint.X
        adjInteriorPoint.Y = InteriorPoint.Y
        '
        '   Expand the initial cell to the largest containing area
        '
        If entities.Count = 0 Then Return boundaryBounds
        firstPass = True
        ' Growing case: from length 1 a clear cell doubles each pass (2, 4, 8, 16); when the
        ' length-16 cell touches an entity the length becomes 16/(2*4) = 2 and the loop ends.
        ' Shrinking case: a touching unit cell becomes 0.5, and the next pass ends at 0.25, either
        ' 0.5/(0.5*4) if the cell still touches or 0.5*0.5 if it is clear.
        While Not maxBounds
            startCell = New CsBoundaryCell(adjInteriorPoint, cellLength, 0, 0)
            For Each e As CsEntity In entities
                ' The bounding-box check skips the exact stroke test for entities whose bounds
                ' miss the cell.
                If e.Path.Bounds.Contains(startCell.CellBounds) Or e.Path.Bounds.IntersectsWith(startCell.CellBounds) Then
                    ' The pen is as wide as the cell, so the test also catches entity lines lying
                    ' within about half a cell of the cell rectangle.
                    iDetail = e.Path.StrokeContainsWithDetail(New Pen(Brushes.Black, cellLength),
                                                              New RectangleGeometry(startCell.CellBounds), 0.01,
                                                              ToleranceType.Relative)
                    If iDetail = IntersectionDetail.FullyContains Or _
                       iDetail = IntersectionDetail.Intersects Then
                        startCell.containsEntities = True
                        Exit For
                    End If
                End If
            Next
            If firstPass Then
                If startCell.containsEntities Then
                    xFactor = 0.5
                Else
                    xFactor = 2
                End If
                cellLength *= xFactor
                firstPass = False
            Else
                If startCell.containsEntities Then
                    If xFactor > 0 Then
                        cellLength /= (xFactor * 4)
                        maxBounds = True
                    Else
                        cellLength *= xFactor
                    End If
                Else
                    If xFactor > 1 Then
                        cellLength *= xFactor
                    Else
                        cellLength *= xFactor
                        maxBounds = True
                    End If
                End If
            End If
        End While
        '
        '   Find maximum bounds of cell at the entity boundary on all 4 sides
        '       0 = East
        '       1 = West
        '       2 = North
        '       3 = South
        '
        Dim sideDistance(3) As Double
        Dim sideQuit As Boolean
        Dim maxDistance As Double
        ' The walk limit is three times the larger paper dimension: a 36 by 24 sheet gives 108 in
        ' either axis.
        If Document.ActiveSheet.Paper.DrawingWidth > Document.ActiveSheet.Paper.DrawingHeight Then
            maxDistance = Document.ActiveSheet.Paper.DrawingWidth
        Else
            maxDistance = Document.ActiveSheet.Paper.DrawingHeight
        End If
        maxDistance *= 3
        ' Each side steps one probe length at a time along one axis, with a grid offset of plus or
        ' minus one; sideDistance records how far the first touching cell's centre lies from the
        ' interior point.
        For p1 As Integer = 0 To 3
            nextPoint = New Point(InteriorPoint.X, InteriorPoint.Y)
            nextPointOffset.X = 0
            nextPointOffset.Y = 0
            Select Case p1
                Case 0
                    sideP.X = cellLength
                    sideP.Y = 0
                    nextPointOffset.X += 1
                    nextPointOffset.Y += 0
                Case 1
                    sideP.X = -cellLength
                    sideP.Y = 0
                    nextPointOffset.X += -1
                    nextPointOffset.Y += 0
                Case 2
                    sideP.X = 0
                    sideP.Y = cellLength
                    nextPointOffset.X += 0
                    nextPointOffset.Y += 1
                Case 3
                    sideP.X = 0
                    sideP.Y = -cellLength
                    nextPointOffset.X += 0
                    nextPointOffset.Y += -1
            End Select
            ' Once any side has passed the limit, the remaining sides are not walked, because
            ' sideQuit starts True.
            sideQuit = boundsExceeded
            While Not sideQuit
                nextPoint.X += sideP.X
                nextPoint.Y += sideP.Y
                cell = New CsBoundaryCell(nextPoint, cellLength, nextPointOffset.X, nextPointOffset.Y)
                ' cancelAdding limits checkCell to testing: the probe is not recorded in
                ' finishedCells and queues no neighbours.
                checkCell(cell, cellLength, True)
                If cell.containsEntities Then
                    sideQuit = True
                    If p1 <= 1 Then
                        sideDistance(p1) = Math.Abs(nextPoint.X - adjInteriorPoint.X)
                    Else
                        sideDistance(p1) = Math.Abs(nextPoint.Y - adjInteriorPoint.Y)
                    End If
                End If
                ' The limit is checked after every step, so the last cell tested can lie up to one
                ' step beyond maxDistance.
                If Math.Abs(nextPoint.X - adjInteriorPoint.X) > maxDistance Or Math.Abs(nextPoint.Y - adjInteriorPoint.Y) > maxDistance Then
                    boundsExceeded = True
                    Exit While
                End If
            End While
        Next

        If Not boundsExceeded Then
            ' The shorter of the two spans sets the grid: east 6 plus west 2 gives 8 and north 3
            ' plus south 1 gives 4, so cellLength is 4/8 = 0.5, or 0.25 on the retry.
            Dim maxDistanceEW As Double = sideDistance(0) + sideDistance(1)
            Dim maxDistanceNS As Double = sideDistance(2) + sideDistance(3)
            Dim maxDistance2 As Double
            If maxDistanceEW < maxDistanceNS Then
                maxDistance2 = maxDistanceEW
            Else
                maxDistance2 = maxDistanceNS
            End If
            '
            '   Set the initial cell length to be approx. 1/8 of the total length
            '
            cellLength = maxDistance2 / 8
            cellLength *= pointCellFactor
            cell = New CsBoundaryCell(adjInteriorPoint, cellLength, 0, 0)
            ' The seed cell is tested first; if it is clear, its eight neighbours go into
            ' checkCells and the loop below starts.
            Dim checkReturn As CsBoundaryCells = checkCell(cell, cellLength)
            Dim countNum As Integer
            Dim checkCount As Integer
            ' The loop always takes the frontier item at index 0. countNum counts clear cells in a
            ' row and resets whenever a touching cell is met; 500 in a row is taken as an open
            ' area and ends the search with boundsExceeded.
            While checkCells.Count > 0
                checkCount = checkCells.Count
                cell = checkCells(0)
                checkReturn = checkCell(cell, cellLength)
                If cell.containsEntities Then
                    countNum = 0
                Else
                    countNum += 1
                End If
                If countNum >= 500 Then
                    boundsExceeded = True
                    Exit While
                End If
            End While
            If Not boundsExceeded Then
                ' These are start values for the minimum and maximum scan over the visited cells.
                Dim minBounds As Point = New Point(999999999, 999999999)
                Dim maxBounds2 As Point = New Point(-999999999, -999999999)
                For Each cell In finishedCells
                    If cell.CellBounds.Left < minBounds.X Then
                        minBounds.X = cell.CellBounds.Left
                    End If
                    If cell.CellBounds.Right > maxBounds2.X Then
                        maxBounds2.X = cell.CellBounds.Right
                    End If
                    If cell.CellBounds.Top < minBounds.Y Then
                        minBounds.Y = cell.CellBounds.Top
                    End If
                    If cell.CellBounds.Bottom > maxBounds2.Y Then
                        maxBounds2.Y = cell.CellBounds.Bottom
                    End If
                Next
                ' Growing the extent by one cell on each side keeps the touching cells, and the
                ' entity lines they cover, inside the rectangle.
                minBounds.X -= cellLength
                minBounds.Y -= cellLength
                maxBounds2.X += cellLength
                maxBounds2.Y += cellLength
                ' In WPF, Top is the smaller Y value, so minBounds.Y becomes the rectangle's Y
                ' origin.
                boundaryBounds.X = minBounds.X
                boundaryBounds.Y = minBounds.Y
                boundaryBounds.Width = maxBounds2.X - minBounds.X
                boundaryBounds.Height = maxBounds2.Y - minBounds.Y
            End If
        End If
        Return boundaryBounds
    End Function
    ''' <summary>
    ''' Sets containsEntities on bCell when any entity stroke, widened to a twentieth of the cell
    ''' size, meets the cell rectangle. It then marks the cell finished, removes it from checkCells
    ''' and, unless cancelAdding is set, records it in finishedCells. A clear cell also queues each
    ''' of its eight neighbours that is not already visited or queued.
    ''' </summary>
    Private Function checkCell(ByRef bCell As CsBoundaryCell,
                               ByVal cellSize As Double,
                               Optional ByVal cancelAdding As Boolean = False) As CsBoundaryCells
        Dim cNew As CsBoundaryCells = New CsBoundaryCells
        For Each e As CsEntity In entities
            Dim ePath As PathGeometry
            ' Polylines carrying a door/window data object are tested with nonDoorWindowPath
            ' instead of Path.
            If e.EntityType = "CsPolyline" Then
                If e.DataObject IsNot Nothing Then
                    If e.DataObject.ObjectType = CsDataObjectType.CsDoorWindow Then
                        Dim pl As CsPolyline = e
                        ePath = pl.nonDoorWindowPath
                    Else
                        ePath = e.Path
                    End If
                Else
                    ePath = e.Path
                End If
            Else
                ePath = e.Path
            End If
            If ePath.Bounds.Contains(bCell.CellBounds) Or ePath.Bounds.IntersectsWith(bCell.CellBounds) Then
                Dim iDetail As IntersectionDetail
                ' For a cell size of 0.5 the stroke is 0.025 wide, so only lines actually passing
                ' through or close to the cell count.
                iDetail = ePath.StrokeContainsWithDetail(New Pen(Brushes.Black, cellSize / 20),
                                                         New RectangleGeometry(bCell.CellBounds), 0.01,
                                                         ToleranceType.Relative)
                ' Unlike the probe test in getEntitiesBoundary, FullyInside also marks the cell as
                ' touching.
                If iDetail = IntersectionDetail.FullyInside Or _
                   iDetail = IntersectionDetail.Intersects Or _
                   iDetail = IntersectionDetail.FullyContains Then
                    bCell.containsEntities = True
                    Exit For
                End If
            End If
        Next
        bCell.finished = True
        ' Seed and probe cells were never queued, so this removal sits in a Try that discards any
        ' exception.
        Try
            checkCells.Remove(bCell.Key)
        Catch ex As Exception
        End Try
        If Not cancelAdding Then
            ' The Contains check keeps a cell key from being recorded twice.
            If Not finishedCells.Contains(bCell.Key) Then
                Try
                    finishedCells.Add(bCell)
                Catch ex As Exception
                End Try
            End If
        End If
        ' Touching cells stop the spread. Neighbours include the diagonals, each one cell size
        ' away with its grid offset moved by plus or minus one: a cell at offsets (2,3) queues
        ' (2,4), (3,4), (1,4), (2,2), (3,2), (1,2), (1,3) and (3,3).
        If Not bCell.containsEntities And Not cancelAdding Then
            Dim cNewCell As CsBoundaryCell
            cNewCell = New CsBoundaryCell(New Point(bCell.Center.X, bCell.Center.Y + cellSize), cellSize, bCell.XOffset, bCell.YOffset + 1)
            If Not finishedCells.Contains(cNewCell.Key) And Not checkCells.Contains(cNewCell.Key) Then checkCells.Add(cNewCell)

            cNewCell =
                New CsBoundaryCell(New Point(bCell.Center.X + cellSize, bCell.Center.Y + cellSize), cellSize,
                                   bCell.XOffset + 1, bCell.YOffset + 1)
            If Not finishedCells.Contains(cNewCell.Key) And Not checkCells.Contains(cNewCell.Key) Then checkCells.Add(cNewCell)

            cNewCell =
                New CsBoundaryCell(New Point(bCell.Center.X - cellSize, bCell.Center.Y + cellSize), cellSize,
                                   bCell.XOffset - 1, bCell.YOffset + 1)
            If Not finishedCells.Contains(cNewCell.Key) And Not checkCells.Contains(cNewCell.Key) Then checkCells.Add(cNewCell)

            cNewCell = New CsBoundaryCell(New Point(bCell.Center.X, bCell.Center.Y - cellSize), cellSize, bCell.XOffset,
                                          bCell.YOffset - 1)
            If Not finishedCells.Contains(cNewCell.Key) And Not checkCells.Contains(cNewCell.Key) Then checkCells.Add(cNewCell)

            cNewCell =
                New CsBoundaryCell(New Point(bCell.Center.X + cellSize, bCell.Center.Y - cellSize), cellSize,
                                   bCell.XOffset + 1,
                                   bCell.YOffset - 1)
            If Not finishedCells.Contains(cNewCell.Key) And Not checkCells.Contains(cNewCell.Key) Then checkCells.Add(cNewCell)

            cNewCell =
                New CsBoundaryCell(New Point(bCell.Center.X - cellSize, bCell.Center.Y - cellSize), cellSize,
                                   bCell.XOffset - 1,
                                   bCell.YOffset - 1)
            If Not finishedCells.Contains(cNewCell.Key) And Not checkCells.Contains(cNewCell.Key) Then checkCells.Add(cNewCell)

            cNewCell = New CsBoundaryCell(New Point(bCell.Center.X - cellSize, bCell.Center.Y), cellSize,
                                          bCell.XOffset - 1,
                                          bCell.YOffset)
            If Not finishedCells.Contains(cNewCell.Key) And Not checkCells.Contains(cNewCell.Key) Then checkCells.Add(cNewCell)

            cNewCell = New CsBoundaryCell(New Point(bCell.Center.X + cellSize, bCell.Center.Y), cellSize,
                                          bCell.XOffset + 1,
                                          bCell.YOffset)
            If Not finishedCells.Contains(cNewCell.Key) And Not checkCells.Contains(cNewCell.Key) Then checkCells.Add(cNewCell)
        End If
        Return cNew
    End Function
    ''' <summary>
    ''' Rounds to two decimals before joining: (1.234, 5.678) gives "1.23,5.68".
    ''' </summary>
    Private Function getKeyFromPoint(ByVal cellPoint As Point) As String
        Return Math.Round(cellPoint.X, 2) & "," & Math.Round(cellPoint.Y, 2)
    End Function
    ''' <summary>
    ''' Prepares bSegments for loop tracing. It splits runs until no crossing remains and removes
    ''' two-point runs shorter than connDistance. It then numbers every run end, letting ends within
    ''' connDistance share a number and snapping them onto the same coordinates. Last, it removes
    ''' runs that duplicate another run between the same two nodes.
    ''' </summary>
    Private Sub processSegments()
        Dim ignoreBreaks As Boolean
        ' breakIntersections splits at most one run per call and returns True when it did, so this
        ' loop repeats until no split is left, each call scanning again from the start.
        Do While breakIntersections()
        Loop
        For p1 As Integer = bSegments.Count - 1 To 0 Step -1
            Dim bSeg As CsBoundarySegment = bSegments(p1)
            If bSeg.Points.Count = 2 Then
                ' With connDistance 0.1, a two-point run 0.05 long is removed.
                If getDistance(bSeg.StartPoint, bSeg.EndPoint) < connDistance Then
                    bSegments.RemoveAt(p1)
                End If
            End If
        Next
        ' Node numbers start at 1; a node value of 0 means the end has no number yet.
        Dim nextNode As Integer = 0
        ' Each pass repeats while any end changed. An end first reuses the number of a nearby end
        ' that already has one, and otherwise takes the next new number, so the first end numbered
        ' at a spot gives its number to every later end within connDistance.
        While Not ignoreBreaks
            ignoreBreaks = True
            For Each segment1 As CsBoundarySegment In bSegments
                If segment1.StartNode = 0 Then
                    For Each segment2 As CsBoundarySegment In bSegments
                        ' Comparing a run with itself lets a closed curve's start share the node
                        ' of its own end.
                        If segment1.Handle = segment2.Handle Then
                            If getDistance(segment1.StartPoint, segment2.EndPoint) <= connDistance And segment2.EndNode > 0 Then
                                segment1.StartNode = segment2.EndNode
                                ignoreBreaks = False
                            End If
                        Else
                            If getDistance(segment1.StartPoint, segment2.StartPoint) <= connDistance And segment2.StartNode > 0 Then
                                segment1.StartNode = segment2.StartNode
                                ' Copying the other end's coordinates makes runs that share a node
                                ' meet exactly.
                                segment1.StartPoint = New Point(segment2.StartPoint.X, segment2.StartPoint.Y)
                                ignoreBreaks = False
                            ElseIf getDistance(segment1.StartPoint, segment2.EndPoint) <= connDistance And segment2.EndNode > 0 Then
                                segment1.StartNode = segment2.EndNode
                                segment1.StartPoint = New Point(segment2.EndPoint.X, segment2.EndPoint.Y)
                                ignoreBreaks = False
                            End If
                        End If
                    Next
                End If
                If segment1.StartNode = 0 Then
                    segment1.StartNode = nextNode + 1
                    nextNode += 1
                    ignoreBreaks = False
                End If
                If segment1.EndNode = 0 Then
                    For Each segment2 As CsBoundarySegment In bSegments
                        If segment1.Handle = segment2.Handle Then
                            If getDistance(segment1.EndPoint, segment2.StartPoint) <= connDistance And segment2.StartNode > 0 Then
                                segment1.StartNode = segment2.EndNode
                                ignoreBreaks = False
                            End If
                        Else
                            If getDistance(segment1.EndPoint, segment2.StartPoint) <= connDistance And segment2.StartNode > 0 Then
                                segment1.EndNode = segment2.StartNode
                                segment1.EndPoint = New Point(segment2.StartPoint.X, segment2.StartPoint.Y)
                                ignoreBreaks = False
                            ElseIf getDistance(segment1.EndPoint, segment2.EndPoint) <= connDistance And segment2.EndNode > 0 Then
                                segment1.EndNode = segment2.EndNode
                                segment1.EndPoint = New Point(segment2.EndPoint.X, segment2.EndPoint.Y)
                                ignoreBreaks = False
                            End If
                        End If
                    Next
                End If
                If segment1.EndNode = 0 Then
                    segment1.EndNode = nextNode + 1
                    nextNode += 1
                    ignoreBreaks = False
                End If
            Next
        End While
        ' Walking backward, a run is removed when it has fewer than two points, or when another
        ' run joins the same two nodes and either both are straight two-point pieces or their
        ' directions at a shared node differ by less than maxAngleDifference. Because the current
        ' run is removed and the other kept, the later run of each duplicate pair goes.
        For p1 As Integer = bSegments.Count - 1 To 0 Step -1
            Dim segment As CsBoundarySegment = bSegments(p1)
            Dim compareFound As Boolean = False
            If segment.Points.Count > 1 Then
                For Each segment2 As CsBoundarySegment In bSegments
                    If segment.Handle <> segment2.Handle Then
                        ' VB evaluates And before Or, so this matches runs joining the same nodes
                        ' in the same or in opposite orientation.
                        If segment.StartNode = segment2.StartNode And segment.EndNode = segment2.EndNode Or
                              segment.StartNode = segment2.EndNode And segment.EndNode = segment2.StartNode Then
                            If segment.Points.Count = 2 And segment2.Points.Count = 2 Then
                                compareFound = True
                                Exit For
                            Else
                                If segment.StartNode = segment2.StartNode Then
                                    ' Example: directions of 30 and 35 degrees at the shared node
                                    ' differ by 5, under 10, so the runs are taken as the same
                                    ' path.
                                    If getSmallestAngleDifference(segment.StartOutputAngle, segment2.StartOutputAngle) < maxAngleDifference Then compareFound = True
                                Else
                                    If getSmallestAngleDifference(segment.StartOutputAngle, segment2.EndOutputAngle) < maxAngleDifference Then compareFound = True
                                End If
                                If segment.EndNode = segment2.EndNode Then
                                    If getSmallestAngleDifference(segment.EndOutputAngle, segment2.EndOutputAngle) < maxAngleDifference Then compareFound = True
                                Else
                                    If getSmallestAngleDifference(segment.EndOutputAngle, segment2.StartOutputAngle) < maxAngleDifference Then compareFound = True
                                End If
                                If compareFound Then Exit For
                            End If
                        End If
                    End If
                Next
            Else
                compareFound = True
            End If
            If compareFound Then bSegments.RemoveAt(p1)
        Next
    End Sub
    ''' <summary>
    ''' Finds the first point where a vertex of one run lies within connDistance of a span of
    ''' another run, or where spans of two runs cross at more than maxAngleDifference. It then
    ''' replaces the other (compare) run with two pieces split there. Returns True after one split
    ''' and False when none is found; splits within connDistance of the compare run's own ends are
    ''' ignored. Only the compare run is split in a call.
    ''' </summary>
    Private Function breakIntersections() As Boolean
        For p1 As Integer = bSegments.Count - 1 To 0 Step -1
            Dim baseSegment As CsBoundarySegment = bSegments(p1)
            For p2 As Integer = bSegments.Count - 1 To 0 Step -1
                Dim compareSegment As CsBoundarySegment = bSegments(p2)
                If compareSegment.Handle <> baseSegment.Handle And baseSegment.Points.Count > 1 And
                   compareSegment.Points.Count > 1 Then
                    Dim baseAngle As Double
                    Dim compareAngle As Double
                    Dim angleDifference As Double
                    Dim angleWithinTolerance As Boolean
                    ' p3 covers every base vertex, including the last; p4 covers each span of the
                    ' compare run.
                    For p3 As Integer = 0 To baseSegment.Points.Count - 1
                        For p4 As Integer = 0 To compareSegment.Points.Count - 2
                            ' At the last vertex the direction is taken back toward the previous
                            ' vertex, since there is no following point.
                            If p3 < baseSegment.Points.Count - 1 Then
                                baseAngle = getAngle(baseSegment.Points(p3),
                                                     baseSegment.Points(p3 + 1))
                            Else
                                baseAngle = getAngle(baseSegment.Points(p3),
                                                     baseSegment.Points(p3 - 1))
                            End If
                            compareAngle = getAngle(compareSegment.Points(p4),
                                                    compareSegment.Points(p4 + 1))
                            angleDifference = getSmallestAngleDifference(baseAngle, compareAngle)
                            If angleDifference > maxAngleDifference Then
                                angleWithinTolerance = False
                            Else
                                angleWithinTolerance = True
                            End If
                            ' Near-parallel pairs are skipped before both the touch test and the
                            ' crossing test: base 0 degrees against compare 5 degrees is never
                            ' split.
                            If angleWithinTolerance Then
                                Continue For
                            End If
                            Dim breakPoint As Object = Nothing
                            ' breakPoint is declared As Object so Nothing can mean no split point;
                            ' a found Point is stored in it.
                            If nearestPointDistance(baseSegment.Points(p3), compareSegment.Points(p4), compareSegment.Points(p4 + 1)) <= connDistance Then
                                breakPoint = nearestPointOnSegment(baseSegment.Points(p3),
                                                                   compareSegment.Points(p4),
                                                                   compareSegment.Points(p4 + 1))
                            End If
                            ' The crossing test needs a following base vertex, so it is skipped at
                            ' the last vertex.
                            If breakPoint Is Nothing And p3 <= baseSegment.Points.Count - 2 Then
                                If getSmallestAngleDifference(baseAngle, compareAngle) > maxAngleDifference Then
                                    breakPoint = lineIntersectionPoint(baseSegment.Points(p3),
                                                                                  baseSegment.Points(p3 + 1),
                                                                                  compareSegment.Points(p4),
                                                                                  compareSegment.Points(p4 + 1))
                                End If
                            End If
                            If Not breakPoint Is Nothing Then
                                ' A split point near either end of the compare run would only cut
                                ' off a piece shorter than the tolerance, so such points are
                                ' ignored.
                                If getDistance(breakPoint, compareSegment.Points(0)) > connDistance _
                                    And getDistance(breakPoint, compareSegment.Points(compareSegment.Points.Count - 1)) > connDistance Then
                                    ' When the split point falls on vertex p4, the run is cut
                                    ' there and both pieces share that vertex: five points with p4
                                    ' = 2 give pieces 0-2 and 2-4.
                                    If getDistance(breakPoint, compareSegment.Points(p4)) <= connDistance Then
                                        '
                                        '   Add part of the compare segment before the break
                                        '   >>>>>
                                        '
                                        If p4 > 0 Then
                                            Dim bSeg1 As CsBoundarySegment = New CsBoundarySegment
                                            For p5 As Integer = 0 To p4
                                                bSeg1.Points.Add(New Point(compareSegment.Points(p5).X, compareSegment.Points(p5).Y))
                                            Next
                                            bSegments.Add(bSeg1)
                                            '   <<<<<
                                            '
                                            '   Add part of the compare segment after the break
                                            '   >>>>>
                                            '
                                            Dim bSeg2 As CsBoundarySegment = New CsBoundarySegment
                                            For p5 As Integer = p4 To compareSegment.Points.Count - 1
                                                bSeg2.Points.Add(New Point(compareSegment.Points(p5).X, compareSegment.Points(p5).Y))
                                            Next
                                            bSegments.Add(bSeg2)
                                            '   <<<<<
                                            '
                                            bSegments.RemoveAt(p2)
                                            Return True
                                        End If
                                    ElseIf getDistance(breakPoint, compareSegment.Points(p4 + 1)) <= connDistance Then
                                        ' When the split point falls on vertex p4+1 and that
                                        ' vertex is not the last, the cut is made there: five
                                        ' points with p4 = 1 give pieces 0-2 and 2-4.
                                        If p4 < compareSegment.Points.Count - 2 Then
                                            '
                                            '   Add part of the compare segment before the break
                                            '   >>>>>
                                            '
                                            Dim bSeg1 As CsBoundarySegment = New CsBoundarySegment
                                            For p5 As Integer = 0 To p4 + 1
                                                bSeg1.Points.Add(New Point(compareSegment.Points(p5).X, compareSegment.Points(p5).Y))
                                            Next
                                            bSegments.Add(bSeg1)
                                            '   <<<<<
                                            '
                                            '   Add part of the compare segment after the break
                                            '   >>>>>
                                            '
                                            Dim bSeg2 As CsBoundarySegment = New CsBoundarySegment
                                            For p5 As Integer = p4 + 1 To compareSegment.Points.Count - 1
                                                bSeg2.Points.Add(New Point(compareSegment.Points(p5).X, compareSegment.Points(p5).Y))
                                            Next
                                            bSegments.Add(bSeg2)
                                            '   <<<<<
                                            '
                                            bSegments.RemoveAt(p2)
                                            Return True
                                        End If
                                    Else
                                        '
                                        '   Add part of the compare segment before the break
                                        '   >>>>>
                                        '
                                        Dim bSeg1 As CsBoundarySegment = New CsBoundarySegment
                                        For p5 As Integer = 0 To p4
                                            bSeg1.Points.Add(New Point(compareSegment.Points(p5).X, compareSegment.Points(p5).Y))
                                        Next
                                        ' Otherwise the split point is a new vertex, appended to
                                        ' the first piece and starting the second.
                                        bSeg1.Points.Add(New Point(breakPoint.X, breakPoint.Y))
                                        bSegments.Add(bSeg1)
                                        '   <<<<<
                                        '
                                        '   Add part of the compare segment after the break
                                        '   >>>>>
                                        '
                                        Dim bSeg2 As CsBoundarySegment = New CsBoundarySegment
                                        bSeg2.Points.Add(New Point(breakPoint.X, breakPoint.Y))
                                        For p5 As Integer = p4 + 1 To compareSegment.Points.Count - 1
                                            bSeg2.Points.Add(New Point(compareSegment.Points(p5).X, compareSegment.Points(p5).Y))
                                        Next
                                        bSegments.Add(bSeg2)
                                        '   <<<<<
                                        '
                                        bSegments.RemoveAt(p2)
                                        Return True
                                    End If
                                End If
                            End If
                        Next
                    Next
                End If
            Next
        Next
        Return False
    End Function
    ''' <summary>
    ''' Turns the numbered runs into closed loops. Runs with an end that touches no other run are
    ''' removed repeatedly. Then, for every node and every run at it, it walks node to node until it
    ''' returns to the start node or reaches a dead end; at a branch getRightMostSegment decides.
    ''' Each closed walk becomes a CsBoundaryLoop in Loops. Returns Nothing; the result is in Loops.
    ''' </summary>
    Private Function buildLoops()
        Dim pruneComplete As Boolean = False
        While Not pruneComplete
            pruneComplete = True
            ' Removing one dangling run can leave its neighbour dangling, so passes repeat until
            ' one removes nothing.
            For p1 As Integer = bSegments.Count - 1 To 0 Step -1
                Dim seg As CsBoundarySegment = bSegments.Item(p1)
                Dim startAttach As Boolean = False
                Dim endAttach As Boolean = False
                ' A run of more than two points whose start and end share a node is a closed ring
                ' by itself and is kept even with no neighbours.
                If seg.Points.Count > 2 And seg.StartNode = seg.EndNode Then
                    startAttach = True
                    endAttach = True
                End If
                If Not startAttach Or Not endAttach Then
                    For p2 As Integer = bSegments.Count - 1 To 0 Step -1
                        Dim seg2 As CsBoundarySegment = bSegments.Item(p2)
                        If seg.Handle <> seg2.Handle Then
                            If seg.StartNode = seg2.StartNode Or seg.StartNode = seg2.EndNode Then
                                startAttach = True
                            End If
                            If seg.EndNode = seg2.StartNode Or seg.EndNode = seg2.EndNode Then
                                endAttach = True
                            End If
                            If startAttach And endAttach Then Exit For
                        End If
                    Next
                End If
                If Not startAttach Or Not endAttach Then
                    bSegments.RemoveAt(p1)
                    pruneComplete = False
                End If
            Next
        End While
        ' A VB Collection raises an error when a key is added twice; catching it leaves one entry
        ' per distinct node number.
        Dim nodeCollection As Collection = New Collection
        For Each bSeg As CsBoundarySegment In bSegments
            Try
                nodeCollection.Add(bSeg.StartNode, bSeg.StartNode)
            Catch ex As Exception
            End Try
            Try
                nodeCollection.Add(bSeg.EndNode, bSeg.EndNode)
            Catch ex As Exception
            End Try
        Next
        For Each strNode As Integer In nodeCollection
            Dim tempNodeColl As Collection = New Collection
            For Each bSeg As CsBoundarySegment In bSegments
                If bSeg.StartNode = strNode Or bSeg.EndNode = strNode Then
                    tempNodeColl.Add(bSeg)
                End If
            Next
            For Each tempSeg As CsBoundarySegment In tempNodeColl
                Dim boundaryLoop As CsBoundaryLoop = New CsBoundaryLoop
                boundaryLoop.StartNode = strNode
                If tempSeg.StartNode = strNode Then
                    boundaryLoop.StartPoint = tempSeg.Points(0)
                Else
                    boundaryLoop.StartPoint = tempSeg.Points(tempSeg.Points.Count - 1)
                End If
                Dim loopFound As Boolean = True
                Dim loopComplete As Boolean
                Dim curNode As Integer = strNode
                ' Assigned flags are reset for every walk, so a run used in one loop can also
                ' appear in loops started elsewhere.
                For Each seg As CsBoundarySegment In bSegments
                    seg.Assigned = False
                Next
                tempSeg.Assigned = True
                boundaryLoop.Segments.Add(tempSeg)
                Dim nextAngle As Double
                ' Leaving the start node along tempSeg; nextAngle is the arrival direction at the
                ' far node, which getRightMostSegment needs at the next branch.
                If tempSeg.StartNode = strNode Then
                    curNode = tempSeg.EndNode
                    nextAngle = tempSeg.EndInputAngle
                Else
                    curNode = tempSeg.StartNode
                    nextAngle = tempSeg.StartInputAngle
                End If
                ' A closed single run forms a loop on its own, so the walk is skipped.
                If tempSeg.Points.Count > 2 And tempSeg.StartNode = tempSeg.EndNode Then
                    loopComplete = True
                Else
                    loopComplete = False
                End If
                Try
                    While Not loopComplete
                        loopComplete = True
                        Dim tempNodeColl2 As Collection = New Collection
                        For Each bSeg As CsBoundarySegment In bSegments
                            If Not bSeg.Assigned Then
                                If bSeg.StartNode = curNode Or bSeg.EndNode = curNode Then
                                    tempNodeColl2.Add(bSeg)
                                End If
                            End If
                        Next
                        ' A single unused run at the current node is taken without any angle test.
                        If tempNodeColl2.Count = 1 Then
                            Dim tempSeg2 As CsBoundarySegment = tempNodeColl2.Item(1)
                            tempSeg2.Assigned = True
                            boundaryLoop.Segments.Add(tempSeg2)
                            If tempSeg2.StartNode = curNode Then
                                curNode = tempSeg2.EndNode
                                nextAngle = tempSeg2.EndInputAngle
                            Else
                                curNode = tempSeg2.StartNode
                                nextAngle = tempSeg2.StartInputAngle
                            End If
                            loopComplete = False
                        ElseIf tempNodeColl2.Count > 1 Then
                            ' At a branch, the next run is the one with the smallest departure
                            ' angle relative to the arrival direction.
                            Dim tempSeg2 As CsBoundarySegment = getRightMostSegment(curNode, nextAngle, tempNodeColl2)
                            tempSeg2.Assigned = True
                            boundaryLoop.Segments.Add(tempSeg2)
                            If tempSeg2.StartNode = curNode Then
                                curNode = tempSeg2.EndNode
                                nextAngle = tempSeg2.EndInputAngle
                            Else
                                curNode = tempSeg2.StartNode
                                nextAngle = tempSeg2.StartInputAngle
                            End If
                            loopComplete = False
                        Else
                            loopComplete = True
                            loopFound = False
                        End If
                        If Not loopComplete Then
                            ' Getting back to the start node closes the loop.
                            If curNode = strNode Then
                                loopComplete = True
                            Else
                                loopComplete = False
                            End If
                        End If
                        Try
                        Catch ex As Exception
                        End Try
                    End While
                Catch ex As Exception
                End Try
                If loopFound Then
                    ' SetLoop runs before loopKey is read for the duplicate check below.
                    boundaryLoop.SetLoop()
                    Try
                        If Not Loops.Contains(boundaryLoop.loopKey) Then
                            Loops.Add(boundaryLoop, boundaryLoop.loopKey)
                        End If
                    Catch ex As Exception
                    End Try
                End If
            Next
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' From the runs at baseNode, returns the one whose departure angle minus the arrival angle
    ''' baseAngle is smallest, after the difference is brought into -180..180 degrees; the relative
    ''' value is left in each run's BaseAngle. Example: arrival 90, runs leaving at 0 and 180 give
    ''' -90 and 90, so the 0-degree run is returned; a raw difference of 340 becomes -20.
    ''' </summary>
    Public Function getRightMostSegment(ByVal baseNode As Integer,
                                        ByVal baseAngle As Double,
                                        ByVal connectedSegments As Collection) As CsBoundarySegment
        For Each segment As CsBoundarySegment In connectedSegments
            If segment.StartNode = baseNode Then
                segment.BaseAngle = segment.StartOutputAngle
            Else
                segment.BaseAngle = segment.EndOutputAngle
            End If
            segment.BaseAngle -= baseAngle
            If Math.Abs(segment.BaseAngle) > 180 Then
                If segment.BaseAngle < 0 Then
                    segment.BaseAngle = 360 + segment.BaseAngle
                Else
                    segment.BaseAngle -= 360
                End If
            End If
        Next
        Dim rightSegment As CsBoundarySegment
        For Each segment As CsBoundarySegment In connectedSegments
            If rightSegment Is Nothing Then
                rightSegment = segment
            Else
                If segment.BaseAngle < rightSegment.BaseAngle Then
                    rightSegment = segment
                End If
            End If
        Next
        Return rightSegment
    End Function
    ''' <summary>
    ''' Computes the same relative angles in BaseAngle as getRightMostSegment and also returns the
    ''' run with the smallest one; buildLoops calls only getRightMostSegment.
    ''' </summary>
    Public Function getLeftMostSegment(ByVal baseNode As Integer,
                                       ByVal baseAngle As Double,
                                       ByVal connectedSegments As Collection) As CsBoundarySegment
        For Each segment As CsBoundarySegment In connectedSegments
            If segment.StartNode = baseNode Then
                segment.BaseAngle = segment.StartOutputAngle
            Else
                segment.BaseAngle = segment.EndOutputAngle
            End If
            segment.BaseAngle -= baseAngle
            If Math.Abs(segment.BaseAngle) > 180 Then
                If segment.BaseAngle < 0 Then
                    segment.BaseAngle = 360 + segment.BaseAngle
                Else
                    segment.BaseAngle -= 360
                End If
            End If
        Next
        Dim rightSegment As CsBoundarySegment
        For Each segment As CsBoundarySegment In connectedSegments
            If rightSegment Is Nothing Then
                rightSegment = segment
            Else
                If segment.BaseAngle < rightSegment.BaseAngle Then
                    rightSegment = segment
                End If
            End If
        Next
        Return rightSegment
    End Function
    ''' <summary>
    ''' Adds each loop to the document as a polyline on layer "0", cycling through seven colours; i
    ''' returns to 0 after Brown, so the eighth loop is red again.
    ''' </summary>
    Private Sub drawLoops(ByVal draw As Boolean)
        If draw Then
            Dim i As Integer
            For Each bl As CsBoundaryLoop In Loops
                i += 1
                Dim bPolyline As New CsPolyline(Document)
                bPolyline.Layer = "0"
                bPolyline.Points = bl.Points
                bPolyline.Color.Inherited = False
                Select Case i
                    Case 1
                        bPolyline.Color.Color = Colors.Red
                    Case 2
                        bPolyline.Color.Color = Colors.Blue
                    Case 3
                        bPolyline.Color.Color = Colors.Green
                    Case 4
                        bPolyline.Color.Color = Colors.Yellow
                    Case 5
                        bPolyline.Color.Color = Colors.Magenta
                    Case 6
                        bPolyline.Color.Color = Colors.Teal
                    Case 7
                        bPolyline.Color.Color = Colors.Brown
                        i = 0
                End Select
                bPolyline.Update(CsUpdateType.Redraw)
                addEntityToEntitiesCollection(bPolyline, Document.Entities)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Adds each run's start and end node numbers as text of size 0.25 at its end points, and/or
    ''' the run itself as a polyline, with the same seven-colour cycle as drawLoops.
    ''' </summary>
    Private Sub drawSegments(ByVal drawNodes As Boolean, ByVal drawLines As Boolean)
        Dim i As Integer
        If drawNodes Or drawLines Then
            For Each seg As CsBoundarySegment In bSegments
                i += 1
                If drawNodes Then
                    Dim bText As CsText
                    bText = New CsText(Document)
                    bText.Layer = "0"
                    bText.Text = seg.StartNode
                    bText.Point = seg.StartPoint
                    bText.TextSize = 0.25
                    bText.TextAlignment = CsTextAlignment.BottomLeft
                    bText.Update(CsUpdateType.Redraw)
                    addEntityToEntitiesCollection(bText, Document.Entities)
                    bText = New CsText(Document)
                    bText.Layer = "0"
                    bText.Text = seg.EndNode
                    bText.Point = seg.EndPoint
                    bText.TextSize = 0.25
                    bText.TextAlignment = CsTextAlignment.BottomLeft
                    bText.Update(CsUpdateType.Redraw)
                    addEntityToEntitiesCollection(bText, Document.Entities)
                End If
                If drawLines Then
                    Dim bPolyline As New CsPolyline(Document)
                    bPolyline.Layer = "0"
                    bPolyline.Points = seg.Points
                    bPolyline.Color.Inherited = False
                    Select Case i
                        Case 1
                            bPolyline.Color.Color = Colors.Red
                        Case 2
                            bPolyline.Color.Color = Colors.Blue
                        Case 3
                            bPolyline.Color.Color = Colors.Green
                        Case 4
                            bPolyline.Color.Color = Colors.Yellow
                        Case 5
                            bPolyline.Color.Color = Colors.Magenta
                        Case 6
                            bPolyline.Color.Color = Colors.Teal
                        Case 7
                            bPolyline.Color.Color = Colors.Brown
                            i = 0
                    End Select
                    bPolyline.Update(CsUpdateType.Redraw)
                    addEntityToEntitiesCollection(bPolyline, Document.Entities)
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Draws into the dc field, so it must be called while that context is open; nothing is drawn
    ''' unless debugCells is True. Each cell gets a shaded rectangle, and a red circle of radius 1
    ''' marks the interior point.
    ''' </summary>
    Private Sub drawCells(ByVal cells As CsBoundaryCells)
        Dim i As Integer
        If debugCells Then
            For Each cell As CsBoundaryCell In cells
                i += 1
                dc.DrawRectangle(New RadialGradientBrush(Color.FromArgb(0, 0, 0, 0), Color.FromArgb(50, 0, 0, 0)),
                                 Nothing, cell.CellBounds)
            Next
            dc.DrawEllipse(Nothing, New Pen(Brushes.Red, 0.1), adjInteriorPoint, 1, 1)
        End If
    End Sub
    ''' <summary>
    ''' ShowDialog is modal, so the calling Create method waits until the error dialog is closed.
    ''' </summary>
    Private Sub showBoundaryErrorForm(ByVal errorType As CsBoundaryErrorType)
        Dim boundaryError As CsBoundaryError = New CsBoundaryError
        boundaryError.ErrorType = errorType
        boundaryError.ShowDialog()
    End Sub
End Class
