/*
 * Models one closed boundary polygon and the geometry used to fit sprinklers to it. Points is the
 * vertex list every member reads. The indexing expects the last point to repeat the first, because
 * vertex 0's previous edge starts at Count-2. IsPointInBoundaryline decides inside or outside by
 * counting ray crossings. getValidSprinklerRadius uses it first to accept or reject a sprinkler
 * point, then shrinks the radius against each edge, and on a main boundary repeats the check for
 * each intersecting boundary. IsClockwise and CreateOffsetBoundary use the same summed-deflection
 * winding test.
 */
using System;
namespace RainCAD
{
  /// <summary>
  /// A subset of the boundary lines added to a Site and specify where irrigation can or cannot be placed.
  /// You can place irrigation in a boundary area, or prevent irrigation in the boundary area.
  /// </summary>
  public class RcBoundaryLine
  {
    /// <summary>
    /// Checked only when getValidSprinklerRadius runs with IsMainBoundaryLine true; each entry is
    /// then evaluated as a non-main boundary, so it must not contain the sprinkler.
    /// </summary>
    public RcBoundaryLines IntersectingBoundaryLines = new RcBoundaryLines();
    /// <summary>
    /// Vertices in drawing order; every edge loop stops at Count-2, so the closing edge exists only
    /// if the last point equals the first.
    /// </summary>
    public RcPoints Points = new RcPoints();
    /// <summary>
    /// Indicates that any irrigation placed in the site should have a minimum distance from the boundary area.
    /// </summary>
    public bool NoSpray = false;
    /// <summary>
    /// Bounding-box minimum, seeded from the first point with each axis then lowered on its own, so
    /// x and y may come from different vertices; (3,5),(1,7),(4,2) gives (1,2). With no points the
    /// zeroed new point is returned, and z stays 0.
    /// </summary>
    internal RcPoint MinPoint
    {     
      get
      {
        RcPoint point = new RcPoint();
        for (int i = 0; i < this.Points.Count; i++)
        {
          if (i == 0)
          {
            point.x = this.Points[i].x;
            point.y = this.Points[i].y;
          }
          else
          {
            if (this.Points[i].x < point.x)
            {
              point.x = this.Points[i].x;
            }
            if (this.Points[i].y < point.y)
            {
              point.y = this.Points[i].y;
            }
          }
        }
        return point;
      }
    }
    /// <summary>
    /// Bounding-box maximum, built the same way; the example points give (4,7).
    /// </summary>
    internal RcPoint MaxPoint
    {
      get
      {
        RcPoint point = new RcPoint();
        for (int i = 0; i < this.Points.Count; i++)
        {
          if (i == 0)
          {
            point.x = this.Points[i].x;
            point.y = this.Points[i].y;
          }
          else
          {
            if (this.Points[i].x > point.x)
            {
              point.x = this.Points[i].x;
            }
            if (this.Points[i].y > point.y)
            {
              point.y = this.Points[i].y;
            }
          }
        }
        return point;
      }
    }
    /// <summary>
    /// Returns a new boundary whose edges run parallel to this one at OffsetDistance, on the side
    /// picked by IsInterior and the winding. It shifts each edge sideways and intersects
    /// neighbouring shifted edges at every vertex. Only Points is filled, NoSpray and
    /// IntersectingBoundaryLines keep their defaults, and this boundary is not changed.
    /// </summary>
    internal RcBoundaryLine CreateOffsetBoundary(double OffsetDistance, bool IsInterior)
    {
      var result = new RcBoundaryLine();
      double totalDefAngle = 0.0;
      double priorAngle = 0.0;
      double nextAngle = 0.0;
      double offsetDist = 0.0;
      double bisecAngle = 0.0;
      offsetDist = OffsetDistance;
      // A zero offset becomes 0.01, so the result is always displaced at least slightly.
      if (offsetDist == 0.0)
      {
        offsetDist = 0.01;
      }
      int i = 0;
      // Same turning sum as IsClockwise: deflections at vertices 0 to Count-2, with vertex 0's
      // incoming edge taken from Count-2.
      for (; !(i > this.Points.Count - 2); i++)
      {
        if (i == 0)
        {
          priorAngle = VFunc.getAngle(this.Points[this.Points.Count - 2], this.Points[i]);
        }
        else
        {
          priorAngle = VFunc.getAngle(this.Points[i - 1], this.Points[i]);
        }
        nextAngle = VFunc.getAngle(this.Points[i], this.Points[i + 1]);
        totalDefAngle = totalDefAngle + VFunc.getDeflectionAngle(priorAngle, nextAngle);
      }
      // The perpendicular is ±90 from each edge heading. A negative sum, which IsClockwise reads
      // as clockwise, pairs IsInterior with -90; a positive sum swaps the signs, so one IsInterior
      // value selects the same side for either winding.
      if (totalDefAngle < 0.0)
      {
        if (IsInterior)
        {
          bisecAngle = -90.0;
        }
        else
        {
          bisecAngle = 90.0;
        }
      }
      else
      {
        if (IsInterior)
        {
          bisecAngle = 90.0;
        }
        else
        {
          bisecAngle = -90.0;
        }
      }
      i = 0;
      // Runs over every index, so the result has as many points as the source; the first and last
      // iterations both use edges Count-2→Count-1 and 0→1, so the result also repeats its first
      // point at the end.
      for (; !(i > this.Points.Count - 1); i++)
      {
        var nextPoint = new RcPoint();
        var currentPoint = new RcPoint();
        var lastPoint = new RcPoint();
        var priorPoint = new RcPoint();
        var newNextPoint = new RcPoint();
        var newCurrentPoint = new RcPoint();
        var newLastPoint = new RcPoint();
        var newPriorPoint = new RcPoint();
        double priorLineAngle;
        double lineAngle;
        var newPoint = new RcPoint();
        if (i == 0)
        {
          currentPoint = this.Points[i];
          nextPoint = this.Points[i + 1];
          lastPoint = this.Points[this.Points.Count - 2];
          priorPoint = this.Points[this.Points.Count - 1];
        }
        else if (i == this.Points.Count - 1)
        {
          currentPoint = this.Points[0];
          nextPoint = this.Points[1];
          lastPoint = this.Points[i - 1];
          priorPoint = this.Points[i];
        }
        else
        {
          currentPoint = this.Points[i];
          nextPoint = this.Points[i + 1];
          lastPoint = this.Points[i - 1];
          priorPoint = this.Points[i];
        }
        // Both ends of the outgoing edge and of the incoming edge move offsetDist along the chosen
        // perpendicular; the new vertex is where the two moved lines meet.
        lineAngle = VFunc.getAngle(currentPoint, nextPoint);
        priorLineAngle = VFunc.getAngle(lastPoint, priorPoint);
        newCurrentPoint = VFunc.getPointPolar(currentPoint, offsetDist, lineAngle + bisecAngle);
        newNextPoint = VFunc.getPointPolar(nextPoint, offsetDist, lineAngle + bisecAngle);
        newLastPoint = VFunc.getPointPolar(lastPoint, offsetDist, priorLineAngle + bisecAngle);
        newPriorPoint = VFunc.getPointPolar(priorPoint, offsetDist, priorLineAngle + bisecAngle);
        newPoint = VFunc.lineIntersectionPointExt(newCurrentPoint, newNextPoint, newLastPoint, newPriorPoint);
        // With no intersection returned the source vertex is copied unshifted; for the last index
        // that is Points[Count-1], not Points[0].
        if (newPoint == null)
        {
          newPoint = this.Points[i].Clone();
        }
        result.Points.Add(newPoint);
      }
      return result;
    }
    /// <summary>
    /// Sums the deflection from incoming to outgoing heading at vertices 0 to Count-2 and reports
    /// clockwise when the sum is negative; four corners each deflecting -90 give -360 and true.
    /// With fewer than two points the loop is skipped and false is returned.
    /// </summary>
    internal bool IsClockwise()
    {
      double totalDefAngle = 0;
      double priorAngle = 0;
      double nextAngle = 0;
      for (int i = 0; i < this.Points.Count - 1; i++)
      {
        if (i == 0)
        {
          priorAngle = VFunc.getAngle(this.Points[this.Points.Count - 2], this.Points[i]);
        }
        else
        {
          priorAngle = VFunc.getAngle(this.Points[i - 1], this.Points[i]);
        }
        nextAngle = VFunc.getAngle(this.Points[i], this.Points[i + 1]);
        totalDefAngle = totalDefAngle + VFunc.getDeflectionAngle(priorAngle, nextAngle);
      }
      if (totalDefAngle < 0)
      {
        return true;
      }
      else
      {
        return false;
      }
    }
    /// <summary>
    /// Returns the radius in feet that a sprinkler at SprinklerPoint aimed along SprinklerAngle may
    /// use here, or 0 when it cannot go there. The wrong-side rejection returns -1 instead, before
    /// any conversion. Work is done in drawing units. A contact shortens the radius to its
    /// distance, but never below reducedRadius, and a contact closer than minimumRadius rejects.
    /// Once -1 is set, no later check raises it, because each shortening needs dist &lt;
    /// validRadius.
    /// </summary>
    internal double getValidSprinklerRadius(RcSprinkler sprinkler, RcPoint SprinklerPoint, double SprinklerAngle, bool IsMainBoundaryLine, double PercentOverSprayAllowed, bool AutoRadiusReduction)
    {
      double defaultRadius;
      double validRadius;
      double minimumRadius;
      double dist;
      double ang;
      RcPoint minPoint2;
      RcPoint maxPoint2;
      double angleStart;
      double angleEnd;
      RcPoint tempPoint;
      double angle1;
      double angle2;
      double angle3;
      double angle4;
      RcPoint point1;
      RcPoint point2;
      RcPoint interPoint;
      defaultRadius = Conv.FeetToUnits(sprinkler.Radius);
      validRadius = defaultRadius;
      // With a 12-unit radius and 10 percent overspray, minimumRadius is 9 then 8.1 and
      // reducedRadius is 9. A contact at 10 gives 10, one at 8.5 gives 9, and one at 8 falls below
      // the minimum.
      minimumRadius = validRadius - validRadius * .25;
      minimumRadius = minimumRadius - minimumRadius * (PercentOverSprayAllowed / 100);
      double reducedRadius = validRadius - validRadius * .25;
      // A main boundary must contain the sprinkler and any other boundary must not; a point on the
      // wrong side returns -1 at once.
      if (IsMainBoundaryLine)
      {
        if (!this.IsPointInBoundaryline(SprinklerPoint))
        {
          validRadius = -1;
          return validRadius;
        }
      }
      else
      {
        if (this.IsPointInBoundaryline(SprinklerPoint))
        {
          validRadius = -1;
          return validRadius;
        }
      }
      // Edges are checked only for the main boundary or a NoSpray area; any other boundary just
      // excludes points inside it and otherwise leaves the nominal radius.
      if (IsMainBoundaryLine || NoSpray)
      {
        // Each edge Points[i]→Points[i+1] is tested three ways: by the arc's two side rays (part
        // arcs only), by its two endpoints, and by its point nearest the sprinkler.
        for (int i = 0; !(i > this.Points.Count - 2); i++)
        {
          var point2a = new RcPoint();
          var point1a = new RcPoint();
          point1a = this.Points[i];
          point2a = this.Points[i + 1];
          // ArcPattern holds the arc in whole degrees as text, with "360" as the full circle;
          // other values go through int.Parse, and /2 is integer division, so a 45 arc spreads 22
          // each side.
          if (sprinkler.ArcPattern != "360")
          {
            angle1 = VFunc.getAngle(point1a, point2a);
            angle2 = VFunc.getAngle(point2a, point1a);
            angle3 = angle1;
            angle4 = angle2;
            angleStart = SprinklerAngle - int.Parse(sprinkler.ArcPattern) / 2;
            if (angleStart < 0)
            {
              angleStart = angleStart + 360;
            }
            angleEnd = SprinklerAngle + int.Parse(sprinkler.ArcPattern) / 2;
            if (angleEnd > 360)
            {
              angleEnd = angleEnd - 360;
            }
            // When the arc crosses the 0/360 seam, angleEnd is moved past 360 so start < end;
            // aiming at 10 with a 90 arc gives 325 to 415.
            if (angleStart > 180 && angleEnd <= 180)
            {
              angleEnd = angleEnd + 360;
              angle3 = angle3 + 360;
              angle4 = angle4 + 360;
            }
            // Edge headings are shifted by ±360 onto the same side of 180 as the ray they are
            // compared with, so the 20-degree tests are not thrown off by the seam.
            if (angleStart > 180 && angle1 <= 180)
            {
              angle1 = angle1 + 360;
            }
            else if (angle1 > 180 && angleStart <= 180)
            {
              angle1 = angle1 - 360;
            }
            if (angleStart > 180 && angle2 <= 180)
            {
              angle2 = angle2 + 360;
            }
            else if (angle2 > 180 && angleStart <= 180)
            {
              angle2 = angle2 - 360;
            }
            if (angleEnd > 180 && angle3 <= 180)
            {
              angle3 = angle3 + 360;
            }
            else if (angle3 > 180 && angleEnd <= 180)
            {
              angle3 = angle3 - 360;
            }
            if (angleEnd > 180 && angle4 <= 180)
            {
              angle4 = angle4 + 360;
            }
            else if (angle4 > 180 && angleEnd <= 180)
            {
              angle4 = angle4 - 360;
            }
            // Side rays reach twice the nominal radius along the arc's start and end bearings;
            // lineIntersectionPoint gives where each meets this edge, or null.
            point1 = VFunc.getPointPolar(SprinklerPoint, defaultRadius * 2, angleStart);
            point2 = VFunc.getPointPolar(SprinklerPoint, defaultRadius * 2, angleEnd);
            interPoint = VFunc.lineIntersectionPoint(point1a, point2a, SprinklerPoint, point1);
            if (interPoint != null)
            {
              // A ray within 20 degrees of either edge direction runs nearly along the edge, and
              // its crossing is ignored.
              if (Math.Abs(angleStart - angle1) > 20 && Math.Abs(angleStart - angle2) > 20)
              {
                dist = VFunc.getDistance(SprinklerPoint, interPoint);
                if (dist >= minimumRadius)
                {
                  if (dist < validRadius)
                  {
                    if (dist < reducedRadius)
                    {
                      validRadius = reducedRadius;
                    }
                    else
                    {
                      validRadius = dist;
                    }
                  }
                }
                else
                {
                  validRadius = -1;
                }
              }
            }
            interPoint = VFunc.lineIntersectionPoint(point1a, point2a, SprinklerPoint, point2);
            if (interPoint != null)
            {
              if (Math.Abs(angleEnd - angle3) > 20 && Math.Abs(angleEnd - angle4) > 20)
              {
                dist = VFunc.getDistance(SprinklerPoint, interPoint);
                if (dist >= minimumRadius)
                {
                  if (dist < validRadius)
                  {
                    if (dist < reducedRadius)
                    {
                      validRadius = reducedRadius;
                    }
                    else
                    {
                      validRadius = dist;
                    }
                  }
                }
                else
                {
                  validRadius = -1;
                }
              }
            }
          }
          // Recomputed because the part-arc block may have left angleEnd above 360; the endpoint
          // checks below run for full circles too.
          angleStart = SprinklerAngle - int.Parse(sprinkler.ArcPattern) / 2;
          angleEnd = SprinklerAngle + int.Parse(sprinkler.ArcPattern) / 2;
          if (angleStart < 0)
          {
            angleStart = angleStart + 360;
          }
          if (angleEnd > 360)
          {
            angleEnd = angleEnd - 360;
          }
          dist = VFunc.getDistance(SprinklerPoint, point1a);
          ang = VFunc.getAngle(SprinklerPoint, point1a);
          if (angleStart > 180 && angleEnd <= 180)
          {
            angleEnd = angleEnd + 360;
            if (ang < 180)
            {
              ang = ang + 360;
            }
          }
          // For a part arc, a vertex counts only when its bearing lies strictly inside the arc,
          // and one closer than minimumRadius is ignored; a full circle counts every vertex and
          // rejects close ones.
          if (sprinkler.ArcPattern != "360")
          {
            if (dist >= minimumRadius)
            {
              if (dist < validRadius)
              {
                if (ang > angleStart && ang < angleEnd)
                {
                  if (dist < reducedRadius)
                  {
                    validRadius = reducedRadius;
                  }
                  else
                  {
                    validRadius = dist;
                  }
                }
              }
            }
          }
          else
          {
            if (dist >= minimumRadius)
            {
              if (dist < validRadius)
              {
                if (dist < reducedRadius)
                {
                  validRadius = reducedRadius;
                }
                else
                {
                  validRadius = dist;
                }
              }
            }
            else
            {
              validRadius = -1;
            }
          }
          dist = VFunc.getDistance(SprinklerPoint, point2a);
          ang = VFunc.getAngle(SprinklerPoint, point2a);
          if (angleStart > 180 && angleEnd <= 180)
          {
            angleEnd = angleEnd + 360;
            if (ang < 180)
            {
              ang = ang + 360;
            }
          }
          if (sprinkler.ArcPattern != "360")
          {
            if (dist >= minimumRadius)
            {
              if (dist < validRadius)
              {
                if (ang > angleStart && ang < angleEnd)
                {
                  if (dist < reducedRadius)
                  {
                    validRadius = reducedRadius;
                  }
                  else
                  {
                    validRadius = dist;
                  }
                }
              }
            }
          }
          else
          {
            if (dist >= minimumRadius)
            {
              if (dist < validRadius)
              {
                if (dist < reducedRadius)
                {
                  validRadius = reducedRadius;
                }
                else
                {
                  validRadius = dist;
                }
              }
            }
            else
            {
              validRadius = -1;
            }
          }
          // The nearest point, when one is returned, catches an edge that passes close to the
          // sprinkler between its endpoints.
          tempPoint = VFunc.nearestPointOnSegment(SprinklerPoint, point1a, point2a);
          if (tempPoint != null)
          {
            angleStart = SprinklerAngle - int.Parse(sprinkler.ArcPattern) / 2;
            angleEnd = SprinklerAngle + int.Parse(sprinkler.ArcPattern) / 2;
            if (angleStart < 0)
            {
              angleStart = angleStart + 360;
            }
            if (angleEnd > 360)
            {
              angleEnd = angleEnd - 360;
            }
            dist = VFunc.getDistance(SprinklerPoint, tempPoint);
            ang = VFunc.getAngle(SprinklerPoint, tempPoint);
            if (angleStart > 180 && angleEnd <= 180)
            {
              angleEnd = angleEnd + 360;
              if (ang < 180)
              {
                ang = ang + 360;
              }
            }
            if (sprinkler.ArcPattern != "360")
            {
              if (dist >= minimumRadius)
              {
                if (dist < validRadius)
                {
                  if (ang > angleStart && ang < angleEnd)
                  {
                    if (dist < reducedRadius)
                    {
                      validRadius = reducedRadius;
                    }
                    else
                    {
                      validRadius = dist;
                    }
                  }
                }
              }
              else
              {
                // Unlike the vertex checks, a too-close nearest point inside a part arc rejects
                // the placement.
                if (ang > angleStart && ang < angleEnd)
                {
                  validRadius = -1;
                }
              }
            }
            else
            {
              if (dist >= minimumRadius)
              {
                if (dist < validRadius)
                {
                  if (dist < reducedRadius)
                  {
                    validRadius = reducedRadius;
                  }
                  else
                  {
                    validRadius = dist;
                  }
                }
              }
              else
              {
                validRadius = -1;
              }
            }
          }
        }
      }
      // A main boundary also applies each intersecting boundary as non-main. Their results come
      // back in feet and are converted to units before comparing; a 0 forces 0 and a smaller value
      // lowers the radius.
      if (IsMainBoundaryLine)
      {
        double tempVal = 0;
        foreach (RcBoundaryLine sbl in this.IntersectingBoundaryLines)
        {
          tempVal = sbl.getValidSprinklerRadius(sprinkler, SprinklerPoint, SprinklerAngle, false, PercentOverSprayAllowed, AutoRadiusReduction);
          tempVal = Conv.FeetToUnits(tempVal);
          if (tempVal == 0)
          {
            validRadius = 0;
          }
          else
          {
            if (tempVal < validRadius)
            {
              validRadius = tempVal;
            }
          }
        }
      }
      // Only a positive radius passes; AutoRadiusReduction chooses between returning the shortened
      // radius and the nominal one.
      if (validRadius > 0)
      {
        if (AutoRadiusReduction)
        {
          return Conv.UnitsToFeet(validRadius);
        }
        else
        {
          return Conv.UnitsToFeet(defaultRadius);
        }
      }
      else
      {
        return 0;
      }
    }
    /// <summary>
    /// Determines if a point is inside a boundary area.
    /// </summary>
    /// <param name="Point">Point to check if it is inside the boundary.</param>
    /// <returns>True if the point is inside the boundary; otherwise, false.</returns>
    public bool IsPointInBoundaryline(RcPoint Point)
    {
      bool status = false;
      double fraction = 0;
      int count = 0;
      double ratio = 0;
      var point1 = new RcPoint();
      var point2 = new RcPoint();
      // Counts edges that straddle the point's y and cross to its right. The half-open test lets a
      // vertex shared by two edges count once, and an odd count means inside. For a closed unit
      // square and (0.5,0.5), only the edge at x=1 counts, so the result is true.
      for (int i = 0; !(i > this.Points.Count - 2); i++)
      {
        point1 = this.Points[i];
        point2 = this.Points[i + 1];
        if (point1.y <= Point.y && point2.y > Point.y || point1.y > Point.y && point2.y <= Point.y)
        {
          // The straddle test guarantees point1.y differs from point2.y, so this never divides by
          // zero.
          ratio = (Point.y - point1.y) / (point2.y - point1.y);
          if (Point.x < point1.x + ratio * (point2.x - point1.x))
          {
            count++;
          }
          else
          {
            // A crossing not to the right still counts when the point lies within 1e-7 of that
            // edge.
            if (VFunc.nearestPointDistance(Point, point1, point2, false) < 0.0000001)
            {
              count++;
            }
          }
        }
      }
      // fraction is 0.5 for an odd count and 0 for an even one; count 3 gives 1.5 - 1. With fewer
      // than two points no edge is tested and false is returned.
      fraction = (double)count / 2 - (int)((double)count / 2);
      if (fraction == 0)
      {
        status = false;
      }
      else
      {
        status = true;
      }
      return status;
    }
    /// <summary>
    /// Walks forward from the vertex after startingPoint, adding each signed change of heading. It
    /// returns the first vertex where the running total passes 60 degrees either way; from start 0,
    /// turns of 30 and 40 at vertices 1 and 2 return 2. With no such vertex it returns Count-1, and
    /// an out-of-range start returns 0.
    /// </summary>
    internal int getNextAvailablePoint(int startingPoint)
    {
      int result = 0;
      double fromAngle = 0;
      double toAngle = 0;
      double totalAngle = 0;
      if (startingPoint >= 0 & startingPoint < this.Points.Count - 1)
      {
        for (int i = startingPoint + 1; !(i > this.Points.Count - 2); i++)
        {
          fromAngle = VFunc.getAngle(this.Points[i - 1], this.Points[i]);
          toAngle = VFunc.getAngle(this.Points[i], this.Points[i + 1]);
          // Brings each change into -180..180: headings 350 then 10 make fromAngle -10, a change
          // of 20 rather than -340.
          if (toAngle - fromAngle > 180)
          {
            toAngle -= 360;
          }
          else if (fromAngle - toAngle > 180)
          {
            fromAngle -= 360;
          }
          totalAngle += toAngle - fromAngle;
          if (Math.Abs(totalAngle) > 60)
          {
            result = i;
            i = this.Points.Count;
          }
        }
        if (result == 0)
        {
          result = this.Points.Count - 1;
        }
      }
      else
      {
        return 0;
      }
      return result;
    }
  }
}
