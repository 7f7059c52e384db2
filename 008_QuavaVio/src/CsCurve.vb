' Draws a smooth curve through an ordered list of vertices as a chain of cubic Bezier segments,
' and renders, hit-tests, offsets, serializes, prints and exchanges it with DXF. Points is the
' source of all geometry: UpdatePath and Update turn it into Path through getCurveControlPoint,
' and Length, hit testing, printing and export read Path or the vertices. The constructor attaches
' the visuals to whatever container Parent is, and Delete detaches them, so a curve is on screen
' from the moment it is built. OffsetEntity, RotateEntity and the scale methods change Points
' only; the drawing follows once Update runs, which MoveGripPoint and MirrorEntity call
' themselves.
Imports System.Windows
Imports System.Windows.Media
Public Class CsCurve
    Inherits CsEntity

    ''' <summary>
    ''' ParentType is read after Parent is set, so the branch taken depends on the container passed
    ''' in. A document parent attaches the visual to the master drawing or to the normal drawing,
    ''' depending on whether the active sheet is a master sheet. A symbol reference parent also
    ''' receives the selection visual. Style defaults come from the document's active color, line
    ''' style and thickness whenever a Document was resolved.
    ''' </summary>
    Public Sub New(ByRef ParentContainer As Object)
        Parent = ParentContainer
        Handle = generateHandle()

        ' FillVisual is added before MainVisual, so the outline is drawn over the fill.
        EntityVisual.Children.Add(FillVisual)
        EntityVisual.Children.Add(MainVisual)

        Select Case ParentType
            Case CsParentType.Document
                Document = Parent
                SheetNumber = Document.ActiveSheetNumber
                Layer = Parent.ActiveLayer.Name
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
                Parent.SelectionVisual.Children.Add(SelectionVisual)

        End Select

        If Document IsNot Nothing Then
            Color = Document.ActiveColor.Clone
            LineStyle = Document.ActiveLineStyle
            LineThickness = Document.ActiveLineThickness.Clone
        End If
    End Sub

    ''' <summary>
    ''' Sums the lengths of the straight pieces of the path flattened to within 0.01 units. Example:
    ''' a figure starting at (0,0) whose polyline holds (3,4) and (3,10) gives 5 + 6 = 11.
    ''' </summary>
    Public ReadOnly Property Length As Double
        Get
            Dim pathFlat As PathGeometry = Path.GetFlattenedPathGeometry(0.01, ToleranceType.Absolute)
            ' An empty flattened geometry means Path has not been built yet, so it is built from
            ' Points and flattened again.
            If pathFlat.Figures.Count = 0 Then
                UpdatePath()
                pathFlat = Path.GetFlattenedPathGeometry(0.01, ToleranceType.Absolute)
            End If
            With pathFlat.Figures
                For Each pf As PathFigure In pathFlat.Figures
                    With pf.Segments
                        Dim ps As PathSegment
                        Dim pls As PolyLineSegment
                        Dim ls As LineSegment
                        Dim i, c As Integer
                        For i = 0 To .Count - 1
                            ps = .Item(i)
                            ' Only PolyLineSegment pieces add to the total; segments of any other
                            ' type contribute nothing.
                            If ps.GetType.Name = "PolyLineSegment" Then
                                pls = ps
                                ' Assigning to Length inside its own Get adds to the value the
                                ' property returns, so the distances accumulate across figures and
                                ' segments.
                                Length += getDistance(pf.StartPoint, pls.Points(0))
                                For c = 0 To pls.Points.Count - 2
                                    Length += getDistance(pls.Points(c), pls.Points(c + 1))
                                Next
                            End If
                        Next
                    End With
                Next
            End With
        End Get
    End Property

    Public ReadOnly Property Visual As DrawingVisual
        Get
            Return EntityVisual
        End Get
    End Property

    Private pPoints As New PointCollection
    ''' <summary>
    ''' Flattened vertices of Path at tolerance 0.1. They are filled on first use by GetOffsetPoints
    ''' and then reused as they are, and the distance overload of GetOffsetPoints reads them
    ''' directly.
    ''' </summary>
    Friend fPathPoints As PointCollection

    Public Property Points As PointCollection
        Get
            Return pPoints
        End Get
        Set(ByVal value As PointCollection)
            pPoints = value
        End Set
    End Property

    ''' <summary>
    ''' Turns a picked point into a signed offset distance and returns the curve offset by it. The
    ''' magnitude is the smallest distance from the point to the flattened path; the sign says which
    ''' side of the path the point is on.
    ''' </summary>
    Public Overloads Function GetOffsetPoints(ByVal offsetPoint As Point) As PointCollection
        Dim i, nearestSegment As Integer
        nearestSegment = -1
        Dim ProjPoint As Point
        Dim segmentAngle, pointAngle, angleFromSegment, smallestDistance, lDistance As Double
        Dim obj As Object
        ' Large starting value, so the first real distance found always replaces it.
        smallestDistance = 99999999999
        If fPathPoints Is Nothing Then fPathPoints = getFlattenedPathPoints(Path, 0.1)
        Dim pathPointsOffset As PointCollection = fPathPoints.Clone
        ' The first vertex of the copy is replaced by a point 500 units from the second vertex
        ' along the first segment's direction, and the last vertex is replaced the same way. The
        ' copy is used for the vertex-distance test and for the side angles, while fPathPoints
        ' stays unchanged.
        segmentAngle = getAngle(fPathPoints(1), fPathPoints(0))
        pathPointsOffset(0) = getPointPolar(fPathPoints(1), 500, segmentAngle)
        segmentAngle = getAngle(fPathPoints(fPathPoints.Count - 2), fPathPoints(fPathPoints.Count - 1))
        pathPointsOffset(fPathPoints.Count - 1) = getPointPolar(fPathPoints(fPathPoints.Count - 2), 500, segmentAngle)

        ' Finds the segment with the nearest projection. A segment for which nearestPointOnSegment
        ' returns Nothing is skipped.
        For i = 0 To fPathPoints.Count - 2
            obj = nearestPointOnSegment(offsetPoint, fPathPoints(i), fPathPoints(i + 1))
            If obj IsNot Nothing Then
                lDistance = getDistance(obj, offsetPoint)
                If lDistance < smallestDistance Then
                    smallestDistance = lDistance
                    nearestSegment = i
                End If
            End If
        Next

        ' A vertex of the extended copy that is nearer than every projection wins, and its vertex
        ' index becomes nearestSegment.
        For i = 0 To pathPointsOffset.Count - 1
            lDistance = getDistance(offsetPoint, pathPointsOffset(i))
            If lDistance < smallestDistance Then
                smallestDistance = lDistance
                nearestSegment = i
            End If
        Next

        ' A hit on the final vertex is mapped to the last segment, because no segment starts at
        ' that vertex.
        If nearestSegment = fPathPoints.Count - 1 Then nearestSegment = nearestSegment - 1
        ' At an end segment the sign comes from the point's angle relative to the segment
        ' direction, wrapped into -180..180. Example: segment at 10 degrees and point at 300 gives
        ' 290, which wraps to -70, so the distance becomes negative.
        If nearestSegment = 0 Then
            'is first segment
            segmentAngle = getAngle(pathPointsOffset(0), pathPointsOffset(1))
            pointAngle = getAngle(pathPointsOffset(0), offsetPoint)
            pointAngle -= segmentAngle
            If pointAngle > 180 Then pointAngle -= 360
            If pointAngle < -180 Then pointAngle += 360
            If pointAngle >= 0 Then
                smallestDistance = smallestDistance
            Else
                smallestDistance = -smallestDistance
            End If

        ElseIf nearestSegment = fPathPoints.Count - 2 Then
            'is last segment
            segmentAngle = getAngle(pathPointsOffset(pathPointsOffset.Count - 2), pathPointsOffset(pathPointsOffset.Count - 1))
            pointAngle = getAngle(pathPointsOffset(pathPointsOffset.Count - 2), offsetPoint)
            pointAngle -= segmentAngle
            If pointAngle > 180 Then pointAngle -= 360
            If pointAngle < -180 Then pointAngle += 360
            If pointAngle >= 0 Then
                smallestDistance = smallestDistance
            Else
                smallestDistance = -smallestDistance
            End If

        Else
            'angles from current segment
            Dim segmentAngle2, segmentAngleDiff, pointAngleDiff As Double
            ' At an inner vertex the sign depends on whether the point lies within the sweep from
            ' the direction of the next vertex round to the direction of the previous one.
            ' Example: next at 0 and previous at 180 give a sweep of 180; a point at 90 is
            ' positive and a point at 270 is negative.
            segmentAngle = getAngle(pathPointsOffset(nearestSegment), pathPointsOffset(nearestSegment + 1))
            segmentAngle2 = getAngle(pathPointsOffset(nearestSegment), pathPointsOffset(nearestSegment - 1))
            pointAngle = getAngle(pathPointsOffset(nearestSegment), offsetPoint)
            segmentAngleDiff = segmentAngle2 - segmentAngle
            pointAngleDiff = pointAngle - segmentAngle

            ' Both differences are wrapped into 0..360 so they can be compared as sweeps measured
            ' the same way.
            If segmentAngleDiff < 0 Then segmentAngleDiff += 360
            If pointAngleDiff < 0 Then pointAngleDiff += 360
            If pointAngleDiff >= 0 And pointAngleDiff <= segmentAngleDiff Then
                smallestDistance = smallestDistance
            Else
                smallestDistance = -smallestDistance
            End If

        End If

        ' Passes the signed distance to the other overload, which builds the offset polyline from
        ' fPathPoints.
        Return GetOffsetPoints(smallestDistance)

    End Function

    ''' <summary>
    ''' Offsets every vertex of fPathPoints by the absolute distance, so fPathPoints must already be
    ''' filled. A distance of zero or more offsets at +90 degrees from each segment direction, and a
    ''' negative one at -90.
    ''' </summary>
    Public Overloads Function GetOffsetPoints(ByVal distance As Double) As PointCollection
        Dim i As Integer
        Dim ProjPoint As Point
        Dim p, p2, p3, p4 As Point
        Dim segAngle, angle1, angle2 As Double
        Dim obj As Object
        Dim pointSide As Integer
        Dim offsetDistance As Double
        offsetDistance = Math.Abs(distance)
        If distance >= 0 Then pointSide = 90 Else pointSide = -90
        ' The result starts as a copy of the flattened points, so each vertex keeps its index and
        ' the cached points are left untouched.
        Dim newPoints As PointCollection = fPathPoints.Clone
        With newPoints
            For i = 0 To .Count - 1
                ' The first and last vertices move perpendicular to their single adjacent segment.
                If i = 0 Then
                    segAngle = getAngle(fPathPoints(0), fPathPoints(1))
                    .Item(i) = getPointPolar(fPathPoints(i), offsetDistance, segAngle + pointSide)
                ElseIf i = newPoints.Count - 1 Then
                    segAngle = getAngle(fPathPoints(fPathPoints.Count - 2), fPathPoints(fPathPoints.Count - 1))
                    .Item(i) = getPointPolar(.Item(i), offsetDistance, segAngle + pointSide)
                Else
                    ' For an inner vertex, the incoming and outgoing segments are both shifted
                    ' sideways and their shifted lines are intersected. If the intersection comes
                    ' back Nothing, the shifted start of the outgoing segment is used instead.
                    p = fPathPoints(i) : p2 = fPathPoints(i + 1) : p3 = fPathPoints(i - 1) : p4 = fPathPoints(i)
                    Dim angleD As Double = getAngle(p, p2)
                    Dim angleD2 As Double = getAngle(p3, p4)
                    Dim pp, pp2, pp3, pp4 As Point
                    pp = getPointPolar(p, offsetDistance, angleD + pointSide)
                    pp2 = getPointPolar(p2, offsetDistance, angleD + pointSide)
                    pp3 = getPointPolar(p3, offsetDistance, angleD2 + pointSide)
                    pp4 = getPointPolar(p4, offsetDistance, angleD2 + pointSide)
                    obj = lineIntersectionPointExt(pp, pp2, pp3, pp4)
                    If obj Is Nothing Then obj = pp
                    ' The vertex is moved offsetDistance toward that intersection rather than onto
                    ' it, so each inner vertex ends exactly the offset distance from where it was.
                    segAngle = getAngle(.Item(i), obj)
                    .Item(i) = getPointPolar(.Item(i), offsetDistance, segAngle)
                End If
            Next
        End With
        Return newPoints
    End Function

    ''' <summary>
    ''' Each detach step sits in its own Try, so a container that does not hold this curve's visuals
    ''' does not stop the remaining steps. Unless CancelUndo is set, the curve is then added to
    ''' Document.DeleteHold.
    ''' </summary>
    Public Overrides Sub Delete(Optional CancelUndo As Boolean = False)
        Try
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
        End Try
        Try
            If Document.Selection.Items.Contains(Handle) Then Document.Selection.Items.Remove(Handle)
        Catch ex As Exception
        End Try
        If Not CancelUndo Then
            Try
                Document.DeleteHold.Add(Me)
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Tests the point against the stroked path, using a pen whose width is the effective line
    ''' thickness or the selection tolerance, whichever is larger. When the curve has a fill, its
    ''' interior also counts as a hit.
    ''' </summary>
    Public Overrides Function SelectHitTest(ByVal hitPoint As Point) As Boolean
        Dim pen As New Pen
        Dim w As Double
        ' An inherited thickness comes from the layer. Under a symbol reference it comes first
        ' from the reference, then from the reference's layer. Any other parent type leaves w at
        ' zero, so the selection tolerance alone sets the width.
        Select Case ParentType
            Case CsParentType.Document
                If LineThickness.Inherited Then
                    w = Document.Layers(Layer).LineThickness
                Else
                    w = LineThickness.Thickness
                End If

            Case CsParentType.SymbolReference
                Dim sr As CsSymbolReference = Parent
                If LineThickness.Inherited Then
                    If sr.LineThickness.Inherited Then
                        w = Document.Layers(sr.Layer).LineThickness
                    Else
                        w = sr.LineThickness.Thickness
                    End If
                Else
                    w = LineThickness.Thickness
                End If
        End Select
        ' selDistance is in screen units and is converted to drawing units. Example: selDistance 5
        ' at Scale 2 gives a width of 5, which replaces a line thickness of 1.
        If selDistance * 2 / Document.Scale > w Then w = selDistance * 2 / Document.Scale
        pen.Brush = Brushes.Black
        pen.Thickness = w
        pen.DashStyle = DashStyles.Solid
        If Path.StrokeContains(pen, hitPoint, 0.001, ToleranceType.Relative) Then
            Return True
        Else
            If Fill.Type <> CsFillType.None Then
                If Path.FillContains(hitPoint, 0.001, ToleranceType.Relative) Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns the index of a vertex within selDistance screen units of the point, or -1 if there
    ''' is none. The loop does not stop at the first match, so where grips overlap the highest index
    ''' wins.
    ''' </summary>
    Public Overrides Function GripHitTest(ByVal hitPoint As Point) As Integer
        Dim dist As Double
        Dim r As Integer = -1
        For i As Integer = 0 To Me.Points.Count - 1
            dist = getDistance(hitPoint, Me.Points(i))
            If dist * Document.Scale < selDistance Then r = i
        Next
        Return r
    End Function

    ''' <summary>
    ''' An index outside Points raises inside the Try and is ignored, leaving the curve unchanged.
    ''' </summary>
    Public Overrides Sub MoveGripPoint(toPoint As Point, index As Integer, ShiftPressed As Boolean)
        Try
            Points(index) = toPoint
            Update(CsUpdateType.SelectionWithGrips)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds Path from Points without drawing anything and needs at least two vertices. For n
    ''' vertices it makes n-1 Bezier segments: a first one whose first control point is the start
    ''' vertex, n-3 inner ones, and a last one whose second control point is the end vertex.
    ''' Example: 4 vertices give 3 segments.
    ''' </summary>
    Public Sub UpdatePath()
        Dim i As Integer
        Dim ps As New PathSegmentCollection, pf As New PathFigure, pc As New PathFigureCollection
        Dim b As BezierSegment
        Dim pcPen As New Pen
        pf.StartPoint = Me.Points(0)
        b = New BezierSegment
        b.Point1 = Me.Points(0)
        b.Point2 = getCurveControlPoint(1, CsControlPointType.PreviousToPoint)
        b.Point3 = Me.Points(1)
        ps.Add(b)

        ' Each inner segment leaves vertex i along its AfterPoint control point and arrives at
        ' vertex i+1 along that vertex's PreviousToPoint control point, which keeps the tangent
        ' direction through each vertex.
        For i = 1 To Me.Points.Count - 3
            b = New BezierSegment
            b.Point1 = getCurveControlPoint(i, CsControlPointType.AfterPoint)
            b.Point2 = getCurveControlPoint(i + 1, CsControlPointType.PreviousToPoint)
            b.Point3 = Me.Points(i + 1)
            ps.Add(b)
        Next

        ' With exactly two vertices, both control point lookups fall back to plain vertices,
        ' because getCurveControlPoint treats indexes 0 and Count-1 as ends.
        b = New BezierSegment
        b.Point1 = getCurveControlPoint(Me.Points.Count - 2, CsControlPointType.AfterPoint)
        b.Point2 = Me.Points(Me.Points.Count - 1)
        b.Point3 = Me.Points(Me.Points.Count - 1)
        ps.Add(b)

        pf.Segments = ps
        pc.Add(pf)
        Path.Figures = pc
    End Sub

    ''' <summary>
    ''' Returns a Bezier control point for an inner vertex. The bisector of the directions to the
    ''' neighbouring vertices is found, and the control points lie perpendicular to it, each scaled
    ''' by curveTolerance times the length of its adjacent segment. End vertices return themselves.
    ''' </summary>
    Public Function getCurveControlPoint(index As Integer, controlPointType As CsControlPointType) As Object
        If index > 0 And index < Me.Points.Count - 1 Then
            Dim toCtrlAngle, toCtrlDist, afterCtrlAngle, afterCtrlDist As Double
            toCtrlAngle = getAngle(Me.Points(index), Me.Points(index - 1))
            toCtrlDist = getDistance(Me.Points(index), Me.Points(index - 1)) * curveTolerance

            afterCtrlAngle = getAngle(Me.Points(index), Me.Points(index + 1))
            afterCtrlDist = getDistance(Me.Points(index), Me.Points(index + 1)) * curveTolerance

            Dim centerAngle As Double
            ' The branch keeps the two control points on opposite sides of the vertex whichever of
            ' the two angles is larger. Example: previous at 180 and next at 0 give a center of
            ' 90, so the control points point at 180 and 0, straight along the line.
            If toCtrlAngle > afterCtrlAngle Then
                centerAngle = (toCtrlAngle - afterCtrlAngle) / 2 + afterCtrlAngle
                toCtrlAngle = centerAngle + 90
                afterCtrlAngle = centerAngle - 90
            Else
                centerAngle = (afterCtrlAngle - toCtrlAngle) / 2 + toCtrlAngle
                toCtrlAngle = centerAngle - 90
                afterCtrlAngle = centerAngle + 90
            End If

            If controlPointType = CsControlPointType.PreviousToPoint Then
                Return getPointPolar(Me.Points(index), toCtrlDist, toCtrlAngle)
            Else
                Return getPointPolar(Me.Points(index), afterCtrlDist, afterCtrlAngle)
            End If

        Else
            ' Index 0 and the last index return the vertex itself, which gives the end segments a
            ' control point at the curve's end.
            Return Me.Points(index)
        End If
    End Function

    ''' <summary>
    ''' Writes the type tag and then the fields in a fixed order that Load reads back in the same
    ''' order. A curve with no DataObject writes the tag "Nothing" in that slot.
    ''' </summary>
    Friend Overrides Sub Save(ByRef bw As IO.BinaryWriter)
        bw.Write("CsCurve")
        bw.Write(Handle)
        bw.Write(Layer)
        bw.Write(Color.Inherited)
        bw.Write(Color.Color.R)
        bw.Write(Color.Color.G)
        bw.Write(Color.Color.B)
        bw.Write(LineStyle)
        bw.Write(LineThickness.Inherited)
        bw.Write(LineThickness.Thickness)
        bw.Write(Me.Points.Count)
        Dim i As Integer
        For i = 0 To Me.Points.Count - 1
            bw.Write(Me.Points(i).X)
            bw.Write(Me.Points(i).Y)
        Next
        bw.Write(Elevation)
        Fill.SaveFill(bw)
        bw.Write(SheetNumber)

        If DataObject IsNot Nothing Then
            DataObject.Save(bw)
        Else
            bw.Write("Nothing")
        End If
        ' The scale override fields are written last; Load reads them only for revision 40 and
        ' above.
        bw.Write(overrideScale)
        bw.Write(overridedScale)
    End Sub

    ''' <summary>
    ''' Reads the fields written by Save, skipping the groups that files of older revisions do not
    ''' contain; skipped values keep their defaults. The type tag has already been read by the
    ''' caller. Points are appended to the existing collection.
    ''' </summary>
    Friend Overrides Sub Load(ByRef br As IO.BinaryReader, ByVal rev As Integer)
        Handle = br.ReadString
        Layer = br.ReadString
        ' Color, line style and thickness exist only from revision 24 on.
        If rev > 23 Then
            Color.Inherited = br.ReadBoolean
            Color.Color.R = br.ReadByte
            Color.Color.G = br.ReadByte
            Color.Color.B = br.ReadByte
            LineStyle = br.ReadInt32
            LineThickness.Inherited = br.ReadBoolean
            LineThickness.Thickness = br.ReadDouble
        End If
        Dim i As Integer
        Dim c As Integer = br.ReadInt32
        For i = 1 To c
            Points.Add(New Point(br.ReadDouble, br.ReadDouble))
        Next
        If rev > 6 Then
            Elevation = br.ReadDouble
        End If
        Fill.LoadFill(br, rev)
        If rev > 9 Then SheetNumber = br.ReadInt32

        ' The data object tag exists from revision 2 on. Only "CsPipe" builds a data object and
        ' links it back to this curve; "CsDripTubing" and "Nothing" leave DataObject unset.
        If rev > 1 Then
            Select Case br.ReadString
                Case "CsPipe"
                    Dim p As New CsPipe
                    p.Load(br, rev)
                    p.ParentEntity = Me
                    DataObject = p
                Case "CsDripTubing"

            End Select
        End If
        If rev > 39 Then
            overrideScale = br.ReadBoolean
            overridedScale = br.ReadDouble
        End If
    End Sub

    ''' <summary>
    ''' The copy is built through the constructor, so it is attached to ParentContainer's visuals
    ''' and gets a freshly generated Handle. Sheet, layer, style, vertices and fill are then copied
    ''' over; Elevation and DataObject are not.
    ''' </summary>
    Friend Overrides Function Clone(ByRef ParentContainer As Object) As CsEntity
        Dim lec As CsCurve = New CsCurve(ParentContainer)
        lec.SheetNumber = Me.SheetNumber
        lec.Layer = Layer
        lec.Color = Color.Clone
        lec.LineStyle = LineStyle
        lec.LineThickness = LineThickness.Clone
        Dim i As Integer
        For i = 0 To Me.Points.Count - 1
            lec.Points.Add(New Point(Me.Points(i).X, Me.Points(i).Y))
        Next
        lec.Fill = Fill.Clone

        Return lec
    End Function

    ''' <summary>
    ''' Moves every vertex by Delta; the caller must run Update to redraw.
    ''' </summary>
    Public Overrides Sub OffsetEntity(ByVal Delta As System.Windows.Point)
        Dim mt As New TranslateTransform(Delta.X, Delta.Y)
        For i As Integer = 0 To Me.Points.Count - 1
            Me.Points(i) = mt.Transform(Me.Points(i))
        Next
    End Sub

    ''' <summary>
    ''' Rotates every vertex by Angle about BasePoint, as RotateTransform does, with Angle in
    ''' degrees.
    ''' </summary>
    Public Overrides Sub RotateEntity(ByVal BasePoint As System.Windows.Point, ByVal Angle As Double)
        Dim mt As New RotateTransform(Angle, BasePoint.X, BasePoint.Y)
        For i As Integer = 0 To Me.Points.Count - 1
            Me.Points(i) = mt.Transform(Me.Points(i))
        Next
    End Sub

    ''' <summary>
    ''' Scales the vertices about BasePoint. A thickness set on the curve itself scales with them,
    ''' while an inherited one is left to its source.
    ''' </summary>
    Public Overrides Sub ScaleEntity(ByVal BasePoint As System.Windows.Point, ByVal ScaleFactor As Double)
        Dim mt As New ScaleTransform(ScaleFactor, ScaleFactor, BasePoint.X, BasePoint.Y)
        For i As Integer = 0 To Me.Points.Count - 1
            Me.Points(i) = mt.Transform(Me.Points(i))
        Next

        If LineThickness.Inherited = False Then
            With LineThickness
                .Thickness = .Thickness * ScaleFactor
            End With
        End If
    End Sub

    Public Overrides Sub ScaleEntity2(ByVal BasePoint As System.Windows.Point, ByVal ScaleFactorX As Double, ByVal ScaleFactorY As Double)
        Dim mt As New ScaleTransform(ScaleFactorX, ScaleFactorY, BasePoint.X, BasePoint.Y)
        For i As Integer = 0 To Me.Points.Count - 1
            Me.Points(i) = mt.Transform(Me.Points(i))
        Next

        If LineThickness.Inherited = False Then
            With LineThickness
                ' Non-uniform scaling uses the larger absolute factor for the thickness. Example:
                ' factors 2 and -3 multiply it by 3.
                If Math.Abs(ScaleFactorX) > Math.Abs(ScaleFactorY) Then
                    .Thickness = .Thickness * (Math.Abs(ScaleFactorX))
                Else
                    .Thickness = .Thickness * (Math.Abs(ScaleFactorY))
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Returns a mirrored copy and leaves this curve unchanged. The copy goes under newParent when
    ''' one is given, otherwise under this curve's parent.
    ''' </summary>
    Public Overrides Function MirrorEntity(ByVal MirrorPoint1 As System.Windows.Point, ByVal MirrorPoint2 As System.Windows.Point, Optional ByVal newParent As Object = Nothing) As CsEntity
        Dim lec As CsCurve
        If newParent Is Nothing Then
            lec = Clone(Parent)
        Else
            lec = Clone(newParent)
        End If

        For i As Integer = 0 To Me.Points.Count - 1
            lec.Points(i) = mirrorPoint(lec.Points(i), MirrorPoint1, MirrorPoint2)
        Next

        ' Only copies in a document are registered in the entity collection; copies under a symbol
        ' live through their parent.
        If ParentType = CsParentType.Document Then
            addEntityToEntitiesCollection(lec, Document.Entities)
        End If
        lec.Update(CsUpdateType.Redraw)
        Return lec
    End Function

    ''' <summary>
    ''' Renders the curve for its current state. A selected curve draws into SelectionVisual and an
    ''' unselected one into MainVisual, with the other visual cleared. The fill goes to FillVisual
    ''' and the grips to GripVisual, and Path is rebuilt on the way.
    ''' </summary>
    Public Overrides Sub Update(ByVal UpdateType As CsUpdateType)
        Dim i As Integer
        Dim ps As New PathSegmentCollection, pf As New PathFigure, pc As New PathFigureCollection
        Dim b As BezierSegment
        Dim pcPen As New Pen

        'Check Visibility
        Dim ec As DrawingContext
        If Selected = False Then
            ClearSelectionVisual()
            ec = MainVisual.RenderOpen
        Else
            ClearDrawingVisual()
            ec = SelectionVisual.RenderOpen
        End If

        Select Case ParentType
            Case CsParentType.Document
                ' And binds tighter than Or here. The curve is hidden unless it is on the active
                ' sheet, or on a master sheet while the active sheet shows master sheets, and
                ' unless its layer is visible. Hidden curves still let the data object draw, and
                ' their fill visual is emptied.
                If Not (SheetNumber = Document.ActiveSheetNumber Or _
                    Document.Sheets(SheetNumber).IsMasterSheet And _
                    Document.Sheets(Document.ActiveSheetNumber).ShowMasterSheet) Or _
                    Not Document.Layers(Layer).Visible Then
                    If DataObject IsNot Nothing Then DataObject.Update(ec, UpdateType)
                    ec.Close()
                    Dim efc As DrawingContext = FillVisual.RenderOpen
                    efc.Close()
                    Exit Sub
                End If
            ' A curve with no parent draws nothing; opening and closing FillVisual clears any
            ' earlier fill.
            Case CsParentType.IsNothing
                ec.Close()
                Dim efc As DrawingContext = FillVisual.RenderOpen
                efc.Close()
                Exit Sub
            ' Symbol children skip the visibility test and are always drawn into their symbol's
            ' visual.
            Case CsParentType.Symbol
            Case Else
                If Not (Parent.SheetNumber = Document.ActiveSheetNumber Or _
                    Document.Sheets(Parent.SheetNumber).IsMasterSheet And _
                    Document.Sheets(Document.ActiveSheetNumber).ShowMasterSheet) Or _
                    Not Document.Layers(Parent.Layer).Visible Then
                    If DataObject IsNot Nothing Then DataObject.Update(ec, UpdateType)
                    ec.Close()
                    Dim efc As DrawingContext = FillVisual.RenderOpen
                    efc.Close()
                    Exit Sub
                End If
        End Select

        Dim brush As Brush
        Dim pen As Pen
        ' brush and pen are produced by setEntityBrushAndPen from the fill, color, thickness and
        ' update type; brush may come back Nothing, and the fill steps check for that.
        setEntityBrushAndPen(Me, brush, pen, UpdateType)

        ' Two vertices are drawn as a straight line, with no fill and no data object drawing. Path
        ' is still rebuilt so that hit tests and Length work on it.
        If Me.Points.Count = 2 Then
            UpdatePath()
            If ParentType = CsParentType.Document Then
                If DataObject Is Nothing Then
                    ec.DrawLine(pen, Points(0), Points(1))
                Else
                    ec.DrawLine(pen, Points(0), Points(1))
                End If
            ElseIf ParentType = CsParentType.Symbol Then
            Else
                If Parent.DataObject IsNot Nothing Then
                    ec.DrawLine(pen, Points(0), Points(1))
                Else
                    ec.DrawLine(pen, Points(0), Points(1))
                End If
            End If
            Dim gc As DrawingContext = GripVisual.RenderOpen
            ' Grips are drawn only for document curves: when redrawing while selected, or when the
            ' update type asks for grips. Their size is divided by the scale so they look the same
            ' size on screen at any zoom.
            If (UpdateType = CsUpdateType.Redraw And Selected = True Or UpdateType = CsUpdateType.SelectionWithGrips) And ParentType = CsParentType.Document Then
                Dim gs As Double = gripSize / Document.Scale
                For i = 0 To Points.Count - 1
                    gc.DrawRectangle(selGripFillColor, New Pen(selGripStrokeColor, selGripStrokeThickness / Document.Scale), New Rect(Points(i).X - gs, Points(i).Y - gs, gs * 2, gs * 2))
                Next
            End If
            gc.Close()
        ElseIf Me.Points.Count > 2 Then
            pf.StartPoint = Me.Points(0)
            b = New BezierSegment
            b.Point1 = Me.Points(0)
            b.Point2 = getCurveControlPoint(1, CsControlPointType.PreviousToPoint)
            b.Point3 = Me.Points(1)
            ps.Add(b)

            For i = 1 To Me.Points.Count - 3
                b = New BezierSegment
                b.Point1 = getCurveControlPoint(i, CsControlPointType.AfterPoint)
                b.Point2 = getCurveControlPoint(i + 1, CsControlPointType.PreviousToPoint)
                b.Point3 = Me.Points(i + 1)
                ps.Add(b)
            Next

            b = New BezierSegment
            b.Point1 = getCurveControlPoint(Me.Points.Count - 2, CsControlPointType.AfterPoint)
            b.Point2 = Me.Points(Me.Points.Count - 1)
            b.Point3 = Me.Points(Me.Points.Count - 1)
            ps.Add(b)

            pf.Segments = ps
            pc.Add(pf)
            Path.Figures = pc

            ' With rendering on, the fill's render brush masks the fill visual; a symbol reference
            ' child with an inherited fill uses the reference's brush.
            If Document.ShowRender Then
                If Fill.Type = CsFillType.Inherited And ParentType = CsParentType.SymbolReference Then
                    Dim sr As CsSymbolReference = Parent
                    FillVisual.OpacityMask = sr.Fill.RenderBrush
                Else
                    FillVisual.OpacityMask = Fill.RenderBrush
                End If
            Else
                FillVisual.OpacityMask = Nothing
            End If

            Dim efc As DrawingContext = FillVisual.RenderOpen
            ' A hatch fill first paints its background color under the hatch brush. The outline is
            ' skipped when the fill hides it.
            If Fill.Type = CsFillType.Hatch Then
                If brush IsNot Nothing Then
                    Dim br As New SolidColorBrush(Fill.HatchBackgroundColor)
                    efc.DrawGeometry(br, Nothing, Path)
                    If Fill.HideEntityOutline Then
                        efc.DrawGeometry(brush, Nothing, Path)
                    Else
                        efc.DrawGeometry(brush, Nothing, Path)
                        ec.DrawGeometry(Nothing, pen, Path)
                    End If
                End If
            Else
                If brush IsNot Nothing Then efc.DrawGeometry(brush, Nothing, Path)
                If Fill.HideEntityOutline = False Then ec.DrawGeometry(Nothing, pen, Path)
            End If
            efc.Close()

            Dim gc As DrawingContext = GripVisual.RenderOpen
            ' Each grip rectangle is drawn inside its own Try, so one failing grip does not stop
            ' the rest.
            If (UpdateType = CsUpdateType.Redraw And Selected = True Or UpdateType = CsUpdateType.SelectionWithGrips) And ParentType = CsParentType.Document Then
                Dim rc As New Rect : rc = New Rect
                Dim gs As Double = gripSize / Document.Scale
                For i = 0 To Points.Count - 1
                    Try
                        rc.X = Points(i).X - gs
                        rc.Y = Points(i).Y - gs
                        rc.Width = gs * 2
                        rc.Height = gs * 2
                        gc.DrawRectangle(selGripFillColor, New Pen(selGripStrokeColor, selGripStrokeThickness / Document.Scale), rc)
                    Catch ex As Exception
                    End Try
                Next
            End If
            gc.Close()

            ' The data object draws into the same context after the curve, so it appears on top of
            ' the outline.
            If DataObject IsNot Nothing Then DataObject.Update(ec, UpdateType)
        Else

        End If
        ' Fewer than two vertices draw nothing, but the context is still closed, which clears the
        ' visual.
        ec.Close()
    End Sub

    ''' <summary>
    ''' Prints through GDI+ with the same visibility rules as Update. Only curves with more than two
    ''' vertices produce a path, so a two-vertex curve prints nothing.
    ''' </summary>
    Public Overrides Sub PrintGDIPlus(ByRef g As System.Drawing.Graphics)
        Dim egp As System.Drawing.Drawing2D.GraphicsPath, lep, lep2 As Point

        If ParentType = CsParentType.Document Then
            If IsEntityVisible(SheetNumber, Layer, Document) = False Then Exit Sub
        ElseIf ParentType = CsParentType.IsNothing Then
            Exit Sub
        Else
            If IsEntityVisible(Parent.SheetNumber, Parent.Layer, Document) = False Then Exit Sub
        End If
        egp = New System.Drawing.Drawing2D.GraphicsPath

        If Points.Count > 2 Then
            Dim i As Integer
            Dim b, b2, b3, b4 As System.Drawing.PointF
            ' Each span from vertex i to i+1 gets its control points from getCurveControlPoint.
            ' The end indexes return the vertices themselves, which gives the same shape as
            ' UpdatePath.
            For i = 0 To Points.Count - 2
                b = convPoint(Points(i))
                b2 = convPoint(getCurveControlPoint(i, CsControlPointType.AfterPoint))
                b3 = convPoint(getCurveControlPoint(i + 1, CsControlPointType.PreviousToPoint))
                b4 = convPoint(Points(i + 1))
                egp.AddBezier(b, b2, b3, b4)
            Next
        End If

        Dim bsh As Media.Brush
        Dim pn As Media.Pen
        setEntityBrushAndPen(Me, bsh, pn, CsUpdateType.Redraw)

        Dim fb As System.Drawing.Brush = convBrush(bsh, Me)
        Dim dp As System.Drawing.Pen = convPen(pn)

        ' With fills turned off in the document, only the outline is printed.
        If Document.ShowFills = False Then fb = Nothing

        If fb IsNot Nothing Then
            ' Path gradient brushes get their own fill step; the plain FillPath call still
            ' follows, and a failure in it is ignored.
            If fb.GetType.Name = "PathGradientBrush" Then FillPathWithPathGradient(fb, egp, g, Me)
            Try
                g.FillPath(fb, egp)
            Catch : End Try
        End If

        If Fill.HideEntityOutline = False Then g.DrawPath(dp, egp)

        egp.Dispose()
        If fb IsNot Nothing Then fb.Dispose()
        If dp IsNot Nothing Then dp.Dispose()
    End Sub

    ''' <summary>
    ''' Copies layer, color, line style and thickness from a DXF entity, then its vertices unless
    ''' skipPoints is set. Lines give two vertices, and the polyline kinds give one vertex per DXF
    ''' vertex.
    ''' </summary>
    Public Sub Import(ByRef doc As CsDocument, ByVal acEnt As WW.Cad.Model.Entities.DxfEntity, Optional skipPoints As Boolean = False)
        'Translate Draw to IXRORIO
        Me.Layer = acEnt.Layer.Name
        GetCsColorFromDxfEntity(Me, acEnt)
        Me.LineStyle = convDxfLineStyle(acEnt.LineType)
        Me.LineThickness = convDxfLineThickness(doc, acEnt.LineWeight)

        ' With skipPoints the curve is neither given points nor redrawn, so the caller must fill
        ' Points and call Update.
        If skipPoints Then Exit Sub

        Select Case acEnt.EntityType
            Case "LINE"
                With DirectCast(acEnt, WW.Cad.Model.Entities.DxfLine)
                    Points.Add(convDxfPoint(.Start))
                    Points.Add(convDxfPoint(.End))
                End With
            Case "LWPOLYLINE"
                With DirectCast(acEnt, WW.Cad.Model.Entities.DxfLwPolyline)
                    For Each p As WW.Cad.Model.Entities.DxfLwPolyline.Vertex In .Vertices
                        Points.Add(convDxfPoint(p))
                    Next
                End With
            Case "POLYLINE"
                With DirectCast(acEnt, WW.Cad.Model.Entities.DxfPolyline2D)
                    For Each p As WW.Cad.Model.Entities.DxfVertex2D In .Vertices
                        Points.Add(convDxfPoint(p))
                    Next
                End With
            Case "POLYLINE3D"
                With DirectCast(acEnt, WW.Cad.Model.Entities.DxfPolyline3D)
                    For Each p As WW.Cad.Model.Entities.DxfVertex3D In .Vertices
                        Points.Add(convDxfPoint(p))
                    Next
                End With
            ' Splines leave without points and without redrawing.
            Case "SPLINE"
                Exit Sub
        End Select
        Update(CsUpdateType.Redraw)
    End Sub

    ''' <summary>
    ''' Exports the curve as a DXF lightweight polyline that follows the flattened Bezier path.
    ''' Color is by layer when inherited; the line type name is looked up differently inside
    ''' symbols.
    ''' </summary>
    Public Function Export(ByRef mdl As WW.Cad.Model.DxfModel) As WW.Cad.Model.Entities.DxfEntity
        'Translate Draw to Dxf
        Dim dxfCurve As New WW.Cad.Model.Entities.DxfLwPolyline
        dxfCurve.Layer = mdl.Layers(Layer)
        If ParentType = CsParentType.Symbol Or ParentType = CsParentType.SymbolReference Then
            dxfCurve.LineType = mdl.LineTypes(getDxfLineStyleName(Me.LineStyle, True))
        Else
            dxfCurve.LineType = mdl.LineTypes(getDxfLineStyleName(Me.LineStyle, False))
        End If
        dxfCurve.LineWeight = -3
        If Color.Inherited Then
            dxfCurve.Color = WW.Cad.Model.Entities.EntityColor.ByLayer
        Else
            dxfCurve.Color = ConvDxfEntityColor(Color.Color)
        End If
        ' Path is rebuilt from the current Points first, so the export matches the vertices even
        ' if the curve was never drawn.
        UpdatePath()
        Dim pps As PointCollection = getFlattenedPathPoints(Path, 0.001)
        For Each p As Point In pps
            dxfCurve.Vertices.Add(New WW.Math.Point2D(p.X, p.Y))
        Next

        Return dxfCurve
    End Function

    ''' <summary>
    ''' Exports the fill as a DXF hatch whose single boundary is made of straight edges along the
    ''' flattened path. Solid fills set only the color; hatch fills also set the pattern, angle in
    ''' radians, and scale. Path is used as last built, since UpdatePath is not called here.
    ''' </summary>
    Public Function ExportHatch(ByRef mdl As WW.Cad.Model.DxfModel) As WW.Cad.Model.Entities.DxfHatch
        'Translate draw fill to dxf hatch
        Dim dxfCurve As New WW.Cad.Model.Entities.DxfHatch
        Dim dxfPath As New WW.Cad.Model.Entities.DxfHatch.BoundaryPath
        Dim dxfPoly As New WW.Cad.Model.Entities.DxfHatch.BoundaryPath.Polyline

        dxfCurve.Layer = mdl.Layers(Layer)
        If ParentType = CsParentType.Symbol Or ParentType = CsParentType.SymbolReference Then
            dxfCurve.LineType = mdl.LineTypes(getDxfLineStyleName(Me.LineStyle, True))
        Else
            dxfCurve.LineType = mdl.LineTypes(getDxfLineStyleName(Me.LineStyle, False))
        End If
        dxfCurve.LineWeight = -3

        Select Case Fill.Type
            Case CsFillType.Solid
                dxfCurve.Color = ConvDxfEntityColor(Fill.SolidColor)
            Case CsFillType.Hatch
                dxfCurve.Color = ConvDxfEntityColor(Fill.HatchColor)
                dxfCurve.HatchPatternType = WW.Cad.Model.Entities.HatchPatternType.Predefined
                dxfCurve.Name = matchHatchName(Fill.HatchName)
                dxfCurve.HatchPatternAngle = convDegreeToRadian(Fill.HatchAngle)
                dxfCurve.Scale = Fill.HatchScale
                dxfCurve.Pattern = WW.Cad.Model.Entities.DxfPatternStore.GetPatternWithName(dxfCurve.Name)
        End Select

        dxfPath.Type = WW.Cad.Model.Entities.BoundaryPathType.Default
        dxfCurve.BoundaryPaths.Add(dxfPath)

        ' Each consecutive pair of flattened points becomes one line edge, so k points give k-1
        ' edges.
        Dim pps As PointCollection = getFlattenedPathPoints(Path, 0.001)
        For i As Integer = 0 To pps.Count - 2
            dxfPath.Edges.Add(New WW.Cad.Model.Entities.DxfHatch.BoundaryPath.LineEdge(New WW.Math.Point2D(pps(i).X, pps(i).Y), New WW.Math.Point2D(pps(i + 1).X, pps(i + 1).Y)))
        Next

        Return dxfCurve
    End Function

End Class
