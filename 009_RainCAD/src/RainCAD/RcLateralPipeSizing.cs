/*
 * Sizes the lateral pipe of one zone, chosen by water source id and zone id. CalculateLateralZone
 * runs SetEquipment, BuildZoneNetwork and SizePipe in that order, and these share the zone fields.
 * SetEquipment builds the zone and stores its sprinklers, valve, lateral pipe and drip tubing;
 * BuildZoneNetwork turns that pipe into nodes, runs and loops; SizePipe picks sizes from
 * PipeUsedForSizing by velocity. Zones without drip tubing are flow balanced, sized, rebalanced
 * and then upsized at dead ends, while drip zones are sized from the valve flow alone.
 */
using System;
using System.Windows.Forms;

namespace RainCAD
{
    public class RcLateralPipeSizing
    {
        /// <summary>
        /// Drawing objects to take the zone from. Only sprinklers, non-master control valves,
        /// lateral pipes and drip tubing are used.
        /// </summary>
        public RcIrrigationCollection Equipment = new RcIrrigationCollection();

        /// <summary>
        /// Candidate pipe sizes; this must hold at least one entry. The first entry sets every
        /// lateral's starting size, and the last is the fallback when none meets the velocity
        /// limit. Sizing takes the first entry in collection order that passes, so the order
        /// decides the result.
        /// </summary>
        public RcPipeCollection PipeUsedForSizing = new RcPipeCollection();

        /// <summary>
        /// Velocity limit for choosing a size. At its default of 0, only runs with zero or negative
        /// flow pass any entry, so every other run gets the last entry.
        /// </summary>
        public double MaximumLateralVelocity = 0;
        /// <summary>
        /// Passed to HFunc.UpsizePipeBranch for dead-end branches.
        /// </summary>
        public double PressureVariance = 10;

        /// <summary>
        /// Water source and zone ids of the zone being worked on. CalculateLateralZone sets them;
        /// SetEquipment uses them to pick the zone, and all stages use them in messages.
        /// </summary>
        private int wid = 0;
        private int zid = 0;

        /// <summary>
        /// Zone state set by SetEquipment and read by the later stages. zValve is whatever valve
        /// the built zone has, and it can be null.
        /// </summary>
        private RcSprinklerCollection zSprinklers = new RcSprinklerCollection();
        private RcControlValve zValve = new RcControlValve();
        private RcPipeCollection zLateralPipe = new RcPipeCollection();
        private RcDripTubingCollection zDripTubing = new RcDripTubingCollection();


        /// <summary>
        /// Network built by BuildZoneNetwork. SizePipe changes the runs in place, and
        /// CalculateLateralZone returns zPipeRuns and zMainNodes.
        /// </summary>
        private RcPipeRunCollection zPipeRuns = new RcPipeRunCollection();
        private RcPipeLoopCollection zLoops = new RcPipeLoopCollection();
        private RcNodeCollection zMainNodes = new RcNodeCollection();


        private void setProgress(double subPer, double overallPer, string message)
        {
            RcEvents.ChangeProgress(this,
                new RcProgressChangedEventArgs(subPer, overallPer, message));
        }

        /// <summary>
        /// Each stage wraps its errors with a stage label. Returns the sized runs and main nodes
        /// for the zone, or null when the flows can't be balanced.
        /// </summary>
        public RcPipeSizingCalculations CalculateLateralZone(int WaterSourceId, int ZoneId)
        {
            RcPipeSizingCalculations retCalcs = new RcPipeSizingCalculations();

            RcEvents.StartProgress(this, new RcProgressChangedEventArgs(0, 0,""));
            wid = WaterSourceId;
            zid = ZoneId;
            try
            {
                SetEquipment();
            }
            catch(Exception x)
            {
                throw new Exception("Equipment Initialization Error:  " + x.Message);
            }
            try
            {
                BuildZoneNetwork();
            }
            catch (Exception x)
            {
                throw new Exception("Build Error:  " + x.Message);
            }
            bool sized;
            try
            {
                sized = SizePipe();
            }
            catch (Exception x)
            {
                throw new Exception("Sizing Error:  " + x.Message);
            }
            // EndProgress is raised only when no stage threw; a thrown error leaves progress
            // started. When SizePipe fails, it has already shown a message box, and null is
            // returned.
            RcEvents.EndProgress(this, new RcProgressChangedEventArgs(0,0,""));
            if (!sized)
            {
                return null;
            }
            retCalcs.PipeRuns = zPipeRuns;
            retCalcs.Nodes = zMainNodes;
            return retCalcs;
        }

        /// <summary>
        /// Resets all zone fields so nothing from an earlier zone remains. It then collects
        /// candidate objects from Equipment and has HFunc.BuildZone build the zone for wid and zid
        /// from them, passing no filters.
        /// </summary>
        private void SetEquipment()
        {
            RcSprinklerCollection sprinklers = new RcSprinklerCollection();
            RcControlValveCollection cvs = new RcControlValveCollection();
            RcPipeCollection lp = new RcPipeCollection();
            RcDripTubingCollection dt = new RcDripTubingCollection();

            RcZone Z = new RcZone();
            Z.WaterSourceId = wid;
            Z.ZoneId = zid;

            zSprinklers = new RcSprinklerCollection();
            zValve = null;
            zLateralPipe = new RcPipeCollection();
            zDripTubing = new RcDripTubingCollection();

            zPipeRuns = new RcPipeRunCollection();
            zLoops = new RcPipeLoopCollection();
            zMainNodes = new RcNodeCollection();


            RcControlValve cv;
            RcPipe p;

            foreach (RcIrrigationObject o in Equipment)
            {
                switch (o.ObjectType)
                {
                    case RcObjectType.RcSprinkler:
                        sprinklers.Add((RcSprinkler)o);
                        break;
                    case RcObjectType.RcControlValve:
                        cv = (RcControlValve)o;
                        if (!cv.IsMasterValve)
                        {
                            cvs.Add(cv);
                        }
                        break;
                    case RcObjectType.RcPipe:
                        p = (RcPipe)o;
                        // Only lateral pipes are candidates, and their assigned flag is cleared
                        // before the zone is built.
                        if (p.PipeType == RcPipeType.Lateral)
                        {
                            p.assigned = false;
                            lp.Add(p);
                        }
                        break;
                    case RcObjectType.RcDripTubing:
                        dt.Add((RcDripTubing)o);
                        break;
                }
            }
            HFunc.BuildZone(Z, sprinklers, cvs, lp, dt,null);

            // The zone fields are taken from what BuildZone left on Z.
            zSprinklers = Z.Sprinklers;
            zValve = Z.Valve;
            zLateralPipe = Z.LateralPipe;
            zDripTubing = Z.DripTubing;
            setProgress(0, 10, "Calculating Zone " + wid + "-" + zid + " network.");
        }

        /// <summary>
        /// Builds the node network of the zone's lateral pipe, and needs zValve. With no valve,
        /// reading zValve.Point throws, and CalculateLateralZone reports it as a build error.
        /// Returns -1 if adding a pipe to tmpPipes throws, otherwise 0; the caller does not read
        /// the value.
        /// </summary>
        private int BuildZoneNetwork()
        {
            RcPipeCollection tmpPipes = new RcPipeCollection();

            RcNodeCollection tmpNodes = new RcNodeCollection();

            #region Setup pipes
            // Every lateral starts at zero forward flow and at the size of PipeUsedForSizing[0],
            // with end nodes placed on clones of its end points.
            foreach (RcPipe p1 in zLateralPipe)
            {
                RcPipe p = p1;

                p.Flow = 0;
                p.FlowDirection = (int)RcPipe.PipeFlowDirection.Forward;

                p.FNode.Point = p.StartPoint.Clone();
                p.TNode.Point = p.EndPoint.Clone();
                p.SetSizeFromPipe(PipeUsedForSizing[0]);
                
                p.assigned = false;
            }
            #endregion

            setProgress(0, 20, "Calculating Zone " + wid + "-" + zid + " network.");

            #region Generate Nodes
            tmpNodes = HFunc.GenerateNodesFromPipe(zLateralPipe);
            #endregion

            setProgress(0, 30, "Calculating Zone " + wid + "-" + zid + " network.");

            #region Assign Nodes
            // Every node within connection distance of the valve becomes an input. The valve keeps
            // a clone of the last one matched.
            foreach (RcPipeNode n in tmpNodes)
            {
                RcPipeNode n2 = n;

                if (VFunc.getDistance(zValve.Point, n2.Point) <= RcSettings.PipeConnectionDistance)
                {
                    n2.IsInput = true;
                    zValve.LatNode = n2.Clone();
                }
            }

            // Each sprinkler attaches to the first node within connection distance, which becomes
            // an output with that sprinkler's flow and pressure. If two sprinklers reach the same
            // node, the later one's values replace the earlier ones rather than adding to them.
            foreach (RcSprinkler s1 in zSprinklers)
            {
                RcSprinkler s = s1;
                foreach (RcPipeNode n in tmpNodes)
                {
                    RcPipeNode n2 = n;
                    if (VFunc.getDistance(s.Point, n2.Point) <= RcSettings.PipeConnectionDistance)
                    {
                        n2.IsOutput = true;
                        n2.OutputFlow = s.Flow;
                        n2.BasePressure = s.Pressure;
                        s.Node = n2.Clone();
                        break;
                    }
                }
            }
            #endregion

            #region Assign Pipe Nodes
            tmpPipes = new RcPipeCollection();

            foreach (RcPipe p1 in zLateralPipe)
            {
                RcPipe p = p1;
                p.assigned = false;
                try
                {
                    tmpPipes.Add(p);
                }
                catch
                {
                    return -1;
                }
            }
            #endregion

            // Main nodes, pipe runs and loops are generated in turn, each from the previous
            // result.
            zMainNodes = HFunc.GenerateMainNodes(tmpNodes, tmpPipes);

            setProgress(0, 40, "Calculating Zone " + wid + "-" + zid + " network.");

            zPipeRuns = HFunc.GeneratePipeRuns(zMainNodes, tmpPipes);

            setProgress(0, 50, "Calculating Zone " + wid + "-" + zid + " network.\r\nBuilding network loops.");

            zLoops = HFunc.GetLoopsFromPipe(zPipeRuns);

            setProgress(0, 60, "Calculating Zone " + wid + "-" + zid + " network.");

            return 0;
        }

        /// <summary>
        /// Returns false, after showing a message box, if either flow balance fails, and true
        /// otherwise. Drip zones skip balancing and always return true.
        /// </summary>
        private bool SizePipe()
        {
            #region No drip tubing
            RcPipeNode n;
            RcPipe p;
            
            bool walkDone, pipeFound;
            double v;
            
            if (zDripTubing.Count == 0)
            {
                //Set initial pipe size
                if (!HFunc.BalanceFlows(zMainNodes, zPipeRuns, null, 60, "Calculating lateral network.\r\nBalancing network flows."))
                {
                    MessageBox.Show("There was a problem calculating zone " + wid + "-" + zid + ".\r\n\r\nPlease check the zone pipe and sprinkler assignments to make sure that the zone has been correctly assigned and piped.");
                    return false;
                }
                else
                {
                    //Balance loops
                    HFunc.BalanceLoops(zLoops, 70, "Calculating lateral network.\r\nBalancing network loops.");

                    // Each run takes the first candidate whose velocity at the run's balanced flow
                    // is within MaximumLateralVelocity, or else the last candidate. Velocity is
                    // 0.4085 * flow / d², with d the inside diameter in inches. Example: a flow of
                    // 10 through a 1 inch pipe gives 4.085, which passes a limit of 5.
                    foreach (RcPipeRun run in zPipeRuns)
                    {
                        p = null;
                        foreach (RcPipe y in PipeUsedForSizing)
                        {
                            v = 0.4085 * (run.Flow / (y.InsideDiameterInInches * y.InsideDiameterInInches));
                            if (v <= MaximumLateralVelocity)
                            {
                                p = y.Clone();
                                break;
                            }
                        }
                        if (p == null)
                        {
                            p = PipeUsedForSizing[PipeUsedForSizing.Count - 1];
                        }
                        // A run's size never shrinks here; a smaller pick leaves the current size
                        // in place.
                        if (p.InsideDiameter > run.PipeSize.InsideDiameter)
                        {
                            run.PipeSize.SetSizeFromPipe(p);
                        }
                    }

                    // Flows are balanced again with the new run sizes.
                    if (!HFunc.BalanceFlows(zMainNodes, zPipeRuns, null, 80, "Calculating mainline network.\r\nBalancing network flows."))
                    {
                        MessageBox.Show("There was a problem calculating zone " + wid + "-" + zid + ".\r\n\r\nPlease check the zone pipe and sprinkler assignments to make sure that the zone has been correctly assigned and piped.");
                        return false;
                    }
                    else
                    {
                        //Balance loops
                        HFunc.BalanceLoops(zLoops, 90, "Calculating mainline network.\r\nBalancing network loops.");

                        // With balanced flows, each run gets its velocity and its Hazen-Williams
                        // friction loss over its length. Its pipes then get their flow directions.
                        // If either calculation throws, that value is set to 0.
                        foreach (RcPipeRun r1 in zPipeRuns)
                        {
                            RcPipeRun r = r1;
                            try
                            {
                                r.Velocity = 0.4085 * (r.Flow / (r.PipeSize.InsideDiameterInInches * r.PipeSize.InsideDiameterInInches));
                            }
                            catch { r.Velocity = 0; }
                            try
                            {
                                // Hazen-Williams head loss per 100 of length, times 0.433, times
                                // length / 100. Example: flow 10, C factor 150, a 1 inch inside
                                // diameter and length 100 give about 6.99 per 100, so about 3.03.
                                r.FrictionLoss = 0.433 * ((0.2083 * Math.Pow((100 / r.PipeSize.CFactor), 1.852)) * (Math.Pow(r.Flow, 1.852) / Math.Pow(r.PipeSize.InsideDiameterInInches, 4.866))) / 100 * r.Length;
                            }
                            catch { r.FrictionLoss = 0; }

                            // Walks from the run's FNode along its pipes toward its TNode, since
                            // pipes may be drawn either way along a run. A pipe reached at its
                            // FNode gets the run's direction, and one reached at its TNode gets
                            // the opposite. The walk stops at the TNode or when no pipe touches
                            // the current node.
                            walkDone = false;
                            
                            n = r.FNode;
                            while (!walkDone)
                            {
                                walkDone = true;
                                pipeFound = false;
                                foreach (RcPipe p2 in r.RunPipe)
                                {
                                    p = p2;
                                    if (p.FNode.Id == n.Id)
                                    {
                                        if (r.FlowDirection == (int)RcPipe.PipeFlowDirection.Forward)
                                        {
                                            p.FlowDirection = (int)RcPipe.PipeFlowDirection.Forward;
                                        }
                                        else
                                        {
                                            p.FlowDirection = (int)RcPipe.PipeFlowDirection.Backwards;
                                        }
                                        n = p.TNode.Clone();
                                        pipeFound = true;
                                    }
                                    else if (p.TNode.Id == n.Id)
                                    {
                                        if (r.FlowDirection == (int)RcPipe.PipeFlowDirection.Forward)
                                        {
                                            p.FlowDirection = (int)RcPipe.PipeFlowDirection.Backwards;
                                        }
                                        else
                                        {
                                            p.FlowDirection = (int)RcPipe.PipeFlowDirection.Forward;
                                        }
                                        n = p.FNode.Clone();
                                        pipeFound = true;
                                    }
                                }
                                if (pipeFound)
                                {
                                    if (n.Id == r.TNode.Id)
                                    {
                                        walkDone = true;
                                    }
                                    else { walkDone = false; }
                                }
                                else { walkDone = true; }
                            }
                        }
                        bool upsized;
                        // Output nodes touched by exactly one run are dead ends. Each one goes to
                        // HFunc.UpsizePipeBranch with the candidate sizes and PressureVariance;
                        // the returned flag is not used.
                        foreach (RcPipeNode n1 in zMainNodes)
                        {
                            if (n1.IsOutput)
                            {
                                int pc = 0;
                                foreach (RcPipeRun r in zPipeRuns)
                                {
                                    if (r.FNode.Id == n1.Id || r.TNode.Id == n1.Id)
                                    {
                                        pc++;
                                    }
                                }
                                if (pc == 1)
                                {
                                    upsized = HFunc.UpsizePipeBranch(n1, zPipeRuns, PipeUsedForSizing, PressureVariance);
                                    
                                }
                            }
                        }
                            
                        // Each pipe takes its run's final size and flow. Friction loss uses the
                        // pipe's own length, so pipes in one run can differ in loss.
                        foreach (RcPipeRun r1 in zPipeRuns)
                        {
                            RcPipeRun r = r1;
                            foreach (RcPipe p2 in r.RunPipe)
                            {
                                p = p2;
                                p.SetSizeFromPipe(r.PipeSize);
                                p.Flow = r.Flow;
                                // Velocity is worked again, since upsizing may have changed the run size.
                                p.Velocity = r.Velocity = 0.4085 * (r.Flow / (r.PipeSize.InsideDiameterInInches * r.PipeSize.InsideDiameterInInches));
                                try
                                {
                                    p.FrictionLoss = 0.433 * ((0.2083 * Math.Pow((100 / r.PipeSize.CFactor), 1.852)) * (Math.Pow(r.Flow, 1.852) / Math.Pow(r.PipeSize.InsideDiameterInInches, 4.866))) / 100 * p.Length;
                                }
                                catch { p.FrictionLoss = 0; }
                            }

                        }
                        setProgress(0, 100, "Calculating Zone " + wid + "-" + zid + " network.");
                        return true;
                    }
                }
            }
            #endregion
            #region Drip Tubing
            else
            {
                //Set initial pipe size
                foreach (RcPipeRun r in zPipeRuns)
                {
                    // Drip zones are not balanced. Each run is sized for the valve's whole flow,
                    // so every run gets at least the size that carries zValve.Flow within the
                    // velocity limit. Pipes take the run's flow and velocity as they stand.
                    RcPipeRun run = r;
                    p = null;
                    foreach (RcPipe y in PipeUsedForSizing)
                    {
                        v = 0.4085 * (zValve.Flow / (y.InsideDiameterInInches * y.InsideDiameterInInches));
                        if (v <= MaximumLateralVelocity)
                        {
                            p = y.Clone();
                            break;
                        }
                    }
                    if (p == null)
                    {
                        p = PipeUsedForSizing[PipeUsedForSizing.Count - 1];
                    }
                    if (p.InsideDiameter > run.PipeSize.InsideDiameter)
                    {
                        run.PipeSize.SetSizeFromPipe(p);
                    }
                    
                    foreach (RcPipe p2 in r.RunPipe)
                    {
                        p = p2;
                        p.SetSizeFromPipe(run.PipeSize);
                        p.Flow = run.Flow;
                        p.Velocity = run.Velocity;
                        try
                        {
                            p.FrictionLoss = 0.433 * ((0.2083 * Math.Pow((100 / run.PipeSize.CFactor), 1.852)) * (Math.Pow(run.Flow, 1.852) / Math.Pow(run.PipeSize.InsideDiameterInInches, 4.866))) / 100 * p.Length;
                        }
                        catch { p.FrictionLoss = 0; }
                    }

                }
                return true;
            }
            #endregion
        }
    }
}
