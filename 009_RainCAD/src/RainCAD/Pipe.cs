/*
 * Lays out the pipe for one irrigation zone from the sprinklers and control valve in the equipment
 * list. AutoPipeZone picks the zone's sprinklers and its single non-master valve, checks them and
 * passes them to BuildZonePipe. BuildZonePipe groups the sprinklers into rows parallel to RowAngle
 * and has each RcPipingRow chain its sprinklers into row pipe. It then joins the rows along a
 * cross line and ties the valve in. Progress goes out through RcEvents and problems through
 * message boxes, and the sprinklers' Assigned flags record row membership between steps.
 */
using System.Collections.ObjectModel;
using System.Linq;

namespace RainCAD
{
    /// <summary>
    /// Holds the placed equipment and the layout settings that BuildZonePipe reads. Angles are in
    /// degrees, and lengths are compared directly with distances between equipment points, so they
    /// share those units.
    /// </summary>
    public class RcPiping
    {
        /// <summary>
        /// Searched by AutoPipeZone for the zone's sprinklers and valve; each item is dispatched on
        /// ObjectType and then cast to its class.
        /// </summary>
        public RcIrrigationCollection Equipment = new RcIrrigationCollection();

        /// <summary>
        /// Off-line distance beyond which BuildPipe runs the row main on to a foot point and adds a
        /// separate lateral to the sprinkler, instead of one pipe straight to it.
        /// </summary>
        public double MinimumLateralLengthBranches = 0;
        /// <summary>
        /// Largest distance from a row line at which an unassigned sprinkler still joins that row.
        /// </summary>
        public double LateralRowVariance = 0;
        /// <summary>
        /// Length of the first run out from the valve. With two or more rows, its end becomes the
        /// point the rows are joined to.
        /// </summary>
        public double ValveOffshootLength = 0;
        /// <summary>
        /// Direction of the rows in degrees; BuildZonePipe derives its other angles from it and
        /// wraps them into 0–360.
        /// </summary>
        public double RowAngle = 0;

        /// <summary>
        /// Returns the zone's pipes, or an empty collection when the zone has no eligible
        /// sprinkler, no valve, or more than one valve. Sprinklers with a valve in the head and
        /// master valves never count.
        /// </summary>
        public RcPipeCollection AutoPipeZone(int waterSourceId, int zoneId)
        {
            RcSprinklerCollection sprinklers = new RcSprinklerCollection();
            RcControlValve valve = null;
            bool successful = false;
            int valveCount = 0;

            // Paired with the EndProgress call on each of the two return paths below.
            RcEvents.StartProgress(this, new RcProgressChangedEventArgs(0, 0, "Calculating pipe locations."));

            foreach (RcIrrigationObject iObject in this.Equipment)
            {
                switch (iObject.ObjectType)
                {
                    case RcObjectType.RcSprinkler:
                        RcSprinkler sprinkler = (RcSprinkler)iObject;
                        if (!sprinkler.ValveInHead && sprinkler.WaterSourceId == waterSourceId && sprinkler.ZoneId == zoneId)
                        {
                            sprinklers.Add(sprinkler);
                        }
                        break;

                    case RcObjectType.RcControlValve:
                        RcControlValve currentValve = (RcControlValve)iObject;
                        if (!currentValve.IsMasterValve && currentValve.WaterSourceId == waterSourceId && currentValve.ZoneId == zoneId)
                        {
                            valve = currentValve;
                            // Counted so that a second matching valve can be reported; valve keeps
                            // whichever match was met last.
                            valveCount++;
                        }
                        break;
                }
            }

            // Every check below runs even after one has failed, so a zone lacking both sprinklers
            // and a valve shows two messages.
            successful = true;
            if (sprinklers.Count == 0)
            {

                // The zone is named by water source then zone, so source 2 zone 5 shows as "Zone
                // 2-5".
                System.Windows.Forms.MessageBox.Show("Zone " + waterSourceId + "-" + zoneId + " does not contain any sprinklers.");
                successful = false;
            }
            if (valve == null)
            {
                System.Windows.Forms.MessageBox.Show("Zone " + waterSourceId + "-" + zoneId + " does not have a control valve assigned.");
                successful = false;
            }
            else
            {
                if (valveCount > 1)
                {
                    System.Windows.Forms.MessageBox.Show("Zone " + waterSourceId + "-" + zoneId + " has multiple valves assigned.");
                    successful = false;
                }
            }

            if (successful)
            {
                RcPipeCollection pipes = new RcPipeCollection();
                pipes = this.BuildZonePipe(sprinklers, valve);
                // EndProgress reports 100 here and 0 on the failure path.
                RcEvents.EndProgress(this, new RcProgressChangedEventArgs(100, 100, "Calculating pipe locations."));
                return pipes;
            }
            else
            {
                RcEvents.EndProgress(this, new RcProgressChangedEventArgs(0, 0, "Calculating pipe locations."));
                return new RcPipeCollection();
            }
        }

        #region Private methods
        /// <summary>
        /// Runs in this order: derive angles, size a region around the layout, form rows, build
        /// each row's pipe, place the valve offshoot, join the rows to each other and to the valve,
        /// then gather the result. It needs at least one sprinkler and a non-null valve, which
        /// AutoPipeZone ensures. Sprinklers must have Assigned false on entry to be placed in rows;
        /// every sprinkler ends with Assigned true, and nothing here clears it.
        /// </summary>
        private RcPipeCollection BuildZonePipe(RcSprinklerCollection zoneSprinklers, RcControlValve valve)
        {
            // Variables
            RcPipeCollection pipes = new RcPipeCollection();
            RcPipe intersect;
            RcSprinkler sprinkler;   //Temporary sprinkler for use with looping
            double zoneAngle, opposingPipeAngle, pipeAngle90, opposingPipeAngle90, lastRow, d, a, minAngle, upperAngle, lowerAngle;

            //Hold values from for loops
            int numCurrent, num, x;

            //Values for the boundary rectangle
            RcPoint TL = null; 	//Top left corner of boundary rectangle
            RcPoint BR = null; //Bottom right corner of boundary rectangle
            RcPoint origin = new RcPoint(); 	//Center of rectangle
            RcPoint T = new RcPoint();
            RcPoint B = new RcPoint();
            RcPoint R = new RcPoint();
            RcPoint L = new RcPoint();

            double rectangleRadius = 0;
            bool allAssigned = false;

            Collection<RcPipingRow> rows = new Collection<RcPipingRow>();

            // Worked example for RowAngle 30: opposingPipeAngle 210, pipeAngle90 120,
            // opposingPipeAngle90 300 and minAngle 255.
            zoneAngle = this.RowAngle;
            opposingPipeAngle = zoneAngle - 180.0;
            if (opposingPipeAngle < 0.0)
            {
                opposingPipeAngle += 360.0;
            }
            pipeAngle90 = zoneAngle + 90.0;
            if (pipeAngle90 > 360.0)
            {
                pipeAngle90 -= 360.0;
            }
            opposingPipeAngle90 = pipeAngle90 - 180.0;
            if (opposingPipeAngle90 < 0.0)
            {
                opposingPipeAngle90 += 360.0;
            }
            // minAngle points back and to one side of the row direction, so that the reference
            // corner T lands outside the layout.
            minAngle = zoneAngle - 135.0;
            if (minAngle < 0.0)
            {
                minAngle += 360.0;
            }

            #region Create the rectangle
            //Loop through the sprinklers to find the current minimum and maximum locations
            RcPipingRow row;
            RcSprinkler rs;
            RcSprinkler s1;
            RcPoint rowStart;

            // Builds the sprinklers' axis-aligned bounding box (TL holds the smallest x and y, BR
            // the largest). It also finds rectangleRadius, the largest distance between any two
            // sprinklers or from any sprinkler to the valve. For example, sprinklers 50 apart with
            // the valve 60 from one of them give 60. Reference points below are placed two or
            // three radii out, which puts them beyond every sprinkler.
            foreach (RcSprinkler s01 in zoneSprinklers)
            {
                rs = s01;
                // Seeds both corners from the first sprinkler so the min/max comparisons have a
                // starting value.
                if (TL == null && BR == null)
                {
                    // If first pass, create temporary values
                    TL = rs.Point.Clone();
                    BR = rs.Point.Clone();
                }
                if (rs.Point.x < TL.x)
                {
                    TL.x = rs.Point.x;
                }
                if (rs.Point.y < TL.y)
                {
                    TL.y = rs.Point.y;
                }
                if (rs.Point.x > BR.x)
                {
                    BR.x = rs.Point.x;
                }
                if (rs.Point.y > BR.y)
                {
                    BR.y = rs.Point.y;
                }

                foreach (RcSprinkler s02 in zoneSprinklers)
                {
                    s1 = s02;
                    // get the distance
                    d = VFunc.getDistance(rs.Point, s1.Point);
                    if (d > rectangleRadius)
                    {
                        rectangleRadius = d;
                    }
                }

                d = VFunc.getDistance(rs.Point, valve.Point);
                if (d > rectangleRadius)
                {
                    rectangleRadius = d;
                }
            }

            // origin is the centre of the bounding box, e.g. TL (0,0) and BR (40,20) give (20,10).
            origin.x = (BR.x - TL.x) / 2.0 + TL.x;
            origin.y = (BR.y - TL.y) / 2.0 + TL.y;
            //start at TL
            T = VFunc.getPointPolar(origin, (rectangleRadius * 2.0f), minAngle);
            R = VFunc.getPointPolar(T, (rectangleRadius * 3.0f), zoneAngle);
            L = VFunc.getPointPolar(T, (rectangleRadius * 3.0f), pipeAngle90);
            #endregion

            RcEvents.ChangeProgress(this, new RcProgressChangedEventArgs(25, 25, "Calculating pipe locations."));
            #region Create rows
            allAssigned = false;
            // Each pass takes the unassigned sprinkler farthest from T–R and draws a row line
            // parallel to T–R at that offset. Every unassigned sprinkler within LateralRowVariance
            // of that line joins the row. allAssigned turns false whenever a pass still meets an
            // unassigned sprinkler, so after the last row one more pass finds none and the loop
            // ends. Rows therefore come out ordered from farthest to nearest the reference line.
            while (!allAssigned)
            {
                lastRow = 0.0;
                RcSprinkler farthest = null;
                allAssigned = true;

                lastRow = 0.0;
                foreach (RcSprinkler ss1 in zoneSprinklers)
                {
                    rs = ss1;
                    if (!rs.Assigned)
                    {
                        d = VFunc.nearestPointDistance(rs.Point, T, R, true);
                        // The farthest == null test makes the first unassigned sprinkler the
                        // candidate even when its distance is 0.
                        if (d > lastRow || farthest == null)
                        {
                            lastRow = d;
                            farthest = rs;
                        }
                    }
                }

                rowStart = VFunc.getPointPolar(T, lastRow, pipeAngle90);

                B = VFunc.getPointPolar(rowStart, (rectangleRadius * 3.0f), zoneAngle);

                row = new RcPipingRow();

                foreach (RcSprinkler ss1 in zoneSprinklers)
                {
                    rs = ss1;
                    if (!rs.Assigned)
                    {
                        // Check to see if any sprinklers are not already assigned
                        allAssigned = false;
                        d = VFunc.nearestPointDistance(rs.Point, rowStart, B, true);
                        // The farthest sprinkler lies on its own row line, so its distance is
                        // about zero; every pass assigns at least it, whatever the
                        // LateralRowVariance.
                        if (d < this.LateralRowVariance || rs == farthest)
                        {
                            row.Sprinklers.Add(rs);
                            rs.Assigned = true;
                        }
                    }
                }
                // The final pass makes an empty row, which is dropped here. Every kept row
                // therefore has at least one sprinkler, which BuildPipe and the joining code rely
                // on when they read Sprinklers[0].
                if (row.Sprinklers.Count > 0)
                {
                    rows.Add(row);
                }
            }

            // Each row sorts its sprinklers and fills its own RowPipe first; the joining code
            // below reads those segments and may split them.
            foreach (RcPipingRow pRow in rows)
            {
                row = pRow;
                row.BuildPipe(RowAngle, this.MinimumLateralLengthBranches);
            }
            #endregion

            RcEvents.StartProgress(this, new RcProgressChangedEventArgs(50, 50, "Calculating pipe locations."));
            #region Build the zone valve pipe
            // a is the angle getAngle gives from the valve to the layout centre. It is shifted by
            // 360 when a and zoneAngle sit on opposite sides of 0/360, so the ±90 window test
            // still works. For example, zoneAngle 30 and a 350 give a = -10, which lies inside
            // -60..120, so the offshoot runs along zoneAngle; outside the window it runs the
            // opposite way.
            RcPipe valvePipe = new RcPipe();
            a = VFunc.getAngle(valve.Point, origin);
            upperAngle = zoneAngle + 90.0;
            lowerAngle = zoneAngle - 90.0;
            if (zoneAngle <= 90.0 && a >= 270.0)
            {
                a -= 360.0;
            }
            else if (zoneAngle >= 270.0 && a <= 90.0)
            {
                a += 360.0;
            }
            if (a <= upperAngle && a >= lowerAngle)
            {
                valvePipe.StartPoint = valve.Point.Clone();
                valvePipe.EndPoint = VFunc.getPointPolar(valvePipe.StartPoint, this.ValveOffshootLength, zoneAngle);
            }
            else
            {
                valvePipe.StartPoint = valve.Point.Clone();
                valvePipe.EndPoint = VFunc.getPointPolar(valvePipe.StartPoint, this.ValveOffshootLength, opposingPipeAngle);
            }
            // From here on origin is the end of the valve offshoot, not the centre of the layout.
            origin = valvePipe.EndPoint.Clone();
            #endregion

            RcEvents.ChangeProgress(this, new RcProgressChangedEventArgs(75, 75, "Calculating pipe locations."));
            #region Finish piping
            RcPipe branch;
            RcPipe connector;
            RcPoint lastBranch = new RcPoint();
            RcPipeCollection bufferPipe = new RcPipeCollection();

            // Four points three radii from the offshoot end: T–B runs along the rows through it,
            // and R–L runs across them. R–L is the column line that every row is connected to.
            T = VFunc.getPointPolar(origin, (rectangleRadius * 3.0f), zoneAngle);
            B = VFunc.getPointPolar(origin, (rectangleRadius * 3.0f), opposingPipeAngle);
            R = VFunc.getPointPolar(origin, (rectangleRadius * 3.0f), pipeAngle90);
            L = VFunc.getPointPolar(origin, (rectangleRadius * 3.0f), opposingPipeAngle90);

            #region Multiple rows of sprinklers

            // Rows are visited in the order they were formed, and lastBranch carries the previous
            // row's connection point. Each row after the first adds exactly one connector from
            // that point into bufferPipe, so n rows give n-1 connectors.
            if (rows.Count > 1)
            {
                // Find the closest pipe segment in each column
                for (numCurrent = 0; numCurrent <= rows.Count - 1; numCurrent++)
                {
                    row = rows[numCurrent];

                    if (row.RowPipe.Count > 0)
                    {
                        intersect = null;
                        // Takes the first row segment the column line crosses and records its
                        // index in rowIndex, so it can be split below.
                        for (num = 0; num <= row.RowPipe.Count - 1; num++)
                        {
                            branch = row.RowPipe[num];
                            RcPoint lineIntersectionPointResult = null;
                            lineIntersectionPointResult = VFunc.lineIntersectionPoint(R, L, branch.StartPoint, branch.EndPoint);
                            if (lineIntersectionPointResult != null)
                            {
                                intersect = branch;
                                intersect.intersectionPoint = lineIntersectionPointResult.Clone();
                                intersect.rowIndex = num;
                                break;
                            }
                        }

                        // No segment crosses the column line, so the row connects through its
                        // sprinkler nearest that line. If that sprinkler is farther than
                        // PipeConnectionDistance, a branch runs from it to the line; otherwise the
                        // sprinkler itself is the connection point.
                        if (intersect == null)
                        {
                            //No intersection in the column was found. Take the closest sprinkler to the line
                            //and draw a perpendicular pipe from that sprinkler to the line.
                            sprinkler = row.Sprinklers[0];
                            sprinkler.columnDistance = VFunc.nearestPointDistance(sprinkler.Point, R, L);
                            foreach (RcSprinkler s02 in row.Sprinklers)
                            {
                                s1 = s02;
                                s1.columnDistance = VFunc.nearestPointDistance(s1.Point, R, L);
                                if (s1.columnDistance < sprinkler.columnDistance)
                                {
                                    sprinkler = s1;
                                }
                            }

                            //Find nearest point
                            //and create a pipe
                            if (sprinkler.columnDistance > RcSettings.PipeConnectionDistance)
                            {
                                branch = new RcPipe();
                                branch.intersectionPoint = VFunc.nearestPointOnSegment(sprinkler.Point, R, L);
                                branch.StartPoint = sprinkler.Point.Clone();
                                branch.EndPoint = branch.intersectionPoint.Clone();
                                row.RowPipe.Add(branch);
                                if (numCurrent > 0)
                                {
                                    intersect = new RcPipe();
                                    intersect.StartPoint = lastBranch.Clone();
                                    intersect.EndPoint = branch.EndPoint.Clone();
                                    bufferPipe.Add(intersect);
                                }
                                lastBranch = branch.EndPoint.Clone();
                            }
                            else
                            {
                                if (numCurrent > 0)
                                {
                                    intersect = new RcPipe();
                                    intersect.StartPoint = lastBranch.Clone();
                                    intersect.EndPoint = sprinkler.Point.Clone();
                                    bufferPipe.Add(intersect);
                                }
                                lastBranch = sprinkler.Point.Clone();
                            }
                        }
                        else
                        {
                            //Check to see if it's at the start or end
                            if (VFunc.getDistance(intersect.intersectionPoint, intersect.StartPoint) < RcSettings.PipeConnectionDistance)
                            {
                                // A crossing within PipeConnectionDistance of either end snaps to
                                // that end, so no short stub is created.
                                intersect.intersectionPoint = intersect.StartPoint.Clone();
                            }
                            else if (VFunc.getDistance(intersect.intersectionPoint, intersect.EndPoint) < RcSettings.PipeConnectionDistance)
                            {
                                intersect.intersectionPoint = intersect.EndPoint.Clone();
                            }
                            else
                            {
                                RcPipe tempA = new RcPipe();
                                RcPipe tempC = new RcPipe();

                                tempA.StartPoint = intersect.StartPoint.Clone();
                                tempA.EndPoint = intersect.intersectionPoint.Clone();
                                tempC.StartPoint = intersect.intersectionPoint.Clone();
                                tempC.EndPoint = intersect.EndPoint.Clone();

                                // Splits the crossed segment at the crossing. Inserting tempC and
                                // then tempA at the same index leaves tempA first, which keeps the
                                // segments in row order.
                                row.RowPipe.RemoveAt(intersect.rowIndex);
                                row.RowPipe.Insert(intersect.rowIndex, tempC);
                                row.RowPipe.Insert(intersect.rowIndex, tempA);
                            }

                            // Connect the two points together
                            if (numCurrent > 0)
                            {
                                connector = new RcPipe();
                                connector.StartPoint = lastBranch.Clone();
                                connector.EndPoint = intersect.intersectionPoint.Clone();
                                bufferPipe.Add(connector);
                            }

                            lastBranch = intersect.intersectionPoint.Clone();
                        }
                    }
                    else
                    {
                        // no pipes in row... draw pipe to nearest point
                        // there must be at least one sprinkler assigned
                        sprinkler = row.Sprinklers[0];
                        // Only a one-sprinkler row gets here, because BuildPipe adds at least one
                        // segment for every sprinkler after the first.
                        branch = new RcPipe();
                        branch.intersectionPoint = VFunc.nearestPointOnSegment(sprinkler.Point, R, L);
                        branch.StartPoint = sprinkler.Point.Clone();
                        branch.EndPoint = branch.intersectionPoint.Clone();
                        row.RowPipe.Add(branch);
                        if (numCurrent > 0)
                        {
                            intersect = new RcPipe();
                            intersect.StartPoint = lastBranch.Clone();
                            intersect.EndPoint = branch.EndPoint.Clone();
                            bufferPipe.Add(intersect);
                        }
                        lastBranch = branch.EndPoint.Clone();
                    }
                }
            }
            #endregion

            // intersect becomes a sentinel with a huge iDistance so the first pipe compared
            // replaces it. With several rows bufferPipe always holds a connector, and a one-row
            // layout with several sprinklers always has a segment, so a real pipe is always
            // chosen.
            intersect = new RcPipe();
            intersect.iDistance = 1000000000.0f;
            if (rows.Count > 1)
            {
                // Finds the connector nearest the offshoot end; columnIndex keeps its position for
                // the split below.
                for (x = 0; x <= bufferPipe.Count - 1; x++)
                {
                    RcPipe bp1 = bufferPipe[x];
                    bp1.iDistance = VFunc.nearestPointDistance(origin, bp1.StartPoint, bp1.EndPoint);
                    if (bp1.iDistance < intersect.iDistance)
                    {
                        intersect = bp1;
                        intersect.columnIndex = x;
                    }
                }

                RcPoint lineIntersectionPointResult2 = null;
                // If the line along the rows through the offshoot end crosses that connector, the
                // connector is split there into two pieces kept in order. Otherwise a pipe runs
                // from the offshoot end to the connector's nearer end.
                lineIntersectionPointResult2 = VFunc.lineIntersectionPoint(T, B, intersect.StartPoint, intersect.EndPoint);
                if (lineIntersectionPointResult2 != null)
                {
                    RcPipe temp = new RcPipe();
                    RcPipe temp2 = new RcPipe();
                    // Writes into the points each new RcPipe creates for itself, so the two pieces
                    // share no point objects with intersect.
                    temp.StartPoint.x = intersect.StartPoint.x;
                    temp.StartPoint.y = intersect.StartPoint.y;
                    temp.EndPoint.x = lineIntersectionPointResult2.x;
                    temp.EndPoint.y = lineIntersectionPointResult2.y;
                    temp2.StartPoint.x = lineIntersectionPointResult2.x;
                    temp2.StartPoint.y = lineIntersectionPointResult2.y;
                    temp2.EndPoint.x = intersect.EndPoint.x;
                    temp2.EndPoint.y = intersect.EndPoint.y;

                    bufferPipe.RemoveAt(intersect.columnIndex);
                    bufferPipe.Insert(intersect.columnIndex, temp2);
                    bufferPipe.Insert(intersect.columnIndex, temp);
                }
                else
                {
                    RcPipe temp = new RcPipe();
                    if (VFunc.getDistance(origin, intersect.StartPoint) < VFunc.getDistance(origin, intersect.EndPoint))
                    {
                        temp.StartPoint = origin.Clone();
                        temp.EndPoint = intersect.StartPoint.Clone();
                    }
                    else
                    {
                        temp.StartPoint = origin.Clone();
                        temp.EndPoint = intersect.EndPoint.Clone();
                    }
                    bufferPipe.Add(temp);
                }
            }
            else
            {
                // One row/column of sprinklers, tie pipe to it
                T = VFunc.getPointPolar(valve.Point, (rectangleRadius * 3.0f), zoneAngle);
                B = VFunc.getPointPolar(valve.Point, (rectangleRadius * 3.0f), opposingPipeAngle);
                R = VFunc.getPointPolar(valve.Point, (rectangleRadius * 3.0f), pipeAngle90);
                L = VFunc.getPointPolar(valve.Point, (rectangleRadius * 3.0f), opposingPipeAngle90);

                row = rows[0];
                if (row.Sprinklers.Count > 1)
                {
                    for (x = 0; x <= row.RowPipe.Count - 1; x++)
                    {
                        branch = row.RowPipe[x];
                        branch.iDistance = VFunc.nearestPointDistance(valve.Point, branch.StartPoint, branch.EndPoint);
                        if (branch.iDistance < intersect.iDistance)
                        {
                            intersect = branch;
                            intersect.rowIndex = x;
                        }
                    }
                    RcPoint lineIntersectionPointResult3 = null;
                    // When the line across the rows through the valve crosses the nearest segment,
                    // the valve pipe ends at the crossing and that segment is split there.
                    lineIntersectionPointResult3 = VFunc.lineIntersectionPoint(R, L, intersect.StartPoint, intersect.EndPoint);
                    if (lineIntersectionPointResult3 != null)
                    {
                        valvePipe.StartPoint = valve.Point.Clone();
                        valvePipe.EndPoint = lineIntersectionPointResult3.Clone();

                        RcPipe temp = new RcPipe();
                        RcPipe temp2 = new RcPipe();
                        temp.StartPoint = intersect.StartPoint.Clone();
                        temp.EndPoint = lineIntersectionPointResult3.Clone();
                        temp2.StartPoint = lineIntersectionPointResult3.Clone();
                        temp2.EndPoint = intersect.EndPoint.Clone();

                        row.RowPipe.RemoveAt(intersect.rowIndex);
                        row.RowPipe.Insert(intersect.rowIndex, temp2);
                        row.RowPipe.Insert(intersect.rowIndex, temp);
                    }
                    else
                    {
                        RcPipe temp = new RcPipe();
                        double c, b;
                        RcPoint tempR;

                        c = VFunc.getAngle(valve.Point, origin);
                        if (VFunc.getDistance(valve.Point, intersect.StartPoint) < VFunc.getDistance(valve.Point, intersect.EndPoint))
                        {
                            b = VFunc.getAngle(valve.Point, intersect.StartPoint);
                            tempR = intersect.StartPoint.Clone();
                        }
                        else
                        {
                            b = VFunc.getAngle(valve.Point, intersect.EndPoint);
                            tempR = intersect.EndPoint.Clone();
                        }

                        //Hack to check angles the right way
                        if (b <= 180.0f && c > 180.0f)
                        {
                            c -= 360.0f;
                        }
                        else if (c <= 180.0f && b > 180.0f)
                        {
                            b -= 360.0f;
                        }

                        // Otherwise the valve pipe heads for the nearest point on the segment's
                        // line. If that point is under one foot (converted to drawing units) from
                        // the valve, the pipe goes to the segment's nearer end instead. If not, an
                        // extra piece joins that point to the nearer end.
                        RcPoint nearestPointToLineResult = null;
                        nearestPointToLineResult = VFunc.nearestPointToLine(valve.Point, intersect.StartPoint, intersect.EndPoint);
                        if (VFunc.getDistance(nearestPointToLineResult, valve.Point) < Conv.FeetToUnits(1.0f))
                        {
                            valvePipe.StartPoint = valve.Point.Clone();
                            valvePipe.EndPoint = tempR.Clone();
                        }
                        else
                        {
                            valvePipe.StartPoint = valve.Point.Clone();
                            valvePipe.EndPoint = nearestPointToLineResult.Clone();
                            temp = new RcPipe();
                            temp.StartPoint = nearestPointToLineResult.Clone();
                            temp.EndPoint = tempR.Clone();
                            bufferPipe.Add(temp);
                        }
                    }
                }
                else
                {
                    // A one-sprinkler row has no segments, so the valve pipe goes straight to that
                    // sprinkler.
                    valvePipe.StartPoint = valve.Point.Clone();
                    valvePipe.EndPoint = row.Sprinklers[0].Point.Clone();
                }
            }

            // The valve pipe is always included. The row and connector pipes below are kept only
            // when at least PipeConnectionDistance long, which drops the very short pieces that
            // splitting can leave.
            pipes.Add(valvePipe);

            //Add all pipes
            foreach (RcPipingRow rr in rows)
            {
                row = rr;
                foreach (RcPipe pp in row.RowPipe)
                {
                    branch = pp;
                    if (VFunc.getDistance(branch.StartPoint, branch.EndPoint) >= RcSettings.PipeConnectionDistance)
                    {
                        pipes.Add(branch);
                    }
                }
            }

            foreach (RcPipe pp in bufferPipe)
            {
                branch = pp;
                if (VFunc.getDistance(branch.StartPoint, branch.EndPoint) >= RcSettings.PipeConnectionDistance)
                {
                    pipes.Add(branch);
                }
            }
            #endregion

            RcEvents.ChangeProgress(this, new RcProgressChangedEventArgs(100, 100, "Calculating pipe locations."));

            return pipes;
        }
        #endregion
        
    }

    /// <summary>
    /// One row of sprinklers formed by BuildZonePipe, with the pipe segments that link them.
    /// BuildPipe fills RowPipe, and the joining code in BuildZonePipe later splits and extends it.
    /// </summary>
    class RcPipingRow
    {

        public RcSprinklerCollection Sprinklers = new RcSprinklerCollection();
        public RcPipeCollection RowPipe = new RcPipeCollection();
        #region Private methods

        /// <summary>
        /// Sorts the row's sprinklers along RowAngle, then chains them into segments appended to
        /// RowPipe. It needs at least one sprinkler, and a single sprinkler yields no segments.
        /// RowPipe is not cleared, so a second call appends another set of segments.
        /// </summary>
        public void BuildPipe(double RowAngle, double MinimumLateralLengthBranches)
        {
            RcSprinkler rs;
            double[] Arr = new double[4];
            RcPoint TL = null;
            RcPoint BR = null;
            RcPoint P1 = new RcPoint();
            RcPoint P2 = new RcPoint();
            RcPoint P3 = new RcPoint();
            RcPoint C = new RcPoint();
            RcPoint E = new RcPoint();
            double d = 0;
            double rowDistance = 0;
            double rectangleRadius = 0;
            double oppStart = 0;
            int index = 0;

            oppStart = RowAngle - 180.0f;

            if (oppStart < 0.0f)
            {
                oppStart += 360.0f;
            }

            #region Order sprinklers by distance from start

            // Same bounding box and largest-pair radius as in BuildZonePipe, but over this row
            // only and without the valve.
            foreach (RcSprinkler s1 in Sprinklers)
            {
                rs = s1;
                if (TL == null && BR == null)
                {
                    // If first pass, create temporary values
                    TL = rs.Point.Clone();
                    BR = rs.Point.Clone();
                }

                if (rs.Point.x < TL.x)
                {
                    TL.x = rs.Point.x;
                }
                if (rs.Point.y < TL.y)
                {
                    TL.y = rs.Point.y;
                }
                if (rs.Point.x > BR.x)
                {
                    BR.x = rs.Point.x;
                }
                if (rs.Point.y > BR.y)
                {
                    BR.y = rs.Point.y;
                }

                foreach (RcSprinkler s2 in Sprinklers)
                {
                    d = VFunc.getDistance(rs.Point, s2.Point);
                    if (d > rectangleRadius)
                    {
                        rectangleRadius = d;
                    }
                }
            }

            C.x = (BR.x - TL.x) / 2.0 + TL.x;
            C.y = (BR.y - TL.y) / 2.0 + TL.y;

            // E lies twice the radius behind the centre, against RowAngle and beyond every
            // sprinkler. Distance from E therefore grows along the row direction, and sorting by
            // it orders the sprinklers from the back of the row to the front.
            E = VFunc.getPointPolar(C, rectangleRadius * 2.0f, oppStart);

            foreach (RcSprinkler rsx in Sprinklers)
            {
                rs = rsx;
                rs.rowOriginDistance = VFunc.getDistance(E, rs.Point);
            }

            // tempSprinklers keeps the old collection while Sprinklers is replaced by a new one,
            // filled in order. Each pass moves the sprinkler nearest E, and the strict < keeps the
            // earlier of two equal distances first.
            RcSprinklerCollection tempSprinklers = Sprinklers;
            Sprinklers = new RcSprinklerCollection();

            while (tempSprinklers.Count > 0)
            {
                index = -1;
                rowDistance = 1000000000.0f;

                for (int a = 0; a <= tempSprinklers.Count - 1; a++)
                {
                    rs = tempSprinklers[a];
                    if (rs.rowOriginDistance < rowDistance)
                    {
                        rowDistance = rs.rowOriginDistance;
                        index = a;
                    }
                }
                if (index > -1)
                {
                    rs = tempSprinklers[index];
                    Sprinklers.Add(rs);
                    tempSprinklers.RemoveAt(index);
                }
            }

            #endregion

            #region Create pipes

            // P1 is the current end of the row main; for each later sprinkler, P1–P2 is a line
            // from P1 along RowAngle.
            for (int a = 0; a <= Sprinklers.Count - 1; a++)
            {
                rs = Sprinklers[a];
                if (a == 0)
                {
                    P1 = rs.Point.Clone();
                }
                else
                {
                    P2 = VFunc.getPointPolar(P1, rectangleRadius * 2, RowAngle);
                    d = VFunc.nearestPointDistance(rs.Point, P1, P2);
                    // Worked example: RowAngle 0, P1 (0,0), sprinkler (10,3) and
                    // MinimumLateralLengthBranches 2. The sprinkler is 3 off the line, so the main
                    // runs to (10,0), a lateral runs to (10,3), and P1 becomes (10,0). At a limit
                    // of 5, one pipe would run straight to (10,3).
                    if (d > MinimumLateralLengthBranches)
                    {
                        // Add start pipe
                        P3 = VFunc.nearestPointToLine(rs.Point, P1, P2);
                        RcPipe tempPipe = new RcPipe();
                        tempPipe.StartPoint = P1.Clone();
                        tempPipe.EndPoint = P3.Clone();
                        this.RowPipe.Add(tempPipe);

                        // Add end pipe
                        tempPipe = new RcPipe();
                        tempPipe.StartPoint = P3.Clone();
                        tempPipe.EndPoint = rs.Point.Clone();
                        this.RowPipe.Add(tempPipe);

                        tempPipe = null;
                        // Moving P1 to the foot point keeps the main straight along RowAngle past
                        // each lateral.
                        P1 = P3.Clone();

                    }
                    else
                    {
                        // Add a pipe
                        RcPipe tempPipe = new RcPipe();
                        tempPipe.StartPoint = P1.Clone();
                        tempPipe.EndPoint = rs.Point.Clone();
                        this.RowPipe.Add(tempPipe);

                        // P1 moves onto the sprinkler itself, so the main can bend slightly where
                        // sprinklers sit off line by up to MinimumLateralLengthBranches.
                        P1 = rs.Point.Clone();
                    }
                }
            }
            #endregion
        }
        #endregion

    }
}
