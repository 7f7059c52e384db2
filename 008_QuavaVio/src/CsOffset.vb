' Builds an offset copy of one drawing entity so that it passes through OffsetPoint, and finds the
' point on that entity nearest to a given point. UpdateEntity reads OffsetEntity and writes the
' result into NewEntity, then asks NewEntity to redraw. Polylines, revision clouds and curves take
' their new vertices from the source's GetOffsetPoints. Arcs and ellipses get a new radius from
' OffsetPoint's distance to their centre. OffsetEntity, NewEntity and OffsetPoint must all be set
' before UpdateEntity runs. NewEntity must be of the same concrete type as OffsetEntity, because
' each branch converts both fields to that type.
Imports System.Windows
Imports System.Windows.Media

Public Class CsOffset

    'Variables
    Public OffsetEntity As CsEntity
    ''' <summary>
    ''' Receives the offset geometry. UpdateEntity overwrites its points in place, so it must
    ''' already exist as an entity of the source's type.
    ''' </summary>
    Public NewEntity As CsEntity
    ''' <summary>
    ''' The point the offset shape should pass through. For arcs and ellipses, its distance from the
    ''' centre sets the new radius.
    ''' </summary>
    Public OffsetPoint As Point

    'Methods
    Public Sub UpdateEntity()
        ' The branch is picked by the EntityType string. Any other type leaves NewEntity
        ' unchanged.
        Select Case OffsetEntity.EntityType
            Case "CsPolyline"
                Dim PolylineOffset As CsPolyline = OffsetEntity
                Dim PolylineNew As CsPolyline = NewEntity

                ' The vertices are replaced before the redraw is requested, so the redrawn shape
                ' uses the new points.
                PolylineNew.Points = PolylineOffset.GetOffsetPoints(OffsetPoint)
                PolylineNew.Update(CsUpdateType.Redraw)

            Case "CsRevisionCloud"
                Dim PolylineOffset As CsRevisionCloud = OffsetEntity
                Dim PolylineNew As CsRevisionCloud = NewEntity

                PolylineNew.Points = PolylineOffset.GetOffsetPoints(OffsetPoint)
                PolylineNew.Update(CsUpdateType.Redraw)

            Case "CsCurve"
                Dim CurveOffset As CsCurve = OffsetEntity
                Dim CurveNew As CsCurve = NewEntity

                CurveNew.Points = CurveOffset.GetOffsetPoints(OffsetPoint)
                CurveNew.Update(CsUpdateType.Redraw)

            Case "CsArc"
                Dim ArcOffset As CsArc = OffsetEntity
                Dim ArcNew As CsArc = NewEntity
                Dim Distance As Double

                ' The arc's construction type decides which points define it, so each type is
                ' moved differently.
                Select Case ArcNew.Type
                    Case CsArcType.CenterPoint
                        ' Point1 is treated as the centre. The start and end points are set at the
                        ' new radius along the source arc's start and end angles. For example,
                        ' centre (0,0), offset point (0,5) and angles 0 and 90 give both points at
                        ' radius 5 along those two angles.
                        Distance = getDistance(ArcOffset.Point1, OffsetPoint)

                        ArcNew.Point2 = getPointPolar(ArcOffset.Point1, Distance, ArcOffset.StartAngle)
                        ArcNew.Point3 = getPointPolar(ArcOffset.Point1, Distance, ArcOffset.EndAngle)

                        ArcNew.Update(CsUpdateType.Redraw)

                    Case CsArcType.ThroughPoint
                        ' For three-point arcs, each of the new arc's points is moved along its
                        ' own angle from the centre to the new radius. This keeps the arc's sweep
                        ' while changing its size.
                        Dim CenterPoint As Point = ArcNew.centerPoint

                        Distance = getDistance(CenterPoint, OffsetPoint)

                        ArcNew.Point1 = getPointPolar(CenterPoint, Distance, getAngle(CenterPoint, ArcNew.Point1))
                        ArcNew.Point2 = getPointPolar(CenterPoint, Distance, getAngle(CenterPoint, ArcNew.Point2))
                        ArcNew.Point3 = getPointPolar(CenterPoint, Distance, getAngle(CenterPoint, ArcNew.Point3))

                        ArcNew.Update(CsUpdateType.Redraw)

                End Select

            Case "CsEllipse"
                Dim OffsetEllipse As CsEllipse = OffsetEntity
                Dim NewEllipse As CsEllipse = NewEntity
                Dim Radii As Point
                Dim Distance As Double

                ' A circle has one radius: the straight distance from its centre to OffsetPoint.
                If OffsetEllipse.ForceCircle = True Then 'Circle
                    Distance = getDistance(OffsetEllipse.CenterPoint, OffsetPoint)

                    Select Case OffsetEllipse.EllipseType
                        Case CsEllipseType.BoundingBox
                            ' The circle is rebuilt as the square from (cx - d, cy + d) to (cx +
                            ' d, cy - d). For example, centre (10,10) and d = 3 give (7,13) to
                            ' (13,7).
                            NewEllipse.StartPoint = New Point(OffsetEllipse.CenterPoint.X - Distance, OffsetEllipse.CenterPoint.Y + Distance)
                            NewEllipse.EndPoint = New Point(OffsetEllipse.CenterPoint.X + Distance, OffsetEllipse.CenterPoint.Y - Distance)

                        Case CsEllipseType.CenterAndRadius
                            ' Only EndPoint is moved. The start point is left as it was.
                            NewEllipse.EndPoint = New Point(OffsetEllipse.CenterPoint.X + Distance, OffsetEllipse.CenterPoint.Y - Distance)

                    End Select
                Else 'Ellipse
                    ' The offset point's horizontal and vertical distances from the centre are
                    ' compared with the current radii. The larger change is then added to both
                    ' radii. For example, radii 4 and 2 with the point at (6,3) from the centre
                    ' give changes 2 and 1, so the new radii are 6 and 4.
                    Radii.X = Math.Abs(OffsetEllipse.CenterPoint.X - OffsetPoint.X)
                    Radii.Y = Math.Abs(OffsetEllipse.CenterPoint.Y - OffsetPoint.Y)

                    Dim RadiusDifferenceX As Double = Radii.X - OffsetEllipse.RadiusX
                    Dim RadiusDifferenceY As Double = Radii.Y - OffsetEllipse.RadiusY

                    If RadiusDifferenceX > RadiusDifferenceY Then 'Find the radius that is farther from the circumference of the ellipse
                        Distance = RadiusDifferenceX
                    Else
                        Distance = RadiusDifferenceY
                    End If

                    ' The difference variables are reused here to hold the new radii.
                    RadiusDifferenceX = OffsetEllipse.RadiusX + Distance
                    RadiusDifferenceY = OffsetEllipse.RadiusY + Distance

                    Select Case OffsetEllipse.EllipseType
                        Case CsEllipseType.BoundingBox
                            NewEllipse.StartPoint = New Point(OffsetEllipse.CenterPoint.X - RadiusDifferenceX, OffsetEllipse.CenterPoint.Y + RadiusDifferenceY)
                            NewEllipse.EndPoint = New Point(OffsetEllipse.CenterPoint.X + RadiusDifferenceX, OffsetEllipse.CenterPoint.Y - RadiusDifferenceY)
                        Case CsEllipseType.CenterAndRadius
                            NewEllipse.EndPoint = New Point(OffsetEllipse.CenterPoint.X + RadiusDifferenceX, OffsetEllipse.CenterPoint.Y - RadiusDifferenceY)
                    End Select
                End If

                NewEllipse.Update(CsUpdateType.Redraw)

        End Select
    End Sub

    ''' <summary>
    ''' Searches OffsetEntity for the point closest to FromPoint. For an unhandled type or an entity
    ''' with no points, it returns the default point (0,0).
    ''' </summary>
    Public Function GetEntityNearestPoint(FromPoint As Point) As Point
        Dim SegsPoint
        Dim SegsDistance As Double
        ' This start value is large so that the first real candidate distance normally replaces
        ' it.
        Dim TempDistance As Double = 99999999999999.0 '<<< start high...
        Dim pt As New Point

        Select Case OffsetEntity.EntityType
            Case "CsPolyline"
                Dim tmpPoly As CsPolyline = OffsetEntity

                For i = 0 To tmpPoly.Points.Count - 2
                    ' The result is held untyped and checked for Nothing before its distance is
                    ' taken.
                    SegsPoint = nearestPointOnSegment(FromPoint, tmpPoly.Points(i), tmpPoly.Points(i + 1))
                    If SegsPoint IsNot Nothing Then
                        SegsDistance = getDistance(SegsPoint, FromPoint)
                        If SegsDistance < TempDistance Then 'default Length of entity to big number
                            TempDistance = SegsDistance
                            pt = SegsPoint
                        End If
                    End If
                Next

                ' Vertices are checked in a second pass, so they remain candidates even where a
                ' segment gives Nothing.
                For i = 0 To tmpPoly.Points.Count - 1 '<<< have to do the vertexes separately
                    SegsDistance = getDistance(FromPoint, tmpPoly.Points(i))
                    If SegsDistance < TempDistance Then
                        TempDistance = SegsDistance
                        pt = tmpPoly.Points(i)
                    End If
                Next

            Case "CsRevisionCloud", "CsCurve", "CsArc", "CsEllipse"
                Dim tmpCsEnt As CsEntity = OffsetEntity

                ' getFlattenedPathPoints turns the curved path into a point list, with 0.1 passed
                ' as its second argument. That list is then searched exactly like the polyline
                ' case, segment by segment and then vertex by vertex.
                Dim tmpPoly As PointCollection = modCAD.getFlattenedPathPoints(tmpCsEnt.Path, 0.1)

                For i = 0 To tmpPoly.Count - 2
                    SegsPoint = nearestPointOnSegment(FromPoint, tmpPoly(i), tmpPoly(i + 1))
                    If SegsPoint IsNot Nothing Then
                        SegsDistance = getDistance(SegsPoint, FromPoint)
                        If SegsDistance < TempDistance Then 'default Length of entity to big number
                            TempDistance = SegsDistance
                            pt = SegsPoint
                        End If
                    End If
                Next

                For i = 0 To tmpPoly.Count - 1 '<<< have to do the vertexes separately
                    SegsDistance = getDistance(FromPoint, tmpPoly(i))
                    If SegsDistance < TempDistance Then
                        TempDistance = SegsDistance
                        pt = tmpPoly(i)
                    End If
                Next

        End Select

        Return pt

    End Function

End Class
