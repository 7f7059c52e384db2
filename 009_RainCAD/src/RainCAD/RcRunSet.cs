/*
 * Computes the hydraulics of a run set: the zones, water sources, backflow devices, master valves,
 * filters and mainline pipe they share. CalculateHydraulics builds and balances the mainline
 * network and sets flow, velocity, friction loss and direction on every run and pipe. It then lets
 * each zone solve its laterals before two passes fill in pressures. CalculateMainlineNetwork
 * derives source flows and device losses into Hydraulics, and CalculateLateralNetwork then uses
 * those to rate each zone's valve, filters, sprinklers and elevation. Both passes get point
 * pressures by tracing a node's path and subtracting the losses along it.
 */
using System;
namespace RainCAD
{
    public class RcRunSet
    {
        /// <summary>
        /// Joins the zone keys in collection order with ", ", e.g. zones 1-2 and 1-3 give "1-2,
        /// 1-3"; no zones give an empty string. Zone keys always contain a dash, so the empty check
        /// only matches before the first zone.
        /// </summary>
        public string Key
        {
            get
            {
                string tstring = "";
                foreach (RcZone tz in Zones)
                {
                    if (tstring == "")
                    {
                        tstring = tz.Key;
                    }
                    else
                    {
                        tstring += ", " + tz.Key;
                    }
                }
                return tstring;
            }
        }
        public RcZoneCollection Zones = new RcZoneCollection();
        public RcWaterSourceCollection WaterSources = new RcWaterSourceCollection();
        public RcBackflowCollection Backflows = new RcBackflowCollection();
        public RcControlValveCollection MasterValves = new RcControlValveCollection();
        public RcFilterCollection Filters = new RcFilterCollection();
        /// <summary>
        /// Nodes, PipeRuns and Loops are read only after HFunc.ConsolidateRunsetNetwork(this) in
        /// CalculateHydraulics; later passes link devices to runs by comparing node Ids.
        /// </summary>
        public RcPipeRunCollection PipeRuns = new RcPipeRunCollection();
        internal RcPipeLoopCollection Loops = new RcPipeLoopCollection();
        public RcNodeCollection Nodes = new RcNodeCollection();
        /// <summary>
        /// Sum of each zone's TotalFlow, which is its valve's flow or 0 when a zone has no valve.
        /// </summary>
        public double TotalFlow
        {
            get
            {
                double tf = 0;
                foreach (RcZone z in Zones)
                {
                    tf += z.TotalFlow;
                }
                return tf;
            }
        }
        /// <summary>
        /// Run-set totals filled by CalculateMainlineNetwork: averaged static pressure,
        /// service-line, meter, backflow and master-valve losses, and summed filter loss.
        /// </summary>
        public RunsetHydraulics Hydraulics;
        #region Hydraulics

        #region Public Methods

        /// <summary>
        /// Entry point; the steps must run in this order. The network is consolidated, at least one
        /// input node is required, flows and loops are balanced, and run and pipe results are set.
        /// Each zone then solves its own laterals, and only after that do the mainline and lateral
        /// passes run, since they read those results.
        /// </summary>
        internal void CalculateHydraulics(double OverallProgress)
        {
            bool walkDone, pipeFound;
            // BUILD THE NETWORK!!!
            HFunc.ConsolidateRunsetNetwork(this);
            // Any single node flagged IsInput is enough; without one the whole run set is rejected
            // with an exception naming its Key.
            bool isinput = false;
            foreach (RcPipeNode n in Nodes)
            {
                if (n.IsInput == true)
                {
                    isinput = true;
                }
            }
            if (isinput == false)
            {
                throw new Exception("No water source is connected to the mainline for runset " + Key + ". This runset will not be calculated.");
            }
            RcPipe p;
            // If balancing fails only a message is shown, and none of the later steps run, so run,
            // zone and pressure results keep whatever values they had.
            if (HFunc.BalanceFlows(Nodes, PipeRuns, WaterSources, OverallProgress, "Calculating mainline network.\r\nBalancing network flows.") == false)
            {
                System.Windows.Forms.MessageBox.Show("There was a problem calculating the mainline.\r\n\r\nPlease check the mainline pipe to make sure that it has been correctly piped.");
            }
            else
            {
                HFunc.BalanceLoops(Loops, OverallProgress, "Calculating mainline network.\r\nBalancing network loops.");
                RcPipeNode pn;
                foreach (RcPipeRun item in PipeRuns)
                {
                    try
                    {
                        // Velocity in ft/s from flow in gpm and inside diameter in inches: 0.4085
                        // × Q / d². For 10 gpm in a 1 in pipe that is 4.085 ft/s. An exception
                        // while evaluating sets 0.
                        item.Velocity = .4085 * (item.Flow / (Math.Pow(item.PipeSize.InsideDiameterInInches, 2)));
                    }
                    catch
                    {
                        item.Velocity = 0;
                    }
                    try
                    {
                        // Hazen-Williams head loss per 100 ft, 0.2083 × (100/C)^1.852 × Q^1.852 /
                        // d^4.866, converted to psi at 0.433 per foot and scaled by length. For 10
                        // gpm, d = 1 in and C = 150 that is about 7.0 ft, or 3.03 psi, per 100 ft,
                        // so 1.51 psi for a 50 ft run.
                        item.FrictionLoss = .433 * (.2083 * Math.Pow((100.0 / item.PipeSize.CFactor), 1.852)) * ((Math.Pow(item.Flow, 1.852)) / (Math.Pow(item.PipeSize.InsideDiameterInInches, 4.866))) / 100 * item.Length;
                    }
                    catch
                    {
                        item.FrictionLoss = 0;
                    }
                    // Every pipe in the run takes the run's flow, and its velocity is computed
                    // from the run's flow and size. Its friction uses the pipe's own length, so
                    // pipe losses add up to the run loss when their lengths sum to the run length.
                    foreach (RcPipe tempPipe in item.RunPipe)
                    {
                        p = tempPipe;
                        p.Flow = item.Flow;
                        try
                        {
                            p.Velocity = .4085 * (item.Flow / (Math.Pow(item.PipeSize.InsideDiameterInInches, 2)));
                        }
                        catch
                        {
                            p.Velocity = 0;
                        }
                        try
                        {
                            p.FrictionLoss = .433 * (.2083 * Math.Pow((100.0 / item.PipeSize.CFactor), 1.852)) * ((Math.Pow(item.Flow, 1.852)) / (Math.Pow(item.PipeSize.InsideDiameterInInches, 4.866))) / 100 * p.Length;
                        }
                        catch
                        {
                            p.FrictionLoss = 0;
                        }
                    }
                    // Orients each pipe by walking from the run's FNode. A pipe whose FNode is the
                    // current node gets the run's direction, one whose TNode is the current node
                    // gets the opposite, and the cursor moves to its far end. E.g. a Forward run
                    // N1 to N3 with pipes N1→N2 and N3→N2 marks the first Forward, steps to N2,
                    // marks the second Backwards and stops at N3.
                    walkDone = false;
                    pn = item.FNode;
                    while (walkDone == false)
                    {
                        walkDone = true;
                        pipeFound = false;
                        foreach (RcPipe tempPipe in item.RunPipe)
                        {
                            p = tempPipe;
                            if (p.FNode.Id == pn.Id)
                            {
                                if (item.FlowDirection == (int)RcPipe.PipeFlowDirection.Forward)
                                {
                                    p.FlowDirection = (int)RcPipe.PipeFlowDirection.Forward;
                                }
                                else
                                {
                                    p.FlowDirection = (int)RcPipe.PipeFlowDirection.Backwards;
                                }
                                // The cursor can advance within one pass over RunPipe, so pipes
                                // listed in path order are all oriented in a single pass; only
                                // pn.Id is compared afterwards.
                                pn = p.TNode.Clone();
                                pipeFound = true;
                            }
                            else if (p.TNode.Id == pn.Id)
                            {
                                if (item.FlowDirection == (int)RcPipe.PipeFlowDirection.Forward)
                                {
                                    p.FlowDirection = (int)RcPipe.PipeFlowDirection.Backwards;
                                }
                                else
                                {
                                    p.FlowDirection = (int)RcPipe.PipeFlowDirection.Forward;
                                }
                                pn = p.FNode.Clone();
                                pipeFound = true;
                            }
                        }
                        // The walk ends when the cursor reaches the run's TNode or when a whole
                        // pass finds no pipe touching it.
                        if (pipeFound == true)
                        {
                            if (pn.Id == item.TNode.Id)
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
                // Zones are solved here because the lateral pass below reads each zone's pipe-run
                // friction losses.
                foreach (RcZone tz in Zones)
                {
                    tz.CalculateHydraulics(OverallProgress);
                }

                // The mainline pass must come first: it sets source pressures and the backflow,
                // master valve and filter losses that the lateral pass subtracts when it rates
                // each zone valve.
                CalculateMainlineNetwork(OverallProgress);
                CalculateLateralNetwork(OverallProgress);
            }
        }
        #endregion

        #region Private Methods
        /// <summary>
        /// Fills Hydraulics and each source and device result from the balanced mainline runs. All
        /// losses are found before any ActualPressure is computed, because each pressure subtracts
        /// the losses of other devices on its path.
        /// </summary>
        private void CalculateMainlineNetwork(double OverallProgress)
        {
            RcPipeRun p;
            int waterSourceCount = 0;
            // Totals are reset first so that running the calculation again does not add onto the
            // previous results.
            Hydraulics.StaticPressure = 0;
            Hydraulics.LossServiceLine = 0;
            Hydraulics.LossMeter = 0;
            Hydraulics.LossBackflow = 0;
            Hydraulics.LossMasterValve = 0;
            Hydraulics.LossFilter = 0;
            double ws_service, ws_meter;
            foreach (RcWaterSource ws in WaterSources)
            {
                if (ws.WsType == RcWaterSourceType.Meter)
                {
                    ws_service = 0;
                    ws_meter = 0;

                    Hydraulics.StaticPressure += ws.StaticPressure;
                    ws.Flow = 0;
                    // Net flow out of a meter source. A run starting at its node counts + when
                    // Forward and − otherwise, and a run ending there counts + when Backwards and
                    // − otherwise. E.g. 12 gpm leaving on one run and 2 gpm coming back on another
                    // gives 10.
                    foreach (RcPipeRun item in PipeRuns)
                    {
                        p = item;
                        if (p.FNode.Id == ws.Node.Id)
                        {
                            if (p.FlowDirection == (int)RcPipe.PipeFlowDirection.Forward)
                            {
                                ws.Flow += p.Flow;
                            }
                            else
                            {
                                ws.Flow -= p.Flow;
                            }
                        }
                        else if (p.TNode.Id == ws.Node.Id)
                        {
                            if (p.FlowDirection == (int)RcPipe.PipeFlowDirection.Backwards)
                            {
                                ws.Flow += p.Flow;
                            }
                            else
                            {
                                ws.Flow -= p.Flow;
                            }
                        }
                    }
                    // Hazen-Williams loss over the service line at the source's net flow. A
                    // negative net flow makes Math.Pow return NaN, which is replaced by 0.
                    ws_service = .433 * (.2083 * Math.Pow((100.0 / ws.ServiceLinePipe.CFactor), 1.852)) * ((Math.Pow(ws.Flow, 1.852)) / (Math.Pow(ws.ServiceLinePipe.InsideDiameterInInches, 4.866))) / 100 * ws.ServiceLineLength;
                    if (double.IsNaN(ws_service))
                    {
                        ws_service = 0.0;
                    }
                    Hydraulics.LossServiceLine += ws_service;
                    // Meter loss comes from the meter's performance table. A result of -1 is taken
                    // as too much flow, so a resize message is shown and the loss counts as 0.
                    ws_meter = HFunc.GetLossFromFlowLossPerformance(ws.Flow, ws.Meter.MeterPerformance);
                    if (ws_meter == -1)
                    {
                        System.Windows.Forms.MessageBox.Show("Flow through the water meter for water source " + ws.WaterSourceId + " exeeds AWWA standards.  Resize the meter.");
                        ws_meter = 0;
                    }
                    ws.PressureLoss = ws_meter;
                    Hydraulics.LossMeter += ws_meter;
                    // ActualPressure leaves out the meter loss; that loss is kept in PressureLoss
                    // and subtracted by GetMainlineComponentActualPressure.
                    ws.ActualPressure = ws.StaticPressure - ws_service;
                    waterSourceCount += 1;
                }
                else
                {
                    // A non-meter source contributes its PumpPressure to the static total and as
                    // its ActualPressure, with no service-line or meter loss.
                    Hydraulics.StaticPressure += ws.PumpPressure;
                    ws.ActualPressure = ws.PumpPressure;
                }
            }
            // StaticPressure is averaged over all sources, while service-line and meter losses are
            // averaged over meter sources only. E.g. meters at 60 and 70 psi plus a pump at 80
            // give 70 psi static.
            Hydraulics.StaticPressure /= WaterSources.Count;
            if (waterSourceCount > 0)
            {
                Hydraulics.LossServiceLine /= waterSourceCount;
                Hydraulics.LossMeter /= waterSourceCount;
            }
            else
            {
                Hydraulics.LossServiceLine = 0;
                Hydraulics.LossMeter = 0;
            }

            RcBackflow tempBackflow = null;
            if (Backflows.Count > 0)
            {
                foreach (RcBackflow item in Backflows)
                {
                    tempBackflow = item;
                    tempBackflow.Flow = 0;
                    // Device flow only counts runs leaving the node, meaning a run that starts
                    // there and is Forward or ends there and is Backwards. Runs bringing flow in
                    // are ignored, unlike the signed sum used for meters.
                    foreach (RcPipeRun tempPipeRun in PipeRuns)
                    {
                        p = tempPipeRun;
                        if (p.FNode.Id == tempBackflow.Node.Id)
                        {
                            if (p.FlowDirection == (int)RcPipe.PipeFlowDirection.Forward)
                            {
                                tempBackflow.Flow += p.Flow;
                            }
                        }
                        else if (p.TNode.Id == tempBackflow.Node.Id)
                        {
                            if (p.FlowDirection == (int)RcPipe.PipeFlowDirection.Backwards)
                            {
                                tempBackflow.Flow += p.Flow;
                            }

                        }
                    }
                    tempBackflow.PressureLoss = HFunc.GetLossFromFlowLossPerformance(tempBackflow.Flow, tempBackflow.BackflowPerformance);
                    if (tempBackflow.PressureLoss == -1)
                    {
                        System.Windows.Forms.MessageBox.Show("Flow through the backflow device exeeds manufacturer's recommendations.  Resize the backflow device.");
                        tempBackflow.PressureLoss = 0;
                    }
                    Hydraulics.LossBackflow += tempBackflow.PressureLoss;
                }
                // Backflow loss is the mean over devices: losses of 6 and 10 psi give 8.
                Hydraulics.LossBackflow /= Backflows.Count;
            }
            else
            {
                Hydraulics.LossBackflow = 0;
            }

            RcControlValve tempMainValve = null;
            if (MasterValves.Count > 0)
            {
                // Master valves follow the same rules as backflows, keyed on MainNode, with the
                // loss averaged over valves.
                foreach (RcControlValve item in MasterValves)
                {
                    tempMainValve = item;
                    tempMainValve.Flow = 0;
                    foreach (RcPipeRun item1 in PipeRuns)
                    {
                        p = item1;
                        if (p.FNode.Id == tempMainValve.MainNode.Id)
                        {
                            if (p.FlowDirection == (int)RcPipe.PipeFlowDirection.Forward)
                            {
                                tempMainValve.Flow += p.Flow;
                            }
                        }
                        else if (p.TNode.Id == tempMainValve.MainNode.Id)
                        {
                            if (p.FlowDirection == (int)RcPipe.PipeFlowDirection.Backwards)
                            {
                                tempMainValve.Flow += p.Flow;
                            }
                        }
                    }
                    tempMainValve.PressureLoss = HFunc.GetLossFromFlowLossPerformance(tempMainValve.Flow, tempMainValve.ValvePerformance);
                    if (tempMainValve.PressureLoss == -1)
                    {
                        System.Windows.Forms.MessageBox.Show("Flow through the master valve exeeds manufacturer's recommendations.  Resize the master valve.");
                        tempMainValve.PressureLoss = 0;
                    }
                    Hydraulics.LossMasterValve += tempMainValve.PressureLoss;
                }
                Hydraulics.LossMasterValve /= MasterValves.Count;
            }
            else
            {
                Hydraulics.LossMasterValve = 0;
            }

            #region Filter
            RcFilter tempFilter = null;
            if (Filters.Count > 0)
            {
                // Filters use the same outgoing-flow rule; LossFilter holds their summed loss.
                foreach (RcFilter item in Filters)
                {
                    tempFilter = item;
                    tempFilter.Flow = 0;
                    foreach (RcPipeRun item1 in PipeRuns)
                    {
                        p = item1;
                        if (p.FNode.Id == tempFilter.Node.Id)
                        {
                            if (p.FlowDirection == (int)RcPipe.PipeFlowDirection.Forward)
                            {
                                tempFilter.Flow += p.Flow;
                            }
                        }
                        else if (p.TNode.Id == tempFilter.Node.Id)
                        {
                            if (p.FlowDirection == (int)RcPipe.PipeFlowDirection.Backwards)
                            {
                                tempFilter.Flow += p.Flow;
                            }
                        }
                    }
                    tempFilter.PressureLoss = HFunc.GetLossFromFlowLossPerformance(tempFilter.Flow, tempFilter.FilterPerformance);
                    if (tempFilter.PressureLoss == -1)
                    {
                        System.Windows.Forms.MessageBox.Show("Flow through the filter exeeds manufacturer's recommendations.  Resize the filter.");
                        tempFilter.PressureLoss = 0;
                    }
                    Hydraulics.LossFilter += tempFilter.PressureLoss;
                }
            }
            else
            {
                Hydraulics.LossFilter = 0;
            }
            #endregion

            // Pressures are computed in a second loop, after every backflow, master valve and
            // filter loss above is known.
            foreach (RcBackflow item in Backflows)
            {
                tempBackflow = item;
                tempBackflow.ActualPressure = GetMainlineComponentActualPressure(tempBackflow.Node);
            }
            foreach (RcControlValve item in MasterValves)
            {
                tempMainValve = item;
                tempMainValve.ActualPressure = GetMainlineComponentActualPressure(tempMainValve.MainNode);
            }
            foreach (RcFilter item in Filters)
            {
                tempFilter = item;
                tempFilter.ActualPressure = GetMainlineComponentActualPressure(tempFilter.Node);
            }
            return;
        }
        /// <summary>
        /// Pressure at a mainline node. The path from the node is traced and the first source in
        /// WaterSources order with a node on that path is taken. The result is that source's actual
        /// pressure less its PressureLoss, the path friction, the losses of devices on the path,
        /// and 0.433 psi per foot of rise.
        /// </summary>
        private double GetMainlineComponentActualPressure(RcPipeNode node)
        {
            RcPipeRunCollection nodePath = HFunc.TracePathFromOutputNode(node, PipeRuns);
            RcPipeRun p;
            RcWaterSource pathSource = null;
            double pathLoss = 0;
            double pressure = 0;

            foreach (RcWaterSource ws in WaterSources)
            {
                foreach (RcPipeRun item in nodePath)
                {
                    p = item;
                    if ((ws.Node.Id == p.TNode.Id) || (ws.Node.Id == p.FNode.Id))
                    {
                        pathSource = ws;
                        break;
                    }
                }
                if (pathSource != null)
                    break;
            }
            // Every run on the traced path adds its friction loss.
            foreach (RcPipeRun item in nodePath)
            {
                p = item;
                pathLoss += p.FrictionLoss;
            }

            RcBackflow tempBackflow;
            // A backflow at the node itself is skipped so a device's own loss is not charged to
            // its own pressure. The break adds each other device once, even when its node touches
            // several runs on the path. Master valves and filters below follow the same rule.
            foreach (RcBackflow item in Backflows) 
            {
                if (item.Node.Id != node.Id)
                {
                    tempBackflow = item;
                    foreach (RcPipeRun item1 in nodePath)
                    {
                        p = item1;
                        if ((tempBackflow.Node.Id == p.TNode.Id) || (tempBackflow.Node.Id == p.FNode.Id))
                        {
                            pathLoss += tempBackflow.PressureLoss;
                            break;
                        }
                    }
                }
            }

            RcControlValve tempMasterValve;
            foreach (RcControlValve item in MasterValves)
            {
                if (item.MainNode.Id != node.Id)
                {
                    tempMasterValve = item;
                    foreach (RcPipeRun item1 in nodePath)
                    {
                        p = item1;
                        if ((tempMasterValve.MainNode.Id == p.TNode.Id) || (tempMasterValve.MainNode.Id == p.FNode.Id))
                        {
                            pathLoss += tempMasterValve.PressureLoss;
                            break;
                        }
                    }
                }
            }

            RcFilter tempFilter;
            foreach (RcFilter item in Filters)
            {
                if (item.Node.Id != node.Id)
                {
                    tempFilter = item;
                    foreach (RcPipeRun item1 in nodePath)
                    {
                        p = item1;
                        if ((tempFilter.Node.Id == p.TNode.Id) || (tempFilter.Node.Id == p.FNode.Id))
                        {
                            pathLoss += tempFilter.PressureLoss;
                            break;
                        }
                    }
                }
            }

            // If no source lies on the path, pathSource is null and the exception is swallowed, so
            // 0 is returned.
            try
            {
                // E.g. a source at 60 psi with 3 psi meter loss, 4 psi path friction, an 8 psi
                // backflow on the path and the node 10 ft above the source gives 60 − 3 − 4 − 8 −
                // 4.33 = 40.67 psi.
                pressure = pathSource.ActualPressure - pathSource.PressureLoss;
                pressure -= pathLoss;
                // Like the lateral elevation terms, this difference is passed through
                // Conv.UnitsToFeet.
                pressure -= (Conv.UnitsToFeet(node.Point.z - pathSource.Elevation) * 0.433);
            }
            catch (System.Exception ex)
            {
            }
            return pressure;
        }
        /// <summary>
        /// Rates each zone: mainline and valve losses, zone filter loss, lateral loss to the
        /// farthest sprinkler, the highest pressure any emitter needs, pressures at filters and
        /// sprinklers, and elevation terms. It relies on results CalculateMainlineNetwork has
        /// already written.
        /// </summary>
        private void CalculateLateralNetwork(double OverallProgress)
        {
            RcSprinkler tempSprin = null;
            double tempdistance, longestpath;
            RcFilter tempFilter;
            foreach (RcZone tz in Zones)
            {
                tempSprin = null;
                longestpath = 0;

                #region Home Pipe

                #region Mainline Home Pipe
                // Mainline loss from the sources to this zone's valve node, found by
                // HFunc.GetLossForOutputNode over the run-set pipe runs; the fittings loss below
                // is a FittingLossPercent share of it.
                tz.Hydraulics.LossMainline = HFunc.GetLossForOutputNode(tz.Valve.MainNode, PipeRuns);
                tz.Hydraulics.LossFittingsMainline = tz.Hydraulics.LossMainline * (RcSettings.FittingLossPercent / 100);
                // Valve loss at the valve's flow comes from its table. A result of -1 is taken as
                // too much flow, so a message is shown and 0 is used.
                tz.Valve.PressureLoss = HFunc.GetLossFromFlowLossPerformance(tz.Valve.Flow, tz.Valve.ValvePerformance);
                if (tz.Valve.PressureLoss == -1)
                {
                    System.Windows.Forms.MessageBox.Show("Flow through the control valve exeeds manufacturer's recommendations.  Resize the control valve.");
                    tz.Valve.PressureLoss = 0;
                }
                tz.Hydraulics.LossValve = tz.Valve.PressureLoss;

                // Must be set before any lateral pressure below, since
                // GetLateralComponentActualPressure starts from the valve's ActualPressure and
                // PressureLoss.
                tz.Valve.ActualPressure = GetMainlineComponentActualPressure(tz.Valve.MainNode);
                #endregion

                #region Flitler
                // LossFilter is reset here and then added to for each zone filter.
                tz.Hydraulics.LossFilter = 0;
                if (tz.Filters.Count > 0)
                {
                    foreach (RcFilter item in tz.Filters)
                    {
                        tempFilter = item;
                        // Each zone filter sees the whole zone flow.
                        tempFilter.Flow = tz.TotalFlow;
                        tempFilter.PressureLoss = HFunc.GetLossFromFlowLossPerformance(tempFilter.Flow, tempFilter.FilterPerformance);
                        if (tempFilter.PressureLoss == -1)
                        {
                            System.Windows.Forms.MessageBox.Show("Flow through the filter exeeds manufacturer's recommendations.  Resize the filter.");
                            tempFilter.PressureLoss = 0;
                        }
                        tz.Hydraulics.LossFilter += tempFilter.PressureLoss;
                    }
                }
                else
                {
                    tz.Hydraulics.LossFilter = 0;
                }
                #endregion
                #endregion

                #region Lateral Home Pipe
                // For a separate valve the lateral network is rated. For a valve inside a
                // sprinkler head, the else branch uses the valve's SprPressure and no lateral
                // loss.
                if (tz.Valve.IsValveInHeadSprinkler == false)
                {
                    tz.Hydraulics.SprinklerRequirement = 0;
                    foreach (RcSprinkler item in tz.Sprinklers)
                    {
                        // The farthest sprinkler is picked by straight distance from the valve,
                        // not pipe length; the strict > keeps the first one found when distances
                        // tie.
                        tempdistance = VFunc.getDistance(item.Point, tz.Valve.Point);
                        if (tempdistance > longestpath)
                        {
                            longestpath = tempdistance;
                            tempSprin = item;
                        }
                        // SprinklerRequirement only rises here from the reset above.
                        if (item.Pressure > tz.Hydraulics.SprinklerRequirement)
                        {
                            tz.Hydraulics.SprinklerRequirement = item.Pressure;
                        }
                    }
                    // No sprinklers leaves tempSprin null and gives no lateral loss, even when
                    // drip tubing is present.
                    if (tempSprin != null)
                    {
                        tz.Hydraulics.LossLateralLine = HFunc.GetLossForOutputNode(tempSprin.Node, tz.PipeRuns);
                    }
                    else
                    {
                        tz.Hydraulics.LossLateralLine = 0;
                    }
                    tz.Hydraulics.LossFittingsLateralLine = tz.Hydraulics.LossLateralLine * (RcSettings.FittingLossPercent / 100);
                    foreach (RcDripTubing item in tz.DripTubing)
                    {
                        if (item.Pressure > tz.Hydraulics.SprinklerRequirement)
                        {
                            tz.Hydraulics.SprinklerRequirement = item.Pressure;
                        }
                    }

                    // Sprinkler and filter pressures come from the valve through the zone's own
                    // pipe runs.
                    foreach (RcFilter item in tz.Filters)
                    {
                        tempFilter = item;
                        tempFilter.ActualPressure = GetLateralComponentActualPressure(tempFilter.Node, tz);
                    }
                    foreach (RcSprinkler item in tz.Sprinklers)
                    {
                        tempSprin = item;
                        tempSprin.ActualPressure = GetLateralComponentActualPressure(tempSprin.Node, tz);
                    }
                }
                else
                {
                    tz.Hydraulics.LossLateralLine = 0;
                    tz.Hydraulics.SprinklerRequirement = tz.Valve.SprPressure;
                }
                #endregion

                #region Elevation
                double highestWsElev, lowestWsElev, highestlayElev, lowestlayElev;
                // Index 0 seeds the source elevation range, so at least one water source must
                // exist.
                highestWsElev = WaterSources[0].Point.z;
                lowestWsElev = WaterSources[0].Point.z;
                foreach (RcWaterSource ws in WaterSources)
                {
                    if (ws.Point.z > highestWsElev)
                        highestWsElev = ws.Point.z;
                    if (ws.Point.z < lowestWsElev)
                        lowestWsElev = ws.Point.z;
                }

                if (tz.Valve.IsValveInHeadSprinkler == false)
                {
                    // The layout range is seeded from the first sprinkler, else the first drip
                    // tubing, else 0; with neither present it stays 0 to 0.
                    if (tz.Sprinklers.Count > 0)
                    {
                        highestlayElev = tz.Sprinklers[0].Point.z;
                        lowestlayElev = tz.Sprinklers[0].Point.z;
                    }
                    else if (tz.DripTubing.Count > 0)
                    {
                        highestlayElev = tz.DripTubing[0].Elevation;
                        lowestlayElev = tz.DripTubing[0].Elevation;
                    }
                    else
                    {
                        highestlayElev = 0;
                        lowestlayElev = 0;
                    }

                    foreach (RcSprinkler item in tz.Sprinklers)
                    {
                        if (item.Point.z > highestlayElev)
                            highestlayElev = item.Point.z;
                        if (item.Point.z < lowestlayElev)
                            lowestlayElev = item.Point.z;
                    }
                    foreach (RcDripTubing item in tz.DripTubing)
                    {
                        if (item.Elevation > highestlayElev)
                            highestlayElev = item.Elevation;
                        if (item.Elevation < lowestlayElev)
                            lowestlayElev = item.Elevation;
                    }
                }
                else
                {
                    highestlayElev = tz.Valve.Point.z;
                    lowestlayElev = tz.Valve.Point.z;
                }


                // High is the worst-case rise from the lowest source to the highest emitter. Low,
                // from the highest source to the lowest emitter, is negative when emitters sit
                // below. E.g. sources at 100 and 110 ft and emitters from 95 to 120 ft give 8.66
                // and −6.50 psi.
                tz.Hydraulics.LossElevationHigh = (Conv.UnitsToFeet(highestlayElev - lowestWsElev)) * .433;
                tz.Hydraulics.LossElevationLow = (Conv.UnitsToFeet(lowestlayElev - highestWsElev)) * .433;
                #endregion
            }
            return;
        }
        /// <summary>
        /// Pressure at a lateral node: valve actual pressure less valve loss, path friction, filter
        /// losses on the path, and 0.433 psi per foot of rise above the valve.
        /// </summary>
        private double GetLateralComponentActualPressure(RcPipeNode node, RcZone zone)
        {
            // The path is traced in the zone's own runs, and only zone filters on it add loss;
            // mainline devices are already reflected in the valve's ActualPressure.
            RcPipeRunCollection nodePath = HFunc.TracePathFromOutputNode(node, zone.PipeRuns);
            RcPipeRun p;
            double pathLoss = 0, pressure = 0;
            foreach (RcPipeRun item in nodePath)
            {
                p = item;
                pathLoss += p.FrictionLoss;
            }

            RcFilter tempFilter;
            // Filters here are the zone's own filters on the lateral path.
            foreach (RcFilter item in zone.Filters)
            {
                // The filter at node itself is skipped, and the break adds each other filter once.
                if (item.Node.Id != node.Id)
                {
                    tempFilter = item;
                    foreach (RcPipeRun item1 in nodePath)
                    {
                        p = item1;
                        if ((tempFilter.Node.Id == p.TNode.Id) || (tempFilter.Node.Id == p.FNode.Id))
                        {
                            pathLoss += tempFilter.PressureLoss;
                            break;
                        }
                    }
                }
            }
            // If the first assignment throws, pressure stays 0 and is returned.
            try
            {
                pressure = zone.Valve.ActualPressure - zone.Valve.PressureLoss - pathLoss;
                pressure = zone.Valve.ActualPressure - zone.Valve.PressureLoss;
                pressure -= pathLoss;
                pressure -= (Conv.UnitsToFeet(node.Point.z - zone.Valve.Point.z) * 0.433);
            }
            catch (System.Exception ex)
            {
            }
            return pressure;
        }
        #endregion
        #endregion
    }
}
