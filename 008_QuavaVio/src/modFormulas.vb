Imports System.Windows
Imports System.Windows.Media

''' <summary>
''' Angles throughout are degrees counterclockwise from +X, normally in [0, 360); the angle helpers
''' wrap a difference only once, so inputs far outside that range give results outside it.
''' </summary>
Module modFormulas

    Public Function getAngle(point1 As Point, point2 As Point) As Double

        Dim dy, dx As Double

        'Find the rise and run from the start point to the end point
        dy = point2.Y - point1.Y
        dx = point2.X - point1.X

        ' invTan can return just under 360 for a tiny negative rise with positive run. Values
        ' within 1e-10 of 360 become 0 so the result stays in [0, 360). Coincident points give 0.
        getAngle = invTan(dy, dx)

        'Return in CAD format
        If getAngle >= 360 - 0.0000000001 Then getAngle = 0

    End Function

    Friend Function getAngle(point1 As RainCAD.RcPoint, point2 As RainCAD.RcPoint) As Double

        Dim dy, dx As Double

        'Find the rise and run from the start point to the end point
        dy = point2.y - point1.y
        dx = point2.x - point1.x

        getAngle = invTan(dy, dx)

        'Return in CAD format
        If getAngle >= 360 - 0.0000000001 Then getAngle = 0

    End Function

    ''' <summary>
    ''' Gap in [0, 180] for inputs in [0, 360): 350 and 10 differ by 340, returned as 20.
    ''' </summary>
    Public Function getSmallestAngleDifference(angle1 As Double, angle2 As Double) As Double

        Dim angle As Double

        If angle1 < angle2 Then angle = angle2 - angle1 Else angle = angle1 - angle2
        If angle >= 180 Then angle = 360 - angle

        Return angle

    End Function

    ''' <summary>
    ''' Bisector of the smaller arc between the angles. Each input is wrapped once, so inputs must
    ''' lie in [-360, 720). 10 and 80 give 45; 350 and 10 give 360, wrapped to 0. Exactly opposite
    ''' angles bisect past the larger: 0 and 180 give 270.
    ''' </summary>
    Public Function getSmallestCenterAngle(angle1 As Double, angle2 As Double) As Double

        Dim angle3, angle4 As Double
        Dim smallAngle, largeAngle As Double

        angle3 = angle1
        angle4 = angle2

        If angle3 < 0 Then angle3 += 360
        If angle3 >= 360 Then angle3 -= 360
        If angle4 < 0 Then angle4 += 360
        If angle4 >= 360 Then angle4 -= 360

        If angle3 < angle4 Then
            largeAngle = angle4
            smallAngle = angle3
        Else
            largeAngle = angle3
            smallAngle = angle4
        End If

        Dim angleDif, angleHalf As Double

        angleDif = largeAngle - smallAngle

        If angleDif < 180 Then
            angleHalf = angleDif / 2
            getSmallestCenterAngle = smallAngle + angleHalf
        Else
            angleHalf = (360 - angleDif) / 2
            getSmallestCenterAngle = largeAngle + angleHalf
        End If

        If getSmallestCenterAngle < 0 Then getSmallestCenterAngle += 360
        If getSmallestCenterAngle >= 360 Then getSmallestCenterAngle -= 360

        Return getSmallestCenterAngle

    End Function

    ''' <summary>
    ''' Signed turn from angle1 to angle2 in (-180, 180], positive counterclockwise: 350 to 10 gives
    ''' 20, 10 to 350 gives -20, opposite angles give 180.
    ''' </summary>
    Public Function getDeflectionAngle(angle1 As Double, angle2 As Double) As Double

        Dim startAngle As Double = angle1
        Dim endAngle As Double = angle2

        'get reflex angle 1 to 2
        endAngle = endAngle - startAngle

        'sort angle
        If endAngle < 0 Then endAngle = endAngle + 360
        If endAngle > 180 Then endAngle = endAngle - 360

        Return endAngle

    End Function

    ''' <summary>
    ''' Counterclockwise sweep in [0, 360); equal angles give 0, not a full turn. Start 300, end 30
    ''' gives 90.
    ''' </summary>
    Public Function getSweepAngle(sweepStartAngle As Double, sweepEndAngle As Double) As Double

        Dim startAngle As Double = sweepStartAngle
        Dim endAngle As Double = sweepEndAngle

        'get reflex angle 1 to 2
        endAngle = endAngle - startAngle
        startAngle = 0

        'sort angle
        If endAngle < 0 Then endAngle = endAngle + 360

        Return endAngle

    End Function

    ''' <summary>
    ''' Both ends inclusive. Start 300, end 30, check 10: sweep 90, check offset 70, inside. Equal
    ''' start and end match only that exact angle.
    ''' </summary>
    Public Function isAngleInsideAngles(checkAngle As Double, sweepStartAngle As Double, sweepEndAngle As Double) As Boolean

        Dim angle1 As Double = checkAngle
        Dim angle2 As Double = sweepStartAngle
        Dim angle3 As Double = sweepEndAngle

        'make angle from angle2 to be zero
        angle3 -= angle2
        angle1 -= angle2
        angle2 = 0

        'sort angle
        If angle3 < 0 Then angle3 += 360
        If angle1 < 0 Then angle1 += 360

        If angle1 >= angle2 And angle1 <= angle3 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Radius 10, sweep 90 gives 2π·10·0.25, about 15.708.
    ''' </summary>
    Public Function getArcDistanceFromSweepAngle(sweepAngle As Double, radius As Double) As Double

        Dim circumference As Double = radius * 2 * Math.PI

        Return circumference * (sweepAngle / 360)

    End Function

    ''' <summary>
    ''' A zero radius gives Infinity, or NaN for zero distance, not an exception.
    ''' </summary>
    Public Function getSweepAngleFromArcDistance(distance As Double, radius As Double) As Double

        Dim circumference As Double = radius * 2 * Math.PI

        Return (distance / circumference) * 360

    End Function

    ''' <summary>
    ''' Left when the comparison lies 0 to 180 degrees counterclockwise from the base, both ends
    ''' included, so equal or opposite angles are Left.
    ''' </summary>
    Public Function getAngleOrientation(baseAngle As Double, comparisonAngle As Double) As CsAngleOrientation

        Dim startAngle As Double = baseAngle
        Dim endAngle As Double = comparisonAngle

        ' Set to zero
        startAngle = 0
        endAngle -= baseAngle

        If endAngle < 0 Then endAngle += 360

        If endAngle >= 0 And endAngle <= 180 Then
            Return CsAngleOrientation.Left
        Else
            Return CsAngleOrientation.Right
        End If

    End Function

    ''' <summary>
    ''' Unlike isAngleInsideAngles, the end is excluded, so equal start and end give False for every
    ''' angle; the start itself is inside.
    ''' </summary>
    Public Function isAngleInsideCounterClockwiseSweepAngle(checkAngle As Double, sweepStartAngle As Double, sweepEndAngle As Double) As Boolean

        Dim retrievedAngleDistance, angleDistance As Double

        'Convert the checkpoint of angle so the sweepStart is at zero, and initalise values
        retrievedAngleDistance = sweepEndAngle - sweepStartAngle
        if retrievedAngleDistance < 0 then retrievedAngleDistance += 360

        angleDistance = checkAngle - sweepStartAngle
        if angleDistance < 0 then angleDistance += 360

        ' Check if the angle point is inside he sweep arc
        If angleDistance < retrievedAngleDistance Then
            isAngleInsideCounterClockwiseSweepAngle = True
        else
            isAngleInsideCounterClockwiseSweepAngle = False
        End If

        Return isAngleInsideCounterClockwiseSweepAngle

    End Function

    Public Function getDistance(point1 As Point, point2 As Point) As Double

        Return Math.Sqrt(((point1.X - point2.X) * (point1.X - point2.X)) + (point1.Y - point2.Y) * (point1.Y - point2.Y))

    End Function

    ''' <summary>
    ''' Same convention as getAngle, so getPointPolar(a, getDistance(a, b), getAngle(a, b)) lands on
    ''' b within rounding.
    ''' </summary>
    Public Function getPointPolar(startPoint As Point, distance As Double, angle As Double) As Point

        Dim newPoint As Point
        Dim calcAngle As Double

        calcAngle = convDegreeToRadian(angle)

        newPoint.X = startPoint.X + distance * Math.Cos(calcAngle)
        newPoint.Y = startPoint.Y + distance * Math.Sin(calcAngle)

        Return newPoint

    End Function

    Friend Function getPointPolar(startPoint As RainCAD.RcPoint, distance As Double, angle As Double) As RainCAD.RcPoint

        Dim newPoint As New RainCAD.RcPoint
        Dim calcAngle As Double

        calcAngle = convDegreeToRadian(angle)

        newPoint.x = startPoint.x + distance * Math.Cos(calcAngle)
        newPoint.y = startPoint.y + distance * Math.Sin(calcAngle)

        Return newPoint

    End Function

    ''' <summary>
    ''' Returns a boxed Point, or Nothing when the segment has zero length, the foot of the
    ''' perpendicular lies outside the segment (ends inclusive) or the calculation throws. Callers
    ''' must test Is Nothing first.
    ''' </summary>
    Public Function nearestPointOnSegment(point As Point, segmentStartPoint As Point, segmentEndPoint As Point)

        Try

            'Find the distance between the start and end of the line segment.
            Dim DistanceBetweenPoints As Double
            DistanceBetweenPoints = getDistance(segmentStartPoint, segmentEndPoint)

            'Return the closest point within the line segment.
            If DistanceBetweenPoints = 0 Then
                Return Nothing
            Else

                'variables
                Dim fraction As Double
                Dim fraction2 As Double
                Dim PointOnSegment As Point

                'Find the closest point of the line segment as a fraction of the segment length.
                fraction = ((segmentStartPoint.Y - point.Y) * (segmentStartPoint.Y - segmentEndPoint.Y) - (segmentStartPoint.X - point.X) * (segmentEndPoint.X - segmentStartPoint.X))
                ' fraction is the projection parameter t = ((P-S)·(E-S)) / |E-S|², 0 at the start
                ' and 1 at the end. Segment (0,0)-(10,0) with point (3,4) gives t = 0.3 and foot
                ' (3,0); point (-2,5) gives t = -0.2.
                fraction /= (DistanceBetweenPoints * DistanceBetweenPoints)

                'Find the fraction2 to test for an intersection with the line
                fraction2 = ((segmentStartPoint.Y - point.Y) * (segmentEndPoint.X - segmentStartPoint.X) - (segmentStartPoint.X - point.X) * (segmentEndPoint.Y - segmentStartPoint.Y))
                fraction2 /= (DistanceBetweenPoints * DistanceBetweenPoints)

                'Find the closest point on the line
                If fraction >= 0 And fraction <= 1 Then

                    PointOnSegment.X = segmentStartPoint.X + (fraction * segmentEndPoint.X - fraction * segmentStartPoint.X)
                    PointOnSegment.Y = segmentStartPoint.Y + (fraction * segmentEndPoint.Y - fraction * segmentStartPoint.Y)
                    Return PointOnSegment

                Else
                    Return Nothing
                End If

            End If

        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    Public Function IsNearestPointOnSegment(point As Point, segmentStartPoint As Point, segmentEndPoint As Point) As Boolean

        Try

            'Find the distance between the start and end of the line segment.
            Dim DistanceBetweenPoints As Double
            DistanceBetweenPoints = getDistance(segmentStartPoint, segmentEndPoint)

            'Return the closest point within the line segment.
            If DistanceBetweenPoints = 0 Then
                Return False
            Else

                'variables
                Dim fraction As Double
                Dim fraction2 As Double
                Dim PointOnSegment As Point

                'Find the closest point of the line segment as a fraction of the segment length.
                fraction = ((segmentStartPoint.Y - point.Y) * (segmentStartPoint.Y - segmentEndPoint.Y) - (segmentStartPoint.X - point.X) * (segmentEndPoint.X - segmentStartPoint.X))
                fraction /= (DistanceBetweenPoints * DistanceBetweenPoints)

                'Find the fraction2 to test for an intersection with the line
                fraction2 = ((segmentStartPoint.Y - point.Y) * (segmentEndPoint.X - segmentStartPoint.X) - (segmentStartPoint.X - point.X) * (segmentEndPoint.Y - segmentStartPoint.Y))
                fraction2 /= (DistanceBetweenPoints * DistanceBetweenPoints)

                'Find the closest point on the line
                If fraction >= 0 And fraction <= 1 Then

                    PointOnSegment.X = segmentStartPoint.X + (fraction * segmentEndPoint.X - fraction * segmentStartPoint.X)
                    PointOnSegment.Y = segmentStartPoint.Y + (fraction * segmentEndPoint.Y - fraction * segmentStartPoint.Y)
                    Return True

                Else
                    Return False
                End If

            End If

        Catch ex As Exception
            ' Nothing in a Boolean function converts to False.
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Like nearestPointOnSegment but clamps to the nearer end; a zero-length segment still gives
    ''' Nothing.
    ''' </summary>
    Public Function nearestPointToSegment(point As Point, segmentStartPoint As Point, segmentEndPoint As Point)

        Try

            'Find the distance between the start and end of the line segment.
            Dim DistanceBetweenPoints As Double
            DistanceBetweenPoints = getDistance(segmentStartPoint, segmentEndPoint)

            'Return the closest point within the line segment.
            If DistanceBetweenPoints = 0 Then
                Return Nothing
            Else

                'variables
                Dim fraction As Double
                Dim fraction2 As Double
                Dim PointOnSegment As Point

                'Find the closest point of the line segment as a fraction of the segment length.
                fraction = ((segmentStartPoint.Y - point.Y) * (segmentStartPoint.Y - segmentEndPoint.Y) - (segmentStartPoint.X - point.X) * (segmentEndPoint.X - segmentStartPoint.X))
                fraction /= (DistanceBetweenPoints * DistanceBetweenPoints)

                'Find the fraction2 to test for an intersection with the line
                fraction2 = ((segmentStartPoint.Y - point.Y) * (segmentEndPoint.X - segmentStartPoint.X) - (segmentStartPoint.X - point.X) * (segmentEndPoint.Y - segmentStartPoint.Y))
                fraction2 /= (DistanceBetweenPoints * DistanceBetweenPoints)

                'Find the closest point on the line
                If fraction >= 0 And fraction <= 1 Then

                    PointOnSegment.X = segmentStartPoint.X + (fraction * segmentEndPoint.X - fraction * segmentStartPoint.X)
                    PointOnSegment.Y = segmentStartPoint.Y + (fraction * segmentEndPoint.Y - fraction * segmentStartPoint.Y)
                    Return PointOnSegment

                Else

                    'Point is outside the segment
                    If fraction < 0 Then
                        Return segmentStartPoint
                    End If
                    If fraction > 1 Then
                        Return segmentEndPoint
                    End If

                End If

            End If

        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Shortest distance to the segment, ends included. A zero-length segment or an exception
    ''' returns 999999999999 so tolerance comparisons fail.
    ''' </summary>
    Public Function nearestPointDistance(point As Point, segmentStartPoint As Point, segmentEndPoint As Point) As Double

        Try

            'Find the distance between the start and end of the line segment.
            Dim DistanceBetweenPoints As Double
            DistanceBetweenPoints = getDistance(segmentStartPoint, segmentEndPoint)

            'Return the closest point within the line segment.
            If DistanceBetweenPoints = 0 Then
                Return 999999999999
            Else

                'variables
                Dim fraction As Double
                Dim pointDistance As Double
                Dim fraction2 As Double

                'Find the closest point of the line segment as a fraction of the segment length.
                fraction = ((segmentStartPoint.Y - point.Y) * (segmentStartPoint.Y - segmentEndPoint.Y) - (segmentStartPoint.X - point.X) * (segmentEndPoint.X - segmentStartPoint.X))
                fraction /= (DistanceBetweenPoints * DistanceBetweenPoints)

                'Find the fraction2 to test for an intersection with the line
                fraction2 = ((segmentStartPoint.Y - point.Y) * (segmentEndPoint.X - segmentStartPoint.X) - (segmentStartPoint.X - point.X) * (segmentEndPoint.Y - segmentStartPoint.Y))
                fraction2 /= (DistanceBetweenPoints * DistanceBetweenPoints)

                'Find the closest point on the line
                If fraction >= 0 And fraction <= 1 Then

                    ' fraction2 is the cross product over |E-S|², so times the length it is the
                    ' signed perpendicular distance. Point (3,4) against (0,0)-(10,0): -40/100 =
                    ' -0.4, times 10 is -4, made 4 by Abs.
                    pointDistance = fraction2 * DistanceBetweenPoints

                Else

                    'Point is outside the segment
                    If fraction < 0 Then
                        pointDistance = getDistance(point, segmentStartPoint)
                    End If
                    If fraction > 1 Then
                        pointDistance = getDistance(point, segmentEndPoint)
                    End If

                End If

                Return Math.Abs(pointDistance)

            End If

        Catch ex As Exception
            Return 999999999999
        End Try

    End Function

    ''' <summary>
    ''' Segment intersection as a boxed Point, or Nothing. The tests are strict, so segments that
    ''' only touch at an end return Nothing. (0,0)-(10,10) against (0,10)-(10,0): denominator -200,
    ''' both fractions 0.5, point (5,5).
    ''' </summary>
    Public Function lineIntersectionPoint(line1StartPoint As Point, line1EndPoint As Point, line2StartPoint As Point, line2EndPoint As Point)

        Try

            Dim denominator As Double
            Dim interSectPoint As Point
            Dim fraction1 As Double
            Dim fraction2 As Double

            'Find the denominator of The two equations
            denominator = (line1EndPoint.X - line1StartPoint.X) * (line2EndPoint.Y - line2StartPoint.Y) - (line1EndPoint.Y - line1StartPoint.Y) * (line2EndPoint.X - line2StartPoint.X) 'Denominator

            'Find the values of fractions of each length (From 0 to 1) with first line equation 
            fraction1 = ((line1StartPoint.Y - line2StartPoint.Y) * (line2EndPoint.X - line2StartPoint.X) - (line1StartPoint.X - line2StartPoint.X) * (line2EndPoint.Y - line2StartPoint.Y)) / denominator
            fraction2 = ((line1StartPoint.Y - line2StartPoint.Y) * (line1EndPoint.X - line1StartPoint.X) - (line1StartPoint.X - line2StartPoint.X) * (line1EndPoint.Y - line1StartPoint.Y)) / denominator

            ' Parallel or collinear lines give a zero denominator. Double division by zero yields
            ' Infinity or NaN instead of an exception, and NaN fails every comparison, so those
            ' cases return Nothing here rather than through the Catch.
            If fraction1 > 0 And fraction1 < 1 And fraction2 > 0 And fraction2 < 1 Then

                'Find the point on line one by number fraction
                interSectPoint.X = line1StartPoint.X + ((fraction1 * line1EndPoint.X) - (fraction1 * line1StartPoint.X))
                interSectPoint.Y = line1StartPoint.Y + ((fraction1 * line1EndPoint.Y) - (fraction1 * line1StartPoint.Y))

                Return interSectPoint

            Else

                ' No intersection
                Return Nothing

            End If

        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Treats both inputs as unbounded lines, so the point may lie beyond either segment. Only an
    ''' exactly zero denominator returns Nothing; nearly parallel lines give a point far away.
    ''' </summary>
    Public Function lineIntersectionPointExt(line1StartPoint As Point, line1EndPoint As Point, line2StartPoint As Point, line2EndPoint As Point)

        Try

            Dim denominator As Double
            Dim interSectPoint As Point
            Dim fraction1 As Double
            Dim fraction2 As Double

            'Find the denominator of The two equations
            denominator = (line1EndPoint.X - line1StartPoint.X) * (line2EndPoint.Y - line2StartPoint.Y) - (line1EndPoint.Y - line1StartPoint.Y) * (line2EndPoint.X - line2StartPoint.X) 'Denominator

            'Find the values of fractions of each length (From 0 to 1) with first line equation 
            fraction1 = ((line1StartPoint.Y - line2StartPoint.Y) * (line2EndPoint.X - line2StartPoint.X) - (line1StartPoint.X - line2StartPoint.X) * (line2EndPoint.Y - line2StartPoint.Y)) / denominator
            fraction2 = ((line1StartPoint.Y - line2StartPoint.Y) * (line1EndPoint.X - line1StartPoint.X) - (line1StartPoint.X - line2StartPoint.X) * (line1EndPoint.Y - line1StartPoint.Y)) / denominator

            If Not denominator = 0 Then

                'Find the point on line one by number fraction
                interSectPoint.X = line1StartPoint.X + ((fraction1 * line1EndPoint.X) - (fraction1 * line1StartPoint.X))
                interSectPoint.Y = line1StartPoint.Y + ((fraction1 * line1EndPoint.Y) - (fraction1 * line1StartPoint.Y))

                Return interSectPoint

            Else

                ' No intersection
                Return Nothing

            End If

        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Same strict test as lineIntersectionPoint; touching at an end is not an intersection.
    ''' </summary>
    Public Function linesIntersect(line1StartPoint As Point, line1EndPoint As Point, line2StartPoint As Point, line2EndPoint As Point) As Boolean

        Try

            Dim denominator As Double
            Dim interSectPoint As Point
            Dim fraction1 As Double
            Dim fraction2 As Double

            'Find the denominator of The two equations
            denominator = (line1EndPoint.X - line1StartPoint.X) * (line2EndPoint.Y - line2StartPoint.Y) - (line1EndPoint.Y - line1StartPoint.Y) * (line2EndPoint.X - line2StartPoint.X) 'Denominator

            'Find the values of fractions of each length (From 0 to 1) with first line equation 
            fraction1 = ((line1StartPoint.Y - line2StartPoint.Y) * (line2EndPoint.X - line2StartPoint.X) - (line1StartPoint.X - line2StartPoint.X) * (line2EndPoint.Y - line2StartPoint.Y)) / denominator
            fraction2 = ((line1StartPoint.Y - line2StartPoint.Y) * (line1EndPoint.X - line1StartPoint.X) - (line1StartPoint.X - line2StartPoint.X) * (line1EndPoint.Y - line1StartPoint.Y)) / denominator

            If fraction1 > 0 And fraction1 < 1 And fraction2 > 0 And fraction2 < 1 Then

                'Find the point on line one by number fraction
                interSectPoint.X = line1StartPoint.X + ((fraction1 * line1EndPoint.X) - (fraction1 * line1StartPoint.X))
                interSectPoint.Y = line1StartPoint.Y + ((fraction1 * line1EndPoint.Y) - (fraction1 * line1StartPoint.Y))

                Return True

            Else

                ' No intersection
                Return False

            End If

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns degrees in [0, 360). Atan alone gives (-90, 90), so the quadrant is restored from
    ''' the signs: rise -1, run 1 gives -45 + 360 = 315; rise 1, run -1 gives -45 + 180 = 135; rise
    ''' -1, run -1 gives 45 + 180 = 225.
    ''' </summary>
    Public Function invTan(rise As Double, run As Double) As Double

        Dim tangent, angl As Double

        ' A zero run cannot be divided, so tangent is forced to 0 and the axis directions are set
        ' below. Rise and run both 0 give 0.
        If Not run = 0 Then
            tangent = rise / run
        Else
            tangent = 0
        End If

        'Find the inverse tan and convert to degrees
        angl = Math.Atan(tangent) * (180 / Math.PI)

        If Not tangent = 0 Then
            'Convert inverse tan to polar coordinates
            'Quadrant 4
            If rise < 0 And run >= 0 Then
                angl = angl + 360
                'Quadrant 2
            ElseIf rise >= 0 And run < 0 Then
                angl = angl + 180
                'Quadrant 3
            ElseIf rise < 0 And run < 0 Then
                angl = angl + 180
            End If
        Else
            'North (90 deg)
            If rise > 0 And run = 0 Then
                angl = 90
                'West (180 deg)
            ElseIf rise = 0 And run < 0 Then
                angl = 180
                'South (270 deg)
            ElseIf rise < 0 And run = 0 Then
                angl = 270
            End If
        End If

        Return angl

    End Function

    Public Function pointInBoundaryline(p1 As Point, bPoints As PointCollection, Optional addClosePoint As Boolean = True, Optional edgeConnectionDistance As Double = 0.001) As Boolean

        Dim bPointsExt As New PointCollection

        Dim i, j As Integer
        Dim inBoundary As Boolean

        ' Set to check one point less if the end point is not to be checked
        If addClosePoint Then
            ' With addClosePoint the last vertex is paired back to the first. Without it the
            ' collection must already end with a repeat of its first point, and the last pair is
            ' Count-2 to Count-1. An empty collection runs no edges and returns False.
            j = bPoints.Count - 1
        Else
            j = bPoints.Count - 2
        End If

        Dim m As Double
        Dim xi As Double
        Dim yi As Double
        Dim xj As Double
        Dim yj As Double
        Dim intersectCount As Integer

        For i = 0 To j
            If addClosePoint And i = j Then
                xi = bPoints(i).X
                yi = bPoints(i).Y
                xj = bPoints(0).X
                yj = bPoints(0).Y
            Else
                xi = bPoints(i).X
                yi = bPoints(i).Y
                xj = bPoints(i + 1).X
                yj = bPoints(i + 1).Y
            End If

            ' Check if the point is on the boundary segment
            If nearestPointDistance(p1, New Point(xi, yi), New Point(xj, yj)) < edgeConnectionDistance Then
                ' A point within edgeConnectionDistance of any edge counts as inside and returns
                ' at once. Zero-length edges from repeated vertices get the 999999999999 distance
                ' and never match.
                Return True
            End If

            ' Half-open test: an edge counts only when one end is at or below the ray height and
            ' the other strictly above it. A vertex exactly at the ray height is therefore counted
            ' once, and horizontal edges are never counted. It also guarantees yj <> yi, so the
            ' division below is never by zero.
            If (yi <= p1.Y And yj > p1.Y) Or (yi > p1.Y And yj <= p1.Y) Then

                m = (p1.Y - yi) / (yj - yi)

                ' The ray runs toward +X, so the edge is crossed when its X at the point's height
                ' lies to the right. Square (0,0),(10,0),(10,10),(0,10) with point (5,5): only the
                ' edge at X = 10 is crossed, count 1, inside.
                If p1.X < xi + (m * (xj - xi)) Then

                    intersectCount += 1

                Else

                    ' Add edge intersection
                    If nearestPointDistance(p1, New Point(xi, yi), New Point(xj, yj)) < edgeConnectionDistance Then
                        intersectCount += 1
                    End If

                End If

            End If

        Next i

        ' t is 0 for an even crossing count and 0.5 for an odd one; odd means inside.
        Dim t As Single = intersectCount / 2 - Int(intersectCount / 2)

        If t = 0 Then
            inBoundary = False
        Else
            inBoundary = True
        End If

        Return inBoundary

    End Function

    ''' <summary>
    ''' Reflects across the whole line through mirrorPoint1 and mirrorPoint2. Line (0,0)-(10,0) and
    ''' point (3,4): foot (3,0), angle 90, distance 4, so the result is placed at 270 degrees:
    ''' (3,-4). A point on the line returns its own foot.
    ''' </summary>
    Public Function mirrorPoint(pointToMirror As Point, mirrorPoint1 As Point, mirrorPoint2 As Point)

        Dim nearPoint As Object = Nothing
        Dim mPoint1 As Point = mirrorPoint1
        Dim mPoint2 As Point = mirrorPoint2
        Dim destinationPoint As Point

        ' Coincident line points define no line to reflect across, so the point stays where it is.
        If getDistance(mPoint1, mPoint2) = 0 Then Return pointToMirror

        Do While nearPoint Is Nothing
            nearPoint = nearestPointOnSegment(pointToMirror, mPoint1, mPoint2)
            If nearPoint IsNot Nothing Then
                Dim distanceDelta As Double = getAngle(nearPoint, pointToMirror)
                Dim pointDistance As Double = getDistance(nearPoint, pointToMirror)
                destinationPoint = getPointPolar(nearPoint, pointDistance, distanceDelta + 180)
            Else
                ' The foot lies outside the segment, so each end is pushed 100 units further out
                ' along the same line, keeping its direction, and the search repeats.
                Dim point1angle As Double = getAngle(mPoint1, mPoint2)
                Dim point2angle As Double = getAngle(mPoint2, mPoint1)
                Dim distance As Double = getDistance(mPoint1, mPoint2)
                Dim newPoint1 As Point = getPointPolar(mPoint1, distance + 100, point1angle)
                Dim newPoint2 As Point = getPointPolar(mPoint2, distance + 100, point2angle)
                mPoint1 = newPoint2
                mPoint2 = newPoint1
            End If
        Loop

        Return destinationPoint

    End Function

    ''' <summary>
    ''' X and Y are the smallest coordinates. Seeded from the first point, so an empty collection
    ''' fails at points(0); one point gives a zero-size Rect there. Width and Height are never
    ''' negative, as Rect requires.
    ''' </summary>
    Public Function getBoundsFromPoints(points As PointCollection) As Rect

        ' Find lowest and highest X & Y of points
        Dim leastPoint As New Point(points(0).X, points(0).Y)
        Dim mostPoint As New Point(points(0).X, points(0).Y)

        ' Go though to find the least and most edge of points
        For Each point In points

            If point.X < leastPoint.X Then
                leastPoint.X = point.X
            End If
            If point.X > mostPoint.X Then
                mostPoint.X = point.X
            End If
            If point.Y < leastPoint.Y Then
                leastPoint.Y = point.Y
            End If
            If point.Y > mostPoint.Y Then
                mostPoint.Y = point.Y
            End If

        Next point

        ' Set the output display values
        Dim output As New Rect
        output.X = leastPoint.X
        output.Y = leastPoint.Y
        output.Width = mostPoint.X - leastPoint.X
        output.Height = mostPoint.Y - leastPoint.Y

        Return output

    End Function

End Module
