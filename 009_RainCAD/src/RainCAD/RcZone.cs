/*
 * Models one zone: a control valve feeding lateral pipe, sprinklers, drip tubing and filters.
 * CalculateHydraulics replaces the zone's Nodes, PipeRuns and Loops. BuildZoneNetwork then snaps
 * the valve, sprinklers and filters to pipe end nodes and groups pipes into runs and loops.
 * CalculateFlow balances the network and writes flow, velocity, friction loss, size and direction
 * onto every run and pipe. RcRunSet reads these results for its pressure passes, and progress is
 * reported through RcEvents throughout.
 */
using System;
namespace RainCAD
{
    public class RcZone
    {
        public int WaterSourceId = 0;
        public int ZoneId = 0;
        public RcControlValve Valve = null;
        public RcSprinklerCollection Sprinklers = new RcSprinklerCollection();
        public RcPipeCollection LateralPipe = new RcPipeCollection();
        public RcDripTubingCollection DripTubing = new RcDripTubingCollection();
        public RcFilterCollection Filters = new RcFilterCollection();
        public RcPipeRunCollection PipeRuns = new RcPipeRunCollection();
        internal RcPipeLoopCollection Loops = new RcPipeLoopCollection();
        public RcNodeCollection Nodes = new RcNodeCollection(); 
        /// <summary>
        /// Water source id and zone id joined by a dash, e.g. source 3 and zone 7 give "3-7";
        /// RcRunSet joins these into its own Key.
        /// </summary>
        public string Key
        {
            get { return WaterSourceId + "-" + ZoneId; }
        }
        /// <summary>
        /// Zone flow is the valve's Flow, or 0 with no valve.
        /// </summary>
        public double TotalFlow
        {
            get {
                if (Valve != null)
                {
                    return Valve.Flow;
                }
                else
                {
                    return 0;
                }
            }
        }
        public bool HasDrip
        {
            get
            {
                if (DripTubing.Count > 0)
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }
        }
        public ZoneHydraulics Hydraulics = new ZoneHydraulics();
        private double overallProgress = 0;
        /// <summary>
        /// Raises a progress change carrying the sub-step fraction, the run-wide progress value and
        /// a status message.
        /// </summary>
        private void setProgress(double subPer, double overallPer, string message)
        {
            RcEvents.ChangeProgress(this, new RcProgressChangedEventArgs(subPer, overallPer, message));
        }
        /// <summary>
        /// Order is fixed: the network must be built before flows are balanced. Failures in either
        /// step are rethrown as new exceptions whose message is prefixed "Build Error:" or "Flow
        /// Calculation Error:".
        /// </summary>
        internal void CalculateHydraulics(double OverallProgress)
        {
            overallProgress = OverallProgress;
            RcEvents.StartProgress(this, new RcProgressChangedEventArgs(0, 0, ""));
            // Fresh collections are created on each call, so results of a previous calculation are
            // not mixed into the rebuilt network.
            PipeRuns = new RcPipeRunCollection();
            Loops = new RcPipeLoopCollection();
            Nodes = new RcNodeCollection();
            try
            {
                BuildZoneNetwork();
            }
            catch (Exception ex)
            {
                throw new Exception("Build Error:  " + ex.Message);
            }
            try
            {
                CalculateFlow();
            }
            catch (Exception ex)
            {
                throw new Exception("Flow Calculation Error:  " + ex.Message);
            }

            RcEvents.EndProgress(this, new RcProgressChangedEventArgs(0, 0, ""));
        }
        /// <summary>
        /// Turns LateralPipe into the zone network. Each pipe is reset to no flow, Forward
        /// direction and unassigned, with end nodes placed at its start and end points. Nodes are
        /// generated from the pipes, devices within RcSettings.PipeConnectionDistance are snapped
        /// to nodes, and main nodes, runs and loops are derived in that order. Progress is reported
        /// in steps from 0.2 to 1.
        /// </summary>
        private int BuildZoneNetwork()
        {
            RcPipeCollection pipeagg = new RcPipeCollection();
            RcNodeCollection nodeAgg = new RcNodeCollection();
            RcPipe item;
            RcPipeNode item1;
            foreach (RcPipe pipe in LateralPipe)
            {
                item = pipe;
                item.Flow = 0;
                item.FlowDirection = (int)RcPipe.PipeFlowDirection.Forward;
                item.FNode.Point = item.StartPoint.Clone();
                item.TNode.Point = item.EndPoint.Clone();
                item.assigned = false;
            }
            setProgress(.2, overallProgress, "Calculating Zone " + WaterSourceId + "-" + ZoneId + " network.");
            nodeAgg = HFunc.GenerateNodesFromPipe(LateralPipe);
            setProgress(.4, overallProgress, "Calculating Zone " + WaterSourceId + "-" + ZoneId + " network.");
            // Every node within connection distance of the valve becomes an input, with no break,
            // so several nodes can be inputs; Valve.LatNode ends as a clone of the last match. A
            // null Valve throws here and surfaces as a Build Error.
            foreach (RcPipeNode node in nodeAgg)
            {
                item1 = node;
                if (VFunc.getDistance(Valve.Point, item1.Point) <= RcSettings.PipeConnectionDistance)
                {
                    Valve.LatNode = item1.Clone();
                    item1.IsInput = true;
                }
            }
            // Each sprinkler binds to the first node within range and makes it an output carrying
            // that sprinkler's flow. If two sprinklers bind to one node, it keeps the later
            // sprinkler's flow. A sprinkler with no node in range keeps its previous Node.
            foreach (RcSprinkler sprin in Sprinklers)
            {
                foreach (RcPipeNode node in nodeAgg)
                {
                    item1 = node;
                    if (VFunc.getDistance(sprin.Point, item1.Point) <= RcSettings.PipeConnectionDistance)
                    {
                        sprin.Node = item1.Clone();
                        item1.IsOutput = true;
                        item1.OutputFlow = sprin.Flow;
                        break;
                    }
                }
            }

            // Filters bind to the first node in range and mark it as a component node, with no
            // flow of their own.
            foreach (RcFilter fil in Filters)
            {
                foreach (RcPipeNode node in nodeAgg)
                {
                    item1 = node;
                    if (VFunc.getDistance(fil.Point, item1.Point) <= RcSettings.PipeConnectionDistance)
                    {
                        fil.Node = item1.Clone();
                        item1.IsComponent = true;
                        break;
                    }
                }
            }
            pipeagg = new RcPipeCollection();
            foreach (RcPipe pipe in LateralPipe)
            {
                item = pipe;
                item.assigned = false;
                try
                {
                    pipeagg.Add(item);
                }
                catch
                {
                    return -1;
                }
            }
            // Each step feeds the next: main nodes come from the generated nodes and pipes, runs
            // from the main nodes, and loops from the runs.
            Nodes = HFunc.GenerateMainNodes(nodeAgg, pipeagg);
            setProgress(.6, overallProgress, "Calculating Zone " + WaterSourceId + "-" + ZoneId + " network.");
            PipeRuns = HFunc.GeneratePipeRuns(Nodes, pipeagg);
            setProgress(.8, overallProgress, "Calculating Zone " + WaterSourceId + "-" + ZoneId + " network.");
            Loops = HFunc.GetLoopsFromPipe(PipeRuns);
            setProgress(1, overallProgress, "Calculating Zone " + WaterSourceId + "-" + ZoneId + " network.");
            return 0;
        }
        /// <summary>
        /// Balances flows over the zone network and then applies the same velocity, friction and
        /// direction rules as the run-set mainline. When balancing fails it shows a message and
        /// returns false without computing velocity, friction or direction.
        /// </summary>
        private bool CalculateFlow()
        {
            // Passes null for water sources, unlike the run-set mainline call, which passes its
            // WaterSources.
            if (HFunc.BalanceFlows(Nodes, PipeRuns, null, overallProgress, "Calculating Zone " + WaterSourceId + "-" + ZoneId + " network..\r\nBalancing network flows.") == false)
            {
                System.Windows.Forms.MessageBox.Show("There was a problem calculating zone " + WaterSourceId + "-" + ZoneId + ".\r\n\r\nPlease check the zone and make sure that it has been correctly piped and the sprinklers have been correctly assigned.");
                return false;
            }

            HFunc.BalanceLoops(Loops, overallProgress, "Calculating Zone " + WaterSourceId + "-" + ZoneId + " network..\r\nBalancing network loops.");
            bool walkDone, pipeFound;
            RcPipeNode pn;
            RcPipe item;
            foreach (RcPipeRun pr in PipeRuns)
            {
                try
                {
                    pr.Velocity = .4085 * (pr.Flow / (Math.Pow(pr.PipeSize.InsideDiameterInInches, 2)));
                }
                catch
                {
                    pr.Velocity = 0;
                }
                try
                {
                    pr.FrictionLoss = .433 * (.2083 * Math.Pow((100.0 / pr.PipeSize.CFactor), 1.852)) * ((Math.Pow(pr.Flow, 1.852)) / (Math.Pow(pr.PipeSize.InsideDiameterInInches, 4.866))) / 100 * pr.Length;
                }
                catch
                {
                    pr.FrictionLoss = 0;
                }
                // Unlike the mainline, each lateral pipe also takes the run's pipe size and
                // velocity; friction uses the pipe's own length.
                foreach (RcPipe tempPipe in pr.RunPipe)
                {
                    item = tempPipe;
                    item.SetSizeFromPipe(pr.PipeSize);
                    item.Flow = pr.Flow;
                    item.Velocity = pr.Velocity;
                    try
                    {
                        item.FrictionLoss = .433 * (.2083 * Math.Pow((100.0 / pr.PipeSize.CFactor), 1.852)) * ((Math.Pow(pr.Flow, 1.852)) / (Math.Pow(pr.PipeSize.InsideDiameterInInches, 4.866))) / 100 * item.Length;
                    }
                    catch
                    {
                        item.FrictionLoss = 0;
                    }
                }
                // Same walk as the mainline: from the run's FNode, each pipe touching the cursor
                // takes the run's direction or its reverse depending on which end matches. The
                // walk continues until the run's TNode is reached or no pipe touches the cursor.
                walkDone = false;
                pn = pr.FNode;
                while (walkDone == false)
                {
                    walkDone = true;
                    pipeFound = false;
                    foreach (RcPipe tempPipe in pr.RunPipe)
                    {
                        item = tempPipe;
                        if (item.FNode.Id == pn.Id)
                        {
                            if (pr.FlowDirection == (int)RcPipe.PipeFlowDirection.Forward)
                            {
                                item.FlowDirection = (int)RcPipe.PipeFlowDirection.Forward;
                            }
                            else
                            {
                                item.FlowDirection = (int)RcPipe.PipeFlowDirection.Backwards;
                            }
                            pn = item.TNode.Clone();
                            pipeFound = true;
                        }
                        else if (item.TNode.Id == pn.Id)
                        {
                            if (pr.FlowDirection == (int)RcPipe.PipeFlowDirection.Forward)
                            {
                                item.FlowDirection = (int)RcPipe.PipeFlowDirection.Backwards;
                            }
                            else
                            {
                                item.FlowDirection = (int)RcPipe.PipeFlowDirection.Forward;
                            }
                            pn = item.FNode.Clone();
                            pipeFound = true;
                        }

                    }
                    if (pipeFound == true)
                    {
                        if (pn.Id == pr.TNode.Id)
                        {
                            walkDone = true;
                        }
                        else
                        {
                            walkDone = false;
                        }
                    }
                    else
                    {
                        walkDone = true;
                    }
                }
            }
            return true;
        }
    }
}
