' Represents a drawing polyline: an ordered list of points, plus optional areas merged into it and
' holes cut from it, and an optional data object (pipe, drip tubing, wire, plant, area,
' doors/windows or drainage) that changes how it closes, draws and hit-tests. Update rebuilds the
' WPF Path from Points, PolylineAreas and PolylineHoles and renders it into the fill, main or
' selection, and grip visuals. Update also recomputes polylineClosed, which Length and the DXF
' export methods read afterwards. GripHitTest and MoveGripPoint share one grip numbering, and Save
' and Load must keep the same field order, with revision checks gating newer fields. The
' transform, clone and DXF import/export methods keep points, areas, holes and data-object points
' in step.
Imports WW.Cad.Model.Entities

Public Class CsPolyline
    Inherits CsEntity

#Region "Private Declarations"

    ''' <summary>
    ''' Vertices in drawing units, in drawing order. A closed outline may repeat its first point at
    ''' the end, and Update treats that as closed when the ends lie within 0.01 of each other.
    ''' </summary>
    Private pPoints As New Windows.Media.PointCollection
    ''' <summary>
    ''' Outlines subtracted from the main path in Update (Exclude). Save writes them before the
    ''' areas, and Load reads them only for revisions above 43.
    ''' </summary>
    Private pPolylineHoles As New CsPolylineAreas
    ''' <summary>
    ''' Outlines merged into the main path in Update (Union). Load reads them only for revisions
    ''' above 44.
    ''' </summary>
    Private pPolylineAreas As New CsPolylineAreas

    ''' <summary>
    ''' Recomputed on every Update. It is true when the first and last points coincide within 0.01
    ''' or the data object type requires a closed outline. Length, ExportLwPolylineFromPoints and
    ''' both hatch exports read whatever the last Update left.
    ''' </summary>
    Friend polylineClosed As Boolean
    ''' <summary>
    ''' Pen thickness from the last Update. It is captured before a CsArea with no border drops the
    ''' pen, so it holds a value even when no outline is drawn.
    ''' </summary>
    Friend lastLineThickness As Double

    ''' <summary>
    ''' Holds the plain polyline outline when the data object is a doors/windows set, because in
    ''' that case Path holds the door and window figures instead.
    ''' </summary>
    Friend nonDoorWindowPath As New System.Windows.Media.PathGeometry

    Private pathWidened As Boolean

#End Region

    ''' <summary>
    ''' Generates a new handle and attaches the entity's visuals to the parent's visual tree;
    ''' ParentType is read only after Parent is set. A document parent puts the entity on the active
    ''' sheet and layer, and on the master drawing when that sheet is the master sheet. Symbol and
    ''' symbol-reference parents nest the visual inside their own, and any other parent type leaves
    ''' the visuals unattached. Colour, line style and thickness start from the document's active
    ''' settings whenever a Document is known.
    ''' </summary>
    Public Sub New(ByRef ParentContainer As Object)
        MyBase.New()

        Parent = ParentContainer

        Handle = generateHandle()

        ' FillVisual is added before MainVisual, so the fill renders beneath the outline.
        EntityVisual.Children.Add(FillVisual)
        EntityVisual.Children.Add(MainVisual)

        Select Case ParentType
            Case CsParentType.Document
                Document = Parent

                SheetNumber = Document.ActiveSheetNumber

                'Add to entities collection
                Layer = Document.ActiveLayer.Name
                If Document.Sheets(SheetNumber).IsMasterSheet Then
                    Document.MasterDrawing.Children.Add(EntityVisual)
                Else
                    Document.Drawing.Children.Add(EntityVisual)
                End If
            Case CsParentType.Symbol
                Document = Parent.Document

                Parent.EntityVisual.Children.Add(EntityVisual)

            Case CsParentType.SymbolReference
                Document = Parent.Document

                Parent.EntityVisual.Children.Add(EntityVisual)
                ' Only a symbol reference also hosts this entity's selection visual, so its
                ' selection drawing shows inside the reference.
                Parent.SelectionVisual.Children.Add(SelectionVisual)
            Case Else

        End Select

        If Not Document Is Nothing Then
            Color = Document.ActiveColor.Clone
            LineStyle = Document.ActiveLineStyle
            LineThickness = Document.ActiveLineThickness.Clone
        End If

    End Sub

#Region "Public Properties"

    ''' <summary>
    ''' Sums the distances between consecutive points. When polylineClosed is set, it also adds the
    ''' gap between the last and first point. Example: open (0,0),(3,0),(3,4) gives 3 + 4 = 7;
    ''' closed, it adds 5 for a total of 12. When closure comes from a repeated end point, the extra
    ''' term is close to zero. Because polylineClosed is set by Update, the result reflects the last
    ''' redraw.
    ''' </summary>
    Public ReadOnly Property Length() As Double
        Get
            Dim count As Integer
            Dim totalLength As Double

            For count = 0 To Points.Count - 2
                totalLength += getDistance(Points(count), Points(count + 1))
            Next

            If polylineClosed Then totalLength += getDistance(Points(0), Points(Points.Count - 1))

            Return totalLength
        End Get
    End Property

    ''' <summary>
    ''' Builds a closed WPF figure from Points alone, whatever polylineClosed says, and asks
    ''' PathGeometry.GetArea for its area with an absolute flattening tolerance of 0.01.
    ''' PolylineAreas and PolylineHoles are not counted. Example: (0,0),(4,0),(4,3) gives 6. Two
    ''' points or fewer give 0.
    ''' </summary>
    Public ReadOnly Property Area() As Double
        Get
            If Points.Count > 2 Then
                Dim pg As New System.Windows.Media.PathGeometry
                Dim pf As New System.Windows.Media.PathFigure
                Dim pfc As New System.Windows.Media.PathFigureCollection
                Dim pls As New System.Windows.Media.PolyLineSegment
                Dim pc As New System.Windows.Media.PointCollection
                pf.IsClosed = True
                pf.StartPoint = Points(0)
                Dim count As Integer
                For count = 1 To Points.Count - 1
                    pc.Add(Points(count))
                Next
                pls.Points = pc
                pf.Segments.Add(pls)
                pfc.Add(pf)
                pg.Figures = pfc
                Return pg.GetArea(0.01, System.Windows.Media.ToleranceType.Absolute)
            Else
                Return 0
            End If
        End Get
    End Property

    Public Property Points() As Windows.Media.PointCollection
        Get
            Return pPoints
        End Get
        Set(ByVal value As Windows.Media.PointCollection)
            pPoints = value
        End Set
    End Property

    ''' <summary>
    ''' Both endpoint properties index Points directly, so an empty collection raises an
    ''' out-of-range error.
    ''' </summary>
    Public ReadOnly Property StartPoint As Windows.Point
        Get
            Return Points(0)
        End Get
    End Property

    Public ReadOnly Property EndPoint As Windows.Point
        Get
            Return Points(Points.Count - 1)
        End Get
    End Property

    ''' <summary>
    ''' Read-only reference. ImportHatch replaces the backing field directly so that it starts from
    ''' an empty set.
    ''' </summary>
    Public ReadOnly Property PolylineHoles() As CsPolylineAreas
        Get
            Return pPolylineHoles
        End Get
    End Property

    Public Property PolylineAreas() As CsPolylineAreas
        Get
            Return pPolylineAreas
        End Get
        Set(ByVal value As CsPolylineAreas)
            pPolylineAreas = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Removes each point closer than 0.01 to its predecessor, then removes each point with a NaN
    ''' coordinate. Load calls it right after reading the vertices.
    ''' </summary>
    Public Sub FixCoincidingPoints()
        Dim count As Integer

        'Remove coinciding points
        For count = 0 To Points.Count - 2
            Try
                ' After a removal, count steps back so the same point is compared with its new
                ' successor. Example: (0,0),(0,0.005),(5,0) drops the middle point and then tests
                ' (0,0) against (5,0). The For bound was fixed on entry, so once points are gone
                ' the index can run past the end; the empty Catch absorbs that.
                If getDistance(Points(count), Points(count + 1)) < 0.01 Then
                    Points.RemoveAt(count + 1)
                    count -= 1
                End If
            Catch ex As Exception
            End Try
        Next

        'remove invalid points
        For count = Points.Count - 1 To 0 Step -1
            ' Walking from the end means RemoveAt only shifts points that have already been
            ' checked.
            Try
                If Double.IsNaN(Points(count).X) Or Double.IsNaN(Points(count).Y) Then Points.RemoveAt(count)
            Catch ex As Exception
            End Try
        Next

    End Sub

    ''' <summary>
    ''' Offsets the polyline so that it passes on the same side as offsetPoint, at offsetPoint's
    ''' distance from the nearest part of the line. It finds the nearest segment or vertex, sets the
    ''' sign of that distance from the side the point lies on, and hands the signed distance to
    ''' GetOffsetPoints(Double). The polyline needs at least two points.
    ''' </summary>
    Public Function GetOffsetPoints(ByVal offsetPoint As Windows.Point) As Windows.Media.PointCollection
        Dim poc As Windows.Media.PointCollection
        poc = Points.Clone

        Dim px As Object
        Dim count As Integer
        Dim minDistance As Double = 99999999999.0R
        Dim minNode As Integer
        Dim polylineAngle, pointAngle, minAngle, maxAngle, distance As Double

        'Extend the Start and End Points of the Polyline to ensure that the Offset Points have at least 1 intersection
        polylineAngle = getAngle(poc(1), poc(0))
        ' Only the clone poc is stretched, 500 units beyond each end along the end segments. The
        ' vertex pass below still measures against the unstretched Points.
        poc(0) = getPointPolar(poc(0), 500, polylineAngle)

        polylineAngle = getAngle(poc(poc.Count - 2), poc(poc.Count - 1))
        poc(poc.Count - 1) = getPointPolar(poc(poc.Count - 1), 500, polylineAngle)

        'Find Nearest Point
        For count = 0 To poc.Count - 2
            ' Segments for which nearestPointOnSegment returns Nothing are skipped. minNode
            ' records the index of the closest segment found so far.
            px = nearestPointOnSegment(offsetPoint, poc(count), poc(count + 1))
            If Not px Is Nothing Then
                distance = getDistance(CType(px, Windows.Point), offsetPoint)
                If distance < minDistance Then
                    minDistance = distance
                    minNode = count
                End If
            End If
        Next

        ' Vertices of the unstretched polyline are checked too. A vertex closer than every segment
        ' foot replaces minNode with its own index, and minDistance keeps the smallest distance
        ' from either pass.
        For count = 0 To Points.Count - 1
            distance = getDistance(offsetPoint, Points(count))
            If distance < minDistance Then
                minDistance = distance
                minNode = count
            End If
        Next

        ' The last vertex has no following segment, so it is mapped to the final segment's index.
        If minNode = Points.Count - 1 Then minNode = minNode - 1

        If minNode = 0 Then
            'Detect Positive or Negative Offset 
            polylineAngle = getAngle(poc(0), poc(1))
            ' The point's bearing from the first vertex is taken relative to the first segment's
            ' direction and wrapped into -180..180. A non-negative difference keeps the distance
            ' positive, and a negative one flips it. Example: segment at 10° and point at 350°
            ' give 340, which wraps to -20, so the distance becomes negative.
            pointAngle = getAngle(poc(0), offsetPoint)
            pointAngle = pointAngle - polylineAngle
            If pointAngle > 180 Then pointAngle -= 360
            If pointAngle < -180 Then pointAngle += 360
            If pointAngle >= 0 Then
                minDistance = minDistance
            Else
                minDistance = -minDistance
            End If
        ElseIf minNode = Points.Count - 1 Then
            polylineAngle = getAngle(poc(poc.Count - 2), poc(poc.Count - 1))
            pointAngle = getAngle(poc(poc.Count - 2), offsetPoint)
            pointAngle = pointAngle - polylineAngle
            If pointAngle >= 0 Then
                minDistance = minDistance
            Else
                minDistance = -minDistance
            End If
        Else
            'Detect Positive or Negative Offset 
            minAngle = getAngle(Points(minNode), Points(minNode + 1))
            ' At an interior vertex, the direction back to the previous vertex and the direction
            ' to the point are both measured from the outgoing segment and wrapped into 0..360. A
            ' point inside that wedge gets a positive distance. Example: outgoing 0°, incoming
            ' side 270°, point at 45°: 45 lies within 0..270, so the distance stays positive.
            maxAngle = getAngle(Points(minNode), Points(minNode - 1))
            pointAngle = getAngle(Points(minNode), offsetPoint)
            maxAngle = maxAngle - minAngle
            pointAngle = pointAngle - minAngle

            If maxAngle < 0 Then maxAngle += 360
            If pointAngle < 0 Then pointAngle += 360
            If pointAngle >= 0 And pointAngle <= maxAngle Then
                minDistance = minDistance
            Else
                minDistance = -minDistance
            End If
        End If

        ' The sign chosen above picks the side in the overload below, where a positive distance
        ' adds 90° to each segment angle and a negative one subtracts 90°.
        poc = GetOffsetPoints(minDistance)

        Return poc
    End Function

    ''' <summary>
    ''' Returns a new collection with every point moved sideways by the absolute distance; Points
    ''' stays unchanged. A positive distance shifts along each segment's angle plus 90°, a negative
    ''' one along minus 90°. The end points move perpendicular to their own segment. Each interior
    ''' point becomes the intersection of its two neighbouring segments after both are offset, which
    ''' keeps corners mitred. The polyline needs at least two points.
    ''' </summary>
    Public Function GetOffsetPoints(ByVal distance As Double) As Windows.Media.PointCollection
        Dim poc As Windows.Media.PointCollection
        poc = Points.Clone

        Dim pointX As Object
        Dim count As Integer
        Dim absoluteDistance As Double = Math.Abs(distance)
        Dim sign As Integer
        If distance >= 0 Then
            sign = 90
        Else
            sign = -90
        End If

        For count = 0 To Points.Count - 1
            If count = 0 Then
                Dim polylineAngle As Double = getAngle(Points(0), Points(1))
                poc(count) = getPointPolar(Points(count), absoluteDistance, polylineAngle + sign)
            ElseIf count = Points.Count - 1 Then
                ' Indexing Points with poc.Count - 1 reaches the last point, because poc is a
                ' clone of the same length.
                Dim polylineAngle As Double = getAngle(Points(Points.Count - 2), Points(poc.Count - 1))
                poc(count) = getPointPolar(Points(count), absoluteDistance, polylineAngle + sign)
            Else
                Dim prevPoint, nextPoint, lastPoint, currentPoint As Windows.Point
                ' prevPoint and currentPoint both hold this vertex. nextPoint is the vertex after
                ' it and lastPoint the vertex before it.
                prevPoint = Points(count)
                nextPoint = Points(count + 1)
                lastPoint = Points(count - 1)
                currentPoint = Points(count)

                Dim currentAngle, prevAngle As Double
                Dim newPrevPoint, newPoint, newNextPoint, newCurrentPoint As Windows.Point
                currentAngle = getAngle(prevPoint, nextPoint)
                prevAngle = getAngle(lastPoint, currentPoint)

                ' newPrevPoint and newPoint form the outgoing segment shifted sideways.
                ' newNextPoint and newCurrentPoint form the incoming segment shifted by the same
                ' amount. The intersection of the two lines is the offset corner.
                newPrevPoint = getPointPolar(prevPoint, absoluteDistance, currentAngle + sign)
                newPoint = getPointPolar(nextPoint, absoluteDistance, currentAngle + sign)

                newNextPoint = getPointPolar(lastPoint, absoluteDistance, prevAngle + sign)
                newCurrentPoint = getPointPolar(currentPoint, absoluteDistance, prevAngle + sign)
                pointX = lineIntersectionPointExt(newPrevPoint, newPoint, newNextPoint, newCurrentPoint)
                ' When no intersection comes back, the vertex is shifted along the incoming
                ' segment's normal instead.
                If pointX Is Nothing Then pointX = newCurrentPoint
                poc(count) = CType(pointX, Windows.Point)
            End If
        Next

        Return poc
    End Function

    ''' <summary>
    ''' Detaches the entity from every place it may be hosted: the drawing and master drawing, the
    ''' selection and grip visuals, the entities collection and the selection list. Each step has
    ''' its own Try, so a missing link does not stop the rest. Only a failure to remove from
    ''' Entities is shown to the user. Unless CancelUndo is set, the entity is then kept in
    ''' DeleteHold.
    ''' </summary>
    Public Overrides Sub Delete(Optional ByVal CancelUndo As Boolean = False)

        Try
            ' The visual lives in either Drawing or MasterDrawing, depending on the sheet it was
            ' created on, so both are tried.
            Document.Drawing.Children.Remove(EntityVisual)
        Catch ex As Exception
        End Try

        Try
            Document.MasterDrawing.Children.Remove(EntityVisual)
        Catch ex As Exception
        End Try

        Try
            Document.Selection.SelectionVisual.Children.Remove(SelectionVisual)
        Catch ex As Exception
        End Try

        Try
            Document.Selection.GripVisual.Children.Remove(GripVisual)
        Catch ex As Exception
        End Try


        Try
            Document.Entities.Remove(Handle)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


        Try
            If Document.Selection.Items.Contains(Handle) Then
                Document.Selection.Items.Remove(Handle)
            End If
        Catch ex As Exception
        End Try

        If Not CancelUndo Then
            Try
                Document.DeleteHold.Add(Me)
            Catch ex As Exception
            End Try
        End If


    End Sub

#Region "Area Select"

    ''' <summary>
    ''' Tests a pick point first against the stroked outline, then against the fill, then against
    ''' door/window spans. The test pen uses the entity's effective line thickness, widened to at
    ''' least twice selDistance converted from screen units to drawing units by Document.Scale.
    ''' </summary>
    Public Overrides Function SelectHitTest(ByVal hitPoint As Windows.Point) As Boolean
        Dim pen As New Windows.Media.Pen
        Dim thick As Double

        Select Case ParentType
            Case CsParentType.Document
                ' An inherited thickness comes from the layer. Under a symbol reference, an
                ' inherited thickness falls through to the reference's own thickness, and from
                ' there to the reference's layer. Other parent types leave thick at 0, so only the
                ' pick width applies.
                If LineThickness.Inherited Then
                    thick = Document.Layers.Item(Layer).LineThickness
                Else
                    thick = LineThickness.Thickness
                End If
            Case CsParentType.SymbolReference
                Dim par As CsSymbolReference = CType(Parent, CsSymbolReference)

                If LineThickness.Inherited Then
                    If par.LineThickness.Inherited Then
                        thick = Document.Layers.Item(par.Layer).LineThickness
                    Else
                        thick = par.LineThickness.Thickness
                    End If
                Else
                    thick = LineThickness.Thickness
                End If
        End Select

        ' Example: selDistance 5 at Document.Scale 2 gives a minimum pen of 5 drawing units, which
        ' is 2.5 on each side of the line. A thicker line keeps its own width.
        If selDistance * 2 / Document.Scale > thick Then thick = selDistance * 2 / Document.Scale

        pen.Brush = Windows.Media.Brushes.Black
        pen.Thickness = thick
        pen.DashStyle = Windows.Media.DashStyles.Solid


        If Path.StrokeContains(pen, hitPoint, 0.001, Windows.Media.ToleranceType.Relative) Then
            Return True


        Else
            ' The interior counts as a hit only when the entity is filled, or when it carries drip
            ' tubing that is not single-line.
            If Fill.Type <> CsFillType.None Then
                If Path.FillContains(hitPoint, 0.001, Windows.Media.ToleranceType.Relative) Then
                    Return True
                End If
            Else
                If Not DataObject Is Nothing Then
                    If DataObject.ObjectType = CsDataObjectType.CsDripTubing Then
                        Dim dt As CsDripTubing = DataObject
                        If dt.Type <> CsDripTubingType.SingleLine Then
                            If Path.FillContains(hitPoint, 0.001, Windows.Media.ToleranceType.Relative) Then
                                Return True
                            End If
                        End If
                    End If
                End If
            End If

            If Not DataObject Is Nothing Then
                If DataObject.ObjectType = CsDataObjectType.CsDoorWindow Then
                    Dim doorsWindows As CsDoorsWindows = DataObject

                    For Each dw As CsDoorWindow In doorsWindows.DoorsWindows
                        ' Each door or window counts as hit when the pick point lies within half
                        ' the pen width of its StartPoint–EndPoint span.
                        If nearestPointDistance(hitPoint, dw.StartPoint, dw.EndPoint) <= thick / 2 Then
                            Return True
                        End If
                    Next
                End If
            End If

            Return False
        End If

    End Function

    ''' <summary>
    ''' Returns the grip index under hitPoint, or -1 when there is none. Indexes run through Points,
    ''' then every PolylineAreas point, then every PolylineHoles point, then door/window grips.
    ''' MoveGripPoint decodes the same numbering, so the two methods must change together. Each grip
    ''' within reach overwrites the result, so where grips overlap the last one in this order wins,
    ''' not the nearest.
    ''' </summary>
    Public Overrides Function GripHitTest(ByVal hitPoint As Windows.Point) As Integer
        Dim count As Integer
        Dim distance As Double
        Dim minHandle As Integer

        minHandle = -1

        'Check points of the polyline
        For count = 0 To Points.Count - 1
            distance = getDistance(hitPoint, Points(count))
            ' Drawing-unit distances are multiplied by Document.Scale to compare them with
            ' selDistance in screen units.
            If distance * Document.Scale < selDistance Then
                minHandle = count
            End If
        Next

        'Check Polyline areas
        Dim count3 = Points.Count
        ' count3 is the index of the first grip in the current group. Example: 4 points and one
        ' area of 3 points give area grips 4 to 6, and count3 is 7 after the areas.
        Dim area As CsPolylineArea
        For Each area In PolylineAreas
            For count = 0 To area.Points.Count - 1
                distance = getDistance(hitPoint, area.Points(count))
                If distance * Document.Scale < selDistance Then
                    minHandle = count3 + count
                End If
            Next
            count3 += area.Points.Count
        Next

        'Check Polyline holes
        For Each area In PolylineHoles
            For count = 0 To area.Points.Count - 1
                distance = getDistance(hitPoint, area.Points(count))
                If distance * Document.Scale < selDistance Then
                    minHandle = count3 + count
                End If
            Next
            count3 += area.Points.Count
        Next

        'Check Door/Window insertion and orientation points
        If Not DataObject Is Nothing Then
            Select Case DataObject.ObjectType
                Case CsDataObjectType.CsDoorWindow
                    Dim doorsWindows As CsDoorsWindows = DataObject
                    For Each doorWindow As CsDoorWindow In doorsWindows.DoorsWindows
                        distance = getDistance(hitPoint, doorWindow.InsertionPoint)
                        If distance * Document.Scale < selDistance Then
                            ' Door/window grips start at count3 + 1, not count3. A door takes two
                            ' slots (insertion, then orientation) and a window takes one.
                            ' Continuing the example with no holes: the first door's insertion is
                            ' 8, its orientation is 9, and the next item's insertion is 10.
                            minHandle = count3 + 1
                        End If
                        If doorWindow.Type = CsDoorWindow.CsDoorWindowType.Door Then
                            distance = getDistance(hitPoint, doorWindow.OrientationPoint)
                            If distance * Document.Scale < selDistance Then
                                minHandle = count3 + 2
                            End If
                            count3 += 2
                        Else
                            count3 += 1
                        End If
                    Next
            End Select
        End If

        Return minHandle
    End Function

    ''' <summary>
    ''' Moves the grip numbered as in GripHitTest to toPoint. The grip can be a main vertex, an area
    ''' or hole vertex (whose path is then rebuilt), or a door/window insertion or orientation
    ''' point. The method then redraws with grips and, for a pipe, turns off the custom label point.
    ''' Any exception is swallowed, leaving the entity as far as it got.
    ''' </summary>
    Public Overrides Sub MoveGripPoint(ByVal toPoint As Windows.Point, ByVal index As Integer, ByVal ShiftPressed As Boolean)
        Dim count3 As Integer
        Dim movingPolygonArea As Boolean

        Try
            If index <= Points.Count - 1 Then
                Points(index) = toPoint
            Else
                count3 = Points.Count

                For Each area As CsPolylineArea In PolylineAreas
                    ' count3 advances by each area's point count, so index - count3 is the
                    ' position inside the matching area.
                    If index < count3 + area.Points.Count Then
                        area.Points(index - count3) = toPoint
                        area.UpdatePath()
                        movingPolygonArea = True
                        Exit For
                    End If
                    count3 += area.Points.Count
                Next

                ' Holes are searched only when no area claimed the index. By then count3 already
                ' equals the total of main and area points.
                If Not movingPolygonArea Then
                    For Each area As CsPolylineArea In PolylineHoles
                        If index < count3 + area.Points.Count Then
                            area.Points(index - count3) = toPoint
                            area.UpdatePath()
                            movingPolygonArea = True
                            Exit For
                        End If
                        count3 += area.Points.Count
                    Next
                End If

                If Not movingPolygonArea Then
                    If Not DataObject Is Nothing Then
                        Select Case DataObject.ObjectType
                            Case CsDataObjectType.CsDoorWindow
                                Dim doorsWindows As CsDoorsWindows = DataObject
                                For Each doorWindow As CsDoorWindow In doorsWindows.DoorsWindows
                                    If doorWindow.Type = CsDoorWindow.CsDoorWindowType.Door Then
                                        ' Uses the same offsets as GripHitTest: insertion at
                                        ' count3 + 1, and orientation at count3 + 2 for doors. The
                                        ' counter advances by two for a door and by one for a
                                        ' window.
                                        If index = count3 + 1 Then
                                            doorWindow.InsertionPoint = toPoint
                                        ElseIf index = count3 + 2 Then
                                            doorWindow.OrientationPoint = toPoint
                                        End If
                                        count3 += 2
                                    Else
                                        If index = count3 + 1 Then doorWindow.InsertionPoint = toPoint
                                        count3 += 1
                                    End If
                                Next
                        End Select
                    End If
                End If
            End If

            Me.Update(CsUpdateType.SelectionWithGrips)

            If Not DataObject Is Nothing Then
                Select Case DataObject.ObjectType
                    Case CsDataObjectType.CsPipe
                        Dim pipe As CsPipe = DataObject
                        If pipe.UseCustomLabelPoint Then pipe.UseCustomLabelPoint = False
                    Case CsDataObjectType.CsDoorWindow
                End Select
            End If

        Catch ex As Exception
        End Try

    End Sub

#End Region

#Region "File I/O"

    ''' <summary>
    ''' Writes the entity in a fixed order that Load reads back: type tag, handle, layer, colour
    ''' (inherited flag and R, G, B bytes), line style as Int32, thickness, point count with X/Y
    ''' doubles, holes, areas, elevation, fill, sheet number, data object and the scale override
    ''' pair. Any change here needs a matching revision-gated read in Load.
    ''' </summary>
    Friend Overrides Sub Save(ByRef bw As System.IO.BinaryWriter)
        Dim count As Integer
        Dim area As CsPolylineArea

        bw.Write("CsPolyline")
        bw.Write(Handle)

        bw.Write(Layer)
        bw.Write(Color.Inherited)
        bw.Write(Color.Color.R)
        bw.Write(Color.Color.G)
        bw.Write(Color.Color.B)
        bw.Write(CInt(LineStyle))
        bw.Write(LineThickness.Inherited)
        bw.Write(LineThickness.Thickness)

        bw.Write(Points.Count)
        For count = 0 To Points.Count - 1
            bw.Write(Points(count).X)
            bw.Write(Points(count).Y)
        Next

        'Polyline Holes/Areas
        bw.Write(PolylineHoles.Count)
        ' Holes are written before areas, matching the read order in Load.
        For Each area In PolylineHoles
            area.Save(bw)
        Next

        bw.Write(PolylineAreas.Count)
        For Each area In PolylineAreas
            area.Save(bw)
        Next

        bw.Write(Elevation)
        Fill.SaveFill(bw)

        bw.Write(SheetNumber)

        If Not DataObject Is Nothing Then
            DataObject.Save(bw)
        Else
            ' With no data object, the string "Nothing" fills its slot. Load reads that string,
            ' matches no case and leaves DataObject unset.
            bw.Write("Nothing")
        End If

        bw.Write(overrideScale)
        bw.Write(overridedScale)
    End Sub

    ''' <summary>
    ''' Reads the fields written by Save, starting at the handle rather than the type tag. rev is
    ''' the file's format revision, and each field added later is read only above its revision, so
    ''' older files keep defaults: colour and style above 23, elevation above 6, sheet number above
    ''' 9, holes above 43, areas above 44 and scale override above 39. The fill and the data-object
    ''' name are read at every revision.
    ''' </summary>
    Friend Overrides Sub Load(ByRef br As System.IO.BinaryReader, ByVal rev As Integer)
        Dim count As Integer
        Dim countArray As Integer
        Dim dataObjectName As String
        Dim area As CsPolylineArea

        Handle = br.ReadString
        Layer = br.ReadString

        If rev > 23 Then
            Color.Inherited = br.ReadBoolean
            Color.Color.R = br.ReadByte
            Color.Color.G = br.ReadByte
            Color.Color.B = br.ReadByte
            LineStyle = br.ReadInt32
            LineThickness.Inherited = br.ReadBoolean
            LineThickness.Thickness = br.ReadDouble
        End If

        count = br.ReadInt32
        For countArray = 1 To count
            Points.Add(New Windows.Point(br.ReadDouble, br.ReadDouble))
        Next

        ' Cleans the vertex list before areas and the data object are attached, so points closer
        ' than 0.01 or with NaN coordinates never reach them.
        FixCoincidingPoints()

        'Polyline Holes/Areas
        If rev > 43 Then
            count = br.ReadInt32
            For countArray = 1 To count
                area = New CsPolylineArea
                area.Load(br, rev)
                ' Each loaded area builds its own path at once, because Update combines area.Path
                ' into the main path.
                area.UpdatePath()
                PolylineHoles.Add(area)
            Next
        End If

        If rev > 44 Then
            count = br.ReadInt32
            For countArray = 1 To count
                area = New CsPolylineArea
                area.Load(br, rev)
                area.UpdatePath()
                PolylineAreas.Add(area)
            Next
        End If

        If rev > 6 Then Elevation = br.ReadDouble
        Fill.LoadFill(br, rev)

        If rev > 9 Then
            SheetNumber = br.ReadInt32
        End If
        dataObjectName = br.ReadString
        ' The name string chooses the data-object class. Each class loads its own fields and gets
        ' this entity as its ParentEntity. Any other name, including "Nothing", leaves DataObject
        ' unset and reads nothing more for it.
        Select Case dataObjectName
            Case "CsPipe"
                Dim pipe As New CsPipe
                pipe.Load(br, rev)
                pipe.ParentEntity = Me
                DataObject = pipe
            Case "CsDripTubing"
                Dim dripTubing As New CsDripTubing
                dripTubing.Load(br, rev)
                dripTubing.ParentEntity = Me
                DataObject = dripTubing
            Case "CsWire"
                Dim wire As New CsWire
                wire.Load(br, rev)
                wire.ParentEntity = Me
                DataObject = wire
            Case "CsPlant"
                Dim plant As New CsPlant
                ' A plant needs a CurrentPlantSize before its Load runs.
                plant.CurrentPlantSize = New CsPlantSize
                plant.Load(br, rev)
                plant.ParentEntity = Me
                DataObject = plant
            Case "CsArea"
                Dim areaObject As New CsArea
                areaObject.Load(br, rev)
                areaObject.ParentEntity = Me
                ' Assigns ShowBorder to itself, which runs the property setter once with the
                ' loaded value.
                areaObject.ShowBorder = areaObject.ShowBorder

                DataObject = areaObject
            Case "CsDoorsWindows"
                Dim doorsWindows As New CsDoorsWindows
                doorsWindows.Load(br, rev)
                doorsWindows.ParentEntity = Me
                DataObject = doorsWindows
            Case "CsDrainagePipe"
                Dim draninagePipe As New CsDrainagePipe
                draninagePipe.Load(br, rev)
                draninagePipe.ParentEntity = Me
                DataObject = draninagePipe
            Case "CsLinearDrain"
                Dim linearDrain As New CsLinearDrain
                linearDrain.Load(br, rev)
                linearDrain.ParentEntity = Me
                DataObject = linearDrain
            Case "CsDrainageArea"
                Dim drainageArea As New CsDrainageArea
                drainageArea.Load(br, rev)
                drainageArea.ParentEntity = Me
                DataObject = drainageArea
        End Select

        If rev > 39 Then
            overrideScale = br.ReadBoolean
            overridedScale = br.ReadDouble
        End If
    End Sub

    ''' <summary>
    ''' Builds a copy under ParentContainer. The constructor gives it a new handle and attaches its
    ''' visuals, but the copy is not added to any entities collection here. SheetNumber and Layer
    ''' overwrite the active values the constructor assigned. Points are copied as new values, while
    ''' areas, holes, fill, colour and thickness are copied through their own Clone. polylineClosed
    ''' is copied, so the copy reports the same closure before its own first Update. The data object
    ''' is cloned per type and pointed at the copy, and a doors/windows set then rebuilds its path.
    ''' </summary>
    Friend Overrides Function Clone(ByRef ParentContainer As Object) As CsEntity
        Dim pline As New CsPolyline(ParentContainer)
        pline.SheetNumber = SheetNumber
        pline.Layer = Layer
        pline.Color = Color.Clone
        pline.LineStyle = LineStyle
        pline.LineThickness = LineThickness.Clone
        pline.polylineClosed = polylineClosed

        Dim count As Integer

        For count = 0 To Points.Count - 1
            pline.Points.Add(New Windows.Point(Points(count).X, Points(count).Y))
        Next

        For Each area As CsPolylineArea In PolylineAreas
            pline.PolylineAreas.Add(area.Clone)
        Next
        For Each area As CsPolylineArea In PolylineHoles
            pline.PolylineHoles.Add(area.Clone)
        Next

        pline.Fill = Fill.Clone
        pline.Elevation = Elevation

        'Clone Object
        If Not DataObject Is Nothing Then
            Select Case DataObject.ObjectType
                Case CsDataObjectType.CsPipe
                    Dim pipe As CsPipe = DataObject
                    Dim clonedPipe As CsPipe
                    clonedPipe = pipe.Clone
                    clonedPipe.ParentEntity = pline
                    pline.DataObject = clonedPipe
                Case CsDataObjectType.CsDripTubing
                    Dim dripTubing As CsDripTubing = DataObject
                    Dim clonedDripTubing As CsDripTubing
                    clonedDripTubing = dripTubing.Clone
                    clonedDripTubing.ParentEntity = pline
                    pline.DataObject = clonedDripTubing
                Case CsDataObjectType.CsWire
                    Dim wire As CsWire = DataObject
                    Dim clonedwire As CsWire
                    clonedwire = wire.Clone
                    clonedwire.ParentEntity = pline
                    pline.DataObject = clonedwire
                Case CsDataObjectType.CsPlant
                    Dim plant As CsPlant = DataObject
                    Dim clonedPlant As CsPlant
                    clonedPlant = plant.Clone
                    clonedPlant.ParentEntity = pline
                    pline.DataObject = clonedPlant
                Case CsDataObjectType.CsArea
                    Dim area As CsArea = DataObject
                    Dim clonedArea As CsArea
                    clonedArea = area.Clone
                    clonedArea.ParentEntity = pline
                    pline.DataObject = clonedArea
                Case CsDataObjectType.CsDoorWindow
                    Dim doorsWindows As CsDoorsWindows = DataObject
                    Dim clonedDoorsWindows As CsDoorsWindows
                    clonedDoorsWindows = doorsWindows.Clone
                    clonedDoorsWindows.ParentEntity = pline
                    pline.DataObject = clonedDoorsWindows
                    clonedDoorsWindows.BuildPath()
                Case CsDataObjectType.CsDrainagePipe
                    Dim drainagePipe As CsDrainagePipe = DataObject
                    Dim clonedDrainagePipe As CsDrainagePipe
                    clonedDrainagePipe = drainagePipe.Clone
                    clonedDrainagePipe.ParentEntity = pline
                    pline.DataObject = clonedDrainagePipe
                Case CsDataObjectType.CsLinearDrain
                    Dim drain As CsLinearDrain = DataObject
                    Dim clonedDrain As CsLinearDrain
                    clonedDrain = drain.Clone
                    clonedDrain.ParentEntity = pline
                    pline.DataObject = clonedDrain
                Case CsDataObjectType.CsDrainageArea
                    Dim drainageArea As CsDrainageArea = DataObject
                    Dim clonedDrainageArea As CsDrainageArea
                    clonedDrainageArea = drainageArea.Clone
                    clonedDrainageArea.ParentEntity = pline
                    pline.DataObject = clonedDrainageArea
            End Select

        End If


        Return pline
    End Function


#End Region

#Region "Transformation"

    ''' <summary>
    ''' Translates every point by Delta with a WPF TranslateTransform and passes Delta to each area
    ''' and hole. A pipe's custom label point moves only when it is in use. Each door/window has its
    ''' insertion, orientation, start and end points moved. Nothing is redrawn here.
    ''' </summary>
    Public Overrides Sub OffsetEntity(ByVal Delta As Windows.Point)
        Dim poa As CsPolylineArea
        Dim count As Integer

        Dim myTranslateTransform As New System.Windows.Media.TranslateTransform(Delta.X, Delta.Y)

        For count = 0 To Points.Count - 1
            Points(count) = myTranslateTransform.Transform(Points(count))
        Next

        For Each poa In PolylineAreas
            poa.Offset(Delta)
        Next

        For Each poa In PolylineHoles
            poa.Offset(Delta)
        Next

        If Not DataObject Is Nothing Then
            Select Case DataObject.ObjectType
                Case CsDataObjectType.CsPipe
                    Dim pipe As CsPipe = DataObject
                    If pipe.UseCustomLabelPoint Then
                        pipe.CustomLabelPoint = myTranslateTransform.Transform(pipe.CustomLabelPoint)
                    End If
                Case CsDataObjectType.CsDoorWindow
                    Dim doorsWindows As CsDoorsWindows = DataObject
                    For Each doorWindow As CsDoorWindow In doorsWindows.DoorsWindows
                        doorWindow.InsertionPoint = myTranslateTransform.Transform(doorWindow.InsertionPoint)
                        doorWindow.OrientationPoint = myTranslateTransform.Transform(doorWindow.OrientationPoint)
                        doorWindow.StartPoint = myTranslateTransform.Transform(doorWindow.StartPoint)
                        doorWindow.EndPoint = myTranslateTransform.Transform(doorWindow.EndPoint)
                    Next
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Rotates the points about BasePoint by Angle in degrees (RotateTransform takes degrees) and
    ''' asks each area and hole to rotate the same way. A pipe's custom label point, if used, and
    ''' each door/window insertion and orientation point rotate with them.
    ''' </summary>
    Public Overrides Sub RotateEntity(ByVal BasePoint As Windows.Point, ByVal Angle As Double)
        Dim poa As CsPolylineArea
        Dim count As Integer

        Dim myRotateTransform As New System.Windows.Media.RotateTransform(Angle, BasePoint.X, BasePoint.Y)

        For count = 0 To Points.Count - 1
            Points(count) = myRotateTransform.Transform(Points(count))
        Next

        For Each poa In PolylineAreas
            poa.Rotate(BasePoint, Angle)
        Next

        For Each poa In PolylineHoles
            poa.Rotate(BasePoint, Angle)
        Next

        If Not DataObject Is Nothing Then
            Select Case DataObject.ObjectType
                Case CsDataObjectType.CsPipe
                    Dim pipe As CsPipe = DataObject
                    If pipe.UseCustomLabelPoint Then
                        pipe.CustomLabelPoint = myRotateTransform.Transform(pipe.CustomLabelPoint)
                    End If
                Case CsDataObjectType.CsDoorWindow
                    Dim doorsWindows As CsDoorsWindows = DataObject
                    For Each doorWindow As CsDoorWindow In doorsWindows.DoorsWindows
                        doorWindow.InsertionPoint = myRotateTransform.Transform(doorWindow.InsertionPoint)
                        doorWindow.OrientationPoint = myRotateTransform.Transform(doorWindow.OrientationPoint)
                    Next
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Scales uniformly about BasePoint. Besides points, areas, holes and data-object points, the
    ''' door/window widths, an explicit line thickness and the hatch scale are multiplied by
    ''' ScaleFactor. An inherited thickness is left to the layer.
    ''' </summary>
    Public Overrides Sub ScaleEntity(ByVal BasePoint As Windows.Point, ByVal ScaleFactor As Double)
        Dim poa As CsPolylineArea
        Dim count As Integer

        Dim myScaleTransform As New System.Windows.Media.ScaleTransform(ScaleFactor, ScaleFactor, BasePoint.X, BasePoint.Y)

        For count = 0 To Points.Count - 1
            Points(count) = myScaleTransform.Transform(Points(count))
        Next

        For Each poa In PolylineAreas
            poa.Scale(BasePoint, ScaleFactor)
        Next

        For Each poa In PolylineHoles
            poa.Scale(BasePoint, ScaleFactor)
        Next

        If Not DataObject Is Nothing Then
            Select Case DataObject.ObjectType
                Case CsDataObjectType.CsPipe
                    Dim pipe As CsPipe = DataObject
                    If pipe.UseCustomLabelPoint Then
                        pipe.CustomLabelPoint = myScaleTransform.Transform(pipe.CustomLabelPoint)
                    End If
                Case CsDataObjectType.CsDoorWindow
                    Dim doorsWindows As CsDoorsWindows = DataObject
                    For Each doorWindow As CsDoorWindow In doorsWindows.DoorsWindows
                        doorWindow.InsertionPoint = myScaleTransform.Transform(doorWindow.InsertionPoint)
                        doorWindow.OrientationPoint = myScaleTransform.Transform(doorWindow.OrientationPoint)
                        doorWindow.Width = doorWindow.Width * ScaleFactor
                    Next
            End Select
        End If

        If Not LineThickness.Inherited Then LineThickness.Thickness = LineThickness.Thickness * ScaleFactor

        If Fill.Type = CsFillType.Hatch Then
            Fill.HatchScale = Fill.HatchScale * ScaleFactor
            ' If the fill cannot rebuild with the multiplied hatch scale, the hatch scale is set
            ' to ScaleFactor alone and the update is tried once more. That second call has no
            ' Catch around it.
            Try
                Fill.Update()
            Catch ex As Exception
                Fill.HatchScale = ScaleFactor
                Fill.Update()
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Scales X and Y separately about BasePoint. Points, areas, holes and data-object points
    ''' follow the exact transform. An explicit line thickness and a hatch scale, which have no
    ''' direction, are multiplied by the larger absolute factor: X = 2 and Y = -3 multiply them by
    ''' 3. A negative factor mirrors the geometry but never the thickness.
    ''' </summary>
    Public Overrides Sub ScaleEntity2(ByVal BasePoint As Windows.Point, ByVal ScaleFactorX As Double, ByVal ScaleFactorY As Double)
        Dim poa As CsPolylineArea
        Dim count As Integer

        Dim myScaleTransform As New System.Windows.Media.ScaleTransform(ScaleFactorX, ScaleFactorY, BasePoint.X, BasePoint.Y)

        For count = 0 To Points.Count - 1
            Points(count) = myScaleTransform.Transform(Points(count))
        Next

        For Each poa In PolylineAreas
            poa.Scale2(BasePoint, ScaleFactorX, ScaleFactorY)
        Next

        For Each poa In PolylineHoles
            poa.Scale2(BasePoint, ScaleFactorX, ScaleFactorY)
        Next

        If Not DataObject Is Nothing Then
            Select Case DataObject.ObjectType
                Case CsDataObjectType.CsPipe
                    Dim pipe As CsPipe = DataObject
                    If pipe.UseCustomLabelPoint Then
                        pipe.CustomLabelPoint = myScaleTransform.Transform(pipe.CustomLabelPoint)
                    End If
                Case CsDataObjectType.CsDoorWindow
                    Dim doorsWindows As CsDoorsWindows = DataObject
                    For Each doorWindow As CsDoorWindow In doorsWindows.DoorsWindows
                        doorWindow.InsertionPoint = myScaleTransform.Transform(doorWindow.InsertionPoint)
                        doorWindow.OrientationPoint = myScaleTransform.Transform(doorWindow.OrientationPoint)
                    Next
            End Select
        End If

        If Not LineThickness.Inherited Then
            If Math.Abs(ScaleFactorX) > Math.Abs(ScaleFactorY) Then
                LineThickness.Thickness = LineThickness.Thickness * Math.Abs(ScaleFactorX)
            Else
                LineThickness.Thickness = LineThickness.Thickness * Math.Abs(ScaleFactorY)
            End If
        End If


        If Fill.Type = CsFillType.Hatch Then
            If Math.Abs(ScaleFactorX) > Math.Abs(ScaleFactorY) Then
                Fill.HatchScale = Fill.HatchScale * Math.Abs(ScaleFactorX)
            Else
                Fill.HatchScale = Fill.HatchScale * Math.Abs(ScaleFactorY)
            End If
            Fill.Update()
        End If

    End Sub

    ''' <summary>
    ''' Returns a mirrored copy and leaves this entity unchanged. The clone goes under newParent
    ''' when one is given, otherwise under the same parent. Its points, area and hole points, custom
    ''' pipe label, and door/window insertion and orientation points are then reflected across the
    ''' line through MirrorPoint1 and MirrorPoint2. A document-level copy is added to
    ''' Document.Entities, and the copy is redrawn.
    ''' </summary>
    Public Overrides Function MirrorEntity(ByVal MirrorPoint1 As Windows.Point, ByVal MirrorPoint2 As Windows.Point, Optional ByVal newParent As Object = Nothing) As CsEntity
        Dim pline As CsPolyline
        If newParent Is Nothing Then
            pline = Clone(Parent)
        Else
            pline = Clone(newParent)
        End If

        Dim count As Integer

        For count = 0 To Points.Count - 1
            pline.Points(count) = mirrorPoint(pline.Points(count), MirrorPoint1, MirrorPoint2)
        Next

        Dim area As CsPolylineArea

        For Each area In pline.PolylineAreas
            For count = 0 To area.Points.Count - 1
                area.Points(count) = mirrorPoint(area.Points(count), MirrorPoint1, MirrorPoint2)
            Next
        Next

        For Each area In pline.PolylineHoles
            For count = 0 To area.Points.Count - 1
                area.Points(count) = mirrorPoint(area.Points(count), MirrorPoint1, MirrorPoint2)
            Next
        Next

        If Not pline.DataObject Is Nothing Then
            ' The original's data object type drives the Select, since Clone gave the copy a data
            ' object of that same type.
            Select Case DataObject.ObjectType
                Case CsDataObjectType.CsPipe
                    Dim pipe As CsPipe = pline.DataObject
                    If pipe.UseCustomLabelPoint Then
                        pipe.CustomLabelPoint = mirrorPoint(pipe.CustomLabelPoint, MirrorPoint1, MirrorPoint2)
                    End If
                Case CsDataObjectType.CsDoorWindow
                    Dim doorsWindows As CsDoorsWindows = pline.DataObject
                    For Each doorWindow As CsDoorWindow In doorsWindows.DoorsWindows
                        doorWindow.InsertionPoint = mirrorPoint(doorWindow.InsertionPoint, MirrorPoint1, MirrorPoint2)
                        doorWindow.OrientationPoint = mirrorPoint(doorWindow.OrientationPoint, MirrorPoint1, MirrorPoint2)
                    Next
            End Select
        End If

        Select Case ParentType
            Case CsParentType.Document
                addEntityToEntitiesCollection(pline, Document.Entities)
        End Select

        pline.Update(CsUpdateType.Redraw)

        Return pline
    End Function

#End Region

#Region "Drawing"

    ''' <summary>
    ''' Rebuilds Path and redraws every visual, in this order: pick the target visual (MainVisual
    ''' when not selected, SelectionVisual when selected, clearing the other); stop early on a
    ''' hidden sheet or layer; build the geometry; resolve brush and pen; draw the fill into
    ''' FillVisual and the outline into the target; draw grips; and finally let the data object draw
    ''' on the same context before it closes. polylineClosed is reset to False first and then
    ''' recomputed from the current points and data object.
    ''' </summary>
    Public Overrides Sub Update(ByVal UpdateType As CsUpdateType)
        Dim mainPen As Windows.Media.Pen
        Dim drawingBrush As Windows.Media.Brush
        Dim area As CsPolylineArea
        Dim count As Integer


        'Reset closed value
        Dim pf As New Windows.Media.PathFigure
        Dim pfc As New Windows.Media.PathFigureCollection
        Dim pls As New Windows.Media.PolyLineSegment
        Dim pc As New Windows.Media.PointCollection

        polylineClosed = False

        'Update Main Visual
        Dim myGeometryDC As System.Windows.Media.DrawingContext
        If Selected = False Then
            ClearSelectionVisual()
            myGeometryDC = MainVisual.RenderOpen
        Else
            ClearDrawingVisual()
            myGeometryDC = SelectionVisual.RenderOpen
        End If
        Select Case ParentType
            Case CsParentType.Document
                ' The entity is visible when it is on the active sheet, or on a master sheet while
                ' the active sheet shows the master. Otherwise, or when the layer is hidden, the
                ' data object still gets its Update on the open context, the outline and
                ' FillVisual are closed empty, and nothing else is drawn. Symbol children skip
                ' this check, and other child entities use the parent's sheet and layer.
                If Not (SheetNumber = Document.ActiveSheetNumber Or (Document.Sheets(SheetNumber).IsMasterSheet And Document.Sheets(Document.ActiveSheetNumber).ShowMasterSheet)) _
                    Or Not Document.Layers(Layer).Visible Then
                    If Not DataObject Is Nothing Then DataObject.Update(myGeometryDC, UpdateType)
                    myGeometryDC.Close()
                    Dim myFillDC As System.Windows.Media.DrawingContext = FillVisual.RenderOpen
                    myFillDC.Close()
                    Exit Sub
                End If
            Case CsParentType.IsNothing
                ' With no parent, the outline and fill are cleared and nothing is drawn.
                myGeometryDC.Close()
                Dim myFillDC As System.Windows.Media.DrawingContext = FillVisual.RenderOpen
                myFillDC.Close()
                Exit Sub
            Case CsParentType.Symbol
            Case Else
                If Not (Parent.SheetNumber = Document.ActiveSheetNumber Or (Document.Sheets(Parent.SheetNumber).IsMasterSheet And Document.Sheets(Document.ActiveSheetNumber).ShowMasterSheet)) _
                    Or Not Document.Layers(Parent.Layer).Visible Then
                    If Not DataObject Is Nothing Then DataObject.Update(myGeometryDC, UpdateType)
                    myGeometryDC.Close()
                    Dim myFillDC As System.Windows.Media.DrawingContext = FillVisual.RenderOpen
                    myFillDC.Close()
                    Exit Sub
                End If
        End Select

        ' With fewer than two points nothing more is drawn. The grip and fill visuals keep their
        ' old content, and only the target context is closed.
        If Points.Count > 1 Then

            Dim nonDoorWindowInPolyline As Boolean
            If Not DataObject Is Nothing Then
                ' nonDoorWindowInPolyline is True when the data object is a doors/windows set.
                ' That case draws the figures from BuildPath and keeps the bare outline in
                ' nonDoorWindowPath.
                If DataObject.ObjectType = CsDataObjectType.CsDoorWindow Then nonDoorWindowInPolyline = True
            End If
            If Not nonDoorWindowInPolyline Then
                pf.StartPoint = Points(0)
                For count = 1 To Points.Count - 1
                    pc.Add(Points(count))
                Next

                ' Ends that lie within 0.01 of each other in both X and Y close the figure.
                ' Example: a start at (0,0) and an end at (0.004,0.009) close it, while an end at
                ' (0.02,0) leaves it open.
                If Math.Abs(Points(0).X - Points(Points.Count - 1).X) < 0.01 And Math.Abs(Points(0).Y - Points(Points.Count - 1).Y) < 0.01 Then
                    polylineClosed = True
                End If

                ' Some data objects always close the outline: sleeving pipes, area or boundary
                ' drip tubing, plants drawn as an area, CsArea and drainage areas.
                If Not DataObject Is Nothing Then
                    If DataObject.ObjectType = CsDataObjectType.CsPipe Then
                        Dim cspipe As CsPipe = DataObject
                        If cspipe.Type = CsPipeType.Sleeving Then polylineClosed = True

                    ElseIf DataObject.ObjectType = CsDataObjectType.CsDripTubing Then
                        Dim dripTubing As CsDripTubing = DataObject
                        If dripTubing.Type = CsDripTubingType.Area Or dripTubing.Type = CsDripTubingType.Boundary Then polylineClosed = True

                    ElseIf DataObject.ObjectType = CsDataObjectType.CsPlant Then
                        Dim plant As CsPlant = DataObject
                        If plant.CurrentPlantSize.SymbolType = CsPlantSymbolType.Area Then polylineClosed = True
                    ElseIf DataObject.ObjectType = CsDataObjectType.CsArea Then
                        polylineClosed = True
                    ElseIf DataObject.ObjectType = CsDataObjectType.CsDrainageArea Then
                        polylineClosed = True
                    End If
                End If

                pls.Points = pc
                pf.Segments.Add(pls)
                If polylineClosed Then pf.IsClosed = True
                pfc.Add(pf)
                Path.Figures = pfc

                ' Areas are unioned and then holes are excluded, with each Combine flattening
                ' curves to within 0.01. Each result replaces Path, so a hole also cuts through
                ' areas added before it.
                For Each area In PolylineAreas
                    Path = System.Windows.Media.Geometry.Combine(Path, area.Path, System.Windows.Media.GeometryCombineMode.Union, Nothing, 0.01, System.Windows.Media.ToleranceType.Absolute)
                Next

                For Each area In PolylineHoles
                    Path = System.Windows.Media.Geometry.Combine(Path, area.Path, System.Windows.Media.GeometryCombineMode.Exclude, Nothing, 0.01, System.Windows.Media.ToleranceType.Absolute)
                Next
            Else
                ' In the door/window case, Path receives one open figure per point list from
                ' BuildPath, and the polyline itself goes to nonDoorWindowPath under the same
                ' closure rule.
                Path.Figures.Clear()
                Dim doorsWindows As CsDoorsWindows = DataObject
                Dim paths As System.Collections.ObjectModel.Collection(Of Windows.Media.PointCollection)
                paths = doorsWindows.BuildPath

                For Each pc1 As Windows.Media.PointCollection In paths
                    Dim doorWindowFigure As New Windows.Media.PathFigure
                    pls = New Windows.Media.PolyLineSegment
                    doorWindowFigure.StartPoint = pc1(0)
                    For count = 1 To pc1.Count - 1
                        pls.Points.Add(pc1(count))
                    Next
                    doorWindowFigure.Segments.Add(pls)
                    Path.Figures.Add(doorWindowFigure)
                Next

                nonDoorWindowPath.Figures.Clear()
                pf = New Windows.Media.PathFigure
                pf.StartPoint = Points(0)

                For count = 1 To Points.Count - 1
                    pc.Add(Points(count))
                Next

                If Math.Abs(Points(0).X - Points(Points.Count - 1).X) < 0.01 And Math.Abs(Points(0).Y - Points(Points.Count - 1).Y) < 0.01 Then
                    polylineClosed = True
                End If

                pls = New Windows.Media.PolyLineSegment
                pls.Points = pc
                pf.Segments.Add(pls)
                If polylineClosed Then pf.IsClosed = True
                pfc.Add(pf)
                nonDoorWindowPath.Figures = pfc
            End If

            'Update brush and pen
            setEntityBrushAndPen(Me, drawingBrush, mainPen, UpdateType)

            ' setEntityBrushAndPen, called just above, fills drawingBrush and mainPen by reference
            ' for this update type. The thickness is recorded before the CsArea check below may
            ' drop the pen.
            If Not mainPen Is Nothing Then lastLineThickness = mainPen.Thickness

            'Hide Line check
            If Not DataObject Is Nothing Then
                If DataObject.ObjectType = CsDataObjectType.CsArea Then
                    Dim area_ As CsArea = DataObject
                    ' A CsArea with ShowBorder off keeps its fill but loses the pen, so no outline
                    ' is stroked.
                    If area_.ShowBorder = False Then
                        mainPen = Nothing
                    End If
                End If
            End If

            'Update Path 2
            Dim myGeometry2DC As System.Windows.Media.DrawingContext
            ' In render mode the fill visual is masked with the render brush. That brush comes
            ' from the symbol reference when this fill is inherited from it.
            If Document.ShowRender Then
                If Fill.Type = CsFillType.Inherited And ParentType = CsParentType.SymbolReference Then
                    Dim myParent As CsSymbolReference = Parent
                    FillVisual.OpacityMask = myParent.Fill.RenderBrush
                Else
                    FillVisual.OpacityMask = Fill.RenderBrush
                End If
            Else
                FillVisual.OpacityMask = Nothing
            End If

            myGeometry2DC = FillVisual.RenderOpen

            'Draw
            If Fill.Type = CsFillType.Hatch Then

                ' A hatch draws its background colour under the hatch brush. Both need a brush
                ' from setEntityBrushAndPen, so without one neither the hatch nor the outline is
                ' drawn. The outline is stroked unless HideEntityOutline is set.
                If Not drawingBrush Is Nothing Then
                    Dim background As New Windows.Media.SolidColorBrush(Fill.HatchBackgroundColor)
                    myGeometry2DC.DrawGeometry(background, Nothing, Path)

                    If Fill.HideEntityOutline = True Then
                        myGeometry2DC.DrawGeometry(drawingBrush, Nothing, Path)
                    Else
                        myGeometry2DC.DrawGeometry(drawingBrush, Nothing, Path)
                        myGeometryDC.DrawGeometry(Nothing, mainPen, Path)
                    End If

                End If
            Else

                If Not drawingBrush Is Nothing Then myGeometry2DC.DrawGeometry(drawingBrush, Nothing, Path)

                If Not Fill.HideEntityOutline Then myGeometryDC.DrawGeometry(Nothing, mainPen, Path)

            End If

            myGeometry2DC.Close()

            'Draw Grips
            Dim myGripDC As System.Windows.Media.DrawingContext
            myGripDC = GripVisual.RenderOpen

            ' Grips are drawn only for document-level entities, on a redraw while selected or on a
            ' SelectionWithGrips update. Only Points and the area and hole vertices get squares
            ' here; door/window grips are hit-tested but not drawn by this method.
            If ((UpdateType = CsUpdateType.Redraw And Selected) Or UpdateType = CsUpdateType.SelectionWithGrips) And ParentType = CsParentType.Document Then
                Dim rect As New Windows.Rect
                rect = New Windows.Rect
                ' Dividing by Document.Scale keeps grip squares the same size on screen. Example:
                ' gripSize 4 at scale 2 gives a half-width of 2 drawing units, a square 4 units
                ' wide, which shows as 8 on screen.
                Dim scaledGripSize As Double = gripSize / Document.Scale

                For count = 0 To Points.Count - 1
                    Try
                        rect.X = Points(count).X - scaledGripSize
                        rect.Y = Points(count).Y - scaledGripSize
                        rect.Width = scaledGripSize * 2
                        rect.Height = scaledGripSize * 2

                        myGripDC.DrawRectangle(selGripFillColor, New Windows.Media.Pen(selGripStrokeColor, selGripStrokeThickness / Document.Scale), rect)
                    Catch ex As Exception
                    End Try
                Next

                For Each area In PolylineAreas
                    For count = 0 To area.Points.Count - 1
                        Try
                            rect.X = area.Points(count).X - scaledGripSize
                            rect.Y = area.Points(count).Y - scaledGripSize
                            rect.Width = scaledGripSize * 2
                            rect.Height = scaledGripSize * 2


                            myGripDC.DrawRectangle(selGripFillColor, New Windows.Media.Pen(selGripStrokeColor, selGripStrokeThickness / Document.Scale), rect)
                        Catch ex As Exception
                        End Try
                    Next
                Next

                For Each area In PolylineHoles
                    For count = 0 To area.Points.Count - 1
                        Try
                            rect.X = area.Points(count).X - scaledGripSize
                            rect.Y = area.Points(count).Y - scaledGripSize
                            rect.Width = scaledGripSize * 2
                            rect.Height = scaledGripSize * 2

                            myGripDC.DrawRectangle(selGripFillColor, New Windows.Media.Pen(selGripStrokeColor, selGripStrokeThickness / Document.Scale), rect)
                        Catch ex As Exception
                        End Try
                    Next
                Next
            End If

            myGripDC.Close()

            '********DrawingObject********
            If Not DataObject Is Nothing Then
                ' The data object draws last, on top of the outline, on the same context that is
                ' closed below.
                DataObject.Update(myGeometryDC, UpdateType)
            End If

        End If

        myGeometryDC.Close()

    End Sub

    ''' <summary>
    ''' Prints the polyline through GDI+, resolving brush and pen the same way as Update and
    ''' converting them to System.Drawing objects. The GDI+ path joins consecutive points with
    ''' straight lines and does not include areas or holes.
    ''' </summary>
    Public Overrides Sub PrintGDIPlus(ByRef g As Drawing.Graphics)
        Dim mainPen As Windows.Media.Pen
        Dim drawingBrush As Windows.Media.Brush
        Dim printPen As Drawing.Pen
        Dim printBrush As Drawing.Brush

        Dim gdiPath As Drawing.Drawing2D.GraphicsPath
        Dim pointGDI, pointGDI2 As Drawing.PointF
        Dim hideOutline As Boolean

        'Check if the entity is visible in the current sheet and layer
        Select Case ParentType
            Case CsParentType.Document
                If Not IsEntityVisible(SheetNumber, Layer, Document) Then Exit Sub
            Case CsParentType.IsNothing
                Exit Sub
            Case Else
                If Not IsEntityVisible(Parent.SheetNumber, CType(Parent.Layer, String), Document) Then Exit Sub
        End Select

        gdiPath = New Drawing.Drawing2D.GraphicsPath
        ' The path is built from Points as given, with no closing segment added, so a closed
        ' outline relies on a repeated end point.
        If Points.Count >= 2 Then
            For count As Integer = 0 To Points.Count - 2
                pointGDI = convPoint(Points(count))
                pointGDI2 = convPoint(Points(count + 1))

                gdiPath.AddLine(pointGDI, pointGDI2)
            Next
        End If

        '6 - update brush and pen
        setEntityBrushAndPen(Me, drawingBrush, mainPen, CsUpdateType.Redraw)

        'Hide Line check
        If Not DataObject Is Nothing Then
            If DataObject.ObjectType = CsDataObjectType.CsArea Then
                Dim tmpArea As CsArea = DataObject
                If tmpArea.ShowBorder = False Then hideOutline = True
            End If
        End If

        '7 - Convert brush and pen
        If Points.Count > 2 Then
            ' Only three or more points get a fill brush, and with ShowFills off the brush is
            ' removed again.
            printBrush = convBrush(drawingBrush, Me)
        End If
        printPen = convPen(mainPen)

        '8 - Draw Render

        If Not Document.ShowFills Then printBrush = Nothing

        If Not printBrush Is Nothing Then
            ' A path-gradient brush first goes through FillPathWithPathGradient, and FillPath is
            ' still called afterwards. Any fill failure is ignored.
            If printBrush.GetType.Name = "PathGradientBrush" Then
                FillPathWithPathGradient(printBrush, gdiPath, g, Me)
            End If
            Try
                g.FillPath(printBrush, gdiPath)
            Catch ex As Exception
            End Try
        End If

        ' The outline is skipped when the fill hides it or a CsArea has its border turned off.
        If Not Fill.HideEntityOutline And Not hideOutline Then
            g.DrawPath(printPen, gdiPath)
        End If

        '9 - Draw DataObject

        '********DrawingObject********
        If Not DataObject Is Nothing Then
            DataObject.PrintGDIPlus(g)
        End If

        ' The GDI+ path and the converted brush and pen are created on each call and disposed
        ' here.
        gdiPath.Dispose()

        If Not printBrush Is Nothing Then printBrush.Dispose()
        If Not printPen Is Nothing Then printPen.Dispose()

    End Sub

#End Region

    ''' <summary>
    ''' Fills the entity from a DXF entity: first layer, colour, line style and weight, then points
    ''' by entity type, then a redraw. LINE gives two points. LWPOLYLINE and 2D/3D POLYLINE give
    ''' their vertices, plus a repeat of the first vertex when closed. Leaving early through
    ''' skipPoints also skips the redraw. SPLINE adds no points and no redraw, while a spline-fit 2D
    ''' polyline adds no points but is still redrawn.
    ''' </summary>
    Public Sub Import(ByRef doc As CsDocument, ByVal acEnt As DxfEntity, Optional ByVal skipPoints As Boolean = False)
        Layer = acEnt.Layer.Name
        getCsColorFromDxfEntity(Me, acEnt)
        LineStyle = convDxfLineStyle(acEnt.LineType)
        LineThickness = convDxfLineThickness(doc, acEnt.LineWeight)

        Select Case acEnt.EntityType
            Case "LINE"
                Dim line As WW.Cad.Model.Entities.DxfLine = acEnt
                If skipPoints Then Exit Sub
                Points.Add(convDxfPoint(line.Start))
                Points.Add(convDxfPoint(line.End))
            Case "LWPOLYLINE"
                Dim lwPolyline As WW.Cad.Model.Entities.DxfLWPolyline = acEnt
                ' A closed outline ends on a copy of its first point: here when Points was filled
                ' before the call (skipPoints), after the vertices otherwise.
                If lwPolyline.Closed = True And Points.Count > 0 Then Points.Add(Points(0))
                If skipPoints Then Exit Sub
                For Each vertex As WW.Cad.Model.Entities.DxfLWPolyline.Vertex In lwPolyline.Vertices
                    Points.Add(convDxfPoint(vertex))
                Next
                If lwPolyline.Closed = True And Points.Count > 0 Then Points.Add(Points(0))
            Case "POLYLINE"
                ' The DXF type name POLYLINE covers several classes, so the .NET type name selects
                ' the variant.
                Select Case acEnt.GetType.Name.ToLower
                    Case "dxfpolyline2d"
                        Dim polyline2d As WW.Cad.Model.Entities.DxfPolyline2D = acEnt
                        If polyline2d.Closed = True And Points.Count > 0 Then Points.Add(Points(0))
                        If skipPoints Then Exit Sub
                        For Each vertex As WW.Cad.Model.Entities.DxfVertex2D In polyline2d.Vertices
                            Points.Add(convDxfPoint(vertex))
                        Next
                        If polyline2d.Closed = True And Points.Count > 0 Then Points.Add(Points(0))
                    Case "dxfpolyline3d"
                        Dim polyline3d As WW.Cad.Model.Entities.DxfPolyline3D = acEnt
                        If polyline3d.Closed = True And Points.Count > 0 Then Points.Add(Points(0))
                        If skipPoints Then Exit Sub
                        For Each vertex As WW.Cad.Model.Entities.DxfVertex3D In polyline3d.Vertices
                            Points.Add(convDxfPoint(vertex))
                        Next
                        If polyline3d.Closed = True And Points.Count > 0 Then Points.Add(Points(0))
                    Case "dxfpolyline2dspline"
                End Select
            Case "SPLINE"
                Exit Sub
        End Select

        Update(CsUpdateType.Redraw)
    End Sub

    ''' <summary>
    ''' Builds a filled outline from a DXF hatch. Each boundary path is flattened to points and, by
    ''' its type flags, becomes the main outline, an extra area or a hole. The fill then follows the
    ''' hatch: SOLID gives a solid fill in the entity colour, and any other name gives a converted
    ''' hatch pattern on a transparent background. The outline is hidden in both cases.
    ''' </summary>
    Public Sub ImportHatch(ByRef doc As CsDocument, ByVal acEnt As DxfEntity)
        Dim hatch As WW.Cad.Model.Entities.DxfHatch = acEnt
        Dim bPath As WW.Cad.Model.Entities.DxfHatch.BoundaryPath
        Dim pc As Windows.Media.PointCollection

        Layer = acEnt.Layer.Name
        getCsColorFromDxfEntity(Me, acEnt)
        LineStyle = convDxfLineStyle(acEnt.LineType)
        LineThickness = convDxfLineThickness(doc, acEnt.LineWeight)
        ' Areas and holes start empty, so a repeated import does not add to the old ones.
        pPolylineAreas = New CsPolylineAreas
        pPolylineHoles = New CsPolylineAreas

        For Each bPath In hatch.BoundaryPaths
            pc = getPointsFromBoundaryPath(bPath)
            Select Case bPath.Type
                ' Default-type paths replace Points outright, so the last such path wins.
                Case WW.Cad.Model.Entities.BoundaryPathType.[Default] 'Main
                    Points = pc
                Case WW.Cad.Model.Entities.BoundaryPathType.External
                    If Points.Count = 0 Then
                        Points = pc
                    Else
                        Dim cpoly As New CsPolylineArea
                        cpoly.Points = pc
                        cpoly.UpdatePath()
                        pPolylineAreas.Add(cpoly)
                    End If
                ' Each Case value is compared with the whole flag value, so this case matches only
                ' the exact External + Polyline + Derived combination; plain External and
                ' Outermost have their own cases. In all three, the first outer boundary becomes
                ' Points and any later one becomes an area.
                Case WW.Cad.Model.Entities.BoundaryPathType.External Or WW.Cad.Model.Entities.BoundaryPathType.Polyline Or WW.Cad.Model.Entities.BoundaryPathType.Derived
                    If Points.Count = 0 Then
                        Points = pc
                    Else
                        Dim cpoly As New CsPolylineArea
                        cpoly.Points = pc
                        cpoly.UpdatePath()
                        pPolylineAreas.Add(cpoly)
                    End If
                Case WW.Cad.Model.Entities.BoundaryPathType.Outermost
                    If Points.Count = 0 Then
                        Points = pc
                    Else
                        Dim cpoly As New CsPolylineArea
                        cpoly.Points = pc
                        cpoly.UpdatePath()
                        pPolylineAreas.Add(cpoly)
                    End If

                ' Polyline-only, text-box and every other path type become holes.
                Case WW.Cad.Model.Entities.BoundaryPathType.Polyline
                    Dim cpoly As New CsPolylineArea
                    cpoly.Points = pc
                    cpoly.UpdatePath()
                    pPolylineHoles.Add(cpoly)
                Case WW.Cad.Model.Entities.BoundaryPathType.Textbox
                    Dim cpoly As New CsPolylineArea
                    cpoly.Points = pc
                    cpoly.UpdatePath()
                    pPolylineHoles.Add(cpoly)
                Case Else
                    Dim cpoly As New CsPolylineArea
                    cpoly.Points = pc
                    cpoly.UpdatePath()
                    pPolylineHoles.Add(cpoly)
            End Select
        Next

        Fill.HideEntityOutline = True
        If hatch.Name = "SOLID" Then
            Fill.Type = CsFillType.Solid
            Fill.SolidColor = Color.Color
        Else
            Dim apc As AcadHatchPatternConversion
            apc = convertAcadHatchPattern(hatch.Name)
            Fill.Type = CsFillType.Hatch
            Fill.HatchColor = Color.Color
            Fill.HatchBackgroundColor = Windows.Media.Colors.Transparent
            Fill.HatchName = apc.HatchName
            ' The hatch angle arrives in radians and is converted to degrees before the pattern's
            ' own angle correction is added: π/2 with a 45° correction gives 135°. The scale is
            ' the DXF scale times the pattern's scale factor. The hatch line thickness follows the
            ' layer when the entity's thickness is inherited.
            Fill.HatchAngle = convRadianToDegree(hatch.HatchPatternAngle) + apc.HatchAngle
            Fill.HatchScale = hatch.Scale * apc.HatchScale
            If LineThickness.Inherited Then
                Fill.HatchThickness = Document.Layers(Layer).LineThickness
            Else
                Fill.HatchThickness = LineThickness.Thickness
            End If
        End If

        Fill.Update()

        Update(CsUpdateType.Redraw)

    End Sub

    ''' <summary>
    ''' Exports Points as one DXF LW polyline. The entity must sit directly in the document and have
    ''' a continuous line style, set here or inherited from the layer. When it does, and its
    ''' thickness converted to feet reaches the export multiline tolerance setting, the thickness
    ''' becomes the polyline's constant width.
    ''' </summary>
    Public Function ExportPolyline(ByRef mdl As WW.Cad.Model.DxfModel) As WW.Cad.Model.Entities.DxfEntity
        Dim drawMultiline As Boolean
        Dim multilineThickness As Double

        If ParentType = CsParentType.Document And _
            ((LineStyle = CsLineStyle.Continuous) Or _
            (LineStyle = CsLineStyle.Inherited And Document.Layers(Layer).LineStyle = CsLayerLineStyle.Continuous)) Then

            If LineThickness.Inherited Then
                multilineThickness = Document.Layers(Layer).LineThickness
            Else
                multilineThickness = LineThickness.Thickness
            End If


            If convUnitsToFeet(multilineThickness) >= csApp.Settings.ExportMultilineTolerance Then
                drawMultiline = True
            End If
        End If


        Dim Hatchpoints As New Windows.Media.PointCollection
        Dim polyline As New DxfLWPolyline

        polyline = ExportLwPolylineFromPoints(Points, mdl)
        If drawMultiline Then polyline.ConstantWidth = multilineThickness

        Return polyline
    End Function

    ''' <summary>
    ''' Builds a DXF hatch with one default boundary of straight edges through boundaryPoints. Drip
    ''' tubing takes the entity colour or ByLayer. A solid or hatch fill then replaces that colour
    ''' with the fill colour, and a hatch fill also sets the predefined pattern, the angle in
    ''' radians and the scale.
    ''' </summary>
    Public Function ExportHatchBACKUP(ByVal boundaryPoints As Windows.Media.PointCollection, ByRef mdl As WW.Cad.Model.DxfModel) As WW.Cad.Model.Entities.DxfHatch
        Dim Hatch As New WW.Cad.Model.Entities.DxfHatch
        Dim bPath As New WW.Cad.Model.Entities.DxfHatch.BoundaryPath
        Dim pline As New WW.Cad.Model.Entities.DxfHatch.BoundaryPath.Polyline
        Hatch.Layer = mdl.Layers(Layer)
        If ParentType = CsParentType.Symbol Or ParentType = CsParentType.SymbolReference Then
            Hatch.LineType = mdl.LineTypes(getDxfLineStyleName(LineStyle, True))
        Else
            Hatch.LineType = mdl.LineTypes(getDxfLineStyleName(LineStyle, False))
        End If
        Hatch.LineWeight = -3


        If Not DataObject Is Nothing Then
            If DataObject.ObjectType = CsDataObjectType.CsDripTubing Then
                Dim dt As CsDripTubing = DataObject
                If Color.Inherited Then
                    Hatch.Color = WW.Cad.Model.Entities.EntityColor.ByLayer
                Else
                    Hatch.Color = ConvDxfEntityColor(Color.Color)
                End If
            End If
        End If

        Select Case Fill.Type
            Case CsFillType.None
            Case CsFillType.Solid
                Hatch.Color = ConvDxfEntityColor(Fill.SolidColor)
            Case CsFillType.Hatch
                Hatch.Color = ConvDxfEntityColor(Fill.HatchColor)
                Hatch.HatchPatternType = WW.Cad.Model.Entities.HatchPatternType.Predefined
                Hatch.Name = matchHatchName(Fill.HatchName)
                Hatch.HatchPatternAngle = convDegreeToRadian(Fill.HatchAngle)
                Hatch.Scale = Fill.HatchScale
                Hatch.Pattern = WW.Cad.Model.Entities.DxfPatternStore.GetPatternWithName(Hatch.Name)
        End Select

        Dim v(boundaryPoints.Count - 1) As WW.Math.Point2D
        Dim l As New WW.Cad.Model.Entities.DxfHatch.BoundaryPath.LineEdge

        bPath.Type = WW.Cad.Model.Entities.BoundaryPathType.Default

        For count As Integer = 0 To boundaryPoints.Count - 2
                bPath.Edges.Add(New WW.Cad.Model.Entities.DxfHatch.BoundaryPath.LineEdge( _
                New WW.Math.Point2D(boundaryPoints(count).X, boundaryPoints(count).Y), _
                    New WW.Math.Point2D(boundaryPoints(count + 1).X, boundaryPoints(count + 1).Y)))
        Next

        If polylineClosed Then
            If getDistance(boundaryPoints(0), boundaryPoints(boundaryPoints.Count - 1)) > 0.01 Then
                bPath.Edges.Add(New WW.Cad.Model.Entities.DxfHatch.BoundaryPath.LineEdge( _
                    New WW.Math.Point2D(boundaryPoints(boundaryPoints.Count - 1).X, boundaryPoints(boundaryPoints.Count - 1).Y), _
                    New WW.Math.Point2D(boundaryPoints(0).X, boundaryPoints(0).Y)))
            End If
        End If

        Hatch.BoundaryPaths.Add(bPath)
        Return Hatch
    End Function

    ''' <summary>
    ''' Gives the same result as ExportHatchBACKUP, except that drip tubing with an inherited colour
    ''' gets the layer's colour written out explicitly instead of ByLayer.
    ''' </summary>
    Public Function ExportHatch(ByVal boundaryPoints As Windows.Media.PointCollection, ByRef mdl As WW.Cad.Model.DxfModel) As WW.Cad.Model.Entities.DxfHatch
        Dim Hatch As New WW.Cad.Model.Entities.DxfHatch
        Dim bPath As New WW.Cad.Model.Entities.DxfHatch.BoundaryPath
        Dim pline As New WW.Cad.Model.Entities.DxfHatch.BoundaryPath.Polyline
        Hatch.Layer = mdl.Layers(Layer)

        If ParentType = CsParentType.Symbol Or ParentType = CsParentType.SymbolReference Then
            Hatch.LineType = mdl.LineTypes(getDxfLineStyleName(LineStyle, True))
        Else
            Hatch.LineType = mdl.LineTypes(getDxfLineStyleName(LineStyle, False))
        End If
        Hatch.LineWeight = -3


        If Not DataObject Is Nothing Then
            If DataObject.ObjectType = CsDataObjectType.CsDripTubing Then
                Dim dt As CsDripTubing = DataObject
                If Color.Inherited Then
                    Hatch.Color = ConvDxfEntityColor(Document.Layers(Layer).Color)
                Else
                    Hatch.Color = ConvDxfEntityColor(Color.Color)
                End If
            End If
        End If

        Select Case Fill.Type
            Case CsFillType.None
            Case CsFillType.Solid
                Hatch.Color = ConvDxfEntityColor(Fill.SolidColor)
            Case CsFillType.Hatch
                Hatch.Color = ConvDxfEntityColor(Fill.HatchColor)
                Hatch.HatchPatternType = WW.Cad.Model.Entities.HatchPatternType.Predefined
                Hatch.Name = matchHatchName(Fill.HatchName)
                Hatch.HatchPatternAngle = convDegreeToRadian(Fill.HatchAngle)
                Hatch.Scale = Fill.HatchScale
                Hatch.Pattern = WW.Cad.Model.Entities.DxfPatternStore.GetPatternWithName(Hatch.Name)
        End Select

        Dim v(boundaryPoints.Count - 1) As WW.Math.Point2D
        Dim l As New WW.Cad.Model.Entities.DxfHatch.BoundaryPath.Polyline

        bPath.Type = WW.Cad.Model.Entities.BoundaryPathType.Default

        ' One line edge is added per consecutive pair, so n points give n - 1 edges.
        For count As Integer = 0 To boundaryPoints.Count - 2
            bPath.Edges.Add(New WW.Cad.Model.Entities.DxfHatch.BoundaryPath.LineEdge( _
            New WW.Math.Point2D(boundaryPoints(count).X, boundaryPoints(count).Y), _
                New WW.Math.Point2D(boundaryPoints(count + 1).X, boundaryPoints(count + 1).Y)))
        Next

        ' When the last Update found the outline closed and its ends lie more than 0.01 apart, a
        ' closing edge is added. An outline that already repeats its first point gets no second
        ' closing edge.
        If polylineClosed Then
            If getDistance(boundaryPoints(0), boundaryPoints(boundaryPoints.Count - 1)) > 0.01 Then
                bPath.Edges.Add(New WW.Cad.Model.Entities.DxfHatch.BoundaryPath.LineEdge( _
                    New WW.Math.Point2D(boundaryPoints(boundaryPoints.Count - 1).X, boundaryPoints(boundaryPoints.Count - 1).Y), _
                    New WW.Math.Point2D(boundaryPoints(0).X, boundaryPoints(0).Y)))
            End If
        End If

        Hatch.BoundaryPaths.Add(bPath)
        Return Hatch
    End Function

    ''' <summary>
    ''' Exports a doors/windows entity as one LW polyline per point list from BuildPath, returned
    ''' together in a collection, with the same constant-width rule as ExportPolyline. DataObject
    ''' must be a CsDoorsWindows.
    ''' </summary>
    Public Function ExportDoorWindow(ByRef mdl As WW.Cad.Model.DxfModel) As WW.Cad.Model.Entities.DxfEntityCollection
        Dim lwPline As WW.Cad.Model.Entities.DxfLWPolyline
        Dim ents As New WW.Cad.Model.Entities.DxfEntityCollection()
        Dim doorWindows As CsDoorsWindows = DataObject
        Dim paths As System.Collections.ObjectModel.Collection(Of Windows.Media.PointCollection)
        paths = doorWindows.BuildPath()

        Dim drawMultiline As Boolean
        Dim multilineThickness As Double

        If ParentType = CsParentType.Document And _
            ((LineStyle = CsLineStyle.Continuous) Or _
            (LineStyle = CsLineStyle.Inherited And Document.Layers(Layer).LineStyle = CsLayerLineStyle.Continuous)) Then

            If LineThickness.Inherited Then
                multilineThickness = Document.Layers(Layer).LineThickness
            Else
                multilineThickness = LineThickness.Thickness
            End If

            If convUnitsToFeet(multilineThickness) >= csApp.Settings.ExportMultilineTolerance Then
                drawMultiline = True
            End If
        End If

        For Each pc As Windows.Media.PointCollection In paths
            lwPline = ExportLwPolylineFromPoints(pc, mdl)
            If drawMultiline Then lwPline.ConstantWidth = multilineThickness
            ents.Add(lwPline)
        Next

        Return ents
    End Function

    ''' <summary>
    ''' The pPoints parameter shadows the field of the same name, so the list passed in is the one
    ''' exported. Layer, line type and colour come from this entity, and symbol members use the
    ''' symbol variant of the line-type name. When polylineClosed is set, the first point is
    ''' appended again as a final vertex.
    ''' </summary>
    Private Function ExportLwPolylineFromPoints(ByRef pPoints As Windows.Media.PointCollection, ByRef mdl As WW.Cad.Model.DxfModel) As WW.Cad.Model.Entities.DxfLWPolyline
        Dim ents As New WW.Cad.Model.Entities.DxfEntityCollection()
        Dim pline As New WW.Cad.Model.Entities.DxfLWPolyline
        pline.Layer = mdl.Layers(Layer)
        If ParentType = CsParentType.Symbol Or ParentType = CsParentType.SymbolReference Then
            pline.LineType = mdl.LineTypes(getDxfLineStyleName(LineStyle, True))
        Else
            pline.LineType = mdl.LineTypes(getDxfLineStyleName(LineStyle, False))
        End If
        pline.LineWeight = -3
        'LineWeight = -3, ByLayer
        If Color.Inherited Then
            pline.Color = WW.Cad.Model.Entities.EntityColor.ByLayer
        Else
            pline.Color = ConvDxfEntityColor(Color.Color)
        End If

        For Each point As Windows.Point In pPoints
            pline.Vertices.Add(New WW.Math.Point2D(point.X, point.Y))
        Next
        If polylineClosed Then
            pline.Vertices.Add(New WW.Math.Point2D(pPoints(0).X, pPoints(0).Y))
        End If

        Return pline
    End Function

    ''' <summary>
    ''' Flattens a hatch boundary into WPF points. An edge-based path contributes the start and end
    ''' of each line edge, so shared corners appear twice; arc, ellipse and spline edges add no
    ''' points. A path with no edges uses its polyline data instead, turning bulged segments into
    ''' arc points through GetBulgePoints.
    ''' </summary>
    Private Function getPointsFromBoundaryPath(ByVal bPath As WW.Cad.Model.Entities.DxfHatch.BoundaryPath) As Windows.Media.PointCollection
        Dim wwg As New WW.Cad.Drawing.GraphicsConfig
        Dim ed As WW.Cad.Model.Entities.DxfHatch.BoundaryPath.Edge
        Dim ple As WW.Cad.Model.Entities.DxfHatch.BoundaryPath.LineEdge
        Dim v1, v2 As WW.Cad.Model.Entities.DxfHatch.BoundaryPath.Polyline.Vertex


        Dim pc1 As New Windows.Media.PointCollection
        Dim p1 As Windows.Point
        Dim pc2 As Windows.Media.PointCollection
        Dim pyc2 As New WW.Math.Geometry.Polyline2DCollection
        Dim count As Integer

        If Not bPath.Edges.Count = 0 Then
            For Each ed In bPath.Edges
                Select Case CType(ed, Object).GetType.Name
                    Case "LineEdge"
                        ple = ed
                        pc1.Add(convDxfPoint(ple.Start))
                        pc1.Add(convDxfPoint(ple.End))
                    Case "ArcEdge"
                    Case "EllipseEdge"
                    Case "SplineEdge"
                End Select
            Next
        Else

            If Not bPath.PolylineData Is Nothing Then
                For count = 0 To bPath.PolylineData.Vertices.Count - 1
                    v1 = bPath.PolylineData.Vertices(count)

                    ' A vertex with no bulge adds itself. A bulged vertex is replaced by its arc
                    ' points, which begin at this vertex.
                    If v1.Bulge = 0 Then
                        pc1.Add(New Windows.Point(v1.X, v1.Y))
                    Else
                        If count < bPath.PolylineData.Vertices.Count - 1 Then
                            v2 = bPath.PolylineData.Vertices(count + 1)
                        Else
                            ' The last vertex's bulge arcs back to the first vertex.
                            v2 = bPath.PolylineData.Vertices(0)
                        End If

                        pc2 = GetBulgePoints(New Windows.Point(v1.X, v1.Y), New Windows.Point(v2.X, v2.Y), v1.Bulge)

                        For Each p1 In pc2
                            pc1.Add(p1)
                        Next
                    End If
                Next
            End If


        End If

        Return pc1
    End Function

    ''' <summary>
    ''' Returns points along the arc that a DXF bulge describes between point1 and point2. The list
    ''' starts with point1 and stops short of point2, which the caller adds from the next vertex.
    ''' The bulge is the tangent of a quarter of the included angle, so Atan × 4 recovers that
    ''' angle, and polyBulge is its size in degrees.
    ''' </summary>
    Public Shared Function GetBulgePoints(ByVal point1 As Windows.Point, ByVal point2 As Windows.Point, ByVal buldge As Double) As Windows.Media.PointCollection

        Dim pc1 As New Windows.Media.PointCollection
        Dim polyBulge, angle As Double
        Dim actualAngle As Double = getAngle(point1, point2)

        angle = Math.Atan(buldge) * 4
        polyBulge = Math.Abs(convRadianToDegree(angle))
        Dim distance As Double = getDistance(point1, point2)
        Dim halfDistance As Double = distance / 2
        ' height is the arc's sagitta, half the chord times the absolute bulge. The radius follows
        ' from the chord half-length s and sagitta h as (s² + h²) / 2h. Example: chord 10 and
        ' bulge 1 give s = 5, h = 5 and radius 5, a half circle.
        Dim height As Double = halfDistance * Math.Abs(buldge)
        Dim radius As Double

        radius = (halfDistance * halfDistance + height * height) / (height * 2)

        Dim trueBaseAngle As Double = 180 - polyBulge / 2 / 2
        ' The centre lies at radius from point1, turned 90° minus half the included angle off the
        ' chord direction, on the side set by the bulge's sign. In the bulge-1 example the turn is
        ' 0°, which puts the centre on the chord's midpoint.
        Dim baseOffsetAngle As Double = 90 - polyBulge / 2

        Dim arcCenterAngle, arcStartAngle, arcEndAngle As Double
        If buldge >= 0 Then
            arcCenterAngle = actualAngle + baseOffsetAngle
        Else
            arcCenterAngle = actualAngle - baseOffsetAngle
        End If

        Dim center As Windows.Point = getPointPolar(point1, radius, arcCenterAngle)
        ' The arc is walked from point1, counterclockwise for a positive bulge and clockwise for
        ' a negative one, so the returned list starts at point1.
        arcStartAngle = getAngle(center, point1)
        arcEndAngle = getAngle(center, point2)
        pc1.Add(point1)

        ' There is one step per whole 5° of arc: the half circle gets 36 steps of 5°, giving
        ' point1 plus 35 interior points. Below 5° there are no steps, so only point1 is returned.
        Dim baseDivisions As Integer = Math.Floor(polyBulge / 5)

        Dim divisionAngle As Double = polyBulge / baseDivisions * Math.Sign(buldge)
        Dim count As Double
        For count = 1 To baseDivisions - 1
            Dim currentAngle As Double = arcStartAngle + divisionAngle * count
            Dim newPoint As Windows.Point = getPointPolar(center, radius, currentAngle)
            pc1.Add(newPoint)
        Next

        Return pc1
    End Function


End Class
