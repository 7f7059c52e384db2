/*
 * Static 2D geometry helpers over RcPoint x and y coordinates: distances, projections onto
 * segments and lines, segment and line intersections, direction angles in degrees, angle
 * differences, polar offsets and point-in-polygon tests. The projection helpers share one
 * formulation, where u is the fractional position of the perpendicular foot along start to end and
 * v times the segment length is the signed perpendicular distance. The intersection helpers share
 * a parameter pair u and v along each line, divided by the cross product of the two directions.
 * getAngle and invTan produce angles in [0, 360), the range the difference helpers assume, and
 * pointInBoundaryline relies on nearestPointDistance for its edge tolerance. Five methods wrap
 * their work in try/catch and return 0.0, false or null on an exception; floating-point division
 * by zero does not throw, so degenerate input instead reaches comparisons against NaN or infinity.
 */
using System;
using System.Collections.ObjectModel;

namespace RainCAD
{
    /// <summary>
    /// All members are static and keep no state, so calls can be made in any order.
    /// </summary>
    public class VFunc
    {
        /// <summary>
        /// Sums the straight distances between consecutive points; with fewer than two points the
        /// loop does not run and 0 is returned. A square of side 10 given as five points that close
        /// back on the start measures 40.
        /// </summary>
        public static double getPolylineLength(RcPoints PolylinePoints)
        {
            double length = 0;
            for (int i = 0; i < PolylinePoints.Count - 1; i++)
            {
                length = length + getDistance(PolylinePoints[i], PolylinePoints[i+1]);
            }
            return length;
        }
        /// <summary>
        /// Returns the unsigned distance from point to the segment, or to the infinite line through
        /// it when TreatSegmentAsLine is true. Example: segment (0,0)-(10,0) and point (4,3) give u
        /// 0.4 and v -0.3, so the distance is |-0.3 × 10| = 3; point (12,3) gives u 1.2, so the
        /// distance to (10,0), about 3.61, is returned. Any exception yields 0.0.
        /// </summary>
        public static double nearestPointDistance(RcPoint point, RcPoint segmentStartPoint,  RcPoint segmentEndPoint, bool TreatSegmentAsLine = false)
        {
            double distance = 0.0;
            try
            {
                double seglength, u;

                seglength = getDistance(segmentStartPoint, segmentEndPoint);
                if (seglength == 0.0)
                {
                    return getDistance(point, segmentStartPoint);
                }
                // u is the dot product of (point − start) with (end − start), divided below by the
                // squared length, so it is 0 when the foot of the perpendicular is at the start
                // point and 1 when it is at the end point.
                u = (segmentStartPoint.y - point.y) * (segmentStartPoint.y - segmentEndPoint.y) - (segmentStartPoint.x - point.x) * (segmentEndPoint.x - segmentStartPoint.x);
                // A zero-length segment is settled above, because dividing by zero here gives NaN or
                // infinity rather than an exception, so the catch below would not handle that case.
                u = u / (seglength * seglength);

                // v is the cross product of the same two vectors over the squared length;
                // multiplied by seglength it becomes the perpendicular distance, negative on one
                // side of the segment, which is why Math.Abs is applied at the end.
                double v = (segmentStartPoint.y - point.y) * (segmentEndPoint.x - segmentStartPoint.x) - (segmentStartPoint.x - point.x) * (segmentEndPoint.y - segmentStartPoint.y);
                v = v / (seglength * seglength);

                if (TreatSegmentAsLine == false)
                {
                    // Both ends of the range are inclusive; at u exactly 0 or 1 the foot is the
                    // end point itself, so the perpendicular distance there equals the end point
                    // distance.
                    if (u >= 0.0 && u <= 1.0)
                    {
                        distance = (v) * seglength;
                    }
                    else
                    {
                        if (u < 0.0)
                        {
                            distance = getDistance(point, segmentStartPoint);
                        }
                        if (u > 1.0)
                        {
                            distance = getDistance(point, segmentEndPoint);
                        }
                    }
                }
                else
                {
                    // Line mode uses the perpendicular distance for any u, including points
                    // projecting beyond either end.
                    distance = v * seglength;
                }

                distance = Math.Abs(distance);

                return distance;
            }
            catch (Exception)
            {
                return 0.0;
            }
        }
        /// <summary>
        /// Projects point onto the segment and returns the foot, or null when it falls outside [0,
        /// 1]. With no zero-length check, coincident ends make u 0/0 = NaN, every range test fails
        /// and null is returned. Example: segment (0,0)-(10,0) with point (4,3) gives u 0.4 and the
        /// point (4,0).
        /// </summary>
        public static RcPoint nearestPointOnSegment(RcPoint point, RcPoint segmentStartPoint, RcPoint segmentEndPoint)
        {
            RcPoint nearestPt = new RcPoint();
            try
            {
                double seglength, u;
                seglength = getDistance(segmentStartPoint, segmentEndPoint);
                u = (segmentStartPoint.y - point.y) * (segmentStartPoint.y - segmentEndPoint.y) - (segmentStartPoint.x - point.x) * (segmentEndPoint.x - segmentStartPoint.x);
                u = u / (seglength * seglength);

                double v = (segmentStartPoint.y - point.y) * (segmentEndPoint.x - segmentStartPoint.x) - (segmentStartPoint.x - point.x) * (segmentEndPoint.y - segmentStartPoint.y);
                v = v / (seglength * seglength);

                if (u >= 0.0 && u <= 1.0)
                {
                    // start + u·end − u·start is the same as start + u·(end − start).
                    nearestPt.x = segmentStartPoint.x + (u * segmentEndPoint.x - u * segmentStartPoint.x);
                    nearestPt.y = segmentStartPoint.y + (u * segmentEndPoint.y - u * segmentStartPoint.y);
                }
                else
                {
                    nearestPt = null;
                }
            }
            catch (Exception)
            {
                nearestPt = null;
            }
            return nearestPt;
        }
        /// <summary>
        /// Same projection without a range check or exception handling, so the foot may lie beyond
        /// either end: point (12,3) against (0,0)-(10,0) yields (12,0). Coincident sPoint1 and
        /// sPoint2 make u NaN and so both coordinates NaN.
        /// </summary>
        public static RcPoint nearestPointToLine(RcPoint point, RcPoint sPoint1, RcPoint sPoint2)
        {
            RcPoint nearestPt = new RcPoint();
            double seglength = getDistance(sPoint1, sPoint2);
            double u = (sPoint1.y - point.y) * (sPoint1.y - sPoint2.y) - (sPoint1.x - point.x) * (sPoint2.x - sPoint1.x);
            u = u / (seglength * seglength);
            double v = (sPoint1.y - point.y) * (sPoint2.x - sPoint1.x) - (sPoint1.x - point.x) * (sPoint2.y - sPoint1.y);
            v = v / (seglength * seglength);
            nearestPt.x = sPoint1.x + (u * sPoint2.x - u * sPoint1.x);
            nearestPt.y = sPoint1.y + (u * sPoint2.y - u * sPoint1.y);
            return nearestPt;
        }
        /// <summary>
        /// Tests whether two segments cross by solving start1 + u·d1 = start2 + v·d2, where d1 and
        /// d2 are the segment directions. Both parameters must lie strictly between 0 and 1, so
        /// segments that only touch at an end point are reported as not intersecting. Example:
        /// (0,0)-(10,0) and (5,-5)-(5,5) give den 100, u 0.5 and v 0.5, so the result is true.
        /// </summary>
        public static bool linesIntersect(RcPoint l1StartPoint, RcPoint l1EndPoint, RcPoint l2StartPoint, RcPoint l2EndPoint)
        {
            try
            {
                // den, the cross product of the two directions, is 0 for parallel or collinear
                // segments; the divisions then yield infinity or NaN instead of throwing, and the
                // strict range tests return false.
                double den = (l1EndPoint.x - l1StartPoint.x) * (l2EndPoint.y - l2StartPoint.y) - (l1EndPoint.y - l1StartPoint.y) * (l2EndPoint.x - l2StartPoint.x);
                double u = ((l1StartPoint.y - l2StartPoint.y) * (l2EndPoint.x - l2StartPoint.x) - (l1StartPoint.x - l2StartPoint.x) * (l2EndPoint.y - l2StartPoint.y)) / den;
                double v = ((l1StartPoint.y - l2StartPoint.y) * (l1EndPoint.x - l1StartPoint.x) - (l1StartPoint.x - l2StartPoint.x) * (l1EndPoint.y - l1StartPoint.y)) / den;
                if (u > 0.0 && u < 1.0)
                {
                    if (v > 0.0 && v < 1.0)
                    {
                        return true;
                    }
                    else
                    {
                        return false;
                    }
                }
                else
                {
                    return false;
                }
            }
            catch (Exception)
            {
                return false;
            }
        }
        /// <summary>
        /// Same test as linesIntersect, but returns the crossing point start1 + u·(end1 − start1),
        /// for example (5,0) for the segments in that example, or null when the segments do not
        /// cross strictly inside both.
        /// </summary>
        public static RcPoint lineIntersectionPoint(RcPoint line1StartPoint, RcPoint line1EndPoint, RcPoint line2StartPoint, RcPoint line2EndPoint)
        {
            RcPoint ptIntersection = new RcPoint();

            try
            {
                double den = (line1EndPoint.x - line1StartPoint.x) * (line2EndPoint.y - line2StartPoint.y) - (line1EndPoint.y - line1StartPoint.y) * (line2EndPoint.x - line2StartPoint.x);
                double u = ((line1StartPoint.y - line2StartPoint.y) * (line2EndPoint.x - line2StartPoint.x) - (line1StartPoint.x - line2StartPoint.x) * (line2EndPoint.y - line2StartPoint.y)) / den;
                double v = ((line1StartPoint.y - line2StartPoint.y) * (line1EndPoint.x - line1StartPoint.x) - (line1StartPoint.x - line2StartPoint.x) * (line1EndPoint.y - line1StartPoint.y)) / den;

                if (u > 0.0 && u < 1.0)
                {
                    if (v > 0.0 && v < 1.0)
                    {
                        ptIntersection.x = line1StartPoint.x + u * line1EndPoint.x - u * line1StartPoint.x;
                        ptIntersection.y = line1StartPoint.y + u * line1EndPoint.y - u * line1StartPoint.y;
                    }
                    else
                    {
                        ptIntersection = null;
                    }
                }
                else
                {
                    ptIntersection = null;
                }
            }
            catch (Exception)
            {
                ptIntersection = null;
            }
            return ptIntersection;
        }
        public static RcPoint lineIntersectionPointExt(RcPoint line1StartPoint, RcPoint line1EndPoint, RcPoint line2StartPoint, RcPoint line2EndPoint)
        {
            RcPoint ptIntersection = new RcPoint();

            try
            {
                double den = (line1EndPoint.x - line1StartPoint.x) * (line2EndPoint.y - line2StartPoint.y) - (line1EndPoint.y - line1StartPoint.y) * (line2EndPoint.x - line2StartPoint.x);
                double u = ((line1StartPoint.y - line2StartPoint.y) * (line2EndPoint.x - line2StartPoint.x) - (line1StartPoint.x - line2StartPoint.x) * (line2EndPoint.y - line2StartPoint.y)) / den;
                double v = ((line1StartPoint.y - line2StartPoint.y) * (line1EndPoint.x - line1StartPoint.x) - (line1StartPoint.x - line2StartPoint.x) * (line1EndPoint.y - line1StartPoint.y)) / den;

                // When den is 0, for parallel or collinear lines or a zero-length line, the
                // coordinates of line1StartPoint are returned in place of a crossing point.
                if (den != 0.0)
                {
                    ptIntersection.x = line1StartPoint.x + u * line1EndPoint.x - u * line1StartPoint.x;
                    ptIntersection.y = line1StartPoint.y + u * line1EndPoint.y - u * line1StartPoint.y;
                }
                else
                {
                    ptIntersection.x = line1StartPoint.x;
                    ptIntersection.y = line1StartPoint.y;
                }
            }
            catch (Exception)
            {
                ptIntersection = null;
            }
            return ptIntersection;
        }
        /// <summary>
        /// Euclidean distance, used by the length and projection helpers.
        /// </summary>
        public static double getDistance(RcPoint point1, RcPoint point2)
        {
            double val = Math.Sqrt((point1.x - point2.x) * (point1.x - point2.x) + (point1.y - point2.y) * (point1.y - point2.y));
            return val;
        }
        /// <summary>
        /// Direction from point1 to point2 in degrees, counted from the positive x axis toward
        /// positive y, in [0, 360); identical points give 0. A direction within about 1e-10 degree
        /// below the x axis, which invTan returns as almost 360, is snapped to 0.
        /// </summary>
        public static double getAngle(RcPoint point1, RcPoint point2)
        {
            double returnAngle;
            double rise = point2.y - point1.y;
            double run = point2.x - point1.x;
            returnAngle = invTan(rise, run);
            if (returnAngle >= 359.9999999999)
            {
                returnAngle = 0.0;
            }
            return returnAngle;
        }
        /// <summary>
        /// Absolute difference between two angles folded to at most 180, assuming inputs in [0,
        /// 360): 350 and 10 differ by 340, which becomes 20.
        /// </summary>
        public static double getAngleDifference(double angle1, double angle2)
        {
            double angleDifference = Math.Abs(angle1 - angle2);
            if (angleDifference > 180.0)
            {
                angleDifference = Math.Abs(angleDifference - 360.0);
            }
            return angleDifference;
        }
        /// <summary>
        /// Like getAngleDifference, but opposite directions also count as equal, which gives the
        /// angle between two undirected lines in [0, 90]: 10 and 200 give 190, folded to 170, then
        /// |180 − 170| = 10.
        /// </summary>
        public static double getSmallestAngleDifference(double angle1, double angle2)
        {
            double angleDifference = Math.Abs(angle1 - angle2);
            if (angleDifference > 180.0)
            {
                angleDifference = Math.Abs(angleDifference - 360.0);
            }
            
            double desc = Math.Abs(180.0 - angleDifference);
            if (desc < angleDifference)
            {
                angleDifference = desc;
            }

            return angleDifference;
        }
        /// <summary>
        /// Signed turn from inputAngle to outputAngle, wrapped into [−180, 180], positive toward
        /// increasing angle. Input 350 and output 10 give −340 + 360 = 20; input 10 and output 350
        /// give 340 − 360 = −20. One wrap is enough for inputs within [0, 360).
        /// </summary>
        public static double getDeflectionAngle(double inputAngle, double outputAngle)
        {
            double deflectionAngle = outputAngle - inputAngle;
            if (deflectionAngle < -180)
            {
                deflectionAngle = deflectionAngle + 360.0;
            }
            if (deflectionAngle > 180.0)
            {
                deflectionAngle = deflectionAngle - 360.0;
            }
            return deflectionAngle;
        }
        /// <summary>
        /// Offsets startPoint by distance along the direction whose cosine and sine come from angle
        /// after Conv.DegreeToRadian; a negative distance moves the point the opposite way.
        /// </summary>
        public static RcPoint getPointPolar(RcPoint startPoint, double distance, double angle)
        {
            RcPoint newPoint = new RcPoint();
            double angleRadians = Conv.DegreeToRadian(angle);
            newPoint.x = startPoint.x + distance * Math.Cos(angleRadians);
            newPoint.y = startPoint.y + distance * Math.Sin(angleRadians);
            return newPoint;
        }
        /// <summary>
        /// Turns a rise and run into a direction in degrees within [0, 360) by placing the (−90,
        /// 90) result of Math.Atan in the right quadrant from the signs of rise and run. A zero run
        /// is never divided by: inv is set to 0 and the axis cases below pick 90 or 270 from the
        /// sign of rise, while a zero rise and zero run give 0.
        /// </summary>
        public static double invTan(double rise, double run)
        {
            double returnValue, inv;
            if (run != 0.0)
            {
                inv = rise / run;
            }
            else
            {
                inv = 0.0;
            }
            returnValue = Math.Atan(inv) * (180 / Math.PI);
            if (inv != 0.0)
            {
                // Quadrant IV: rise −1 and run 1 give Atan −45, lifted to 315.
                if (rise < 0.0 && run >= 0.0)
                {
                    returnValue = returnValue + 360.0;
                }
                else if (rise >= 0.0 && run < 0.0)
                {
                    // Quadrant II: rise 1 and run −1 give Atan −45, so the result is 135.
                    returnValue = returnValue + 180.0;
                }
                else if (rise < 0.0 && run < 0.0)
                {
                    // Quadrant III: rise −1 and run −1 give Atan 45, so the result is 225.
                    returnValue = returnValue + 180.0;
                }
            }
            else
            {
                // inv is 0 here because run or rise is 0; a zero rise with a positive run keeps
                // the Atan result of 0.
                if (rise > 0.0 && run == 0.0)
                {
                    returnValue = 90.0;
                }
                else if (rise == 0.0 && run < 0.0)
                {
                    returnValue = 180.0;
                }
                else if (rise < 0.0 && run == 0.0)
                {
                    returnValue = 270.0;
                }
            }
            return returnValue;
        }
        public static double getArcAngle(double sprinklerAngle, double lineAngle1, double lineAngle2)
        {
            double sprklrAngle = sprinklerAngle;
            double lAngle1 = lineAngle1;
            double lAngle2 = lineAngle2;

            // When the two angles lie in opposite halves and differ by more than 180, the line
            // angle is shifted by one turn so that the difference is measured across the 0/360
            // seam rather than the long way round.
            if (sprklrAngle >= 0 && sprklrAngle <= 180 && lAngle1 <= 360 && lAngle1 > 180 && lAngle1 - sprklrAngle > 180)
            {
                lAngle1 = lAngle1 - 360;
            }
            else if (lAngle1 >= 0 && lAngle1 <= 180 && sprklrAngle < 360 && sprklrAngle > 180 && sprklrAngle - lAngle1 > 180)
            {
                lAngle1 = lAngle1 + 360;
            }

            if (sprklrAngle >= 0 && sprklrAngle <= 180 && lAngle2 <= 360 && lAngle2 > 180 && lAngle2 - sprklrAngle > 180)
            {
                lAngle2 = lAngle2 - 360;
            }
            else if (lAngle2 >= 0 && lAngle2 <= 180 && sprklrAngle <= 360 && sprklrAngle > 180 && sprklrAngle - lAngle2 > 180)
            {
                lAngle2 = lAngle2 + 360;
            }

            double a1 = System.Math.Abs(sprklrAngle - lAngle1);
            double a2 = System.Math.Abs(sprklrAngle - lAngle2);
            
            // A difference of a full turn that the shifts leave in place, such as sprinkler 360
            // against lineAngle1 0, is reduced by 360.
            if(a1 >= 360)
            {
                a1 = a1 - 360;    
            }
            if(a2 >= 360)
            {
                a2 = a2 - 360;
            }
            if (a1 < a2)
            {
                return a1 * 2;
            }
            else
            {
                return a2 * 2;
            }
        }
        /// <summary>
        /// Decides whether point lies inside polygon bPoints by counting crossings of a ray from
        /// point toward +x, where an odd count means inside. A point within 0.0001 of any edge
        /// counts as inside at once. Only consecutive entries form edges, so the closing edge is
        /// tested only when the first point is repeated at the end; fewer than two points leave the
        /// count at 0, which returns false.
        /// </summary>
        public static bool pointInBoundaryline(RcPoint point, Collection<RcPoint> bPoints)
        {
            bool retVal;
            double result;
            int a = 0;
            
            double x1, y1, x2, y2, x;
            
            for (int i = 0; i <= bPoints.Count - 2; i++)
            {
                x1 = bPoints[i].x;
                y1 = bPoints[i].y;
               
                x2 = bPoints[i + 1].x;
                y2 = bPoints[i + 1].y;

                if (nearestPointDistance(point, new RcPoint(x1, y1), new RcPoint(x2, y2), false) < 0.0001)
                {
                    return true;
                }

                // The half-open test, with one end at or below point.y and the other strictly
                // above, counts a vertex shared by two edges once and skips horizontal edges,
                // which also keeps y2 − y1 from being 0 in the division below.
                if (y1 <= point.y && y2 > point.y || y1 > point.y && y2 <= point.y)
                {
                    // x is the fraction along the edge at height point.y, so x1 + x·(x2 − x1) is
                    // where the edge meets the ray's line; it counts only when it lies to the
                    // right of point.
                    x = (point.y - y1) / (y2 - y1);
                    if (point.x < (x1 + x * (x2 - x1)))
                    {
                        a++;
                    }
                    else
                    {
                        if (nearestPointDistance(point, new RcPoint(x1, y1), new RcPoint(x2, y2), false) < 0.0001)
                        {
                            a++;
                        }
                    }
                }
            }
            // a / 2.0 minus its floor is 0 for an even count and 0.5 for an odd one. Example:
            // square (0,0),(10,0),(10,10),(0,10),(0,0) with point (5,5): the right edge is crossed
            // at x 10 but the left edge at x 0 is not, so a is 1 and the result is true.
            result = a / 2.0;
            result = result - Math.Floor(a / 2.0);
            if (result == 0.0)
            {
                retVal = false;
            }
            else
            {
                retVal = true;
            }
            return retVal;
        }
        /// <summary>
        /// Same crossing test with the caller's edge tolerance in place of 0.0001; distances are
        /// never negative, so a tolerance of 0 or less disables the on-edge shortcut and leaves
        /// only the crossing count.
        /// </summary>
        public static bool pointInBoundaryline(RcPoint point, Collection<RcPoint> bPoints, double edgeConnectionDistance)
        {
            bool retVal;
            double result = 0.0;
            int a = 0;

            double x1, y1, x2, y2, x;

            for (int i = 0; i <= bPoints.Count - 2; i++)
            {
                x1 = bPoints[i].x;
                y1 = bPoints[i].y;

                x2 = bPoints[i + 1].x;
                y2 = bPoints[i + 1].y;

                if (nearestPointDistance(point, new RcPoint(x1, y1), new RcPoint(x2, y2), false) < edgeConnectionDistance)
                {
                    return true;
                }

                if (y1 <= point.y && y2 > point.y || y1 > point.y && y2 <= point.y)
                {
                    x = (point.y - y1) / (y2 - y1);
                    if (point.x < (x1 + x * (x2 - x1)))
                    {
                        a++;
                    }
                    else
                    {
                        if (nearestPointDistance(point, new RcPoint(x1, y1), new RcPoint(x2, y2), false) < edgeConnectionDistance)
                        {
                            a++;
                        }
                    }
                }
            }
            result = a / 2.0;
            result = result - Math.Floor(a / 2.0);
            if (result == 0.0)
            {
                retVal = false;
            }
            else
            {
                retVal = true;
            }
            return retVal;
        }
        /// <summary>
        /// Degrees to radians: 180 gives π.
        /// </summary>
        public static double DegreeToRadian(double angle)
        {
            return angle * Math.PI / 180.0;
        }
        /// <summary>
        /// Inverse of DegreeToRadian: π/2 gives 90.
        /// </summary>
        public static double RadianToDegree(double radian)
        {
            return radian / Math.PI * 180.0;
        }
    }
}
