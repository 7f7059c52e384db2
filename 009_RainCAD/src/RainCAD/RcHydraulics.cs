/*
 * Runs the mainline hydraulics for a whole drawing. CalculateHydraulics calls SetEquipment,
 * SetNetwork, BuildNetwork and CalculateNetwork in that order, between start and end progress
 * events. SetEquipment sorts the Equipment objects into per-type collections that the later steps
 * read. SetNetwork makes one run set per zone when none were given and builds each zone.
 * BuildNetwork turns the mainline pipes into nodes, pipe runs and loops and gives every run set
 * its own clones of them. CalculateNetwork solves each run set and writes the pipe results back
 * onto the drawn mainline pipes, while the pi and pc fields carry the progress count across these
 * steps.
 */
namespace RainCAD
{
    public class RcHydraulics
    {
        /// <summary>
        /// Run sets to calculate. If this is empty when CalculateHydraulics runs, SetNetwork fills
        /// it with one run set per zone. BuildNetwork replaces each run set's component, run, loop
        /// and node collections.
        /// </summary>
        public RcRunsetCollection Runsets = new RcRunsetCollection();

        /// <summary>
        /// Drawing objects to calculate. SetEquipment reads them by ObjectType and ignores any type
        /// it has no case for.
        /// </summary>
        public RcIrrigationCollection Equipment = new RcIrrigationCollection();

        /// <summary>
        /// Per-type working collections. SetEquipment replaces all of them on every
        /// CalculateHydraulics call, so nothing carries over from an earlier calculation.
        /// </summary>
        private RcSprinklerCollection hSprinklers = new RcSprinklerCollection();

        private RcWaterSourceCollection hWaterSources = new RcWaterSourceCollection();

        private RcBackflowCollection hBackflows = new RcBackflowCollection();

        private RcControlValveCollection hControlValves = new RcControlValveCollection();

        private RcFilterCollection hFilters = new RcFilterCollection();

        private RcControlValveCollection hMasterValves = new RcControlValveCollection();

        private RcDripTubingCollection hDripTubing = new RcDripTubingCollection();

        private RcPipeCollection hMainlinePipe = new RcPipeCollection();

        private RcPipeCollection hLateralPipe = new RcPipeCollection();

        /// <summary>
        /// Network built from the mainline pipes by BuildNetwork. Run sets receive Clone() results
        /// of these, not these objects.
        /// </summary>
        private RcPipeRunCollection hPipeRuns = new RcPipeRunCollection();

        private RcNodeCollection hMainNodes = new RcNodeCollection();

        private RcPipeLoopCollection hLoops = new RcPipeLoopCollection();


        /// <summary>
        /// Progress step counter and step total, reported as pi / pc * 100. SetNetwork sets pi to 1
        /// and pc to its starting value before either is used in a progress report.
        /// </summary>
        private double pi = 7;
        private double pc = 0;

        private void setProgress(double subOperationPercent, double overallPercent, string message)
        {
            RcEvents.ChangeProgress(this,
                new RcProgressChangedEventArgs(subOperationPercent, overallPercent, message));
        }

        public void CalculateHydraulics()
        {
            RcEvents.StartProgress(this, new RcProgressChangedEventArgs(0, 0,""));
            // The order is required: SetNetwork and BuildNetwork read the collections SetEquipment
            // fills, and CalculateNetwork needs the run set collections BuildNetwork fills. The
            // return values of BuildNetwork and CalculateNetwork are not used here, so EndProgress
            // is raised either way.
            SetEquipment();
            SetNetwork();
            BuildNetwork();
            CalculateNetwork();
            RcEvents.EndProgress(this, new RcProgressChangedEventArgs(0,0,""));
        }

        /// <summary>
        /// Replaces every working collection and refills it from Equipment by object type. Control
        /// valves split on IsMasterValve, and pipes split on PipeType, with any type other than
        /// Mainline treated as lateral. Filters and pipes have assigned cleared; BuildNetwork later
        /// matches and copies only filters whose flag is still false.
        /// </summary>
        private void SetEquipment()
        {
            hSprinklers = new RcSprinklerCollection();
            hWaterSources = new RcWaterSourceCollection();
            hBackflows = new RcBackflowCollection();
            hControlValves = new RcControlValveCollection();
            hFilters = new RcFilterCollection();
            hMasterValves = new RcControlValveCollection();
            hDripTubing = new RcDripTubingCollection();

            hPipeRuns = new RcPipeRunCollection();
            hMainNodes = new RcNodeCollection();
            hLoops = new RcPipeLoopCollection();

            hMainlinePipe = new RcPipeCollection();
            hLateralPipe = new RcPipeCollection();
            
            RcControlValve cv;
            RcPipe p;

            foreach (RcIrrigationObject o in Equipment)
            {
                switch (o.ObjectType)
                {
                    case RcObjectType.RcSprinkler:
                        hSprinklers.Add((RcSprinkler)o);
                        break;
                    case RcObjectType.RcWaterSource:
                        hWaterSources.Add((RcWaterSource)o);
                        break;
                    case RcObjectType.RcBackflow:
                        hBackflows.Add((RcBackflow)o);
                        break;
                    case RcObjectType.RcControlValve:
                        cv = (RcControlValve)o;
                        if (!cv.IsMasterValve)
                        {
                            hControlValves.Add(cv);
                        }
                        else
                        {
                            hMasterValves.Add(cv);
                        }
                        break;
                    case RcObjectType.RcFilter:
                        ((RcFilter)o).assigned = false;
                        hFilters.Add((RcFilter)o);
                        break;
                    case RcObjectType.RcPipe:
                        p = (RcPipe)o;
                        p.assigned = false;
                        if (p.PipeType == RcPipeType.Mainline)
                        {
                            hMainlinePipe.Add(p);
                        }
                        else
                        {
                            hLateralPipe.Add(p);
                        }
                        break;
                    case RcObjectType.RcDripTubing:
                        hDripTubing.Add((RcDripTubing)o);
                        break;
                }
            }
        }

        /// <summary>
        /// Makes default run sets when none exist. It then builds every zone of every run set
        /// through HFunc.BuildZone and sets the progress total.
        /// </summary>
        private void SetNetwork()
        {
            RcZoneCollection ZoneCol = new RcZoneCollection();
            setProgress(0, 0, "Building mainline network.");
            #region Buiding Default Runsets
            // Default run sets: one per zone. Zones come from non-master control valves and from
            // sprinklers with ValveInHead, keyed by water source id and zone id.
            if (Runsets.Count == 0)
            {
                foreach (RcControlValve cv in hControlValves)
                {
                    if (!cv.IsMasterValve)
                    {
                        RcZone Z = new RcZone();
                        Z.WaterSourceId = cv.WaterSourceId;
                        Z.ZoneId = cv.ZoneId;
                        // If Add throws, this zone is dropped and the loop goes on.
                        try
                        {
                            ZoneCol.Add(Z);
                        }
                        catch { };
                    }
                }

                foreach (RcSprinkler s in hSprinklers)
                {
                    if (s.ValveInHead)
                    {
                        RcZone Z = new RcZone();
                        Z.WaterSourceId = s.WaterSourceId;
                        Z.ZoneId = s.ZoneId;
                        try
                        {
                            ZoneCol.Add(Z);
                        }
                        catch { };
                    }
                }

                // Insertion sort into tZoneCol by water source id, then zone id. Each zone goes in
                // front of the first entry with a larger water source id, or with the same water
                // source id and a larger zone id; otherwise it goes at the end. Example: with
                // [(1,3)], zone (1,2) goes to index 0, giving [(1,2),(1,3)]; then (2,1) matches
                // neither entry and is appended.
                RcZoneCollection tZoneCol = new RcZoneCollection();
                int ai = -1;
                foreach (RcZone Z in ZoneCol)
                {
                    RcZone Z1 = Z;
                    ai = -1;
                    for (int j = 0; j <= tZoneCol.Count - 1; j++)
                    {
                        RcZone Z2 = tZoneCol[j];
                        if (((Z1.WaterSourceId <= Z2.WaterSourceId) && (Z1.ZoneId < Z2.ZoneId)) ||
                            (Z1.WaterSourceId < Z2.WaterSourceId))
                        {
                            ai = j;
                            break;
                        }
                    }
                    if (ai >= 0)
                    {
                        tZoneCol.Insert(ai, Z1);
                    }
                    else
                    {
                        tZoneCol.Add(Z1);
                    }

                }

                // Each sorted zone becomes its own single-zone run set, in sorted order.
                foreach (RcZone Z in tZoneCol)
                {
                    RcZone Z1 = Z;
                    RcRunSet RS = new RcRunSet();
                    RS.Zones.Add(Z1);
                    Runsets.Add(RS);
                }
            }
            #endregion
            // pc starts at 7 plus the run set count and grows by one per zone below. With 2 run
            // sets of one zone each, pc ends at 11, so the progress reported at the end of this
            // method is 1 / 11 * 100, about 9.1.
            pi = 1;
            pc = 7 + Runsets.Count;
            #region Building zone network
            foreach (RcRunSet RunSet1 in Runsets)
            {
                RcRunSet RunSet = RunSet1;
                foreach (RcZone zone in RunSet.Zones)
                {
                    RcZone Z1 = zone;
                    // Zones of caller-supplied run sets are built too. Each zone gets the full
                    // sprinkler, valve, lateral pipe, drip tubing and filter collections; mainline
                    // pipe and master valves are not passed.
                    HFunc.BuildZone(Z1, hSprinklers, hControlValves, hLateralPipe, hDripTubing, hFilters);

                    pc++;
                }
            }
            setProgress(0, pi / pc * 100, "Building mainline network.");
            #endregion
        }

        /// <summary>
        /// Turns the mainline pipes into a node network and gives each run set its own copy.
        /// Returns -1 if adding a pipe to tmpPipes throws, leaving main nodes, runs and loops as
        /// the empty collections SetEquipment made. Otherwise it returns 0.
        /// </summary>
        private int BuildNetwork()
        {
            RcPipeCollection tmpPipes = new RcPipeCollection();

            RcNodeCollection tmpNodes = new RcNodeCollection();

            #region Setup pipes
            // Each mainline pipe starts with zero flow and direction 1. Its end nodes are placed
            // on clones of its start and end points, so node generation works from the current
            // geometry.
            foreach (RcPipe p1 in hMainlinePipe)
            {
                RcPipe p = p1;
                p.Flow = 0;
                p.FlowDirection = 1;

                p.FNode.Point = p.StartPoint.Clone();
                p.TNode.Point = p.EndPoint.Clone();

                p.assigned = false;
            }
            #endregion
            pi++;
            setProgress(0, (pi / pc) * 100, "Building mainline network.");
            #region Generate Nodes
            tmpNodes = HFunc.GenerateNodesFromPipe(hMainlinePipe);
            #endregion
            pi++;
            setProgress(0, (pi / pc) * 100, "Building mainline network.");
            #region Assign Nodes
            // Marks each generated node by what lies within RcSettings.PipeConnectionDistance of
            // it: water sources make it an input; backflows, master valves and filters make it a
            // component; zone valves make it an output. Each matched object keeps a clone of the
            // node, so if several nodes are in range, the last one in tmpNodes wins.
            foreach (RcPipeNode n in tmpNodes)
            {
                RcPipeNode n2 = n;
                foreach (RcWaterSource ws in hWaterSources)
                {
                    if (VFunc.getDistance(ws.Point, n2.Point) <= RcSettings.PipeConnectionDistance)
                    {
                        ws.Node = n2.Clone();
                        n2.IsInput = true;
                    }
                }
                foreach (RcBackflow bf in hBackflows)
                {
                    RcBackflow bf2 = bf;
                    if (VFunc.getDistance(bf2.Point, n2.Point) <= RcSettings.PipeConnectionDistance)
                    {
                        bf2.Node = n2.Clone();
                        n2.IsComponent = true;
                    }
                }
                foreach (RcControlValve mv1 in hMasterValves)
                {
                    RcControlValve mv = mv1;
                    if (VFunc.getDistance(mv.Point, n2.Point) <= RcSettings.PipeConnectionDistance)
                    {
                        mv.MainNode = n2.Clone();
                        n2.IsComponent = true;
                    }
                }
                foreach (RcFilter fl in hFilters)
                {
                    RcFilter fl2 = fl;
                    // Filters with assigned set are skipped here and again when run sets are
                    // filled.
                    if (!fl2.assigned)
                    {
                        if (VFunc.getDistance(fl2.Point, n2.Point) <= RcSettings.PipeConnectionDistance)
                        {
                            fl2.Node = n2.Clone();
                            n2.IsComponent = true;
                        }
                    }
                }
                foreach (RcRunSet rs1 in Runsets)
                {
                    RcRunSet rs = rs1;

                    foreach (RcZone z in rs.Zones)
                    {
                        RcZone z2 = z;
                        // Zones without a valve are not tied to any mainline node.
                        if (z2.Valve != null)
                        {
                            if (VFunc.getDistance(z2.Valve.Point, n2.Point) <= RcSettings.PipeConnectionDistance)
                            {
                                z2.Valve.MainNode = n2.Clone();
                                n2.IsOutput = true;
                            }
                        }
                    }
                }
            }
            #endregion
            #region Assign Pipe Nodes
            // If adding a pipe throws, the method returns -1 at once and every later step is
            // skipped.
            tmpPipes = new RcPipeCollection();

            foreach (RcPipe p1 in hMainlinePipe)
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

            // Main nodes come first, then pipe runs between them, then loops over those runs; each
            // step takes the previous step's result.
            hMainNodes = HFunc.GenerateMainNodes(tmpNodes, tmpPipes);
            pi++;
            setProgress(0, (pi / pc) * 100, "Building mainline network.");

            hPipeRuns = HFunc.GeneratePipeRuns(hMainNodes, tmpPipes);
            pi++;
            setProgress(0, (pi / pc) * 100, "Building mainline network.");

            hLoops = HFunc.GetLoopsFromPipe(hPipeRuns);
            pi++;
            setProgress(0, (pi / pc) * 100, "Building mainline network.");

            // Each run set gets new collections filled with Clone() results of the shared water
            // sources, backflows, master valves, unassigned filters, pipe runs, loops and nodes.
            foreach (RcRunSet rs1 in Runsets)
            {
                RcRunSet rs = rs1;
                rs.WaterSources = new RcWaterSourceCollection(); rs.Backflows = new RcBackflowCollection(); rs.MasterValves = new RcControlValveCollection();
                rs.Filters = new RcFilterCollection(); rs.PipeRuns = new RcPipeRunCollection(); rs.Loops = new RcPipeLoopCollection(); rs.Nodes = new RcNodeCollection();
                foreach (RcWaterSource ws in hWaterSources)
                {
                    rs.WaterSources.Add(ws.Clone());
                }
                foreach (RcBackflow bf in hBackflows)
                {
                    RcBackflow bf2 = bf;
                    rs.Backflows.Add(bf2.Clone());
                }
                foreach (RcControlValve mv in hMasterValves)
                {
                    RcControlValve mv2 = mv;
                    rs.MasterValves.Add(mv2.Clone());
                }
                foreach (RcFilter fl in hFilters)
                {
                    RcFilter fl2 = fl;
                    if (!fl2.assigned)
                    {
                        rs.Filters.Add(fl2.Clone());
                    }
                }
                foreach (RcPipeRun RUN in hPipeRuns)
                {
                    RcPipeRun run = RUN;
                    rs.PipeRuns.Add(run.Clone());
                }
                // Each cloned loop gets its PipeRuns refilled with this run set's run clones,
                // looked up by Key. This way the loop and rs.PipeRuns hold the same run objects.
                foreach (RcPipeLoop PL in hLoops)
                {
                    RcPipeLoop PL2 = PL.Clone();
                    PL2.PipeRuns = new RcPipeRunCollection();
                    foreach (RcPipeRun RUN in PL.PipeRuns)
                    {
                        RcPipeRun run = RUN;
                        RcPipeRun xrun = rs.PipeRuns[run.Key];
                        PL2.PipeRuns.Add(xrun);
                    }
                    rs.Loops.Add(PL2);
                }
                // Output nodes take OutputFlow from a valve of a zone in this run set that lies
                // within connection distance. Output nodes of zones in other run sets are left as
                // cloned. Example: with zones 1 and 2 in separate run sets, zone 1's run set sets
                // flow only on zone 1's valve node.
                foreach (RcPipeNode NODE in hMainNodes)
                {
                    RcPipeNode node = NODE.Clone();
                    if (node.IsOutput)
                    {
                        foreach (RcZone z in rs.Zones)
                        {
                            RcZone z2 = z;
                            if (z2.Valve != null)
                            {
                                if (VFunc.getDistance(z2.Valve.Point, node.Point) <= RcSettings.PipeConnectionDistance)
                                {
                                    z2.Valve.MainNode = node.Clone();
                                    node.OutputFlow = z2.Valve.Flow;
                                }
                            }
                        }
                    }
                    rs.Nodes.Add(node);
                }
            }
            pi++;
            setProgress(0, (pi / pc) * 100, "Building mainline network.");

            return 0;
        }

        /// <summary>
        /// Solves each run set in turn and copies its pipe results back to the drawn mainline
        /// pipes, found by Handle. A pipe that appears in several run sets ends with the values
        /// from the last run set in Runsets. Always returns true.
        /// </summary>
        private bool CalculateNetwork()
        {
            foreach (RcRunSet rs in Runsets)
            {
                rs.CalculateHydraulics((pi / pc) / 100);
                // The run set works on copies of the mainline; its results go back to the drawn pipes.
                foreach (RcPipeRun run in rs.PipeRuns)
                    foreach (RcPipe cp in run.RunPipe)
                    {
                        RcPipe p = hMainlinePipe[cp.Handle];
                        p.Flow = cp.Flow; p.FlowDirection = cp.FlowDirection; p.Velocity = cp.Velocity; p.FrictionLoss = cp.FrictionLoss;
                    }
                setProgress(0, (pi / pc) * 100, "Calculating mainline network.");
            }
            return true;
        }

    }

}
