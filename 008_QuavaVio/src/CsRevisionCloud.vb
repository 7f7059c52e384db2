' Draws an outline given by control points as a revision cloud of bumps, and also hit-tests,
' transforms, saves and loads it, and exports it to DXF and GDI+ printing. Update builds a closed
' straight-edged figure from the points in polyPath. It then walks that perimeter in steps of the
' layer's LineScale to fill arcPoints, and joins each pair of neighbouring arc points with an
' ArcSegment in Path. Export and PrintGDIPlus rebuild their arcs from arcPoints as the last Update
' left it, so Update must run after the points change before either of them reflects the new
' shape. The two GetOffsetPoints overloads work only on the control points: the point overload
' works out a signed distance from a picked location and hands it to the distance overload. Save
' and Load read and write the same fields in the same order.
Imports System.Windows
Imports WW.Cad.Model.Entities
Imports WW.Math

Public Class CsRevisionCloud
    Inherits CsEntity
    ''' <summary>
    ''' Control vertices behind the Points property, in drawing order; the setter swaps in a
    ''' different collection rather than copying into this one.
    ''' </summary>
    Private pPoints As New System.Windows.Media.PointCollection
    ''' <summary>
    ''' Sample points along the closed outline, one per bump start. Only Update fills this
    ''' collection, replacing it each time, so it stays empty until the first Update with more than
    ''' one point.
    ''' </summary>
    Private arcPoints As New System.Windows.Media.PointCollection
    ''' <summary>
    ''' polyPath holds the closed straight-edged outline through the control points, rebuilt by
    ''' Update and sampled by fraction of its length.
    ''' </summary>
    Public arcPath, polyPath As New System.Windows.Media.PathGeometry


    ''' <summary>
    ''' Parent is set before ParentType is examined below; the handle comes from generateHandle, so
    ''' every new instance, clones included, gets its own.
    ''' </summary>
    Public Sub New(ByRef ParentContainer)
        Parent = ParentContainer
        Handle = generateHandle()
        ' WPF draws later children on top, so adding FillVisual before MainVisual keeps the fill
        ' under the outline.
        EntityVisual.Children.Add(FillVisual)
        EntityVisual.Children.Add(MainVisual)
        Media.RenderOptions.SetEdgeMode(MainVisual, Media.EdgeMode.Unspecified)

        Select Case ParentType
            Case CsParentType.Document
                Document = Parent
                SheetNumber = Document.ActiveSheetNumber
                'Layer
                Document.SetLayer("Revision Clouds", CsLayer.CsLayerType.General)
                Layer = "Revision Clouds"
                ' Entities on a master sheet are hosted in MasterDrawing, and all others in
                ' Drawing; Delete tries to remove the visual from both hosts for this reason.
                If Document.Sheets(SheetNumber).IsMasterSheet = True Then
                    Document.MasterDrawing.Children.Add(EntityVisual)
                Else
                    Document.Drawing.Children.Add(EntityVisual)
                End If
            Case CsParentType.Symbol
                Document = Parent.Document
                Parent.EntityVisual.Children.Add(EntityVisual)
            ' A symbol reference also hosts this entity's selection visual inside its own, so
            ' selecting the reference highlights the cloud.
            Case CsParentType.SymbolReference
                Document = Parent.Document
                Parent.EntityVisual.Children.Add(EntityVisual)
                Parent.SelectionVisual.Children.Add(SelectionVisual)
        End Select
        ' Document can still be Nothing for a parent type not handled above, and the colour, line
        ' style and thickness then keep their defaults.
        If Document IsNot Nothing Then
            Color = Document.ActiveColor.Clone
            LineStyle = Document.ActiveLineStyle
            LineThickness = Document.ActiveLineThickness.Clone
        End If
    End Sub
    ''' <summary>
    ''' Sums every edge between neighbouring points, then adds the closing edge from the last point
    ''' back to the first. Example: a 10 by 10 square gives 30 for the three listed edges plus 10
    ''' for the closing edge, 40 in all. One point gives 0, and an empty collection throws on
    ''' Points(0).
    ''' </summary>
    Public ReadOnly Property Length As Double
        Get
            Dim i As Integer
            Dim totalLength As Double
            For i = 0 To Points.Count - 2
                totalLength += getDistance(Points(i), Points(i + 1))
            Next
            totalLength += getDistance(Points(0), Points(Points.Count - 1))
            Return totalLength
        End Get
    End Property
    ''' <summary>
    ''' Builds a closed polyline figure from the points and lets WPF measure it with an absolute
    ''' tolerance of 0.01. Fewer than three points cannot enclose anything and return 0.
    ''' </summary>
    Public ReadOnly Property Area As Double
        Get
            If Points.Count > 2 Then
                Dim area1 As New System.Windows.Media.PathGeometry
                Dim figure As New System.Windows.Media.PathFigure
                Dim figures As New System.Windows.Media.PathFigureCollection
                Dim lineSegments As New System.Windows.Media.PolyLineSegment
                Dim polyPoints As New System.Windows.Media.PointCollection
                figure.IsClosed = True

                figure.StartPoint = Points(0)
                Dim i As Integer
                For i = 1 To Points.Count - 1
                    polyPoints.Add(Points(i))
                Next
                lineSegments.Points = polyPoints
                figure.Segments.Add(lineSegments)
                figures.Add(figure)
                area1.Figures = figures
                Return area1.GetArea(0.01, Media.ToleranceType.Absolute)
            Else
                Return 0
            End If
        End Get

    End Property
    ''' <summary>
    ''' The getter hands out the live collection, so the transform and grip methods change vertices
    ''' in place through it.
    ''' </summary>
    Public Property Points As Media.PointCollection
        Get
            Return pPoints
        End Get
        Set(value As Media.PointCollection)
            pPoints = value
        End Set
    End Property
    ''' <summary>
    ''' Turns a picked location into a signed offset distance and returns the distance overload's
    ''' result. The distance is the gap to the nearest segment foot or vertex, and the sign depends
    ''' on the side of the outline the location lies on. Needs at least two points.
    ''' </summary>
    Public Function GetOffsetPoints(offsetPoint As System.Windows.Point) As System.Windows.Media.PointCollection
        Dim workingPoints = pPoints.Clone


        Dim segDigit As Integer
        Dim nearestDigit As Integer
        Dim focusedPoint As System.Windows.Point
        ' A very large starting value, so the first distance measured always replaces it.
        Dim offsetDistance As Double = 99999999999.0 'this can be negative
        Dim tempDistance As Double

        Dim segmentAngle, evaluatedAngle As Double
        Dim evaluatedMinAngle, evaluatedMaxAngle As Double

        ' getAngle from the second point toward the first, used with getPointPolar, pushes the
        ' first point 500 units further out past the start. Picks beyond the open ends can then
        ' still fall on the end segments. Only the copy is changed.
        segmentAngle = getAngle(workingPoints(1), workingPoints(0))
        workingPoints(0) = getPointPolar(workingPoints(0), 500, segmentAngle)

        ' The same 500-unit extension is applied at the last point, along the direction of the
        ' final segment.
        segmentAngle = getAngle(workingPoints(workingPoints.Count - 2), workingPoints(workingPoints.Count - 1))
        workingPoints(workingPoints.Count - 1) = getPointPolar(workingPoints(workingPoints.Count - 1), 500, segmentAngle)

        'find the nearest point to evaluate
        Dim temp
        For segDigit = 0 To workingPoints.Count - 2
            ' Segments for which nearestPointOnSegment gives Nothing are skipped, so only segments
            ' that return a foot point compete here.
            temp = nearestPointOnSegment(offsetPoint, workingPoints(segDigit), workingPoints(segDigit + 1))

            If temp IsNot Nothing Then
                focusedPoint = temp

                tempDistance = getDistance(focusedPoint, offsetPoint)

                If tempDistance < offsetDistance Then
                    offsetDistance = tempDistance
                    nearestDigit = segDigit
                End If
            End If
        Next

        'control vertex offset
        For segDigit = 0 To pPoints.Count - 1
            ' The original vertices compete with the segment feet; a vertex closer than every foot
            ' wins, and nearestDigit then counts that vertex instead of a segment.
            tempDistance = getDistance(offsetPoint, pPoints(segDigit))
            If tempDistance < offsetDistance Then
                offsetDistance = tempDistance
                nearestDigit = segDigit
            End If
        Next

        'evaluate the base and offset angles of the side of the nearest point.

        'start point offset
        If nearestDigit = pPoints.Count - 1 Then nearestDigit -= 1 'avoid bugging
        ' On the first segment the side is read from the pick's angle relative to the segment
        ' direction, folded into -180..180. Example: segment at 350 and pick at 10 give -340,
        ' folded to 20, so the distance stays positive.
        If nearestDigit = 0 Then
            segmentAngle = getAngle(workingPoints(0), workingPoints(1))
            evaluatedAngle = getAngle(workingPoints(0), offsetPoint)

            evaluatedAngle = evaluatedAngle - segmentAngle
            If evaluatedAngle > 180 Then
                evaluatedAngle = evaluatedAngle - 360
            ElseIf evaluatedAngle < -180 Then
                evaluatedAngle = evaluatedAngle + 360
            End If

            If evaluatedAngle >= 0 Then
                offsetDistance = offsetDistance
            Else
                offsetDistance = -offsetDistance
            End If

        ElseIf nearestDigit = pPoints.Count - 1 Then
            segmentAngle = getAngle(workingPoints(workingPoints.Count - 2), workingPoints(workingPoints.Count - 1))
            evaluatedAngle = getAngle(workingPoints(workingPoints.Count - 2), offsetPoint)

            evaluatedAngle = evaluatedAngle - segmentAngle

            If evaluatedAngle >= 0 Then
                offsetDistance = offsetDistance
            Else
                offsetDistance = -offsetDistance
            End If

        Else
            ' At an interior index the wedge runs from the outgoing edge round to the incoming
            ' edge, both measured from the outgoing edge and moved into 0..360. Example: outgoing
            ' 0 and incoming 180 give the wedge 0..180; a pick at 90 keeps the distance positive,
            ' and one at 270 negates it.
            evaluatedMinAngle = getAngle(pPoints(nearestDigit), pPoints(nearestDigit + 1))
            evaluatedMaxAngle = getAngle(pPoints(nearestDigit), pPoints(nearestDigit - 1))
            evaluatedAngle = getAngle(pPoints(nearestDigit), offsetPoint)

            evaluatedMaxAngle = evaluatedMaxAngle - evaluatedMinAngle
            evaluatedAngle = evaluatedAngle - evaluatedMinAngle

            If evaluatedMaxAngle < 0 Then evaluatedMaxAngle += 360
            If evaluatedAngle < 0 Then evaluatedAngle += 360

            If evaluatedAngle >= 0 And evaluatedAngle <= evaluatedMaxAngle Then
                offsetDistance = offsetDistance
            Else
                offsetDistance = -offsetDistance
            End If


        End If

        ' The extended copy is thrown away here; the offset is computed again from the unchanged
        ' pPoints with the signed distance.
        workingPoints = GetOffsetPoints(offsetDistance)

        Return workingPoints
    End Function

    ''' <summary>
    ''' Builds a parallel copy of the open polyline at the given distance; the sign picks the side
    ''' through a turn of +90 or -90 degrees off each edge direction. End vertices move straight out
    ''' from their single edge, and inner vertices go to where the two shifted neighbouring edges
    ''' cross. Needs at least two points.
    ''' </summary>
    Public Function GetOffsetPoints(distance As Double) As System.Windows.Media.PointCollection
        Dim workingPoints = pPoints.Clone

        Dim segDigit As Integer

        ' The side comes from perpDirection, so only the size of the distance is carried forward.
        Dim offsetDistance As Double = Math.Abs(distance)
        Dim perpDirection As Integer

        If distance >= 0 Then
            perpDirection = 90
        Else
            perpDirection = -90
        End If

        Dim temp

        Dim segmentAngle1, segmentAngle2 As Double
        Dim p0, p1, p2, p3 As System.Windows.Point
        Dim p0o1, p1o1, p0o2, p1o2 As System.Windows.Point

        For segDigit = 0 To pPoints.Count - 1

            If segDigit = 0 Then
                segmentAngle1 = getAngle(pPoints(0), pPoints(1))
                workingPoints(segDigit) = getPointPolar(pPoints(segDigit), offsetDistance, segmentAngle1 + perpDirection)

            ElseIf segDigit = pPoints.Count - 1 Then
                ' The last vertex moves out from the direction of the final edge, from the
                ' second-to-last point to the last.
                segmentAngle1 = getAngle(pPoints((pPoints.Count - 1) - 1), pPoints(workingPoints.Count - 1))
                workingPoints(segDigit) = getPointPolar(pPoints(segDigit), offsetDistance, segmentAngle1 + perpDirection)

            Else
                ' p0 and p3 are both the current vertex: p0 to p1 is the outgoing edge and p2 to
                ' p3 the incoming one. Shifting both by the same distance and crossing them keeps
                ' the corner at that distance from each edge.
                p0 = pPoints(segDigit)
                p1 = pPoints(segDigit + 1)
                p2 = pPoints(segDigit - 1)
                p3 = pPoints(segDigit)

                segmentAngle1 = getAngle(p0, p1)
                segmentAngle2 = getAngle(p2, p3)
                p0o1 = getPointPolar(p0, offsetDistance, segmentAngle1 + perpDirection)
                p1o1 = getPointPolar(p1, offsetDistance, segmentAngle1 + perpDirection)
                p0o2 = getPointPolar(p2, offsetDistance, segmentAngle2 + perpDirection)
                p1o2 = getPointPolar(p3, offsetDistance, segmentAngle2 + perpDirection)

                temp = lineIntersectionPointExt(p0o1, p1o1, p0o2, p1o2)

                ' Parallel neighbouring edges have no intersection; the vertex then moves straight
                ' out from the outgoing edge.
                If temp Is Nothing Then
                    temp = p0o1
                End If
                workingPoints(segDigit) = temp
            End If
        Next

        Return workingPoints
    End Function
    ''' <summary>
    ''' Adds the deflection at each vertex from index 1 on, turning from the edge into it to the
    ''' edge out of it, with the last vertex turning back toward Points(0). The turn at Points(0) is
    ''' not included, so a square adds three of its four corners. A negative total means clockwise.
    ''' </summary>
    Public ReadOnly Property IsClockwise As Boolean
        Get
            Dim i As Integer
            Dim totalAngle As Double
            Dim entAngle, nextAngle As Double
            For i = 1 To Points.Count - 1
                entAngle = getAngle(Points(i - 1), Points(i))

                If i < Points.Count - 1 Then
                    nextAngle = getAngle(Points(i), Points(i + 1))
                Else
                    nextAngle = getAngle(Points(i), Points(0))
                End If

                totalAngle += getDeflectionAngle(entAngle, nextAngle)
            Next
            ' The total goes to csApp.SetStatus on every read; Update reads this property once per
            ' bump, so this call repeats for each bump.
            csApp.SetStatus(totalAngle)
            If totalAngle < 0 Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

#Region "Common"
    ''' <summary>
    ''' Each removal sits in its own Try, so a container that never held the visual does not stop
    ''' the rest. Only a failure to remove from the entities collection shows a message.
    ''' </summary>
    Public Overrides Sub Delete(Optional CancelUndo As Boolean = False)
        'remove from document and parent container
        Try 'drawing
            Document.Drawing.Children.Remove(Me.EntityVisual)
        Catch ex As Exception
        End Try
        Try 'master drawing
            Document.MasterDrawing.Children.Remove(Me.EntityVisual)
        Catch ex As Exception
        End Try
        Try 'seleciton visual
            Document.Selection.SelectionVisual.Children.Remove(Me.SelectionVisual)
        Catch ex As Exception
        End Try
        Try 'grip visual
            Document.Selection.GripVisual.Children.Remove(Me.GripVisual)
        Catch ex As Exception
        End Try
        Try 'entities collection
            Document.Entities.Remove(Me.Handle)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        'remove from document's selections item
        Try
            If Document.Selection.Items.Contains(Me.Handle) Then
                Document.Selection.Items.Remove(Me.Handle)
            End If
        Catch ex As Exception

        End Try

        ' Unless undo is cancelled, the removed entity is kept in Document.DeleteHold.
        If CancelUndo = False Then
            Try
                Document.DeleteHold.Add(Me)
            Catch ex As Exception

            End Try
        End If

    End Sub
    ''' <summary>
    ''' Tests the drawn cloud Path, not the straight polyline: first its stroke, then its fill under
    ''' the rules below, and then the segments of any door or window data object. The stroke width
    ''' comes from the entity, or the symbol reference, or their layer. It is then widened to at
    ''' least 2 × selDistance screen units.
    ''' </summary>
    Public Overrides Function SelectHitTest(hitPoint As Windows.Point) As Boolean
        Dim strokePen As New System.Windows.Media.Pen
        Dim lineThickness_ As Double
        ' A Symbol parent matches neither case, so its width starts at 0 and the selection band
        ' alone sets it.
        Select Case ParentType
            Case CsParentType.Document
                If Me.LineThickness.Inherited = True Then
                    lineThickness_ = Document.Layers(Layer).LineThickness
                Else
                    lineThickness_ = Me.LineThickness.Thickness
                End If
            Case CsParentType.SymbolReference
                Dim tempSymbol As CsSymbolReference = Parent
                If Me.LineThickness.Inherited = True Then
                    If tempSymbol.LineThickness.Inherited = True Then
                        lineThickness_ = Document.Layers(tempSymbol.Layer).LineThickness
                    Else
                        lineThickness_ = tempSymbol.LineThickness.Thickness
                    End If
                Else
                    lineThickness_ = Me.LineThickness.Thickness
                End If
        End Select
        ' Example: selDistance 4 at Document.Scale 2 widens anything thinner to 4 drawing units.
        If selDistance * 2 / Document.Scale > lineThickness_ Then
            lineThickness_ = selDistance * 2 / Document.Scale
        End If
        strokePen.Brush = Media.Brushes.Black
        strokePen.Thickness = lineThickness_
        strokePen.DashStyle = Media.DashStyles.Solid
        If Me.Path.StrokeContains(strokePen, hitPoint, 0.001, System.Windows.Media.ToleranceType.Relative) Then
            Return True
        Else
            ' A fill set on the entity is always hit-testable, but an inherited fill counts only
            ' for drip tubing data whose type is not Boundary.
            If Fill.Type <> CsFillType.Inherited Then
                If Me.Path.FillContains(hitPoint, 0.001, System.Windows.Media.ToleranceType.Relative) Then
                    Return True
                End If
            Else
                If Me.DataObject IsNot Nothing Then
                    If Me.DataObject.ObjectType = CsDataObjectType.CsDripTubing Then
                        Dim tempDripTubing As CsDripTubing = Me.DataObject
                        If tempDripTubing.Type <> CsDripTubingType.Boundary Then
                            If Me.Path.FillContains(hitPoint, 0.001, System.Windows.Media.ToleranceType.Relative) Then
                                Return True
                            End If
                        End If
                    End If
                End If
            End If

            'check the revision cloud door/windows.
            If Me.DataObject IsNot Nothing Then
                ' Each door or window counts as hit when the pick lies within half the band width
                ' of its start-to-end segment.
                If Me.DataObject.ObjectType = CsDataObjectType.CsDoorWindow Then
                    Dim doorwindows As CsDoorsWindows = Me.DataObject
                    For Each DoorWindow As CsDoorWindow In doorwindows.DoorsWindows
                        If nearestPointDistance(hitPoint, DoorWindow.StartPoint, DoorWindow.EndPoint) <= lineThickness_ / 2 Then Return True
                    Next
                End If
            End If
            Return False
        End If
    End Function
    ''' <summary>
    ''' Scales each point's distance to screen units and compares it with selDistance. The loop does
    ''' not stop early, so when grips overlap the highest index wins; -1 means no grip was hit.
    ''' </summary>
    Public Overrides Function GripHitTest(hitPoint As Windows.Point) As Integer
        Dim index As Integer = -1
        Dim distance As Double
        For i = 0 To Points.Count - 1
            distance = getDistance(hitPoint, Points(i))
            If distance * Document.Scale < selDistance Then
                index = i
            End If
        Next
        Dim gripEntity As Integer = Points.Count
        Return index
    End Function
    ''' <summary>
    ''' An out-of-range index such as the -1 from a missed grip throws here and is swallowed, so the
    ''' move is ignored.
    ''' </summary>
    Public Overrides Sub MoveGripPoint(toPoint As Windows.Point, index As Integer, ShiftPressed As Boolean)
        Try
            Points(index) = toPoint
            Update(CsUpdateType.SelectionWithGrips)
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Load begins at the handle, so the "CsRevisionCloud" tag written first must be read by
    ''' whoever calls Load. Only R, G and B are stored, so alpha is not saved. Any change here must
    ''' be mirrored field for field in Load.
    ''' </summary>
    Friend Overrides Sub Save(ByRef bw As System.IO.BinaryWriter)
        bw.Write("CsRevisionCloud")
        bw.Write(Handle)
        bw.Write(Layer)
        bw.Write(Color.Inherited)
        bw.Write(Color.Color.R)
        bw.Write(Color.Color.G)
        bw.Write(Color.Color.B)
        bw.Write(LineStyle)
        bw.Write(LineThickness.Inherited)
        bw.Write(LineThickness.Thickness)
        bw.Write(Points.Count)
        Dim i As Integer
        For i = 0 To Points.Count - 1
            bw.Write(Points(i).X)
            bw.Write(Points(i).Y)
        Next
        bw.Write(Elevation)
        Fill.SaveFill(bw)
        bw.Write(SheetNumber)
        bw.Write(overrideScale)
        bw.Write(overridedScale)
    End Sub
    ''' <summary>
    ''' Points are appended rather than replaced, so this expects an entity with no points yet; rev
    ''' is passed on only to the fill loader.
    ''' </summary>
    Friend Overrides Sub Load(ByRef br As System.IO.BinaryReader, rev As Integer)
        Handle = br.ReadString
        Layer = br.ReadString
        Color.Inherited = br.ReadBoolean
        Color.Color.R = br.ReadByte
        Color.Color.G = br.ReadByte
        Color.Color.B = br.ReadByte
        LineStyle = br.ReadInt32
        LineThickness.Inherited = br.ReadBoolean
        LineThickness.Thickness = br.ReadDouble
        Dim tempCount As Integer
        Dim i As Integer
        tempCount = br.ReadInt32
        For i = 1 To tempCount
            ' VB evaluates the two ReadDouble arguments left to right, which reads X and then Y,
            ' in the order Save wrote them.
            Points.Add(New System.Windows.Point(br.ReadDouble, br.ReadDouble))
        Next
        Elevation = br.ReadDouble
        Fill.LoadFill(br, rev)
        SheetNumber = br.ReadInt32
        overrideScale = br.ReadBoolean
        overridedScale = br.ReadDouble
    End Sub
    ''' <summary>
    ''' The copy is built through the constructor, so it joins ParentContainer's visuals and gets a
    ''' new handle; the points are copied one by one into its own collection.
    ''' </summary>
    Friend Overrides Function Clone(ByRef ParentContainer) As CsEntity
        Dim copiedEntity As New CsRevisionCloud(ParentContainer)
        copiedEntity.SheetNumber = SheetNumber
        copiedEntity.Layer = Layer
        copiedEntity.Color = Color.Clone
        copiedEntity.LineStyle = LineStyle
        copiedEntity.LineThickness = LineThickness.Clone
        For i = 0 To Points.Count - 1
            copiedEntity.Points.Add(New System.Windows.Point(Points(i).X, Points(i).Y))
        Next
        copiedEntity.Fill = Fill.Clone
        copiedEntity.Elevation = Elevation
        Return copiedEntity
    End Function
    ''' <summary>
    ''' Only the control points move; Path and arcPoints keep the old shape until the next Update.
    ''' </summary>
    Public Overrides Sub OffsetEntity(Delta As Windows.Point)
        Dim translateTranform As New System.Windows.Media.TranslateTransform(Delta.X, Delta.Y)
        For i = 0 To Points.Count - 1
            Points(i) = translateTranform.Transform(Points(i))
        Next
    End Sub
    ''' <summary>
    ''' RotateTransform takes the angle in degrees, turning about BasePoint.
    ''' </summary>
    Public Overrides Sub RotateEntity(BasePoint As Windows.Point, Angle As Double)
        Dim rotateTransform As New System.Windows.Media.RotateTransform(Angle, BasePoint.X, BasePoint.Y)
        For i = 0 To Points.Count - 1
            Points(i) = rotateTransform.Transform(Points(i))
        Next
    End Sub
    ''' <summary>
    ''' An explicit line thickness scales with the shape, and so does a hatch scale. If the hatch
    ''' rebuild throws, the hatch scale is reset to ScaleFactor itself and the rebuild is tried
    ''' again.
    ''' </summary>
    Public Overrides Sub ScaleEntity(BasePoint As Windows.Point, ScaleFactor As Double)
        Dim scaleTransform As New System.Windows.Media.ScaleTransform(ScaleFactor, ScaleFactor, BasePoint.X, BasePoint.Y)
        For i = 0 To Points.Count - 1
            Points(i) = scaleTransform.Transform(Points(i))
        Next
        If Not LineThickness.Inherited Then
            LineThickness.Thickness *= ScaleFactor
        End If
        'update fill hatch
        If Fill.Type = CsFillType.Hatch Then
            Fill.HatchScale *= ScaleFactor
            Try
                Fill.Update()
            Catch ex As Exception
                Fill.HatchScale = ScaleFactor
                Fill.Update()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' With unequal factors, the thickness and hatch scale follow the larger absolute factor;
    ''' factors 2 and -3 multiply both by 3.
    ''' </summary>
    Public Overrides Sub ScaleEntity2(BasePoint As Windows.Point, ScaleFactorX As Double, ScaleFactorY As Double)
        Dim scaleTransform As New System.Windows.Media.ScaleTransform(ScaleFactorX, ScaleFactorY, BasePoint.X, BasePoint.Y)
        For i = 0 To Points.Count - 1
            Points(i) = scaleTransform.Transform(Points(i))
        Next
        If Not LineThickness.Inherited Then
            If Math.Abs(ScaleFactorX) > Math.Abs(ScaleFactorY) Then
                LineThickness.Thickness *= Math.Abs(ScaleFactorX)
            Else
                LineThickness.Thickness *= Math.Abs(ScaleFactorY)
            End If
        End If
        'update hatch
        If Fill.Type = CsFillType.Hatch Then
            If Math.Abs(ScaleFactorX) > Math.Abs(ScaleFactorY) Then
                Fill.HatchScale *= Math.Abs(ScaleFactorX)
            Else
                Fill.HatchScale *= Math.Abs(ScaleFactorY)
            End If
            Fill.Update()
        End If

    End Sub
    ''' <summary>
    ''' Mirrors a clone placed under newParent, or under the current Parent when none is given. Only
    ''' the original's parent type decides whether the clone joins the document's entities
    ''' collection. The clone is redrawn before it is returned.
    ''' </summary>
    Public Overrides Function MirrorEntity(MirrorPoint1 As Windows.Point, MirrorPoint2 As Windows.Point, Optional newParent As Object = Nothing) As CsEntity
        Dim mirroredEntity As CsRevisionCloud
        If newParent Is Nothing Then
            mirroredEntity = Clone(Parent)
        Else
            mirroredEntity = Clone(newParent)
        End If
        For i = 0 To Points.Count - 1
            mirroredEntity.Points(i) = mirrorPoint(mirroredEntity.Points(i), MirrorPoint1, MirrorPoint2)
        Next
        If Me.ParentType = CsParentType.Document Then
            'add to document entities collection
            addEntityToEntitiesCollection(mirroredEntity, Document.Entities)
        End If
        mirroredEntity.Update(CsUpdateType.Redraw)
        Return mirroredEntity
    End Function
#End Region
#Region "CAD"
    ''' <summary>
    ''' Makes one DXF arc per pair of neighbouring arcPoints, with Mod closing the last pair back to
    ''' the first; empty arcPoints give an empty collection. The centre moves off the chord midpoint
    ''' by half the chord length. Example: a chord of 3 puts the centre 1.5 off the midpoint, which
    ''' gives radius ≈ 2.12 and a 90 degree arc.
    ''' </summary>
    Public Function Export(ByRef mdl As WW.Cad.Model.DxfModel) As Collection
        Dim dxfArcs As New Collection
        Dim sAngle As Double
        Dim p0, p1, midPoint As System.Windows.Point
        Dim startAngle, endAngle As Double
        Dim arcDistance As Double
        Dim midDistance As Double
        Dim radius As Double

        Dim clockwise As Boolean = Me.IsClockwise

        For i = 0 To arcPoints.Count - 1
            p0 = arcPoints.Item(i)
            p1 = arcPoints.Item((i + 1) Mod arcPoints.Count)
            midPoint.X = ((p1.X - p0.X) / 2) + p0.X
            midPoint.Y = ((p1.Y - p0.Y) / 2) + p0.Y


            sAngle = getAngle(p0, p1)
            arcDistance = getDistance(p0, p1)
            radius = arcDistance
            midDistance = radius - (arcDistance / 2)

            ' DXF arcs run counterclockwise from start to end, so for a clockwise outline the
            ' centre goes to the other side and the two end angles swap.
            If clockwise Then
                midPoint = getPointPolar(midPoint, midDistance, sAngle - 90)
                startAngle = getAngle(midPoint, p1)
                endAngle = getAngle(midPoint, p0)
            Else
                midPoint = getPointPolar(midPoint, midDistance, sAngle + 90)
                startAngle = getAngle(midPoint, p0)
                endAngle = getAngle(midPoint, p1)
            End If
            radius = getDistance(midPoint, p0)

            Dim cloudArc As New DxfArc
            cloudArc.Layer = mdl.Layers.Item(Me.Layer)
            If Me.ParentType = CsParentType.Symbol Or Me.ParentType = CsParentType.SymbolReference Then
                cloudArc.LineType = mdl.LineTypes.Item(getDxfLineStyleName(Me.LineStyle, True))
            Else
                cloudArc.LineType = mdl.LineTypes.Item(getDxfLineStyleName(Me.LineStyle, False))
            End If
            cloudArc.LineWeight = -3    'width of printed line should reflect the setting in the layer, not the polyline width
            If Me.Color.Inherited = True Then
                cloudArc.Color = WW.Cad.Model.Entities.EntityColor.ByLayer
            Else
                cloudArc.Color = ConvDxfEntityColor(Me.Color.Color)
            End If

            cloudArc.Center = New WW.Math.Point3D(midPoint.X, midPoint.Y, 0)
            cloudArc.StartAngle = convDegreeToRadian(startAngle)
            cloudArc.EndAngle = convDegreeToRadian(endAngle)
            cloudArc.Radius = radius
            dxfArcs.Add(cloudArc)
        Next
        Return dxfArcs

    End Function
    ''' <summary>
    ''' Builds a hatch whose boundary is a chain of straight line edges through the flattened cloud
    ''' outline. Its colour and pattern come from the fill: a solid fill gives only a colour, and a
    ''' hatch also carries its pattern name, angle in radians and scale.
    ''' </summary>
    Public Function ExportHatch(ByRef mdl As WW.Cad.Model.DxfModel) As DxfHatch
        Dim dxfRevisionCloudHatch As New DxfHatch
        Dim dxfLineEdge As DxfHatch.BoundaryPath
        Dim boundaryPolyline As New DxfHatch.BoundaryPath.Polyline
        Dim vertices As Media.PointCollection = FlattenedPathPoints

        dxfRevisionCloudHatch.Layer = mdl.Layers.Item(Me.Layer)
        If Me.ParentType = CsParentType.Symbol Or Me.ParentType = CsParentType.SymbolReference Then
            dxfRevisionCloudHatch.LineType = mdl.LineTypes.Item(getDxfLineStyleName(Me.LineStyle, True))
        Else
            dxfRevisionCloudHatch.LineType = mdl.LineTypes.Item(getDxfLineStyleName(Me.LineStyle, False))
        End If
        dxfRevisionCloudHatch.LineWeight = -3    'width of printed line should reflect the setting in the layer, not the polyline width

        Select Case Fill.Type
            Case CsFillType.Solid
                dxfRevisionCloudHatch.Color = ConvDxfEntityColor(Fill.SolidColor)
            Case CsFillType.Hatch
                dxfRevisionCloudHatch.Color = ConvDxfEntityColor(Fill.HatchColor)
                dxfRevisionCloudHatch.HatchPatternType = HatchPatternType.Predefined
                dxfRevisionCloudHatch.Name = matchHatchName(Fill.HatchName)
                dxfRevisionCloudHatch.HatchPatternAngle = convDegreeToRadian(Fill.HatchAngle)
                dxfRevisionCloudHatch.Scale = Fill.HatchScale
                dxfRevisionCloudHatch.Pattern = DxfPatternStore.GetPatternWithName(dxfRevisionCloudHatch.Name)
        End Select

        dxfLineEdge = New DxfHatch.BoundaryPath
        dxfLineEdge.Type = BoundaryPathType.Default
        dxfRevisionCloudHatch.BoundaryPaths.Add(dxfLineEdge)

        For i = 0 To vertices.Count - 2
            dxfLineEdge.Edges.Add(New DxfHatch.BoundaryPath.LineEdge(New WW.Math.Point2D(vertices(i).X, vertices(i).Y), New WW.Math.Point2D(vertices(i + 1).X, vertices(i + 1).Y)))
        Next

        Return dxfRevisionCloudHatch
    End Function
    ''' <summary>
    ''' Draws into MainVisual when the entity is unselected, or into SelectionVisual when it is
    ''' selected, and clears the other. The fill goes into FillVisual and the grips into GripVisual.
    ''' Hidden entities still let their data object draw, get an empty fill, and return early.
    ''' </summary>
    Public Overrides Sub Update(UpdateType As CsUpdateType)
        Dim newPen As Media.Pen
        Dim newBrush As System.Windows.Media.Brush
        Dim DC As Media.DrawingContext
        Dim fillDC As Media.DrawingContext
        Dim i As Integer
        Dim polyFigure As New System.Windows.Media.PathFigure
        Dim figures As New System.Windows.Media.PathFigureCollection
        Dim lineSegments As New System.Windows.Media.PolyLineSegment
        Dim polyPoints As New System.Windows.Media.PointCollection

        If Me.Selected = False Then
            ClearSelectionVisual()
            DC = MainVisual.RenderOpen
        Else
            ClearDrawingVisual()
            DC = SelectionVisual.RenderOpen
        End If

        If ParentType = CsParentType.Document Then
            ' A top-level entity is hidden when it is on another sheet, unless it is on a master
            ' sheet that the active sheet shows, or when its layer is off.
            If (SheetNumber <> Document.ActiveSheetNumber And
                Not (Document.Sheets(SheetNumber).IsMasterSheet = True And Document.Sheets(Document.ActiveSheetNumber).ShowMasterSheet = True)) _
                Or Not Document.Layers(Layer).Visible Then

                If DataObject IsNot Nothing Then
                    DataObject.Update(DC, UpdateType)
                End If
                DC.Close()
                DC = FillVisual.RenderOpen
                DC.Close()
                Exit Sub
            End If
        Else
            If ParentType = CsParentType.IsNothing Then
                DC.Close()
                DC = FillVisual.RenderOpen
                DC.Close()
                Exit Sub
            End If
            ' Entities inside a symbol skip the sheet and layer test, while those under a symbol
            ' reference use the reference's sheet and layer.
            If ParentType = CsParentType.Symbol Then GoTo updatecontinue
            If (Not (Parent.SheetNumber = Document.ActiveSheetNumber Or (Document.Sheets(Parent.SheetNumber).IsMasterSheet = True And Document.Sheets(Document.ActiveSheetNumber).ShowMasterSheet = True))) Or Not Document.Layers(Parent.Layer).Visible Then
                If DataObject IsNot Nothing Then
                    DataObject.Update(DC, UpdateType)
                End If
                DC.Close()
                DC = FillVisual.RenderOpen
                DC.Close()
                Exit Sub
            End If
        End If
updatecontinue:
        ' At least two points are needed to form a perimeter; otherwise the visuals keep whatever
        ' they last held and only the main context is closed.
        If Points.Count > 1 Then
            polyPath.Figures.Clear()
            polyFigure.StartPoint = Points(0)

            For i = 1 To Points.Count - 1
                polyPoints.Add(Points(i))
            Next

            lineSegments.Points = polyPoints

            polyFigure.Segments.Add(lineSegments)

            polyFigure.IsClosed = True
            figures.Add(polyFigure)
            Me.polyPath.Figures = figures

            Dim perimeterDistance As Double = Length
            Dim l = Document.Layers(Layer).LineScale
            ' The outline is split into steps of the layer's LineScale along the closed perimeter.
            ' Example: perimeter 100 and LineScale 3 give Math.Floor(33.3) = 33, so there are 34 points
            ' 3 apart, and the closing arc from the point at 99 back to the start is only 1 long.
            Dim pts As Integer = CInt(Math.Floor(Length / l))
            Dim p0, p1 As System.Windows.Point
            Dim fraction As Double

            Dim cloudCurveFigure As New System.Windows.Media.PathFigure
            ' A fresh collection each time; Export and PrintGDIPlus read whatever this pass leaves
            ' behind.
            arcPoints = New System.Windows.Media.PointCollection

            'calculate the revision cloud points
            For i = 0 To pts
                If i > 0 Then
                    ' Because i never exceeds Floor(perimeter / l), the fraction stays within
                    ' 0..1.
                    fraction = i * l / perimeterDistance
                    Me.polyPath.GetPointAtFractionLength(fraction, p0, p1)
                Else
                    p0 = Points(0)
                End If
                arcPoints.Add(p0)
            Next

            Path.Figures.Clear()
            cloudCurveFigure.StartPoint = arcPoints(0)

            Dim arcAngle As Double
            Dim cloudSegment As Media.ArcSegment
            ' The loop runs one step past the last index so the final bump closes back onto
            ' arcPoints(0). Each bump is the small arc of radius l / 1.5, so l = 3 gives radius 2.
            ' The sweep flips with the winding so the bumps stay on the same side of the outline
            ' in either drawing direction.
            For i = 1 To arcPoints.Count
                If i <= arcPoints.Count - 1 Then
                    p0 = arcPoints(i)
                Else
                    p0 = arcPoints(0)
                End If
                arcAngle = getAngle(arcPoints(i - 1), p0)
                If Me.IsClockwise Then
                    cloudSegment = New Media.ArcSegment(p0, New System.Windows.Size(l / 1.5, l / 1.5), 0, False, Media.SweepDirection.Counterclockwise, True)
                Else
                    cloudSegment = New Media.ArcSegment(p0, New System.Windows.Size(l / 1.5, l / 1.5), 0, False, Media.SweepDirection.Clockwise, True)
                End If


                cloudCurveFigure.Segments.Add(cloudSegment)

            Next

            Path.Figures.Add(cloudCurveFigure)


            setEntityBrushAndPen(Me, newBrush, newPen, UpdateType)
            'paint the hatch render
            If Document.ShowRender = True Then
                ' With rendering on, an inherited fill under a symbol reference takes the
                ' reference's render brush as the opacity mask.
                If Fill.Type = CsFillType.Inherited And ParentType = CsParentType.SymbolReference Then
                    Dim tempRef As CsSymbolReference
                    tempRef = Parent
                    FillVisual.OpacityMask = tempRef.Fill.RenderBrush
                Else
                    FillVisual.OpacityMask = Fill.RenderBrush
                End If
            Else
                FillVisual.OpacityMask = Nothing
            End If

            fillDC = FillVisual.RenderOpen
            ' A hatch first lays its background colour, then the hatch brush, both in FillVisual,
            ' and the outline is added to the main visual only when it is not hidden. Under a
            ' hatch, nothing is drawn when there is no brush.
            If Fill.Type = CsFillType.Hatch Then
                If newBrush IsNot Nothing Then
                    Dim hatchBackgroundBrush As New Media.SolidColorBrush(Fill.HatchBackgroundColor)
                    fillDC.DrawGeometry(hatchBackgroundBrush, Nothing, Path)
                    If Fill.HideEntityOutline Then
                        fillDC.DrawGeometry(newBrush, Nothing, Path)
                    Else
                        fillDC.DrawGeometry(newBrush, Nothing, Path)
                        DC.DrawGeometry(Nothing, newPen, Path)
                    End If
                End If
            Else
                If newBrush IsNot Nothing Then
                    fillDC.DrawGeometry(newBrush, Nothing, Path)
                End If
                If Not Fill.HideEntityOutline Then
                    DC.DrawGeometry(Nothing, newPen, Path)
                End If
            End If
            fillDC.Close()

            'draw grips
            'draw the editing stuff
            Dim tempGrip As Windows.Rect
            Dim sizingGripFactor As Double
            Dim gripDC As Media.DrawingContext

            gripDC = GripVisual.RenderOpen
            ' Grips appear only for top-level entities, on a selected redraw or a
            ' SelectionWithGrips update; otherwise the context closes empty and clears any old
            ' grips.
            If (((UpdateType = CsUpdateType.Redraw And Me.Selected = True) Or UpdateType = CsUpdateType.SelectionWithGrips)) And ParentType = CsParentType.Document Then
                tempGrip = New Windows.Rect
                ' Dividing by the scale keeps grips a fixed size on screen: gripSize 4 at scale 2
                ' draws squares 4 drawing units wide.
                sizingGripFactor = gripSize / Document.Scale
                For i = 0 To Points.Count - 1
                    Try
                        tempGrip.X = Points(i).X - sizingGripFactor
                        tempGrip.Y = Points(i).Y - sizingGripFactor
                        tempGrip.Width = sizingGripFactor * 2
                        tempGrip.Height = sizingGripFactor * 2
                        gripDC.DrawRectangle(selGripFillColor, New Media.Pen(selGripStrokeColor, selGripStrokeThickness / Document.Scale), tempGrip)
                    Catch ex As Exception

                    End Try
                Next
            End If
            gripDC.Close()
        End If

        DC.Close()
    End Sub
#End Region
#Region "PRINTING"
    ''' <summary>
    ''' Prints semicircles between neighbouring arcPoints from the last Update; each arc's bounding
    ''' square has the chord as its side and is centred on the chord midpoint. Example: a chord of 3
    ''' gives a 3 by 3 square and a 180 degree sweep starting at the chord angle.
    ''' </summary>
    Public Overrides Sub PrintGDIPlus(ByRef g As Drawing.Graphics)
        Dim tempStreamGeometry As Drawing.Drawing2D.GraphicsPath
        Dim startPoint, endPoint, midPoint As System.Drawing.PointF
        Dim arcDistance As Double
        Dim midDistance As Double
        Dim arcRectangle As Drawing.RectangleF
        Dim sAngle As Double
        Dim i As Integer

        If ParentType = CsParentType.Document Then
            If Not IsEntityVisible(SheetNumber, Layer, Document) Then Exit Sub
        Else
            If ParentType = CsParentType.IsNothing Then Exit Sub
            If Not IsEntityVisible(Parent.SheetNumber, Parent.Layer, Document) Then Exit Sub
        End If

        tempStreamGeometry = New Drawing.Drawing2D.GraphicsPath
        If Not (Me.Points.Count < 2) Then
            For i = 1 To Me.arcPoints.Count
                startPoint.X = CSng(Me.arcPoints.Item(i - 1).X)
                startPoint.Y = CSng(Me.arcPoints.Item(i - 1).Y)

                If i <= Me.arcPoints.Count - 1 Then
                    endPoint.X = CSng(Me.arcPoints.Item(i).X)
                    endPoint.Y = CSng(Me.arcPoints.Item(i).Y)
                    arcDistance = getDistance(Me.arcPoints.Item(i - 1), Me.arcPoints.Item(i))
                    sAngle = getAngle(Me.arcPoints.Item(i - 1), Me.arcPoints.Item(i))
                Else
                    endPoint.X = CSng(Me.arcPoints.Item(0).X)
                    endPoint.Y = CSng(Me.arcPoints.Item(0).Y)
                    arcDistance = getDistance(Me.arcPoints.Item(i - 1), Me.arcPoints.Item(0))
                    sAngle = getAngle(Me.arcPoints.Item(i - 1), Me.arcPoints.Item(0))
                End If

                midDistance = arcDistance / 2
                midPoint.X = ((endPoint.X - startPoint.X) / 2) + startPoint.X
                midPoint.Y = ((endPoint.Y - startPoint.Y) / 2) + startPoint.Y
                arcRectangle = New Drawing.RectangleF(CSng(midPoint.X - midDistance), CSng(midPoint.Y - midDistance), CSng(arcDistance), CSng(arcDistance))
                tempStreamGeometry.AddArc(arcRectangle, CSng(sAngle), CSng(-180))
            Next
        End If

        Dim windowsBrush As Media.Brush
        Dim drawingBrush As Drawing.Brush
        Dim drawingPen As Drawing.Pen
        Dim borderPen As Media.Pen
        Dim showBorder As Boolean

        ' showBorder becomes True only when a CsArea data object has ShowBorder set to False, and
        ' a True value stops the outline from being drawn below.
        setEntityBrushAndPen(Me, windowsBrush, borderPen, CsUpdateType.Redraw)
        If Me.DataObject IsNot Nothing Then
            If Me.DataObject.ObjectType = CsDataObjectType.CsArea Then
                Dim tempArea As CsArea = Me.DataObject
                If tempArea.ShowBorder = False Then
                    showBorder = True
                End If
            End If
        End If

        ' Fewer than three points leave the GDI+ brush as Nothing, so no fill is printed.
        If Points.Count > 2 Then drawingBrush = convBrush(windowsBrush, Me)
        drawingPen = convPen(borderPen)

        'draw
        If Not Document.ShowFills Then
            drawingBrush = Nothing
        End If
        If drawingBrush IsNot Nothing Then
            ' A path gradient brush gets its special fill first; FillPath is then still attempted,
            ' and any error there is ignored.
            If drawingBrush.GetType.Name = "PathGradientBrush" Then FillPathWithPathGradient(drawingBrush, tempStreamGeometry, g, Me)
            Try
                g.FillPath(drawingBrush, tempStreamGeometry)
            Catch ex As Exception

            End Try

        End If

        If Not Me.Fill.HideEntityOutline And Not showBorder Then g.DrawPath(drawingPen, tempStreamGeometry) 'if draw border

        If DataObject IsNot Nothing Then
            DataObject.PrintGDIPlus(g)
        End If

        ' The GDI+ path, brush and pen are created for each print call and freed here.
        tempStreamGeometry.Dispose()
        If drawingBrush IsNot Nothing Then drawingBrush.Dispose()
        If drawingPen IsNot Nothing Then drawingPen.Dispose()
    End Sub
#End Region
End Class
