/*
 * Computes an automatic sprinkler layout for a field outline, using the sprinkler catalogue in
 * Sprinklers and the spacing settings held in public fields. LayoutSprinklers creates a fresh
 * result collection (pSprinklers), and three passes then add to it in order: heads along an offset
 * copy of the main boundary, heads along offset copies of intersecting no-spray lines, and a grid
 * of full-circle heads inside the field. At each vertex, both perimeter passes pick the catalogue
 * head whose arc pattern best matches the corner. They then spread the largest 180-degree head
 * along the run that follows, using getPolylinePlacementPoints. A position is kept only when
 * MainBoundaryLine.getValidSprinklerRadius returns a positive radius for it, and progress is
 * reported through RcEvents.
 */
using System;
using System.Windows;
using RainCAD;

namespace RainCAD
{
    #region Auto Sprinkler Placement methods
    /// <summary>
    /// Automatic Sprinkler Layout Class
    /// </summary>
    public class RcAutoLayout
    {
        /// <summary>
        /// Catalogue of available heads. Each entry's ArcPattern is read with int.Parse, so a
        /// pattern that is not a whole number of degrees throws a FormatException during layout.
        /// Radius ranks heads of equal pattern.
        /// </summary>
        public RcSprinklerCollection Sprinklers = new RcSprinklerCollection();
        /// <summary>
        /// Field outline. Every validity check, including those for heads along intersecting lines,
        /// goes through this object's getValidSprinklerRadius and IsPointInBoundaryline. Its
        /// IntersectingBoundaryLines feed the second pass.
        /// </summary>
        public RcBoundaryLine MainBoundaryLine = new RcBoundaryLine();

        //Tab 2 : Sprinkler Layout
        public double SprinklerOffset = 0.0;
        /// <summary>
        /// Grid step for the interior pass. The interior loops run while index times spacing is
        /// within the largest vertex distance, so the spacing must be positive for them to end.
        /// </summary>
        public double SprinklerSpacing = 0.0;
        /// <summary>
        /// Square gives a plain grid. Triangular places columns 0.866 spacing apart, roughly the
        /// cosine of 30 degrees, and shifts odd columns by half a spacing along the row.
        /// </summary>
        public RcSprinklerSpacingType SprinklerSpacingType = RcSprinklerSpacingType.Square;
        /// <summary>
        /// Passed unchanged to every getValidSprinklerRadius call, together with
        /// AutoRadiusReduction.
        /// </summary>
        public double PercentOverSprayAllowed = 0.0;
        public Boolean AutoRadiusReduction = false;

        //Interior Rows
        public Boolean AutoCalculateRowAngleAndOrigin = false;
        /// <summary>
        /// Interior row direction in degrees. It is used only when AutoCalculateRowAngleAndOrigin
        /// is false; otherwise the direction of the longest boundary edge is used.
        /// </summary>
        public double RowAngle = 0.0;
        /// <summary>
        /// Start point of the interior grid when the origin is not auto-calculated. If it is null,
        /// the first point of the longest boundary edge is used instead.
        /// </summary>
        public RcPoint GridOrigin = new RcPoint();


        /// <summary>
        /// Result shared by the three layout passes. It is only assigned in LayoutSprinklers, so
        /// the private pass methods depend on that call having created it first.
        /// </summary>
        RcSprinklerCollection pSprinklers;

        /// <summary>
        /// 	' This is the main subroutine for calculating sprinkler layout
        /// </summary>
        public RcSprinklerCollection LayoutSprinklers()
        {
            // A new collection each run keeps heads from an earlier layout out of the result.
            pSprinklers = new RcSprinklerCollection();

            //'Show the progress bar and progress label
            RcEvents.StartProgress(this, new RcProgressChangedEventArgs(0.0, 0.0, "Calculating sprinkler locations."));

            // The passes only append, so the perimeter heads come first in the result, then the
            // intersecting-line heads, then the interior grid.
            layoutMainPerimeter();
            layoutIntersectingPerimeter();
            layoutInterior();


            // Closes the progress display opened by StartProgress. It is reached only if no pass
            // throws.
            RcEvents.EndProgress(this, new RcProgressChangedEventArgs(100.0, 100.0, "Calculating sprinkler locations."));

            // The returned object is the same collection the passes filled; a later
            // LayoutSprinklers call replaces the field but not this instance.
            return pSprinklers;
        }

        /// <summary>
        /// ' The point of this subroutine is to add spinklers around the edge of the field
        /// </summary>
        private void layoutMainPerimeter()
        {
            RcBoundaryLine MyBoundaryLine = new RcBoundaryLine();
            int lastpoint = 0;
            RcPoint ThisPoint = new RcPoint();
            RcPoint NextPoint = new RcPoint();
            RcPoint PrevPoint = new RcPoint();
            RcPoint CPoint1 = new RcPoint();
            RcPoint CPoint2 = new RcPoint();
            RcPoint TestPoint = new RcPoint();
            double angToNextPoint = 0.0;
            double angToPrevPoint = 0.0;
            double angOfSprinkler = 0.0;
            double arcangle = 0.0;
            RcSprinkler CandidateSprinkler = new RcSprinkler();
            RcSprinkler NewSprinkler = new RcSprinkler();
            double bestSpaceDiff = 0.0;
            double polylineLength = 0.0;
            double largesthSpkRad = 0.0;
            int numSections = 0;
            double notsoevenSpaceAway = 0.0;
            double evenSpaceAway = 0.0;
            double Angle = 0.0;
            RcPoints pointSet = new RcPoints();
            RcLayoutPoints TestHLPoints = new RcLayoutPoints();

            // Heads go on the offset points. Each head's facing angle runs from original vertex j
            // to offset vertex j, so the offset boundary must keep the same vertex indices as
            // MainBoundaryLine.
            MyBoundaryLine = MainBoundaryLine.CreateOffsetBoundary(SprinklerOffset, true);
            // j stops at Count-2. For j = 0, the previous edge wraps round to the points at
            // Count-1 and Count-2, which fits a closed outline whose last point repeats the first.
            for (int j = 0; j <= MyBoundaryLine.Points.Count - 2; j++)
            {
                // Only the first vertex needs the wrap-around to find its previous edge; later
                // vertices take it from index j-1.
                if (j == 0)
                {
                    ThisPoint = MyBoundaryLine.Points[j];
                    NextPoint = MyBoundaryLine.Points[j + 1];
                    PrevPoint = MyBoundaryLine.Points[MyBoundaryLine.Points.Count - 1];
                    CPoint1 = MyBoundaryLine.Points[MyBoundaryLine.Points.Count - 2];
                }
                else
                {
                    ThisPoint = MyBoundaryLine.Points[j];
                    NextPoint = MyBoundaryLine.Points[j + 1];
                    PrevPoint = MyBoundaryLine.Points[j];
                    CPoint1 = MyBoundaryLine.Points[j - 1];
                }

                // The direction to the next vertex and the direction back along the previous edge
                // bound the corner that the head at this vertex must cover.
                angToNextPoint = VFunc.getAngle(ThisPoint, NextPoint);
                angToPrevPoint = VFunc.getAngle(PrevPoint, CPoint1);
                // Facing angle from the original vertex to its offset copy; anything above 360 is
                // folded back once into 0..360.
                angOfSprinkler = VFunc.getAngle(MainBoundaryLine.Points[j], MyBoundaryLine.Points[j]);
                if (angOfSprinkler > 360)
                {
                    angOfSprinkler = angOfSprinkler - 360.0;
                }
                // getArcAngle turns the facing angle and the two edge directions into the arc, in
                // degrees, that this corner needs.
                arcangle = VFunc.getArcAngle(angOfSprinkler, angToNextPoint, angToPrevPoint);

                // Reset per vertex, so a vertex with no fitting head adds nothing, even if the
                // previous vertex had a match.
                CandidateSprinkler = null;
                // The arc filter below halves the difference and compares it with 20, so it
                // accepts patterns within 40 degrees of the corner arc. For an arc of 100,
                // patterns 90, 120 and 135 pass (halved gaps 5, 10 and 17.5), while 180 fails
                // (halved gap 40).
                largesthSpkRad = 0.0;
                //Find the sprinkler that best fits this spot
                foreach (RcSprinkler aSpk in Sprinklers)
                {
                    //look for generally correct angled sprinklers
                    //if sprinkler pattern is close to the actual angle of the boundaryline
                    if (Math.Abs(int.Parse(aSpk.ArcPattern) - arcangle) / 2 <= 20)
                    {
                        //find correctly scaled sprinkler
                        largesthSpkRad = MainBoundaryLine.getValidSprinklerRadius(aSpk, MyBoundaryLine.Points[j], angOfSprinkler, true, PercentOverSprayAllowed, AutoRadiusReduction);
                        // A positive radius means this head fits the spot within the overspray
                        // settings. Zero or less rejects it.
                        if (largesthSpkRad > 0)
                        {
                            // The first head that both passes the arc filter and fits is taken as
                            // the starting candidate.
                            if (CandidateSprinkler == null)
                            {
                                CandidateSprinkler = aSpk;
                            }
                            else
                            {
                                //find best arc fit
                                if (Math.Abs(int.Parse(aSpk.ArcPattern) - arcangle) < Math.Abs(int.Parse(CandidateSprinkler.ArcPattern) - arcangle))
                                {
                                    // A strictly closer arc replaces the candidate, so on a tie
                                    // the earlier catalogue entry stays.
                                    CandidateSprinkler = aSpk;
                                }
                            }
                        }
                    }
                }
                //make sure to add one regular... then come work on all of the rest
                if (CandidateSprinkler != null)
                {
                    // The placed head is built from a Clone of the catalogue entry, then given the
                    // vertex position and the facing angle before it is added.
                    NewSprinkler = CandidateSprinkler.Clone();
                    NewSprinkler.Point = MyBoundaryLine.Points[j].Clone();
                    NewSprinkler.Angle = angOfSprinkler;
                    pSprinklers.Add(NewSprinkler.Clone());
                }
                // getNextAvailablePoint gives the index that ends the run starting at j. A value
                // above zero turns on the infill of 180-degree heads between the two vertices.
                lastpoint = MyBoundaryLine.getNextAvailablePoint(j);
                if (lastpoint > 0)
                {
                    // The run's vertices from j to lastpoint inclusive form the polyline that the
                    // infill heads are spaced along.
                    pointSet = new RcPoints();
                    for (long i = j; i <= lastpoint; i++)
                    {
                        pointSet.Add(MyBoundaryLine.Points[(int)i].Clone());
                    }

                    polylineLength = VFunc.getPolylineLength(pointSet);
                    // The largest 180-degree radius sets the target gap between infill heads. It
                    // is zero when the catalogue has no "180" entry.
                    largesthSpkRad = getLargestHalfRadius();
                    // Truncation gives the number of whole target gaps that fit in the run.
                    numSections = (int)(polylineLength / largesthSpkRad);
                    if (numSections > 0)
                    {
                        evenSpaceAway = polylineLength / numSections;
                    }
                    else
                    {
                        evenSpaceAway = 0.0;
                    }
                    // The spacing that would result from one more section, to be compared with the
                    // target.
                    notsoevenSpaceAway = polylineLength / (numSections + 1);


                    // Keeps whichever section count gives spacing closer to the radius. For a run
                    // of 100 with radius 30, three sections give 33.3 against 25 for four, so it
                    // stays at 3. For a run of 110, 36.7 against 27.5, so it becomes 4.
                    if (Math.Abs(evenSpaceAway - largesthSpkRad) > Math.Abs(notsoevenSpaceAway - largesthSpkRad))
                    {
                        numSections = numSections + 1;
                    }
                    // With one section there are no interior split points, so infill runs only for
                    // two or more sections.
                    if (numSections > 1)
                    {
                        // The quarter-turn added to the run direction sets each infill head's
                        // facing side. The sign depends on the main boundary's winding.
                        if (MainBoundaryLine.IsClockwise())
                        {
                            Angle = -90.0;
                        }
                        else
                        {
                            Angle = 90.0;
                        }
                        // Returns at most numSections-1 split points, leaving out the run's two
                        // ends, which belong to vertex heads.
                        TestHLPoints = getPolylinePlacementPoints(pointSet, Angle, numSections);
                        //include Sprinkler at 1/2 points
                        CandidateSprinkler = getLargestHalfSprinkler();
                        // Each split point is tried with the single largest half head. A point
                        // where it does not fit is skipped, and no smaller head is tried there.
                        foreach (RcLayoutPoint TestHLPoint in TestHLPoints)
                        {
                            largesthSpkRad = MainBoundaryLine.getValidSprinklerRadius(CandidateSprinkler, TestHLPoint.Point, TestHLPoint.Angle, true, PercentOverSprayAllowed, AutoRadiusReduction);
                            if (largesthSpkRad > 0)
                            {
                                NewSprinkler = CandidateSprinkler.Clone();
                                NewSprinkler.Point = TestHLPoint.Point.Clone();
                                NewSprinkler.Angle = TestHLPoint.Angle;
                                pSprinklers.Add(NewSprinkler.Clone());
                            }
                        }
                    }

                    // Together with the loop's j++, this makes the next iteration start at
                    // lastpoint, so the vertices inside the run are not handled as corners.
                    j = lastpoint - 1;
                }
                // Reports progress for this pass. Its second argument is 0.0, where the later
                // passes pass 33 and 66.
                RcEvents.ChangeProgress(this, new RcProgressChangedEventArgs(j / (MyBoundaryLine.Points.Count - 2) * 100, 0.0, "Calculating sprinkler locations."));

            }
        }

        /// <summary>
        /// 	' This subroutine adds sprinklers along the no-spray lines that intersect the field
        /// </summary>
        private void layoutIntersectingPerimeter()
        {
            {
                RcBoundaryLine MyBoundaryLine = new RcBoundaryLine();
                int lastpoint = 0;
                RcPoint ThisPoint = new RcPoint();
                RcPoint NextPoint = new RcPoint();
                RcPoint PrevPoint = new RcPoint();
                RcPoint CPoint1 = new RcPoint();
                RcPoint CPoint2 = new RcPoint();
                RcPoint TestPoint = new RcPoint();
                double angToNextPoint = 0.0;
                double angToPrevPoint = 0.0;
                double angOfSprinkler = 0.0;
                double arcangle = 0.0;
                RcSprinkler CandidateSprinkler = new RcSprinkler();
                RcSprinkler NewSprinkler = new RcSprinkler();
                double bestSpaceDiff = 0.0;
                double polyLineLength = 0.0;
                double largesthSpkRad = 0.0;
                int numSections = 0;
                double notsoevenSpaceAway = 0.0;
                double evenSpaceAway = 0.0;
                double Angle = 0.0;
                RcPoints pointSet = new RcPoints();
                RcLayoutPoints TestHLPoints = new RcLayoutPoints();
                // Counts every intersecting line visited, whether or not it is no-spray, and
                // drives the progress value below.
                long intNumPrivateLinesChecked = 0;
                intNumPrivateLinesChecked = 0;
                // Only lines flagged NoSpray get heads. Other intersecting lines are visited but
                // add nothing.
                foreach (RcBoundaryLine PvtLine in MainBoundaryLine.IntersectingBoundaryLines)
                {
                        intNumPrivateLinesChecked = intNumPrivateLinesChecked + 1;
                        if (PvtLine.NoSpray)
                        {
                        // The offset flag is false here, unlike the main boundary's true, so these
                        // heads follow a differently offset copy of the line.
                        MyBoundaryLine = PvtLine.CreateOffsetBoundary(SprinklerOffset, false);
                        // Same per-vertex scheme as the main perimeter: wrap-around at j = 0,
                        // corner arc, best-fit head, then infill along the run to
                        // getNextAvailablePoint.
                        for (int j = 0; j <= MyBoundaryLine.Points.Count - 2; j++)
                        {
                            if (j == 0)
                            {
                                ThisPoint = MyBoundaryLine.Points[j];
                                NextPoint = MyBoundaryLine.Points[j + 1];
                                PrevPoint = MyBoundaryLine.Points[MyBoundaryLine.Points.Count - 1];
                                CPoint1 = MyBoundaryLine.Points[MyBoundaryLine.Points.Count - 2];
                            }
                            else
                            {
                                ThisPoint = MyBoundaryLine.Points[j];
                                NextPoint = MyBoundaryLine.Points[j + 1];
                                PrevPoint = MyBoundaryLine.Points[j];
                                CPoint1 = MyBoundaryLine.Points[j - 1];
                            }
                            angToNextPoint = VFunc.getAngle(ThisPoint, NextPoint);
                            angToPrevPoint = VFunc.getAngle(PrevPoint, CPoint1);
                            // The facing angle is taken from this line's own vertex to its offset
                            // copy, so PvtLine and its offset must share vertex indices.
                            angOfSprinkler = VFunc.getAngle(PvtLine.Points[j], MyBoundaryLine.Points[j]);
                            if (angOfSprinkler > 360)
                            {
                                angOfSprinkler = angOfSprinkler - 360.0;
                            }
                            arcangle = VFunc.getArcAngle(angOfSprinkler, angToNextPoint, angToPrevPoint);

                            CandidateSprinkler = null;
                            largesthSpkRad = 0.0;
                            //Find the sprinkler that best fits this spot
                            foreach (RcSprinkler aSpk in Sprinklers)
                            {
                                //look for generally correct angled sprinklers
                                //if sprinkler pattern is close to the actual angle of the boundaryline
                                if (Math.Abs(int.Parse(aSpk.ArcPattern) - arcangle) / 2 <= 20)
                                {
                                    //find correctly scaled sprinkler
                                    largesthSpkRad = MainBoundaryLine.getValidSprinklerRadius(aSpk, MyBoundaryLine.Points[j], angOfSprinkler, true, PercentOverSprayAllowed, AutoRadiusReduction);
                                    // Fit is judged against MainBoundaryLine, not the intersecting
                                    // line, so overspray is measured against the field outline.
                                    if (largesthSpkRad > 0)
                                    {
                                        if (CandidateSprinkler == null)
                                        {
                                            CandidateSprinkler = aSpk;
                                        }
                                        else
                                        {
                                            //find best arc fit
                                            if (Math.Abs(int.Parse(aSpk.ArcPattern) - arcangle) < Math.Abs(int.Parse(CandidateSprinkler.ArcPattern) - arcangle))
                                            {
                                                CandidateSprinkler = aSpk;
                                            }
                                        }
                                    }
                                }
                            }
                            //make sure to add one regular... then come work on all of the rest
                            if (CandidateSprinkler != null)
                            {
                                NewSprinkler = CandidateSprinkler.Clone();
                                NewSprinkler.Point = MyBoundaryLine.Points[j].Clone();
                                NewSprinkler.Angle = angOfSprinkler;
                                pSprinklers.Add(NewSprinkler);
                            }
                            // As in the main pass, a positive index marks a run whose interior
                            // gets 180-degree infill.
                            lastpoint = MyBoundaryLine.getNextAvailablePoint(j);
                            if (lastpoint > 0)
                            {
                                pointSet = new RcPoints();
                                for (long i = j; i <= lastpoint; i++)
                                {
                                    pointSet.Add(MyBoundaryLine.Points[(int)i].Clone());
                                }

                                polyLineLength = VFunc.getPolylineLength(pointSet);
                                largesthSpkRad = getLargestHalfRadius();
                                // Number of whole largest-half-radius gaps in the run; the
                                // even-versus-one-more comparison below refines it exactly as in
                                // the main perimeter.
                                numSections = (int)(polyLineLength / largesthSpkRad);
                                if (numSections > 0)
                                {
                                    evenSpaceAway = polyLineLength / numSections;
                                }
                                else
                                {
                                    evenSpaceAway = 0.0;
                                }
                                notsoevenSpaceAway = polyLineLength / (numSections + 1);
                                if (Math.Abs(evenSpaceAway - largesthSpkRad) > Math.Abs(notsoevenSpaceAway - largesthSpkRad))
                                {
                                    numSections = numSections + 1;
                                }
                                if (numSections > 1)
                                {
                                    // The side of the quarter-turn comes from the main boundary's
                                    // winding, not from this line's.
                                    if (MainBoundaryLine.IsClockwise())
                                    {
                                        Angle = -90.0;
                                    }
                                    else
                                    {
                                        Angle = 90.0;
                                    }
                                    // Split points exclude the run ends, which already hold the
                                    // vertex heads placed above.
                                    TestHLPoints = getPolylinePlacementPoints(pointSet, Angle, numSections);
                                    //include Sprinkler at 1/2 points
                                    CandidateSprinkler = getLargestHalfSprinkler();
                                    foreach (RcLayoutPoint TestHLPoint in TestHLPoints)
                                    {
                                        largesthSpkRad = MainBoundaryLine.getValidSprinklerRadius(CandidateSprinkler, TestHLPoint.Point, TestHLPoint.Angle, true, PercentOverSprayAllowed, AutoRadiusReduction);
                                        if (largesthSpkRad > 0)
                                        {
                                            NewSprinkler = CandidateSprinkler.Clone();
                                            NewSprinkler.Point = TestHLPoint.Point.Clone();
                                            NewSprinkler.Angle = TestHLPoint.Angle;
                                            pSprinklers.Add(NewSprinkler.Clone());
                                        }
                                    }
                                }
                                // Jumps the loop to the run's end vertex after j++, skipping the
                                // vertices the infill already covered.
                                j = lastpoint - 1;
                            }
                        }
                        }
                        // Progress is lines visited divided by all intersecting lines, scaled by
                        // 100, reported with the pass marker 33.
                        RcEvents.ChangeProgress(this, new RcProgressChangedEventArgs(intNumPrivateLinesChecked / MainBoundaryLine.IntersectingBoundaryLines.Count * 100, 33.0, "Calculating sprinkler locations."));
                    }
            }
        }

        /// <summary>
        /// 	' takes a bit of a different path. we need to define a grid that we'll fill with sprinklers
        /// </summary>
        private void layoutInterior()
        {
            int p = 0;
            int q = 0;
            RcPoint pLongestPts1 = new RcPoint();
            RcPoint pLongestPts2 = new RcPoint();
            RcPoint pt1 = new RcPoint();
            RcPoint pt2 = new RcPoint();
            RcPoint pt3 = new RcPoint();
            RcPoint pt4 = new RcPoint();
            RcPoint tmpPt = new RcPoint();
            double distanceTest = 0.0;
            double longestLength = 0.0;
            double angle = 0.0;
            double angle2 = 0.0;
            double angle3 = 0.0;
            double angle4 = 0.0;
            double rowAngle = 0.0;
            RcSprinkler FullArcSpk;
            double largesthSpkRad = 0.0;
            double distancePt1 = 0.0;
            RcPoints ptCache = new RcPoints();
            // Marks the start of the interior pass (marker 66).
            RcEvents.ChangeProgress(this, new RcProgressChangedEventArgs(0.0, 66.0, "Calculating sprinkler locations."));

            // The largest 360-degree head sets both the auto origin offset and the head used for
            // every interior grid point.
            FullArcSpk = getLargestFullSprinkler();
            //This section is going to create sprinkler at a preDEFINED spacing
            //it will start at a base point, and create grid in an offset manner

            //first, find the longest line in the boundary. 
            //Arbitrauly... leave the last point out ('itgoes back to beginning)
            for (p = 0; p <= MainBoundaryLine.Points.Count - 1 - 1; p++)
            {
                // Scans consecutive vertex pairs for the longest edge. The strict comparison keeps
                // the first of equal edges, and angle holds its direction for the auto row angle.
                pt1 = MainBoundaryLine.Points[p];
                pt2 = MainBoundaryLine.Points[p + 1];
                distanceTest = VFunc.getDistance(pt1, pt2);
                if (distanceTest > longestLength)
                {
                    pLongestPts1 = pt1.Clone();
                    pLongestPts2 = pt2.Clone();
                    longestLength = distanceTest;
                    angle = VFunc.getAngle(pLongestPts1, pLongestPts2);
                }
            }

            // Auto mode aligns the rows with the longest edge; otherwise the user's RowAngle is
            // used.
            if (AutoCalculateRowAngleAndOrigin)
            {
                rowAngle = angle;
            }
            else
            {
                rowAngle = RowAngle;
            }

            q = 0;
            p = 0;
            // Finds the largest distance between any two vertices. The grid reaches this far in
            // each direction from the origin, so a grid started anywhere among the vertices spans
            // the outline.
            for (q = 0; q <= MainBoundaryLine.Points.Count - 1; q++)
            {
                pt1 = MainBoundaryLine.Points[q];
                for (p = 0; p <= MainBoundaryLine.Points.Count - 1; p++)
                {
                    //woo.. don't test yourself..
                    if (!(q == p))
                    {
                        pt2 = MainBoundaryLine.Points[p];
                        distanceTest = VFunc.getDistance(pt1, pt2);
                        if (distanceTest > distancePt1)
                            distancePt1 = distanceTest;
                    }
                }
            }

            //default offset angle (for left and right start points)
            angle2 = rowAngle;
            // angle2 runs along the row, angle3 is its reverse, and angle and angle4 are the two
            // perpendiculars used to step between columns. The three derived angles are folded
            // back into 0..360.
            angle3 = rowAngle + 180.0;
            angle = rowAngle + 90.0;
            angle4 = rowAngle - 90.0;
            if (angle3 > 360.0)
            {
                angle3 = angle3 - 360.0;
            }
            if (angle > 360.0)
            {
                angle = angle - 360.0;
            }
            if (angle4 < 0.0)
            {
                angle4 = angle4 + 360.0;
            }

            //begin with edge point
            if (AutoCalculateRowAngleAndOrigin)
            {
                // The auto origin starts at the longest edge's first point and moves one full-head
                // radius across, then one radius along, so the first grid head sits a radius in
                // from that corner.
                pt1 = pLongestPts1.Clone();
                pt1 = VFunc.getPointPolar(pt1, FullArcSpk.Radius, angle);
                pt1 = VFunc.getPointPolar(pt1, FullArcSpk.Radius, angle2);
            }
            else
            {
                // With a user origin the grid starts at GridOrigin; a null origin falls back to
                // the longest edge's first point without the radius shift.
                if (GridOrigin != null)
                {
                    pt1 = GridOrigin;
                }
                else
                {
                    pt1 = pLongestPts1.Clone();
                }
            }

            p = 0;
            q = 0;
            RcEvents.ChangeProgress(this, new RcProgressChangedEventArgs(25.0, 66.0, "Calculating sprinkler locations."));

            // First sweep: columns from p = 0 outward along angle. The second sweep below covers
            // the other side from p = 1, so column 0 is not built twice.
            for (p = 0; p * SprinklerSpacing <= distancePt1; p++)
            //'across
            {
                pt2 = null;
                // In triangular spacing, columns sit 0.866 spacing apart. With spacing 40, column
                // 1 is 34.64 from the origin and column 2 is 69.28.
                if (SprinklerSpacingType == RcSprinklerSpacingType.Triangular)
                {
                    // Even columns keep their base point as a head position. Odd columns do not,
                    // because their row points are shifted by half a spacing.
                    if (p % 2 == 0)
                    {
                        pt2 = VFunc.getPointPolar(pt1, SprinklerSpacing * p * 0.866, angle);
                        ptCache.Add(pt2);
                    }
                    else
                    {
                        pt2 = VFunc.getPointPolar(pt1, SprinklerSpacing * p * 0.866, angle);
                    }
                }
                else
                {
                    pt2 = VFunc.getPointPolar(pt1, SprinklerSpacing * p, angle);
                    ptCache.Add(pt2);
                }

                //down
                q = 0;

                // Walks down the row from the column base along angle2. For square grids and even
                // triangular columns, q = 0 is skipped because the base point was already cached.
                for (; q * SprinklerSpacing <= distancePt1; q++)
                {
                    RcPoint ptCacheInsertPoint = null;
                    if (SprinklerSpacingType == RcSprinklerSpacingType.Triangular)
                    {

                        if (p % 2 == 0)
                        {
                            //start from zero
                            if (q > 0)
                            {
                                ptCacheInsertPoint = VFunc.getPointPolar(pt2, SprinklerSpacing * q, angle2);
                            }
                        }
                        else
                        {
                            // Odd triangular columns start half a spacing out. With spacing 40
                            // they get points at 20, 60, 100 and so on, interleaving with the even
                            // columns' 0, 40, 80.
                            ptCacheInsertPoint = VFunc.getPointPolar(pt2, (SprinklerSpacing * q) + (SprinklerSpacing / 2), angle2);
                        }

                    }
                    else
                    {
                        if (q > 0)
                        {
                            ptCacheInsertPoint = VFunc.getPointPolar(pt2, SprinklerSpacing * q, angle2);
                        }
                    }

                    if (ptCacheInsertPoint != null)
                    {
                        ptCache.Add(ptCacheInsertPoint);
                    }

                }
                //up
                q = 0;
                // Mirrors the down walk along angle3, so each column extends both ways from its
                // base. An odd column thus gets points at plus and minus 20, 60 and so on.
                for (; q * SprinklerSpacing <= distancePt1; q++)

                {
                    pt4 = null;
                    if (SprinklerSpacingType == RcSprinklerSpacingType.Triangular)
                    {

                        if (p % 2 == 0)
                        {
                            //start from zero
                            if (q > 0)
                            {
                                pt4 = VFunc.getPointPolar(pt2, SprinklerSpacing * q, angle3);
                            }
                        }
                        else
                        {
                            pt4 = VFunc.getPointPolar(pt2, (SprinklerSpacing * q) + (SprinklerSpacing / 2), angle3);
                        }

                    }
                    else
                    {
                        if (q > 0)
                        {
                            pt4 = VFunc.getPointPolar(pt2, SprinklerSpacing * q, angle3);
                        }
                    }


                    if (pt4 != null)
                    {
                        ptCache.Add(pt4);
                    }
                }
            }
            // Progress after the first sweep (25 to 50 within the interior marker 66).
            RcEvents.ChangeProgress(this, new RcProgressChangedEventArgs(50.0, 66.0, "Calculating sprinkler locations."));

            // Second sweep: columns on the opposite side along angle4, starting at p = 1. Its
            // parity and 0.866 rules match the first sweep, so the stagger stays continuous across
            // column 0.
            for (p = 1; p * SprinklerSpacing <= distancePt1; p++)
            //'across
            {
                pt2 = null;
                if (SprinklerSpacingType == RcSprinklerSpacingType.Triangular)
                {
                    if (p % 2 == 0)
                    {
                        pt2 = VFunc.getPointPolar(pt1, SprinklerSpacing * p * 0.866, angle4);
                        ptCache.Add(pt2);
                    }
                    else
                    {
                        pt2 = VFunc.getPointPolar(pt1, SprinklerSpacing * p * 0.866, angle4);
                    }
                }
                else
                {
                    pt2 = VFunc.getPointPolar(pt1, SprinklerSpacing * p, angle4);
                    ptCache.Add(pt2);
                }

                //down
                q = 0;

                for (; q * SprinklerSpacing <= distancePt1; q++)
                {
                    RcPoint ptCacheInsertPoint = null;
                    if (SprinklerSpacingType == RcSprinklerSpacingType.Triangular)
                    {

                        if (p % 2 == 0)
                        {
                            //start from zero
                            if (q > 0)
                            {
                                ptCacheInsertPoint = VFunc.getPointPolar(pt2, SprinklerSpacing * q, angle2);
                            }
                        }
                        else
                        {
                            ptCacheInsertPoint = VFunc.getPointPolar(pt2, (SprinklerSpacing * q) + (SprinklerSpacing / 2), angle2);
                        }

                    }
                    else
                    {
                        if (q > 0)
                        {
                            ptCacheInsertPoint = VFunc.getPointPolar(pt2, SprinklerSpacing * q, angle2);
                        }
                    }

                    if (ptCacheInsertPoint != null)
                    {
                        ptCache.Add(ptCacheInsertPoint);
                    }

                }
                //up
                q = 0;
                for (; q * SprinklerSpacing <= distancePt1; q++)

                {
                    pt4 = null;
                    if (SprinklerSpacingType == RcSprinklerSpacingType.Triangular)
                    {

                        if (p % 2 == 0)
                        {
                            //start from zero
                            if (q > 0)
                            {
                                pt4 = VFunc.getPointPolar(pt2, SprinklerSpacing * q, angle3);
                            }
                        }
                        else
                        {
                            pt4 = VFunc.getPointPolar(pt2, (SprinklerSpacing * q) + (SprinklerSpacing / 2), angle3);
                        }

                    }
                    else
                    {
                        if (q > 0)
                        {
                            pt4 = VFunc.getPointPolar(pt2, SprinklerSpacing * q, angle3);
                        }
                    }


                    if (pt4 != null)
                    {
                        ptCache.Add(pt4);
                    }
                }
            }
            // Progress once every candidate point has been cached.
            RcEvents.ChangeProgress(this, new RcProgressChangedEventArgs(75.0, 66.0, "Calculating sprinkler locations."));


            //'cache calcs are done..

            //'Alright! We have cached points.. now lets add them to a defualt sprinkler and see how they look

            foreach (RcPoint testpt in ptCache)
            {
                // A cached point becomes a head only if it lies inside the main outline and the
                // full-circle head fits there.
                if (MainBoundaryLine.IsPointInBoundaryline(testpt))
                {
                    largesthSpkRad = 0.0;
                    // Angle 0 is passed for both the fit test and the placed head; only one
                    // orientation is tried for full-circle heads.
                    largesthSpkRad = MainBoundaryLine.getValidSprinklerRadius(FullArcSpk, testpt, 0, true, PercentOverSprayAllowed, AutoRadiusReduction);
                    if (largesthSpkRad > 0)
                    {
                        // Each interior head is a clone of FullArcSpk placed at its own copy of
                        // the grid point.
                        RcSprinkler myNewSprinkler = new RcSprinkler();
                        myNewSprinkler = FullArcSpk.Clone();
                        myNewSprinkler.Point = testpt.Clone();
                        myNewSprinkler.Angle = 0;
                        pSprinklers.Add(myNewSprinkler);
                    }
                }

            }
            // Ends the interior pass's progress. The overall progress display is closed by
            // LayoutSprinklers.
            RcEvents.ChangeProgress(this, new RcProgressChangedEventArgs(100.0, 66.0, "Calculating sprinkler locations."));
        }

        /// <summary>
        /// 	' This function returns a set of points that are evenly spaced along
        /// 	' the input polyline.
        /// </summary>
        private RcLayoutPoints getPolylinePlacementPoints(RcPoints PolyPoints, double AdjustmentAngle, int numSections)
        {
            // Walks the polyline and drops a point each time one section length, total length
            // divided by numSections, has been covered. Each point is given the local edge
            // direction plus AdjustmentAngle.
            RcLayoutPoints functionReturnValue = new RcLayoutPoints();
            RcLayoutPoint myLHLPoint;
            RcPoint CurPoint = new RcPoint();
            RcPoint NextPoint = new RcPoint();
            double dblDistBetweenVertices = 0.0;
            double dblDistBetweenPoints = 0.0;
            double dblAngleToNextPoint = 0.0;
            double dblTotalPolylineLength = 0.0;
            double dblDistAlongLine = 0.0;
            dblTotalPolylineLength = VFunc.getPolylineLength(PolyPoints);
            // Section length. For a run of 100 split into 4, points are placed 25 apart.
            dblDistAlongLine = dblTotalPolylineLength / (numSections);
            // Distance already covered since the last placed point, carried across vertices so
            // that spacing continues smoothly around bends.
            double dblLeftoverDist = 0.0;
            //Actually start the algorithm
            for (int i = 0; i <= PolyPoints.Count - 1 - 1; i++)
            {
                // Each edge from vertex i to i+1 is handled in turn.
                CurPoint = PolyPoints[i];
                NextPoint = PolyPoints[i + 1];
                dblDistBetweenVertices = VFunc.getDistance(CurPoint, NextPoint);
                dblAngleToNextPoint = VFunc.getAngle(CurPoint, NextPoint);

                // Points go on this edge only if it is longer than the distance still owed to the
                // next point. Otherwise the whole edge is added to the carried distance.
                if (dblDistBetweenVertices > dblDistAlongLine - dblLeftoverDist)
                {
                    bool doAgainInside = false;
                    doAgainInside = true;
                    RcPoint lastPoint = new RcPoint();
                    lastPoint = CurPoint.Clone();
                    double dblDistToAdd = 0.0;
                    // The first step on an edge pays off what is still owed; later steps on the
                    // same edge use the full section length.
                    dblDistToAdd = dblDistAlongLine - dblLeftoverDist;
                    while (doAgainInside == true)
                    {
                        RcPoint newPoint = new RcPoint();
                        newPoint = VFunc.getPointPolar(lastPoint, dblDistToAdd, dblAngleToNextPoint);
                        //Need to add a new point
                        myLHLPoint = new RcLayoutPoint();
                        myLHLPoint.Point = newPoint.Clone();
                        // Facing angle is the edge direction turned by the caller's quarter-turn.
                        myLHLPoint.Angle = dblAngleToNextPoint + AdjustmentAngle;
                        lastPoint = newPoint.Clone();
                        double distToEnd = VFunc.getDistance(lastPoint, NextPoint);
                        // While more than a full section remains to the edge's end, another point
                        // follows on this edge. Otherwise the distance from the last point to the
                        // vertex is carried to the next edge.
                        if (distToEnd > dblDistAlongLine)
                        {
                            dblDistToAdd = dblDistAlongLine;
                        }
                        else
                        {
                            dblLeftoverDist = VFunc.getDistance(lastPoint, NextPoint);
                            doAgainInside = false;
                        }

                        // Caps the result at numSections-1 points, leaving out the far end. For
                        // 100 split into 4 on one straight edge, points land at 25, 50 and 75, and
                        // the loop ends because 25 is not more than 25.
                        if (functionReturnValue.Count < numSections - 1)
                        {
                            functionReturnValue.Add(myLHLPoint);
                        }
                        else
                        {
                            // The first point beyond the cap ends the whole method immediately, so
                            // no later edge is visited.
                            return functionReturnValue;
                        }

                    }

                }
                else
                {
                    //Just add it to the approprite amount of space we have
                    dblLeftoverDist = dblLeftoverDist + dblDistBetweenVertices;
                }
            }
            //Return points
            return functionReturnValue;
        }
        //request for largest 1/2 radius
        /// <summary>
        /// 	' This function returns the largest radius of the 180 degree sprinklers.
        /// </summary>

        private double getLargestHalfRadius()
        {
            //This function returns the LARGEST size for a 180 degree sprinkler

            double functionReturnValue = 0.0;
            // Stays 0 when no entry's ArcPattern is exactly the string "180". Callers divide run
            // lengths by this value.
            double LargestHalfRadius = 0.0;
            foreach (RcSprinkler aSpk in Sprinklers)
            {
                // Exact string match: only the text "180" counts as a half-circle head.
                if (aSpk.ArcPattern == "180")
                {
                    if (aSpk.Radius > LargestHalfRadius)
                    {
                        LargestHalfRadius = aSpk.Radius;
                    }
                }
            }
            functionReturnValue = LargestHalfRadius;
            return functionReturnValue;
        }
        //request for largest 1/2 radius
        /// <summary>
        /// 	'This function returns the 180 sprinkler that can cover the most ground...
        /// </summary>
        private RcSprinkler getLargestHalfSprinkler()
        {
            //This function returns the LARGEST size for a 180 degree sprinkler

            RcSprinkler functionReturnValue = null;
            // Stays null when the catalogue has no "180" entry. Among equal radii, the first entry
            // found is kept because the comparison is strict.
            RcSprinkler LargestHalfSprinkler = null;
            foreach (RcSprinkler aSpk in Sprinklers)
            {
                if (aSpk.ArcPattern == "180")
                {
                    if (LargestHalfSprinkler == null)
                    {
                        LargestHalfSprinkler = aSpk;
                    }
                    else
                    {
                        if (aSpk.Radius > LargestHalfSprinkler.Radius)
                        {
                            LargestHalfSprinkler = aSpk;
                        }

                    }
                }
            }
            functionReturnValue = LargestHalfSprinkler;
            return functionReturnValue;
        }
        /// <summary>
        /// 	' This function returns the 360 degree sprinkler that can cover the most ground.
        /// </summary>
        private RcSprinkler getLargestFullSprinkler()
        {
            // Stays null when no entry's ArcPattern is exactly "360". Otherwise it holds the first
            // entry with the largest radius.
            RcSprinkler functionReturnValue = null;
            RcSprinkler LargestFullSprinkler = null;
            foreach (RcSprinkler hSpk in Sprinklers)
            {
                if (hSpk.ArcPattern == "360")
                {
                    if (LargestFullSprinkler == null)
                    {
                        LargestFullSprinkler = hSpk;
                    }
                    else
                    {
                        if (hSpk.Radius > LargestFullSprinkler.Radius)
                        {
                            LargestFullSprinkler = hSpk;
                        }

                    }
                }
            }
            functionReturnValue = LargestFullSprinkler;
            return functionReturnValue;
        }
    }
    #endregion
}
