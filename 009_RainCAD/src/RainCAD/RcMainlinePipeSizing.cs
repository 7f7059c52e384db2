/*
 * Sizes irrigation mainline pipe from drawn equipment. CalculateMainline sorts Equipment by object
 * type into private collections, groups zones into run sets (one per zone when none are supplied),
 * and builds a node and pipe-run network from the mainline pipe. Each run set gets its own copies
 * of the runs, loops and nodes. Flows are balanced per run set, and each shared run is sized from
 * PipeUsedForSizing for the largest flow any run set puts through it. Every run set is then
 * rebalanced with the new sizes, and velocity, friction loss and flow direction are written back
 * to runs and pipes.
 */
using System;
using System.Windows.Forms;

namespace RainCAD
{
    public class RcMainlinePipeSizing
    {
        #region Private Methods
        /// <summary>
        /// Wraps both percentages and the text in one event args object and raises it through
        /// RcEvents with this instance as sender; the overall percent is computed by each caller.
        /// </summary>
        private void setProgress(double subOperationPercent, double overallPercent, string message)
        {
            RcProgressChangedEventArgs prog = new RcProgressChangedEventArgs(subOperationPercent, overallPercent, message);
            RcEvents.ChangeProgress(this, prog);
        }
        #endregion

        #region Class Level Declarations
        /// <summary>
        /// If this is empty on entry, setNetwork fills it with one run set per zone. Nothing here
        /// clears it, so a later call on the same instance reuses those run sets instead of
        /// rebuilding them.
        /// </summary>
        public RcRunsetCollection Runsets = new RcRunsetCollection();
        public RcIrrigationCollection Equipment = new RcIrrigationCollection();
        /// <summary>
        /// Candidate sizes, tried in list order: the first whose velocity is within
        /// MaximumMainlineVelocity wins, so the list order decides the result. Entry 0 is the
        /// starting size for every mainline pipe and the last entry is the fallback, so the list
        /// must hold at least one pipe.
        /// </summary>
        public RcPipeCollection PipeUsedForSizing = new RcPipeCollection();
        /// <summary>
        /// Compared against the computed velocity of each run. Left at 0, only runs with zero flow
        /// pass any size, and every other run falls back to the last entry of PipeUsedForSizing.
        /// </summary>
        public double MaximumMainlineVelocity = 0.0;


        //Private Collections
        private RcSprinklerCollection hSprinklers = new RcSprinklerCollection();
        /// <summary>
        /// These private collections are working state shared by the steps of CalculateMainline.
        /// SetEquipment replaces them at the start of each call.
        /// </summary>
        private RcWaterSourceCollection hWaterSources = new RcWaterSourceCollection();
        private RcBackflowCollection hBackflows = new RcBackflowCollection();
        private RcControlValveCollection hControlValves = new RcControlValveCollection();
        private RcControlValveCollection hMasterValves = new RcControlValveCollection();
        private RcDripTubingCollection hDripTubing = new RcDripTubingCollection();
        /// <summary>
        /// Filled by SetEquipment with pipes whose PipeType is Mainline; buildNetwork turns these
        /// into nodes, runs and loops. All other pipes go to hLateralPipe for zone building.
        /// </summary>
        private RcPipeCollection hMainlinePipe = new RcPipeCollection();
        private RcPipeCollection hLateralPipe = new RcPipeCollection();
        /// <summary>
        /// The network-wide runs, nodes and loops; each run set holds clones of them keyed the same
        /// way, so a run is matched across run sets by its Key.
        /// </summary>
        private RcPipeRunCollection hPipeRuns = new RcPipeRunCollection();
        private RcNodeCollection hMainNodes = new RcNodeCollection();
        private RcPipeLoopCollection hLoops = new RcPipeLoopCollection();
        #endregion

        #region Public Method - Calculate Mainline
        /// <summary>
        /// Runs the whole sizing pass in a fixed order: sort equipment, make run sets and zones,
        /// build the shared node and run network, then size. Each step reads collections filled by
        /// the one before, so they can't be reordered. Returns null when the network can't be built
        /// or balanced.
        /// </summary>
        public RcPipeSizingCalculations CalculateMainline()
        {
            RcPipeSizingCalculations obj = new RcPipeSizingCalculations();

            // Progress is opened before any work and closed after sizing, so both the failure path
            // (null) and the success path close it.
            RcEvents.StartProgress(this, new RcProgressChangedEventArgs(0.0, 0.0, ""));

            SetEquipment();
            setNetwork();
            // The && short-circuits, so SizePipe never runs when buildNetwork returns -1. Either
            // failure makes the method return null.
            bool sized = buildNetwork() >= 0 && SizePipe();

            RcEvents.EndProgress(this, new RcProgressChangedEventArgs(0.0, 0.0, ""));
            if (!sized)
            {
                return null;
            }

            // Only the shared runs and nodes are returned; per run set copies stay inside Runsets.
            obj.PipeRuns = hPipeRuns;
            obj.Nodes = hMainNodes;
            return obj;
        }
        #endregion

        #region Private Functions
        /// <summary>
        /// Replaces every private collection first so nothing from a previous call survives, then
        /// sorts each Equipment item by ObjectType. Item types not listed in the switch are
        /// ignored.
        /// </summary>
        private void SetEquipment()
        {
            hSprinklers = new RcSprinklerCollection();
            hWaterSources = new RcWaterSourceCollection();
            hBackflows = new RcBackflowCollection();
            hControlValves = new RcControlValveCollection();
            hMasterValves = new RcControlValveCollection();
            hDripTubing = new RcDripTubingCollection();
            hPipeRuns = new RcPipeRunCollection();
            hMainNodes = new RcNodeCollection();
            hLoops = new RcPipeLoopCollection();
            hMainlinePipe = new RcPipeCollection();
            hLateralPipe = new RcPipeCollection();

            foreach (RcIrrigationObject Obj in Equipment)
            {
                switch (Obj.ObjectType)
                {
                    case RcObjectType.RcSprinkler:
                        hSprinklers.Add((RcSprinkler)Obj);
                        break;

                    case RcObjectType.RcWaterSource:
                        hWaterSources.Add((RcWaterSource)Obj);
                        break;

                    case RcObjectType.RcBackflow:
                        hBackflows.Add((RcBackflow)Obj);
                        break;

                    // Master valves are kept apart: they are attached to the mainline as network
                    // points, while the other valves define zones.
                    case RcObjectType.RcControlValve:
                        RcControlValve valveObj = (RcControlValve)Obj;
                        if (!valveObj.IsMasterValve)
                        {
                            hControlValves.Add(valveObj);
                        }
                        else
                        {
                            hMasterValves.Add(valveObj);
                        }
                        break;

                    case RcObjectType.RcPipe:
                        RcPipe obj = (RcPipe)Obj;
                        // Cleared so the network builders start with every pipe unclaimed.
                        obj.assigned = false;
                        // Any pipe type other than Mainline counts as lateral here.
                        if (obj.PipeType == RcPipeType.Mainline)
                        {
                            hMainlinePipe.Add(obj);
                        }
                        else
                        {
                            hLateralPipe.Add(obj);
                        }
                        break;

                    case RcObjectType.RcDripTubing:
                        hDripTubing.Add((RcDripTubing)Obj);
                        break;
                }
            }
        }

        /// <summary>
        /// When no run sets were supplied, builds one zone from each non-master valve and each
        /// valve-in-head sprinkler, orders them, and makes a one-zone run set for each. It then
        /// builds every zone of every run set from the shared collections and reports network step
        /// 1.
        /// </summary>
        private void setNetwork()
        {
            RcZoneCollection zIn = new RcZoneCollection();
            RcZone z;
            RcZoneCollection zOut;
            RcZone zS;
            int ind = -1;
            int j;

            if (Runsets.Count == 0)
            {
                foreach (RcControlValve val in hControlValves)
                {
                    if (!val.IsMasterValve)
                    {
                        z = new RcZone();
                        z.WaterSourceId = val.WaterSourceId;
                        z.ZoneId = val.ZoneId;
                        try
                        {
                            zIn.Add(z);
                        }
                        catch
                        {
                            // Already added - ignore it.
                        }
                    }
                }

                foreach (RcSprinkler spr in hSprinklers)
                {
                    if (spr.ValveInHead)
                    {
                        z = new RcZone();
                        z.WaterSourceId = spr.WaterSourceId;
                        z.ZoneId = spr.ZoneId;
                        try
                        {
                            zIn.Add(z);
                        }
                        catch
                        {
                            // Already added - ignore it.
                        }
                    }
                }

                // Simple insertion sort: each zone goes before the first entry that ranks after
                // it, or at the end.
                zOut = new RcZoneCollection(); //ordered collection

                foreach (RcZone zv in zIn)
                {
                    z = zv;
                    ind = -1;
                    for (j = 0; j <= zOut.Count - 1; j++)
                    {
                        zS = zOut[j];
                        // Ranks by water source, then zone id. The test is true when the new
                        // zone's source is lower, or when the sources are equal and its zone id is
                        // lower. Example: with (1,3),(2,1) stored, inserting (1,5) fails at j=0
                        // but passes at j=1, giving (1,3),(1,5),(2,1). Equal keys fall through and
                        // are appended.
                        if ((z.WaterSourceId <= zS.WaterSourceId) && (z.ZoneId < zS.ZoneId) || (z.WaterSourceId < zS.WaterSourceId))
                        {
                            ind = j;
                            break;
                        }
                    }

                    if (ind >= 0)
                    {
                        zOut.Insert(ind, z);
                    }
                    else
                    {
                        zOut.Add(z);
                    }
                }

                // One run set per zone, so each zone is sized as if it ran alone.
                foreach (RcZone zo in zOut)
                {
                    z = zo;
                    RcRunSet rs = new RcRunSet();
                    rs.Zones.Add(z);

                    Runsets.Add(rs);
                }
            }

            foreach (RcRunSet runset in Runsets)
            {
                foreach (RcZone rZone in runset.Zones)
                {
                    z = rZone;

                    // Runs for supplied run sets as well as generated ones. buildNetwork later
                    // reads each zone's Valve and skips zones where it is null.
                    HFunc.BuildZone(z,
                                    hSprinklers,
                                    hControlValves,
                                    hLateralPipe,
                                    hDripTubing,
                                    null);
                }
            }

            // Progress runs over 7 network steps plus 4 per run set, one for each balancing call
            // in SizePipe. Example: 2 run sets give 15 steps, so step 1 reports 1/15*100 ≈ 6.67
            // percent.
            setProgress(0, (1d / (7 + Runsets.Count * 4)) * 100, "Building mainline network.");

        }

        /// <summary>
        /// Returns 0 when the network is built and -1 when a mainline pipe can't be added to the
        /// working collection. Resets the mainline pipes, makes nodes from them, and tags each node
        /// with the equipment within PipeConnectionDistance. It then derives the main nodes, runs
        /// and loops, and gives every run set its own copy of sources, backflows, master valves,
        /// runs, loops and nodes.
        /// </summary>
        private int buildNetwork()
        {
            RcPipeCollection hMainPipe = new RcPipeCollection();
            RcNodeCollection hBaseNodes = new RcNodeCollection();

            RcPipe p;
            RcPipeNode Node;
            RcBackflow b;
            RcControlValve v;
            RcZone z;
            RcPipeRun r;
            RcPipeLoop l;
            RcPipeRun hrun;

            // Resets flow and direction and seeds every pipe with the first sizing entry. This
            // starting size is a floor: SizePipe only ever enlarges a run.
            foreach (RcPipe pv in hMainlinePipe)
            {
                p = pv;
                p.Flow = 0.0;
                p.FlowDirection = (int)RcPipe.PipeFlowDirection.Forward;
                // The end nodes take clones of the drawn end points, so node positions match the
                // pipe geometry before nodes are generated.
                p.FNode.Point = p.StartPoint.Clone();
                p.TNode.Point = p.EndPoint.Clone();
                p.SetSizeFromPipe(PipeUsedForSizing[0]);
                p.assigned = false;
            }

            setProgress(0, (2d / (7 + Runsets.Count * 4)) * 100, "Building mainline network.");

            hBaseNodes = HFunc.GenerateNodesFromPipe(hMainlinePipe);

            setProgress(0, (3d / (7 + Runsets.Count * 4)) * 100, "Building mainline network.");

            // Each item within PipeConnectionDistance gets its own Clone of the node. If an item
            // is near several nodes, the last one visited overwrites the earlier ones.
            foreach (RcPipeNode rNode in hBaseNodes)
            {
                Node = rNode;

                foreach (RcWaterSource ws in hWaterSources)
                {
                    if (VFunc.getDistance(ws.Point, Node.Point) <= RcSettings.PipeConnectionDistance)
                    {
                        ws.Node = Node.Clone();
                        // IsInput marks where water enters; SizePipe refuses to size when no main
                        // node has it.
                        Node.IsInput = true;
                    }
                }

                foreach (RcBackflow bf in hBackflows)
                {
                    b = bf;
                    if (VFunc.getDistance(b.Point, Node.Point) <= RcSettings.PipeConnectionDistance)
                    {
                        b.Node = Node.Clone();
                    }
                }

                foreach (RcControlValve vf in hMasterValves)
                {
                    v = vf;
                    if (VFunc.getDistance(v.Point, Node.Point) <= RcSettings.PipeConnectionDistance)
                    {
                        v.MainNode = Node.Clone();
                    }
                }

                foreach (RcRunSet runset in Runsets)
                {
                    foreach (RcZone rZone in runset.Zones)
                    {
                        z = rZone;
                        if (z.Valve != null)
                        {
                            if (VFunc.getDistance(z.Valve.Point, Node.Point) <= RcSettings.PipeConnectionDistance)
                            {
                                z.Valve.MainNode = Node.Clone();
                                // IsOutput marks a node as a zone valve take-off; the per run set
                                // node copies below only look up valve flow on nodes with this
                                // flag.
                                Node.IsOutput = true;
                            }
                        }
                    }
                }
            }


            // Rebuilt so the main node and run builders work on a fresh collection of the mainline
            // pipes.
            hMainPipe = new RcPipeCollection();
            foreach (RcPipe pv in hMainlinePipe)
            {
                p = pv;
                p.assigned = false;
                try
                {
                    hMainPipe.Add(p);
                }
                catch
                {
                    // A failed Add abandons the whole build; CalculateMainline then skips sizing
                    // and returns null.
                    return -1;
                }
            }

            hMainNodes = HFunc.GenerateMainNodes(hBaseNodes, hMainPipe);

            setProgress(0, (4d / (7 + Runsets.Count * 4)) * 100, "Building mainline network.");

            hPipeRuns = HFunc.GeneratePipeRuns(hMainNodes, hMainPipe);

            setProgress(0, (5d / (7 + Runsets.Count * 4)) * 100, "Building mainline network.");

            hLoops = HFunc.GetLoopsFromPipe(hPipeRuns);

            setProgress(0, (6d / (7 + Runsets.Count * 4)) * 100, "Building mainline network.");

            //build for each runset
            foreach (RcRunSet runset in Runsets)
            {
                // Cleared first, so a rebuild on reused run sets does not stack copies from a
                // previous call.
                runset.WaterSources.Clear();
                runset.Backflows.Clear();
                runset.MasterValves.Clear();
                runset.PipeRuns.Clear();
                runset.Loops.Clear();
                runset.Nodes.Clear();
                foreach (RcWaterSource ws in hWaterSources)
                {
                    runset.WaterSources.Add(ws.Clone());
                }

                foreach (RcBackflow bf in hBackflows)
                {
                    b = bf;
                    runset.Backflows.Add(b.Clone());
                }

                foreach (RcControlValve vf in hMasterValves)
                {
                    v = vf;
                    runset.MasterValves.Add(v.Clone());
                }

                foreach (RcPipeRun rPipeRun in hPipeRuns)
                {
                    r = rPipeRun;
                    runset.PipeRuns.Add(r.Clone());
                }

                foreach (RcPipeLoop rLoop in hLoops)
                {
                    l = rLoop.Clone();
                    // The loop clone's run list is replaced with this run set's own run copies,
                    // looked up by Key. Balancing a loop then changes the same run objects held in
                    // runset.PipeRuns.
                    l.PipeRuns = new RcPipeRunCollection();
                    foreach (RcPipeRun rPipeRun in rLoop.PipeRuns)
                    {
                        r = rPipeRun;
                        hrun = runset.PipeRuns[r.Key];
                        l.PipeRuns.Add(hrun);
                    }
                    runset.Loops.Add(l);
                }

                // Every main node is cloned into each run set. An output node gets OutputFlow only
                // from a valve of a zone in this run set, so each run set draws water just at its
                // own valves.
                foreach (RcPipeNode rNode in hMainNodes)
                {
                    Node = rNode.Clone();
                    if (Node.IsOutput)
                    {
                        foreach (RcZone rZone in runset.Zones)
                        {
                            z = rZone;
                            if (z.Valve != null)
                            {
                                if (VFunc.getDistance(z.Valve.Point, Node.Point) <=
                                    RcSettings.PipeConnectionDistance)
                                {
                                    z.Valve.MainNode = Node.Clone();
                                    Node.OutputFlow = z.Valve.Flow;
                                }
                            }
                        }
                    }
                    runset.Nodes.Add(Node);
                }
            }

            setProgress(0, (7d / (7 + Runsets.Count * 4)) * 100, "Building mainline network.");
            // Success; SizePipe continues from progress step 7.
            return 0;
        }

        /// <summary>
        /// Sizes the shared runs and returns false when a flow balance fails. It throws when no
        /// main node is an input. Pass one balances each run set with water sources, takes each
        /// run's largest flow across run sets, and picks a size. Pass two rebalances every run set
        /// with the new sizes and writes velocity, friction loss and direction to its runs and
        /// pipes. A final loop writes the shared runs' results to their pipes.
        /// </summary>
        private bool SizePipe()
        {
            RcPipeRun r;
            RcPipe p;
            RcPipeNode OutletNode;
            bool assigned;
            bool found;
            bool inputNodeExists = false;
            double cur_vel;

            // Continues the step count from buildNetwork: 7 network steps are done, and each run
            // set adds four more.
            double prog = 7;
            double max = 7 + Runsets.Count * 4;

            foreach (RcRunSet runset in Runsets)
            {
                HFunc.ConsolidateRunsetNetwork(runset);

                // The check reads the shared main nodes, so its result is the same for every run
                // set.
                foreach (RcPipeNode Node in hMainNodes)
                {
                    if (Node.IsInput) inputNodeExists = true;
                }

                if (!inputNodeExists)
                {
                    // The exception is not caught here or in CalculateMainline, so it reaches the
                    // caller.
                    throw new System.Exception("No water source is connected to the mainline for runset " + runset.Key + ".");
                }

                prog++;
                // This first balance is given the run set's water sources. The second balance
                // below passes null for them.
                if (HFunc.BalanceFlows(runset.Nodes,
                                       runset.PipeRuns,
                                       runset.WaterSources,
                                       prog / max * 100,
                                       "Calculating mainline network.\r\nBalancing network flows.")==false)
                {
                    MessageBox.Show("There was a problem calculating the mainline.\r\n\r\nPlease check the mainline " +
                                    "pipe to make sure that it has been correctly piped.");
                    return false;
                }

                prog++;
                HFunc.BalanceLoops(runset.Loops,
                                   prog / max * 100,
                                   "Calculating mainline network.\r\nBalancing network loops.");
                setProgress(0, prog / max * 100, "Calculating mainline network.");
            }

            // Each shared run takes the largest flow any run set put through it. A run set without
            // that Key makes the lookup throw and is skipped.
            foreach (RcPipeRun rPipeRun in hPipeRuns)
            {
                r = rPipeRun;
                r.Flow = 0.0;
                foreach (RcRunSet runset in Runsets)
                {
                    try
                    {
                        RcPipeRun hrun = runset.PipeRuns[r.Key];
                        if (hrun.Flow > r.Flow) r.Flow = hrun.Flow;
                    }
                    catch { // continue
                    }
                }

                p = null;
                // Tries sizes in list order and keeps a clone of the first one fast enough.
                // Example with MaximumMainlineVelocity 5 and 20 flow units: a 1.0 diameter gives
                // 0.4085*20/1 = 8.17 and is rejected, while 1.5 gives 0.4085*20/2.25 ≈ 3.63 and is
                // chosen.
                foreach (RcPipe rPipe in PipeUsedForSizing)
                {
                    // 0.4085 is the usual factor that turns gallons per minute through an inside
                    // diameter in inches into feet per second.
                    cur_vel = (0.4085 * (r.Flow / (rPipe.InsideDiameterInInches * rPipe.InsideDiameterInInches)));
                    if (cur_vel <= MaximumMainlineVelocity)
                    {
                        p = rPipe.Clone();
                        break;
                    }
                }

                // When no size is fast enough, the last entry is used as is, not cloned.
                if (p == null) p = PipeUsedForSizing[PipeUsedForSizing.Count - 1];

                // Sizes only grow. A run keeps its current size whenever the picked pipe is not
                // wider, so the result is never below PipeUsedForSizing[0].
                if (p.InsideDiameter > r.PipeSize.InsideDiameter)
                {
                    r.PipeSize.SetSizeFromPipe(p);
                }

                // Pushes the final size into every run set's copy of the run so the second balance
                // uses it; run sets without the Key are skipped.
                foreach (RcRunSet runset in Runsets)
                {
                    try
                    {
                        runset.PipeRuns[r.Key].PipeSize = r.PipeSize.Clone();
                    }
                    catch
                    {
                        // continue
                    }
                }
            }

            foreach (RcRunSet runset in Runsets)
            {
                prog++;
                // Rebalances with the enlarged sizes. Water sources are passed as null this time.
                if (HFunc.BalanceFlows(runset.Nodes,
                                       runset.PipeRuns,
                                       null,
                                       prog / max * 100,
                                       "Calculating mainline network.\r\nBalancing network flows.") == false)
                {
                    MessageBox.Show("There was a problem calculating the mainline.\r\n\r\nPlease check the mainline " +
                                    "pipe to make sure that it has been correctly piped.");
                    return false;
                }

                prog++;
                HFunc.BalanceLoops(runset.Loops,
                                   prog / max * 100,
                                   "Calculating mainline network.\r\nBalancing network loops.");

                foreach (RcPipeRun rPipeRun in runset.PipeRuns)
                {
                    r = rPipeRun;

                    try
                    {
                        // Same velocity factor as the size pick. Any exception leaves 0.
                        r.Velocity = (0.4085 *
                              (r.Flow / (r.PipeSize.InsideDiameterInInches * r.PipeSize.InsideDiameterInInches)));
                    }
                    catch
                    {
                        r.Velocity = 0;
                    }

                    try
                    {
                        // Hazen-Williams: 0.2083*(100/C)^1.852*Q^1.852/d^4.866 is feet of head per
                        // 100 feet of pipe; 0.433 turns that into psi, and /100*Length scales it
                        // to the run. Example: C=150, Q=20, d=1.5 gives about 3.51 ft per 100 ft,
                        // about 1.52 psi over 100 ft.
                        r.FrictionLoss = (0.433 *
                                  (0.2083 * (Math.Pow((100 / r.PipeSize.CFactor), 1.852))) *
                                  ((Math.Pow(r.Flow, 1.852)) / (Math.Pow(r.PipeSize.InsideDiameterInInches, 4.866))) /
                                  100 * r.Length);
                    }
                    catch
                    {
                        r.FrictionLoss = 0.0;
                    }

                    // Each pipe in the run gets the run's size, flow and velocity. Friction loss
                    // uses the pipe's own Length rather than the run's.
                    foreach (RcPipe rPipe in r.RunPipe)
                    {
                        p = rPipe;
                        p.SetSizeFromPipe(r.PipeSize);
                        p.Flow = r.Flow;
                        p.Velocity = r.Velocity;
                        try
                        {
                            p.FrictionLoss = (0.433 *
                                              (0.2083 * (Math.Pow((100 / r.PipeSize.CFactor), 1.852))) *
                                              ((Math.Pow(r.Flow, 1.852)) /
                                               (Math.Pow(r.PipeSize.InsideDiameterInInches, 4.866))) / 100 * p.Length);
                        }
                        catch
                        {
                            p.FrictionLoss = 0.0;
                        }
                    }

                    // set pipe directions
                    assigned = false;
                    // Walks the run from its FNode along connected pipes, setting each pipe's
                    // direction relative to the run's direction.
                    OutletNode = r.FNode; //start with input of runpipe

                    while (!assigned)
                    {
                        assigned = true; //assume assigned for now
                        found = false;
                        foreach (RcPipe rPipe in r.RunPipe)
                        {
                            p = rPipe;
                            // A pipe entered at its FNode points the same way as the run, and the
                            // walk moves on to its TNode. A pipe entered at its TNode gets the
                            // opposite direction, and the walk moves to its FNode.
                            if (p.FNode.Id == OutletNode.Id)
                            {
                                if (r.FlowDirection == (int)RcPipe.PipeFlowDirection.Forward)
                                {
                                    p.FlowDirection = (int)RcPipe.PipeFlowDirection.Forward;
                                }
                                else
                                {
                                    p.FlowDirection = (int)RcPipe.PipeFlowDirection.Backwards;
                                }
                                OutletNode = p.TNode.Clone();
                                found = true;
                            }
                            else if (p.TNode.Id == OutletNode.Id)
                            {
                                if (r.FlowDirection == (int)RcPipe.PipeFlowDirection.Forward)
                                {
                                    p.FlowDirection = (int)RcPipe.PipeFlowDirection.Backwards;
                                }
                                else
                                {
                                    p.FlowDirection = (int)RcPipe.PipeFlowDirection.Forward;
                                }
                                OutletNode = p.FNode.Clone();
                                found = true;
                            }
                        }
                        // The walk ends when the current node is the run's TNode, or when no pipe
                        // touches the current node.
                        if (found)
                        {
                            if (OutletNode.Id == r.TNode.Id)
                            {
                                assigned = true;
                            }
                            else
                            {
                                assigned = false;
                            }
                        }
                        else
                        {
                            assigned = true;
                        }
                    }
                }
                setProgress(0, prog / max * 100, "Calculating mainline network.");
            }

            //one more for safety
            foreach (RcPipeRun rPipeRun in hPipeRuns)
            {
                // Recomputes the shared runs and their pipes from the shared run Flow, which holds
                // the largest first-pass flow across run sets, and from the final size. These are
                // the values CalculateMainline returns.
                r = rPipeRun;

                try
                {
                    r.Velocity = (0.4085 *
                                  (r.Flow / (r.PipeSize.InsideDiameterInInches * r.PipeSize.InsideDiameterInInches)));
                }
                catch
                {
                    r.Velocity = 0;
                }

                try
                {
                    r.FrictionLoss = (0.433 *
                                      (0.2083 * (Math.Pow((100 / r.PipeSize.CFactor), 1.852))) *
                                      ((Math.Pow(r.Flow, 1.852)) / (Math.Pow(r.PipeSize.InsideDiameterInInches, 4.866))) /
                                      100 * r.Length);
                }
                catch
                {
                    r.FrictionLoss = 0.0;
                }

                foreach (RcPipe rPipe in r.RunPipe)
                {
                    p = rPipe;
                    p.SetSizeFromPipe(r.PipeSize);
                    p.Flow = r.Flow;
                    p.Velocity = r.Velocity;
                    try
                    {
                        p.FrictionLoss = (0.433 *
                                          (0.2083 * (Math.Pow((100 / r.PipeSize.CFactor), 1.852))) *
                                          ((Math.Pow(r.Flow, 1.852)) /
                                           (Math.Pow(r.PipeSize.InsideDiameterInInches, 4.866))) / 100 * p.Length);
                    }
                    catch
                    {
                        p.FrictionLoss = 0.0;
                    }
                }
            }
            // Reaching here means every run set balanced both times.
            return true;
        }
        #endregion
    }
}
