using System;
using System.Collections.ObjectModel;

namespace RainCAD
{   
    /// <summary>
    /// Local Function Class.
    /// </summary>
    /// <remarks>
    /// Contains complex functions that are called locally within the library.</remarks>
    class HFunc
    {
        /// <summary>
        /// Starting from the output node, gets the list of pipe runs to the input node.
        /// </summary>
        /// <param name="OutputNode">Output Node to start from.</param>
        /// <param name="PipeRuns">List of Pipe Runs.</param>
        /// <returns>List of Pipe Runs to the main valve.</returns>
        public static RcPipeRunCollection TracePathFromOutputNode(RcPipeNode OutputNode, RcPipeRunCollection PipeRuns)
        {
            // Walks upstream from OutputNode one run at a time. A run counts as feeding the
            // current node when the node is its FNode with FlowDirection 0, or its TNode with
            // FlowDirection 1. Among the feeding runs the one with the largest Flow is followed,
            // and the walk moves to that run's other end. The walk stops when nothing feeds the
            // current node, or when the chosen run is already on the path, so a ring in the
            // network cannot make it endless. An empty result means nothing feeds OutputNode.
            RcPipeRunCollection PathCollection = new RcPipeRunCollection();
            var ThisNode = OutputNode;
            var finished = false;
            while (!finished)
            {
                RcPipeRun MatchingRun = null;
                foreach (var tmpRun in PipeRuns)
                {
                    // & binds tighter than |, so this reads as (FNode is this node and direction
                    // 0) or (TNode is this node and direction 1).
                    if ((tmpRun.FNode.Id == ThisNode.Id) &
                        (tmpRun.FlowDirection == 0) | (tmpRun.TNode.Id == ThisNode.Id) &
                        (tmpRun.FlowDirection == 1))
                    {
                        if (MatchingRun == null)
                        {
                            MatchingRun = tmpRun;
                        }
                        else
                        {
                            // Only a strictly larger Flow replaces the current choice, so on a tie
                            // the run met first in PipeRuns is followed.
                            if (tmpRun.Flow > MatchingRun.Flow)
                            {
                                MatchingRun = tmpRun;
                            }
                        }
                    }
                }
                if (MatchingRun != null)
                {
                    if (!PathCollection.Contains(MatchingRun))
                    {
                        PathCollection.Add(MatchingRun);
                        if (MatchingRun.FNode.Id == ThisNode.Id)
                        {
                            // Only the Id of ThisNode is compared afterwards, so the walk carries
                            // on from a clone of the far end.
                            ThisNode = MatchingRun.TNode.Clone();
                        }
                        else
                        {
                            ThisNode = MatchingRun.FNode.Clone();
                        }
                    }
                    else
                    {
                        finished = true;
                    }
                }
                else
                {
                    finished = true;
                }
            }
            return PathCollection;
        }

        public static double GetLossForOutputNode(RcPipeNode OutputNode, RcPipeRunCollection PipeRuns)
        {
            // Sums FrictionLoss over the path that TracePathFromOutputNode returns, which is the
            // loss along the highest-flow route back from OutputNode. The result is 0 when nothing
            // feeds the node. The runs' FrictionLoss values must already be set, because this
            // method only reads them.
            double MaxLoss = 0;
            RcPipeRunCollection TracedPipeLoop = TracePathFromOutputNode(OutputNode, PipeRuns);
            foreach (RcPipeRun tmpRun in TracedPipeLoop)
            {
                MaxLoss += tmpRun.FrictionLoss;
            }
            return MaxLoss;
        }

        /// <summary>
        /// Checks for pipeRuns with less pressure than there should be, and upsizes it if possible.
        /// </summary>
        /// <param name="OutputNode">The specific output node to trace from.</param>
        /// <param name="PipeRuns">The list of pipe runs to process.</param>
        /// <param name="PipeUsedForSizing">The list of pipe to use in sizing.</param>
        /// <param name="pressureVariance">Variance in pressure allowed, in percent.</param>
        /// <returns>Always false.</returns>
        public static bool UpsizePipeBranch(RcPipeNode OutputNode, RcPipeRunCollection PipeRuns, RcPipeCollection PipeUsedForSizing, double pressureVariance)
        {
            RcPipeRunCollection PipeLoop;
            RcPipeRunCollection TmpPipeLoop;
            RcPipeRun LastRun = null;
            RcPipeRun tmpRun, WorstRun, TmpWorstRun;
            bool Result = false;
            bool CanUpSize = true;
            double MaxLoss = 0;
            double NodeRange = 0;

            // NodeRange is the allowed total friction loss, taken as a share of the output node's
            // base pressure. Example: BasePressure 50 with pressureVariance 10 gives 50 × 0.10 =
            // 5.
            NodeRange = OutputNode.BasePressure * (pressureVariance / 100);
            PipeLoop = TracePathFromOutputNode(OutputNode, PipeRuns);
            // WorstRun is the last run on the traced path, the one farthest upstream from
            // OutputNode. Indexing at Count - 1 needs the path to hold at least one run.
            WorstRun = PipeLoop[PipeLoop.Count - 1];

            MaxLoss = 0;
            // MaxLoss starts as the path's total friction loss, the same sum that
            // GetLossForOutputNode gives.
            foreach (var Run in PipeLoop)
            {
                tmpRun = Run;
                MaxLoss += tmpRun.FrictionLoss;
            }

            // Each pass enlarges one run by a single size step and sums the losses again. The loop
            // ends when the total is within NodeRange, or when the chosen run could not be
            // enlarged and the total is still above it.
            while (MaxLoss > NodeRange)
            {
                TmpPipeLoop = new RcPipeRunCollection();
                LastRun = null;
                TmpWorstRun = null;
                CanUpSize = false;
                // Candidates are the run just before each change of inside diameter along the
                // path, plus WorstRun; the candidate with the highest FrictionLoss wins. Example:
                // sizes 1, 1, 0.75 with losses 2, 3, 1 make the second run a candidate (the size
                // changes after it), and WorstRun is one too, so the second run with loss 3 is
                // chosen.
                foreach (var Run in PipeLoop)
                {
                    Run.LossPerFoot = Run.FrictionLoss / Run.Length;
                    if (LastRun != null)
                    {
                        if (Run.PipeSize.InsideDiameterInInches != LastRun.PipeSize.InsideDiameterInInches)
                        {
                            tmpRun = LastRun;
                            if (TmpWorstRun == null)
                            {
                                TmpWorstRun = tmpRun;
                            }
                            else
                            {
                                if (tmpRun.FrictionLoss > TmpWorstRun.FrictionLoss)
                                {
                                    TmpWorstRun = tmpRun;
                                }
                            }
                        }
                        // This test sits inside the LastRun check, so WorstRun becomes a candidate
                        // only when it is not the first run on the path.
                        if (Run.Key == WorstRun.Key)
                        {
                            tmpRun = Run;
                            if (TmpWorstRun == null)
                            {
                                TmpWorstRun = tmpRun;
                            }
                            else
                            {
                                if (tmpRun.FrictionLoss > TmpWorstRun.FrictionLoss)
                                {
                                    TmpWorstRun = tmpRun;
                                }
                            }
                        }
                    }
                    LastRun = Run;
                }

                // This expects PipeUsedForSizing to be in ascending diameter order. The first pipe
                // larger than the current size is taken, so the run grows by one step. If no
                // candidate was found, the farthest run is used.
                if (TmpWorstRun == null)
                {
                    TmpWorstRun = WorstRun;
                }
                foreach (var tmpPipe in PipeUsedForSizing)
                {
                    if (tmpPipe.InsideDiameterInInches > TmpWorstRun.PipeSize.InsideDiameterInInches)
                    {
                        // The run's PipeSize object is changed in place, so every holder of this
                        // run sees the new size, including PipeRuns and any later trace.
                        TmpWorstRun.PipeSize.SetSizeFromPipe(tmpPipe);
                        // Hazen-Williams loss in psi over the run: 0.2083 × (100/C)^1.852 ×
                        // Q^1.852 / d^4.866 gives feet of head per 100 ft, × 0.433 turns feet into
                        // psi, and / 100 × Length applies it over the run. Example: C 150, Q 10, d
                        // 1 give about 6.99 ft per 100 ft, which is 3.03 psi per 100 ft, or about
                        // 1.51 psi over 50 ft.
                        TmpWorstRun.FrictionLoss = 0.433 * ((0.2083 * Math.Pow((100 / TmpWorstRun.PipeSize.CFactor), 1.852))) * (Math.Pow(TmpWorstRun.Flow, 1.852) / (Math.Pow(TmpWorstRun.PipeSize.InsideDiameterInInches, 4.866))) / 100 * TmpWorstRun.Length;
                        CanUpSize = true;
                        // The break keeps each pass to one size step. A later pass may choose the
                        // same run again and move it to the next size.
                        break;
                    }
                }
                MaxLoss = 0;
                foreach (var Run in PipeLoop)
                {
                    tmpRun = Run;
                    MaxLoss += tmpRun.FrictionLoss;
                }
                // When the chosen run had no larger pipe left and the total still exceeds
                // NodeRange, the method stops and leaves the path enlarged as far as it got.
                if (!CanUpSize)
                {
                    if (MaxLoss > NodeRange)
                    {
                        break;
                    }
                }
            }

            return Result;
        }

        /// <summary>
        /// Removes superfluous pipe and nodes.
        /// </summary>
        /// <param name="runset">The runset containing to operate.</param>
        public static void ConsolidateRunsetNetwork(RcRunSet runset)
        {
            bool finished;
            RcPipeRun PipeRun;
            RcPipeNode Nd;
            RcWaterSource WterSource;
            RcBackflow Backflow;
            RcControlValve Valve;
            
            // Keeps only the part of the network that is connected to some zone's valve. It drops,
            // in order, runs that are not reached, then nodes that are not on a kept run, then
            // water sources, backflows and master valves whose node was dropped. The Assigned
            // flags on all of these objects are overwritten here.
            foreach (var RN in runset.PipeRuns)
            {
                PipeRun = RN;
                PipeRun.Assigned = false;
            }
            // The seeds are runs with either end at a zone valve's MainNode. Every zone needs a
            // Valve with a MainNode at this point. Example: a valve whose MainNode Id is 4 seeds
            // each run that has 4 as FNode or TNode.
            foreach (var Zn in runset.Zones)
            {
                foreach (var RN in runset.PipeRuns)
                {
                    PipeRun = RN;
                    if (!PipeRun.Assigned)
                    {
                        if ((PipeRun.FNode.Id == Zn.Valve.MainNode.Id) || (PipeRun.TNode.Id == Zn.Valve.MainNode.Id))
                        {
                            PipeRun.Assigned = true;
                        }
                    }
                }
            }

            finished = false;
            // Flood fill over shared node Ids: an unassigned run that shares any end with an
            // assigned run becomes assigned. Passes repeat until one adds nothing. A run touching
            // only a newly added run may join in the same pass, if it comes later in the
            // collection, or in the next pass.
            while (!finished)
            {
                finished = true;
                foreach (var MasterRN in runset.PipeRuns)
                {
                    PipeRun = MasterRN;
                    if (PipeRun.Assigned)
                    {
                        foreach (var RN in runset.PipeRuns)
                        {
                            if (!RN.Assigned)
                            {
                                if ((RN.FNode.Id == PipeRun.FNode.Id) || (RN.FNode.Id == PipeRun.TNode.Id) || (RN.TNode.Id == PipeRun.FNode.Id) || (RN.TNode.Id == PipeRun.TNode.Id))
                                {
                                    RN.Assigned = true;
                                    finished = false;
                                }
                            }
                        }
                    }
                }
            }

            finished = false;
            // One unassigned run is removed per pass and the scan restarts, so the collection is
            // never changed while its enumeration continues. Runs are removed by Key, while nodes
            // and equipment below are removed by object.
            while (!finished)
            {
                finished = true;
                foreach (var RN in runset.PipeRuns)
                {
                    PipeRun = RN;
                    if (!PipeRun.Assigned)
                    {
                        runset.PipeRuns.Remove(PipeRun.Key);
                        finished = false;
                        break;
                    }
                }
            }

            // A node is kept only if it is an end of a surviving run. The break stops at the first
            // such run.
            foreach (var Nde in runset.Nodes)
            {
                Nd = Nde;
                Nd.Assigned = false;
                foreach (var RN in runset.PipeRuns)
                {
                    PipeRun = RN;
                    if ((Nd.Id == PipeRun.FNode.Id) || (Nd.Id == PipeRun.TNode.Id))
                    {
                        Nd.Assigned = true;
                        break;
                    }
                }
            }

            finished = false;
            while (!finished)
            {
                finished = true;
                foreach (var Nde in runset.Nodes)
                {
                    Nd = Nde;
                    if (!Nd.Assigned)
                    {
                        runset.Nodes.Remove(Nd);
                        finished = false;
                        break;
                    }
                }
            }

            // A water source stays only while its Node's Id is still among the remaining nodes.
            // Backflows get the same test below, and master valves get it through MainNode.
            foreach (var wTsource in runset.WaterSources)
            {
                WterSource = wTsource;
                WterSource.Assigned = false;
                foreach (var Nde in runset.Nodes)
                {
                    Nd = Nde;
                    if (WterSource.Node.Id == Nd.Id)
                    {
                        WterSource.Assigned = true;
                        break;
                    }
                }
            }

            finished = false;
            // Removal again takes out one item per pass and then restarts the scan, as for runs
            // and nodes.
            while (!finished)
            {
                finished = true;
                foreach (var MasterWTsource in runset.WaterSources)
                {
                    WterSource = MasterWTsource;
                    if (!WterSource.Assigned)
                    {
                        runset.WaterSources.Remove(WterSource);
                        finished = false;
                        break;
                    }
                }
            }

            foreach (var Blow in runset.Backflows)
            {
                Backflow = Blow;
                Backflow.Assigned = false;
                foreach (var Nde in runset.Nodes)
                {
                    Nd = Nde;
                    if (Backflow.Node.Id == Nd.Id)
                    {
                        Backflow.Assigned = true;
                        break;
                    }
                }
            }

            finished = false;
            while (!finished)
            {
                finished = true;
                foreach (var MasterBackflow in runset.Backflows)
                {
                    Backflow = MasterBackflow;
                    if (!Backflow.Assigned)
                    {
                        runset.Backflows.Remove(Backflow);
                        finished = false;
                        break;
                    }
                }
            }

            foreach (var MstrValve in runset.MasterValves)
            {
                Valve = MstrValve;
                Valve.Assigned = false;
                foreach (var Nde in runset.Nodes)
                {
                    Nd = Nde;
                    if (Valve.MainNode.Id == Nd.Id)
                    {
                        Valve.Assigned = true;
                    }
                }
            }

            finished = false;
            while (!finished)
            {
                finished = true;
                foreach (var MstrValve in runset.MasterValves)
                {
                    Valve = MstrValve;
                    if (!Valve.Assigned)
                    {
                        runset.MasterValves.Remove(Valve);
                        finished = false;
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Even out the flows industry standard.
        /// </summary>
        /// <param name="Nodes">The nodes to balance.</param>
        /// <param name="PipeRuns">The pipe runs to balance.</param>
        /// <param name="WaterSources">The water sources for the nodes to balance.</param>
        /// <param name="OverallProgress">The overall progress of the runset calculation.</param>
        /// <param name="ProgressMessage">The progress message.</param>
        /// <returns>False if the flows could not be balanced within the iteration limit.</returns>
        public static bool BalanceFlows(RcNodeCollection Nodes, RcPipeRunCollection PipeRuns, RcWaterSourceCollection WaterSources, double OverallProgress, string ProgressMessage)
        {
            // Relaxes run flows until every non-input node balances. At an output node the net
            // flow entering must equal OutputFlow, and at any other non-input node it must be 0. A
            // node's runs are found only through its ConnectingPipeRunKeys, which GeneratePipeRuns
            // fills in. The method returns false after more than 100000 passes. It returns true on
            // convergence, or when the largest correction stays unchanged to four decimals for
            // more than 2000 passes in a row.
            RcPipeRunCollection PipeRunSet;
            double MaxDelta = 1e+06;
            double New_Flow, FlowBalanceFactor, FlowBalanceFactor_Prev1;
            int It_exit = 0, StalledPasses = 0, it_exit_2 = 0;
            int iNodeCount;
            RcPipeNode Nd;
            string Key;
            RcPipeRun tmpRN;
            double vMaxElevation = 0, vOutputFlow = 0;

            // Get Highest Elevation
            if (WaterSources != null)
            {
                foreach (RcPipeNode tmpNd in Nodes)
                {
                    iNodeCount = 0;
                    if (tmpNd.IsOutput)
                    {
                        vMaxElevation += tmpNd.Point.z;
                        iNodeCount += 1;
                        vOutputFlow += tmpNd.OutputFlow;
                        vMaxElevation /= iNodeCount;
                    }
                }
            }

            // A run that counts as entering an input node has its FlowDirection flipped before
            // balancing. This covers FNode at the node with direction 0, or TNode at the node with
            // direction 1. Afterwards every run at an input node starts out counted as leaving it.
            foreach (var Nde in Nodes)
            {
                Nd = Nde;
                if (Nd.IsInput)
                {
                    PipeRunSet = new RcPipeRunCollection();
                    foreach (var PK in Nd.ConnectingPipeRunKeys)
                    {
                        Key = PK;
                        PipeRunSet.Add(PipeRuns[Key]);
                    }
                    foreach (RcPipeRun rN in PipeRunSet)
                    {
                        tmpRN = rN;
                        if (((tmpRN.FNode.Id == Nd.Id) & (tmpRN.FlowDirection == 0)) | ((tmpRN.TNode.Id == Nd.Id) & (tmpRN.FlowDirection == 1)))
                        {
                            if (tmpRN.FlowDirection == 0)
                            {
                                tmpRN.FlowDirection = 1;
                            }
                            else
                            {
                                tmpRN.FlowDirection = 0;
                            }
                        }
                    }
                }
            }

            while (MaxDelta > 1E-04)
            {
                MaxDelta = 0;
                double Flow = 1e+06;
                double MaxDeltatmp = 1e+06;
                It_exit = 0;
                it_exit_2 = 0;
                // Each pass visits every non-input node once, in Nodes order, and corrects that
                // node's runs straight away. A node therefore sees flows already changed by nodes
                // earlier in the same pass. MaxDeltatmp collects the pass's largest correction,
                // and passes repeat until it is at most 1E-04.
                while (MaxDeltatmp > 1E-04)
                {
                    It_exit = It_exit + 1;
                    it_exit_2 = it_exit_2 + 1;
                    // Flow holds the previous pass's MaxDeltatmp here. StalledPasses therefore
                    // counts consecutive passes whose largest correction did not change to four
                    // decimals, and more than 2000 of them end the balance with true.
                    if (Math.Round(Math.Abs(MaxDeltatmp), 4) == Math.Round(Math.Abs(Flow), 4))
                    {
                        StalledPasses = StalledPasses + 1;
                        if (StalledPasses > 2000)
                        {
                            return true;
                        }
                    }
                    else
                    {
                        StalledPasses = 0;
                    }
                    // it_exit_2 counts every pass of this loop. Once it passes 100000 the caller
                    // gets false, with the flows left as the last pass set them.
                    if (it_exit_2 > 100000)
                    {
                        return false;
                    }
                    Flow = MaxDeltatmp;
                    MaxDeltatmp = 0;
                    foreach (var Nde in Nodes)
                    {
                        Nd = Nde;
                        if (Nd.IsInput == false)
                        {
                            FlowBalanceFactor_Prev1 = 0;
                            PipeRunSet = new RcPipeRunCollection();
                            foreach (var PK in Nd.ConnectingPipeRunKeys)
                            {
                                Key = PK;
                                PipeRunSet.Add(PipeRuns[Key]);
                            }
                            // Sums the runs' flows with a sign. A flow is positive when the run
                            // counts as entering Nd (FNode with direction 0, or TNode with
                            // direction 1) and negative otherwise.
                            foreach (RcPipeRun rN in PipeRunSet)
                            {
                                tmpRN = rN;
                                New_Flow = tmpRN.Flow;
                                if (((tmpRN.FNode.Id == Nd.Id) && (tmpRN.FlowDirection == 1)) | ((tmpRN.TNode.Id == Nd.Id) && (tmpRN.FlowDirection == 0)))
                                {
                                    New_Flow = -New_Flow;
                                }
                                FlowBalanceFactor_Prev1 = FlowBalanceFactor_Prev1 + New_Flow;
                            }
                            try
                            {
                                // The correction is split evenly over the node's runs, so adding
                                // it to each signed flow brings the node's sum to OutputFlow, or
                                // to 0 at a plain junction. Example: OutputFlow 6 with entering
                                // flows 2 and 1 gives (6 - 3) / 2 = 1.5, new flows 3.5 and 2.5,
                                // sum 6.
                                if (Nd.IsOutput == true)
                                {
                                    FlowBalanceFactor = (Nd.OutputFlow - FlowBalanceFactor_Prev1) / PipeRunSet.Count;
                                }
                                else
                                {
                                    FlowBalanceFactor = -(FlowBalanceFactor_Prev1 / PipeRunSet.Count);
                                }
                            }
                            catch
                            {
                                FlowBalanceFactor = 0;
                            }
                            if (Math.Abs(FlowBalanceFactor) > MaxDeltatmp)
                            {
                                MaxDeltatmp = Math.Abs(FlowBalanceFactor);
                            }
                            foreach (RcPipeRun rN in PipeRunSet)
                            {
                                tmpRN = rN;
                                New_Flow = tmpRN.Flow;
                                if (((tmpRN.FNode.Id == Nd.Id) && (tmpRN.FlowDirection == 1)) | ((tmpRN.TNode.Id == Nd.Id) && (tmpRN.FlowDirection == 0)))
                                {
                                    New_Flow = -New_Flow;
                                }
                                // When the correction carries a signed flow across zero, the water
                                // now runs the other way, so FlowDirection flips. Example: a
                                // leaving flow of -1 with a correction of 3 becomes 2 entering,
                                // with the direction flipped.
                                if (((New_Flow < 0) && ((New_Flow + FlowBalanceFactor) > 0)) | ((New_Flow > 0) && ((New_Flow + FlowBalanceFactor) < 0)))
                                {
                                    if (tmpRN.FlowDirection == 0)
                                    {
                                        tmpRN.FlowDirection = 1;
                                    }
                                    else
                                    {
                                        tmpRN.FlowDirection = 0;
                                    }
                                }
                                // Flow is stored as a magnitude, and the sense of the flow lives
                                // only in FlowDirection.
                                tmpRN.Flow = Math.Abs(New_Flow + FlowBalanceFactor);
                            }
                        }
                    }
                    // Every 31 passes the progress event reports 0.0001 / MaxDeltatmp × 100, the
                    // tolerance as a percent of the current largest correction. Example: a
                    // correction of 0.01 reports 1, and one of 1E-04 reports 100. Errors from the
                    // handler are swallowed, so they cannot stop the balance.
                    if (It_exit > 30)
                    {
                        It_exit = 0;
                        try
                        {
                            RcEvents.ChangeProgress(null, new RcProgressChangedEventArgs(0.0001 / MaxDeltatmp * 100, OverallProgress, ProgressMessage));
                        }
                        catch
                        {
                        }
                    }
                }
            }
            return true;
        }
        
        /// <summary>
        /// Does a balance operation based on the Hardy-Cross method.
        /// </summary>
        /// <param name="Loops">Loop collection to enumerate and balance.</param>
        /// <param name="OverallProgress">The overall progress of the runset calculation.</param>
        /// <param name="ProgressMessage">Progress message.</param>
        public static void BalanceLoops(RcPipeLoopCollection Loops, double OverallProgress, string ProgressMessage)
        {
            // Runs Hardy-Cross passes over every loop. Each loop is walked from its StartNode;
            // flow along the walk counts positive and flow against it negative. The correction -Σh
            // / (1.852 Σ h/Q) is then added to every run of that loop. Loops that share a run
            // correct it in turn, each working from the flows left by the loops before it. The
            // method returns only once a pass's largest correction is at most 1E-04;
            // EndlessLoopExit only paces progress reports.
            RcPipeNode tmpNode;
            double SignedFlow, LossPerFlow, HeadLoss, delta_Flow;
            double SumLossPerFlow, SumHeadLoss;
            int EndlessLoopExit = 0;
            double BiggestDelta = 100000;
            RcPipeRun tmpRN;

            while (BiggestDelta > 1E-04)
            {
                EndlessLoopExit = EndlessLoopExit + 1;
                BiggestDelta = 0;
                SumHeadLoss = 0;
                SumLossPerFlow = 0;
                foreach (RcPipeLoop tmpPP in Loops)
                {
                    SignedFlow = 0;
                    LossPerFlow = 0;
                    HeadLoss = 0;
                    SumHeadLoss = 0;
                    SumLossPerFlow = 0;
                    // tmpNode is the end the walk stands on. Each run is entered at tmpNode and
                    // left at its other end, so a loop's PipeRuns must form a chain from StartNode
                    // in this order, as GetLoopsFromPipe builds them.
                    tmpNode = tmpPP.StartNode.Clone();
                    foreach (var RN in tmpPP.PipeRuns)
                    {
                        tmpRN = RN;
                        SignedFlow = tmpRN.Flow;
                        // A run runs against the walk when its flow enters tmpNode, the node the
                        // walk is leaving: FNode there with FlowDirection 0, or TNode there with
                        // FlowDirection 1. Its signed flow is then negative.
                        if (((tmpRN.FNode.Id == tmpNode.Id) & (tmpRN.FlowDirection < 1)) | ((tmpRN.TNode.Id == tmpNode.Id) & (tmpRN.FlowDirection > 0)))
                        {
                            SignedFlow = -SignedFlow;
                        }
                        try
                        {
                            // This is the Hazen-Williams head loss in psi over the run's full
                            // length, with the same formula as in UpsizePipeBranch. It is given
                            // the sign of the flow.
                            HeadLoss = 0.433 * ((0.2083 * Math.Pow((100 / tmpRN.PipeSize.CFactor), 1.852))) * (Math.Pow(Math.Abs(SignedFlow), 1.852) / (Math.Pow(tmpRN.PipeSize.InsideDiameterInInches, 4.866))) / 100 * tmpRN.Length;
                            if (SignedFlow < 0)
                            {
                                HeadLoss = -HeadLoss;
                            }
                        }
                        catch
                        {
                            HeadLoss = 0;
                        }
                        try
                        {
                            // This is h/Q, the term in the Hardy-Cross denominator. With zero
                            // flow the term is taken as 0.
                            LossPerFlow = SignedFlow == 0 ? 0 : HeadLoss / SignedFlow;
                        }
                        catch
                        {
                            LossPerFlow = 0;
                        }
                        SumHeadLoss += HeadLoss;
                        SumLossPerFlow += LossPerFlow;
                        if (tmpRN.FNode.Id == tmpNode.Id)
                        {
                            tmpNode = tmpRN.TNode.Clone();
                        }
                        else
                        {
                            tmpNode = tmpRN.FNode.Clone();
                        }
                    }
                    try
                    {
                        // Example: a two-run loop with losses +4 and -2 on flows +10 and -5 gives
                        // Σh = 2 and Σh/Q = 0.4 + 0.4 = 0.8. The correction is -2 / (1.852 × 0.8)
                        // ≈ -1.35, which turns the flows into 8.65 and -6.35, moving water toward
                        // the run with the smaller loss.
                        delta_Flow = SumLossPerFlow == 0 ? 0 : -SumHeadLoss / (1.852 * SumLossPerFlow);
                    }
                    catch
                    {
                        delta_Flow = 0;
                    }
                    if (Math.Abs(delta_Flow) > BiggestDelta)
                    {
                        BiggestDelta = Math.Abs(delta_Flow);
                    }
                    // The second walk repeats the first walk's sign rule and applies delta_Flow to
                    // each run. It flips FlowDirection when the signed flow crosses zero and
                    // stores the magnitude in Flow, as BalanceFlows does.
                    tmpNode = tmpPP.StartNode.Clone();
                    foreach (var RN in tmpPP.PipeRuns)
                    {
                        tmpRN = RN;
                        SignedFlow = tmpRN.Flow;
                        if (((tmpRN.FNode.Id == tmpNode.Id) & (tmpRN.FlowDirection < 1)) | ((tmpRN.TNode.Id == tmpNode.Id) & (tmpRN.FlowDirection > 0)))
                        {
                            SignedFlow = -SignedFlow;
                        }

                        if (((SignedFlow < 0) && ((SignedFlow + delta_Flow) > 0)) | ((SignedFlow > 0) && ((SignedFlow + delta_Flow) < 0)))
                        {
                            if (tmpRN.FlowDirection < 1)
                            {
                                tmpRN.FlowDirection = 1;
                            }
                            else
                            {
                                tmpRN.FlowDirection = 0;
                            }
                        }
                        tmpRN.Flow = Math.Abs(SignedFlow + delta_Flow);
                        if (tmpRN.FNode.Id == tmpNode.Id)
                        {
                            tmpNode = tmpRN.TNode.Clone();
                        }
                        else
                        {
                            tmpNode = tmpRN.FNode.Clone();
                        }
                    }
                }
                // Every 31 passes progress is reported as 0.0001 / BiggestDelta × 100, the same
                // measure as in BalanceFlows. Handler errors are swallowed.
                if (EndlessLoopExit > 30)
                {
                    EndlessLoopExit = 0;
                    try
                    {
                        RcEvents.ChangeProgress(null, new RcProgressChangedEventArgs(0.0001 / BiggestDelta * 100, OverallProgress, ProgressMessage));
                    }
                    catch
                    {
                    }
                }
            }
        }

        /// <summary>
        /// Build out each zone from connected components.
        /// </summary>
        /// <param name="Zone">The zone to build.</param>
        /// <param name="Sprinklers">All sprinklers to pick the zone's sprinklers from.</param>
        /// <param name="Valves">All control valves to pick the zone's valve from.</param>
        /// <param name="LateralPipe">All lateral pipe to pick the zone's pipe from.</param>
        /// <param name="DripTubing">All drip tubing to pick the zone's tubing from.</param>
        /// <param name="Filters">All filters to pick the zone's filters from.</param>
        public static void BuildZone(RcZone Zone, RcSprinklerCollection Sprinklers, RcControlValveCollection Valves, RcPipeCollection LateralPipe, RcDripTubingCollection DripTubing, RcFilterCollection Filters)
        {
            // Fills Zone from the drawing using zone ids and nearness; every nearness test uses
            // RcSettings.PipeConnectionDistance. It sets the single valve and the sprinklers, then
            // grows lateral pipe outward from the valve, the sprinklers and the drip tubing. After
            // that it attaches touching filters and works out the valve flow. The assigned flags
            // of all LateralPipe and DripTubing are cleared first, but filter flags are not, so a
            // filter taken by one zone stays taken in later calls.
            RcControlValveCollection OtherZoneValves = new RcControlValveCollection();
            RcDripTubingCollection BoundaryDripTubings = new RcDripTubingCollection();
            RcPipeCollection PipeHop = new RcPipeCollection();

            bool PipeAdded;
            RcPipe Pe;
            RcDripTubing TmpDripTubing;
            RcSprinkler Sprinkler_Loop;
            RcPipe TmpLateralP3;
            int dTi;
            bool bNoLateralMatch;
            RcControlValve ValveLoop;
            RcPipe secondLoopPipe;

            foreach (var TmpLateralP in LateralPipe)
            {
                Pe = TmpLateralP;
                Pe.assigned = false;
            }
            
            foreach (var DripTb in DripTubing)
            {
                TmpDripTubing = DripTb;
                TmpDripTubing.Assigned = false;
            }
            // Zone.Valve and the member collections are replaced, so each call rebuilds the zone
            // from nothing.
            Zone.Valve = null;
            Zone.Sprinklers = new RcSprinklerCollection(); Zone.LateralPipe = new RcPipeCollection(); Zone.DripTubing = new RcDripTubingCollection(); Zone.Filters = new RcFilterCollection();

            // A non-master valve with this zone's water source and zone ids becomes the zone
            // valve, and a second such valve throws. Non-master valves of other zones are
            // collected so that pipe near them is not pulled in through drip tubing later on.
            foreach (var Valve in Valves)
            {
                if (Valve.IsMasterValve == false && Valve.WaterSourceId == Zone.WaterSourceId && Valve.ZoneId == Zone.ZoneId)
                {
                    if (Zone.Valve == null)
                    {
                        Zone.Valve = Valve;
                        Zone.Valve.IsValveInHeadSprinkler = false;
                    }
                    else
                    {
                        throw new Exception("Zone " + Zone.WaterSourceId + "-" + Zone.ZoneId + " Error:  The zone cannot contain more than one control valve.");
                    }
                }
                else if (Valve.IsMasterValve == false)
                {
                    OtherZoneValves.Add(Valve);
                }
            }

            foreach (var Sprink in Sprinklers)
            {
                Sprinkler_Loop = Sprink;
                if (Sprinkler_Loop.WaterSourceId == Zone.WaterSourceId && Sprinkler_Loop.ZoneId == Zone.ZoneId)
                {
                    // A valve-in-head sprinkler stands in for the valve: a new RcControlValve
                    // copies its handle, point, flow, description, manufacturer and pressure. Once
                    // Zone.Valve is set, a second valve-in-head sprinkler throws, and so does one
                    // found after an explicit valve. Such a sprinkler is not added to
                    // Zone.Sprinklers.
                    if (Sprinkler_Loop.ValveInHead)
                    {
                        if (Zone.Valve != null)
                        {
                            throw new Exception("Zone " + Zone.WaterSourceId + "-" + Zone.ZoneId + " Error:  The zone cannot contain a control valve and a valve-in-head sprinkler.  Only one valve must exist for the zone.");
                        }
                        else
                        {
                            Zone.Valve = new RcControlValve();
                            Zone.Valve.Handle = Sprinkler_Loop.Handle;
                            Zone.Valve.Point = Sprinkler_Loop.Point.Clone();
                            Zone.Valve.IsValveInHeadSprinkler = true;
                            Zone.Valve.Flow = Sprinkler_Loop.Flow;
                            Zone.Valve.Description = Sprinkler_Loop.Description;
                            Zone.Valve.ManufacturerName = Sprinkler_Loop.ManufacturerName;
                            Zone.Valve.IsValveInHeadSprinkler = true;
                            Zone.Valve.SprPressure = Sprinkler_Loop.Pressure;
                        }
                    }
                    else
                    {
                        Zone.Sprinklers.Add(Sprinkler_Loop);
                    }
                }
            }
            if (Zone.Valve == null)
            {
                throw new Exception("Zone " + Zone.WaterSourceId + "-" + Zone.ZoneId + " Error:  The zone must contain a control valve or a valve-in-head sprinkler.");
            }

            // Pipe-hop pipes are gathered, and any pipe with an end near a pipe-hop end gets
            // StartPointPipeHopConnected or EndPointPipeHopConnected. These flags are only set
            // here, never cleared, and a pipe-hop pipe marks itself.
            foreach (var PipeHopLoop in LateralPipe)
            {
                Pe = PipeHopLoop;
                if (Pe.IsPipeHop == true)
                {
                    PipeHop.Add(Pe);
                }
            }
            foreach (var tmpPipe in LateralPipe)
            {
                Pe = tmpPipe;
                foreach (var TmpP in PipeHop)
                {
                    if ((VFunc.getDistance(Pe.StartPoint, TmpP.StartPoint) <= RcSettings.PipeConnectionDistance) || (VFunc.getDistance(Pe.StartPoint, TmpP.EndPoint) <= RcSettings.PipeConnectionDistance))
                    {
                        Pe.StartPointPipeHopConnected = true;
                    }
                    if ((VFunc.getDistance(Pe.EndPoint, TmpP.StartPoint) <= RcSettings.PipeConnectionDistance) || (VFunc.getDistance(Pe.EndPoint, TmpP.EndPoint) <= RcSettings.PipeConnectionDistance))
                    {
                        Pe.EndPointPipeHopConnected = true;
                    }
                    // Scanning of hops stops once both ends of this pipe are marked.
                    if (Pe.StartPointPipeHopConnected && Pe.EndPointPipeHopConnected)
                    {
                        break;
                    }
                }
            }
            foreach (var tmpPipe in LateralPipe)
            {
                Pe = tmpPipe;
                // Seed pipe: a Lateral-type pipe with an end at the zone valve's point or at one
                // of the zone's sprinklers. The empty catch swallows anything Add throws when a
                // pipe touching several of these is offered again, so the build goes on.
                if (Pe.PipeType == RcPipeType.Lateral)
                {
                    if ((VFunc.getDistance(Pe.StartPoint, Zone.Valve.Point) <= RcSettings.PipeConnectionDistance) | (VFunc.getDistance(Pe.EndPoint, Zone.Valve.Point) <= RcSettings.PipeConnectionDistance))
                    {
                        try
                        {
                            Zone.LateralPipe.Add(Pe);
                            Pe.assigned = true;
                        }
                        catch
                        {
                        }
                    }
                    foreach (var tmpSprinkler in Zone.Sprinklers)
                    {
                        Sprinkler_Loop = tmpSprinkler;
                        if ((VFunc.getDistance(Pe.StartPoint, Sprinkler_Loop.Point) <= RcSettings.PipeConnectionDistance) | (VFunc.getDistance(Pe.EndPoint, Sprinkler_Loop.Point) <= RcSettings.PipeConnectionDistance))
                        {
                            try
                            {
                                Zone.LateralPipe.Add(Pe);
                                Pe.assigned = true;
                            }
                            catch
                            {
                            }
                        }
                    }
                }
            }
            // Unassigned drip tubing with this zone's ids is sorted here. Area tubing joins the
            // zone at once, and other non-SingleLine tubing is kept as boundary tubing. SingleLine
            // tubing is not taken in this step.
            foreach (var tmpDripTb in DripTubing)
            {
                TmpDripTubing = tmpDripTb;
                if (TmpDripTubing.Assigned == false)
                {
                    if ((TmpDripTubing.WaterSourceId == Zone.WaterSourceId) && (TmpDripTubing.ZoneId == Zone.ZoneId))
                    {
                        if (TmpDripTubing.Type != RcDripTubing.RcDripTubingType.SingleLine)
                        {
                            if (TmpDripTubing.Type == RcDripTubing.RcDripTubingType.Area)
                            {
                                Zone.DripTubing.Add(TmpDripTubing);
                                TmpDripTubing.Assigned = true;
                            }
                            else
                            {
                                BoundaryDripTubings.Add(TmpDripTubing);
                                TmpDripTubing.Assigned = true;
                            }
                        }
                    }
                }
            }
            // Still-unassigned Area tubing joins the zone when any of its points lies within the
            // connection distance of one of this zone's boundary lines. Its zone ids are not
            // checked here. Setting Assigned stops a later boundary from adding it twice.
            foreach (var tmpDripTb in BoundaryDripTubings)
            {
                foreach (var tmpDripTbLoop in DripTubing)
                {
                    TmpDripTubing = tmpDripTbLoop;
                    if (TmpDripTubing.Type == RcDripTubing.RcDripTubingType.Area)
                    {
                        if (TmpDripTubing.Assigned == false)
                        {
                            dTi = 0;
                            while (dTi <= TmpDripTubing.Points.Count - 1)
                            {
                                if (VFunc.pointInBoundaryline(TmpDripTubing.Points[dTi], tmpDripTb.Points, RcSettings.PipeConnectionDistance))
                                {
                                    Zone.DripTubing.Add(TmpDripTubing);
                                    TmpDripTubing.Assigned = true;
                                    break;
                                }
                                dTi += 1;
                            }
                        }
                    }
                }
            }
            // A free pipe not marked DripDisabled joins the zone when it connects to one of the
            // zone's drip tubings. It is left out if any of its points lies near another zone's
            // valve, which sets bNoLateralMatch. Boundary tubing is tried second, in the same way.
            foreach (var TmpLateralP in LateralPipe)
            {
                Pe = TmpLateralP;
                if (Pe.assigned == false && Pe.DripDisabled == false)
                {
                    foreach (var Dt in Zone.DripTubing)
                    {
                        TmpDripTubing = Dt;
                        if (TmpDripTubing.Type != RcDripTubing.RcDripTubingType.SingleLine)
                        {
                            if (TmpDripTubing.PipeConnected(Pe))
                            {
                                bNoLateralMatch = false;
                                foreach (var ValveL in OtherZoneValves)
                                {
                                    ValveLoop = ValveL;
                                    dTi = 0;
                                    while (dTi <= Pe.Points.Count - 1)
                                    {
                                        if (VFunc.getDistance(Pe.Points[dTi], ValveLoop.Point) <= RcSettings.PipeConnectionDistance)
                                        {
                                            bNoLateralMatch = true;
                                            break;
                                        }
                                        if (bNoLateralMatch)
                                        {
                                            break;
                                        }
                                        dTi += 1;
                                    }
                                }
                                if (!bNoLateralMatch)
                                {
                                    Pe.assigned = true;
                                    Zone.LateralPipe.Add(Pe);
                                    break;
                                }
                            }
                        }
                    }
                    if (Pe.assigned == false && Pe.DripDisabled == false)
                    {
                        foreach (var Ds in BoundaryDripTubings)
                        {
                            TmpDripTubing = Ds;
                            if (TmpDripTubing.PipeConnected(Pe))
                            {
                                bNoLateralMatch = false;
                                foreach (var ValveL in OtherZoneValves)
                                {
                                    ValveLoop = ValveL;
                                    dTi = 0;
                                    while (dTi <= Pe.Points.Count - 1)
                                    {
                                        if (VFunc.getDistance(Pe.Points[dTi], ValveLoop.Point) <= RcSettings.PipeConnectionDistance)
                                        {
                                            bNoLateralMatch = true;
                                            break;
                                        }
                                        if (bNoLateralMatch)
                                        {
                                            break;
                                        }
                                        dTi += 1;
                                    }
                                }
                                if (!bNoLateralMatch)
                                {
                                    Pe.assigned = true;
                                    Zone.LateralPipe.Add(Pe);
                                    break;
                                }
                            }
                        }
                    }
                }
            }
            // Grows the zone: any unassigned pipe with an end near an end of a zone pipe is added,
            // and passes repeat until one adds nothing. Example: pipe A at the valve, B touching
            // A, C touching only B; C joins once B is in. This step has no pipe-type or
            // other-valve check.
            PipeAdded = true;
            while (PipeAdded)
            {
                PipeAdded = false;
                foreach (var TmpLateralP in LateralPipe)
                {
                    Pe = TmpLateralP;
                    if (Pe.assigned == false)
                    {
                        foreach (var tmpZn in Zone.LateralPipe)
                        {
                            secondLoopPipe = tmpZn;
                            if ((VFunc.getDistance(Pe.StartPoint, secondLoopPipe.StartPoint) <= RcSettings.PipeConnectionDistance) | (VFunc.getDistance(Pe.StartPoint, secondLoopPipe.EndPoint) <= RcSettings.PipeConnectionDistance) | (VFunc.getDistance(Pe.EndPoint, secondLoopPipe.StartPoint) <= RcSettings.PipeConnectionDistance) | (VFunc.getDistance(Pe.EndPoint, secondLoopPipe.EndPoint) <= RcSettings.PipeConnectionDistance))
                            {
                                try
                                {
                                    Pe.assigned = true;
                                    PipeAdded = true;
                                    Zone.LateralPipe.Add(Pe);
                                    // The break right after Add leaves the enumeration of
                                    // Zone.LateralPipe before it steps on over the changed
                                    // collection.
                                    break;
                                }
                                catch
                                {
                                }
                            }
                        }
                    }
                }
            }
            // A filter not yet assigned joins the zone when its point is near an end of a zone
            // pipe. Filters may be null, in which case this step is skipped.
            if (Filters != null)
            {
                foreach (var tmpFilter in Filters)
                {
                    if (tmpFilter.assigned == false)
                    {
                        foreach (var tmpLateralP in Zone.LateralPipe)
                        {
                            TmpLateralP3 = tmpLateralP;
                            if ((VFunc.getDistance(tmpFilter.Point, TmpLateralP3.StartPoint) <= RcSettings.PipeConnectionDistance) || (VFunc.getDistance(tmpFilter.Point, TmpLateralP3.EndPoint) <= RcSettings.PipeConnectionDistance))
                            {
                                tmpFilter.assigned = true;
                                Zone.Filters.Add(tmpFilter);
                                break;
                            }
                        }
                    }
                }
            }
            // With a separate valve, its flow is the sum of sprinkler flows plus, for each drip
            // tubing, whole emitters times emitter flow. EmitterSpacing is divided by 12 to match
            // Length, inches against feet. Example: Length 100 with spacing 18 gives floor(100 /
            // 1.5) = 66 emitters, which add 33 at Flow 0.5. A valve-in-head valve keeps the
            // sprinkler's flow.
            if (Zone.Valve.IsValveInHeadSprinkler == false)
            {
                Zone.Valve.Flow = 0;
                foreach (var tmpSprinkler in Zone.Sprinklers)
                {
                    Sprinkler_Loop = tmpSprinkler;
                    Zone.Valve.Flow += Sprinkler_Loop.Flow;
                }
                foreach (var tmpDripTb in Zone.DripTubing)
                {
                    TmpDripTubing = tmpDripTb;
                    Zone.Valve.Flow += Math.Floor(TmpDripTubing.Length / (TmpDripTubing.EmitterSpacing / 12)) * TmpDripTubing.Flow;
                }
            }
        }

        /// <summary>
        /// Generates nodes for an array of interconnected components.
        /// </summary>
        /// <param name="NodePipe">The pipe runs to process.</param>
        /// <returns>An updated array with nodes assigned.</returns>
        public static RcNodeCollection GenerateNodesFromPipe(RcPipeCollection NodePipe)
        {
            // Gives every pipe end a node Id, with ends that lie within the connection distance
            // sharing one Id. Each unassigned pipe, in collection order, takes for each end the Id
            // of a near end of an already assigned pipe. If no such end is near, the end gets the
            // next new Id from 1 up, and a clone of it goes into the result. Pipes already
            // assigned on entry are not renumbered but act as references, so a full numbering
            // needs assigned cleared first.
            bool finished;
            bool NodeExists = false;
            RcNodeCollection Nodes = new RcNodeCollection();
            var CurrentKey = 1;

            finished = false;
            while (!finished)
            {
                finished = true;
                foreach (var Pipe in NodePipe)
                {
                    if (Pipe.assigned == false)
                    {
                        NodeExists = false;

                        // Process FNode
                        foreach (var tmpPipe in NodePipe)
                        {
                            RcPipe assignedPipe = tmpPipe;
                            if (assignedPipe.assigned == true)
                            {
                                // Both ends of every assigned pipe are tested with no break, so
                                // when several are near, the last one in NodePipe order sets the
                                // Id. Example: pipe A far from all gets 1 and 2, and pipe B
                                // starting on A's end gets 2, then 3 for its other end.
                                if (VFunc.getDistance(Pipe.FNode.Point, assignedPipe.FNode.Point) <= RcSettings.PipeConnectionDistance)
                                {
                                    Pipe.FNode.Id = assignedPipe.FNode.Id;
                                    NodeExists = true;
                                }
                                if (VFunc.getDistance(Pipe.FNode.Point, assignedPipe.TNode.Point) <= RcSettings.PipeConnectionDistance)
                                {
                                    Pipe.FNode.Id = assignedPipe.TNode.Id;
                                    NodeExists = true;
                                }
                            }
                        }

                        if (!NodeExists)
                        {
                            Pipe.FNode.Id = CurrentKey;
                            CurrentKey++;
                            Nodes.Add(Pipe.FNode.Clone());
                        }
                        NodeExists = false;

                        // Process TNode
                        foreach (var tmPipe in NodePipe)
                        {
                            RcPipe assignedPipe = tmPipe;
                            if (assignedPipe.assigned == true)
                            {
                                if (VFunc.getDistance(Pipe.TNode.Point, assignedPipe.FNode.Point) <= RcSettings.PipeConnectionDistance)
                                {
                                    Pipe.TNode.Id = assignedPipe.FNode.Id;
                                    NodeExists = true;
                                }
                                if (VFunc.getDistance(Pipe.TNode.Point, assignedPipe.TNode.Point) <= RcSettings.PipeConnectionDistance)
                                {
                                    Pipe.TNode.Id = assignedPipe.TNode.Id;
                                    NodeExists = true;
                                }
                            }
                        }

                        if (!NodeExists)
                        {
                            Pipe.TNode.Id = CurrentKey;
                            CurrentKey++;
                            Nodes.Add(Pipe.TNode.Clone());
                        }
                        // The pipe is marked only after both of its ends are numbered, so its
                        // TNode is never matched against its own FNode.
                        Pipe.assigned = true;
                    }
                }
            }
            return Nodes;
        }

        /// <summary>
        /// Generates all the main nodes for a collection of nodes.
        /// </summary>
        /// <param name="nodes">The total list of nodes.</param>
        /// <param name="NodePipe">The pipe used to count the connections of each node.</param>
        /// <returns>A list of nodes of main interest.</returns>
        public static RcNodeCollection GenerateMainNodes(RcNodeCollection nodes, RcPipeCollection NodePipe)
        {
            // Keeps the nodes where a run must begin or end: inputs, outputs, components, and ends
            // shared by more than two pipes (tees). It also keeps ends shared by fewer than two
            // pipes, and ends between exactly two pipes of different inside diameter. A node
            // between two equal pipes is dropped, so GeneratePipeRuns merges those pipes into one
            // run.
            RcNodeCollection retNodes = new RcNodeCollection();
            RcPipeCollection ConnectedPipes;

            foreach (var NODE in nodes)
            {
                if (NODE.IsInput)
                {
                    retNodes.Add(NODE);
                }
                else if (NODE.IsOutput)
                {
                    retNodes.Add(NODE);

                }
                else if (NODE.IsComponent)
                {
                    retNodes.Add(NODE);

                }
                else
                {
                    ConnectedPipes = new RcPipeCollection();
                    foreach (var PIPE in NodePipe)
                    {
                        if ((PIPE.FNode.Id == NODE.Id) || (PIPE.TNode.Id == NODE.Id))
                        {
                            ConnectedPipes.Add(PIPE);
                        }
                    }

                    // Example: three pipes at a node keep it; two 1 in. pipes drop it; a 1 in. and
                    // a 0.75 in. pipe keep it; a single pipe keeps it as an end.
                    if (ConnectedPipes.Count > 2)
                    {
                        retNodes.Add(NODE);
                    }
                    else if (ConnectedPipes.Count == 2)
                    {
                        if (ConnectedPipes[0].InsideDiameterInInches != ConnectedPipes[1].InsideDiameterInInches)
                        {
                            retNodes.Add(NODE);
                        }
                    }
                    else if (ConnectedPipes.Count < 2)
                    {
                        retNodes.Add(NODE);
                    }
                }
            }
            return retNodes;
        }

        /// <summary>
        /// Organizes pipe runs from a list of nodes.
        /// </summary>
        /// <param name="MainNodes">Node list to seperate into pipe runs.</param>
        /// <param name="NodePipe">The actual pipe right now.</param>
        /// <returns>List of pipe runs consolidates from nodes.</returns>
        public static RcPipeRunCollection GeneratePipeRuns(RcNodeCollection MainNodes, RcPipeCollection NodePipe)
        {
            // Chains pipes into runs between main nodes. From each main node it walks pipe to
            // pipe, always taking the first pipe in NodePipe that touches the current node, until
            // another main node is reached. Walked pipes are removed from NodePipe, so the
            // caller's collection loses each one. A walk that runs out of pipe before a main node
            // builds no run, and its pipes stay removed.
            RcPipeRunCollection PipeRuns = new RcPipeRunCollection();
            RcPipeNode Nde, ThisNode;
            bool isFinishedPipeRun = false;
            bool NoBranchLeft = false, isValidNode = false;
            RcPipeNode InputNode;
            RcPipeRun tmpPipeRun;
            RcPipe Pipe_Loop;

            foreach (RcPipeNode tmpNode in MainNodes)
            {
                InputNode = tmpNode;
                NoBranchLeft = false;
                while (NoBranchLeft == false)
                {
                    NoBranchLeft = true;
                    tmpPipeRun = new RcPipeRun();
                    tmpPipeRun.FNode = InputNode.Clone();
                    ThisNode = tmpPipeRun.FNode.Clone();
                    isFinishedPipeRun = false;
                    while (isFinishedPipeRun == false)
                    {
                        isValidNode = false;
                        foreach (var pipe in NodePipe)
                        {
                            Pipe_Loop = pipe;
                            if (Pipe_Loop.FNode.Id == ThisNode.Id)
                            {
                                tmpPipeRun.RunPipe.Add(Pipe_Loop);
                                ThisNode = Pipe_Loop.TNode.Clone();
                                // Removing the pipe keeps it from being walked twice. Together
                                // with the break, it also ends the enumeration before the changed
                                // collection would be stepped again.
                                NodePipe.Remove(Pipe_Loop.Handle);
                                isValidNode = true;
                                break;
                            }
                            else if (Pipe_Loop.TNode.Id == ThisNode.Id)
                            {
                                tmpPipeRun.RunPipe.Add(Pipe_Loop);
                                ThisNode = Pipe_Loop.FNode.Clone();
                                NodePipe.Remove(Pipe_Loop.Handle);
                                isValidNode = true;
                                break;
                            }
                        }
                        if (isValidNode)
                        {
                            // The walk ends at the first main node it reaches. When MainNodes
                            // comes from GenerateMainNodes, only equal-size pass-through joints
                            // lie between a run's ends.
                            foreach (var tmpNd in MainNodes)
                            {
                                Nde = tmpNd;
                                if (ThisNode.Id == Nde.Id)
                                {
                                    tmpPipeRun.TNode = ThisNode.Clone();
                                    // At each end of the run, InputAngle is getAngle with the end
                                    // pipe's far point first and the node's point second, and
                                    // OutputAngle is the reverse. GetLoopsFromPipe and
                                    // GetRightMostPipeRun read these to choose turns.
                                    foreach (var RunPipe in tmpPipeRun.RunPipe)
                                    {
                                        Pipe_Loop = RunPipe;
                                        if (Pipe_Loop.FNode.Id == tmpPipeRun.FNode.Id)
                                        {
                                            tmpPipeRun.FNode.InputAngle = VFunc.getAngle(Pipe_Loop.TNode.Point, Pipe_Loop.FNode.Point);
                                            tmpPipeRun.FNode.OutputAngle = VFunc.getAngle(Pipe_Loop.FNode.Point, Pipe_Loop.TNode.Point);
                                        }
                                        else if (Pipe_Loop.TNode.Id == tmpPipeRun.FNode.Id)
                                        {
                                            tmpPipeRun.FNode.InputAngle = VFunc.getAngle(Pipe_Loop.FNode.Point, Pipe_Loop.TNode.Point);
                                            tmpPipeRun.FNode.OutputAngle = VFunc.getAngle(Pipe_Loop.TNode.Point, Pipe_Loop.FNode.Point);
                                        }
                                    }
                                    foreach (var RunPipe in tmpPipeRun.RunPipe)
                                    {
                                        Pipe_Loop = RunPipe;
                                        if (Pipe_Loop.FNode.Id == tmpPipeRun.TNode.Id)
                                        {
                                            tmpPipeRun.TNode.InputAngle = VFunc.getAngle(Pipe_Loop.TNode.Point, Pipe_Loop.FNode.Point);
                                            tmpPipeRun.TNode.OutputAngle = VFunc.getAngle(Pipe_Loop.FNode.Point, Pipe_Loop.TNode.Point);
                                        }
                                        else if (Pipe_Loop.TNode.Id == tmpPipeRun.TNode.Id)
                                        {
                                            tmpPipeRun.TNode.InputAngle = VFunc.getAngle(Pipe_Loop.FNode.Point, Pipe_Loop.TNode.Point);
                                            tmpPipeRun.TNode.OutputAngle = VFunc.getAngle(Pipe_Loop.TNode.Point, Pipe_Loop.FNode.Point);
                                        }
                                    }
                                    try
                                    {
                                        // The run takes its size from its first pipe. If sizing or
                                        // Add throws, the run is left out and its pipes stay
                                        // consumed.
                                        tmpPipeRun.PipeSize.SetSizeFromPipe(tmpPipeRun.RunPipe[0]);
                                        PipeRuns.Add(tmpPipeRun);
                                    }
                                    catch
                                    {
                                    }
                                    isFinishedPipeRun = true;
                                    break;
                                }
                            }
                        }
                        else
                        {
                            isFinishedPipeRun = true;
                        }
                    }
                    // Another walk starts from InputNode while any pipe still touches it, so a tee
                    // yields one run per branch that has not already been walked from another
                    // node.
                    isValidNode = false;
                    foreach (var tmpPipe in NodePipe)
                    {
                        Pipe_Loop = tmpPipe;
                        if (Pipe_Loop.FNode.Id == InputNode.Id)
                        {
                            isValidNode = true;
                            break;
                        }
                        else if (Pipe_Loop.TNode.Id == InputNode.Id)
                        {
                            isValidNode = true;
                            break;
                        }
                    }
                    if (isValidNode == true)
                    {
                        NoBranchLeft = false;
                    }
                }
            }

            // Rebuilds each main node's ConnectingPipeRunKeys with the keys of the runs that end
            // at it. BalanceFlows finds a node's runs only through these keys.
            foreach (var tmpNode in MainNodes)
            {
                InputNode = tmpNode;
                InputNode.ConnectingPipeRunKeys = new Collection<string>();
                foreach (var PR in PipeRuns)
                {
                    tmpPipeRun = PR;
                    if (tmpPipeRun.FNode.Id == InputNode.Id || tmpPipeRun.TNode.Id == InputNode.Id)
                    {
                        InputNode.ConnectingPipeRunKeys.Add(tmpPipeRun.Key);
                    }
                }
            }
            return PipeRuns;
        }

        /// <summary>
        /// Will return loops found from the collection of pipe runs handed to it.
        /// </summary>
        /// <remarks>
        /// It loops through the possible starting points for defined loops in the pipe
        /// system and returns a polyDimensional array describing each loop that was
        /// found.</remarks> <param name="pipeRuns">List of pipe runs to find loops from.</param>
        /// <returns>RcPipeLoopCollection</returns>
        public static RcPipeLoopCollection GetLoopsFromPipe(RcPipeRunCollection pipeRuns)
        {
            // Finds closed loops for BalanceLoops. It first strips away branches that lead
            // nowhere. It then walks from junction nodes, taking the only way on where there is
            // one and the right-most run from GetRightMostPipeRun at a fork, until the walk comes
            // back to its start. The Assigned flags and BaseAngle of the runs are overwritten
            // along the way.
            RcPipeLoopCollection Loops = new RcPipeLoopCollection();
            RcPipeRunCollection CycleRuns = new RcPipeRunCollection();
            RcNodeCollection StartNodes = new RcNodeCollection();
            RcPipeNode Nd;
            RcPipeRunCollection NextRuns = new RcPipeRunCollection();
            RcPipeRunCollection NodeRuns = new RcPipeRunCollection();
            RcPipeLoop TmpLp;
            bool finished;
            bool HasInput, HasOutput;
            double ArrivalAngle;
            bool isValid;
            int n;
            RcPipeRun TMPPIPE, TmpPIPE2, NextRun;
            bool ALREADYPROCESSED;

            foreach (var tmpPipeRun in pipeRuns)
            {
                TMPPIPE = tmpPipeRun;
                // CycleRuns is a separate collection holding the same runs, so the pruning below
                // removes runs from it and not from pipeRuns.
                CycleRuns.Add(TMPPIPE);
            }

            finished = false;
            while (!finished)
            {
                finished = true;
                foreach (var RP in CycleRuns)
                {
                    TMPPIPE = RP;
                    HasInput = false;
                    HasOutput = false;
                    foreach (var tmpPipe in CycleRuns)
                    {
                        TmpPIPE2 = tmpPipe;
                        if (TMPPIPE.Key != TmpPIPE2.Key)
                        {
                            if ((TMPPIPE.FNode.Id == TmpPIPE2.FNode.Id) | (TMPPIPE.FNode.Id == TmpPIPE2.TNode.Id))
                            {
                                HasInput = true;
                            }
                            if ((TMPPIPE.TNode.Id == TmpPIPE2.FNode.Id) | (TMPPIPE.TNode.Id == TmpPIPE2.TNode.Id))
                            {
                                HasOutput = true;
                            }
                            if ((HasInput == true) && (HasOutput == true))
                            {
                                break;
                            }
                        }
                    }
                    // A run with no other run at its FNode, or none at its TNode, is removed, one
                    // per pass, and the scan restarts. Example: a chain of three runs hanging off
                    // a ring loses its outer run first, then the middle one, then the one at the
                    // ring.
                    if (HasInput == false || HasOutput == false)
                    {
                        finished = false;
                        CycleRuns.Remove(TMPPIPE.Key);
                        break;
                    }
                }
            }

            if (CycleRuns.Count > 0)
            {
                foreach (var tmpPipeRun in CycleRuns)
                {
                    TMPPIPE = tmpPipeRun;
                    // A start node is an end of a remaining run that is met by more than two runs
                    // of the full pipeRuns, which makes it a junction. Anything thrown when the
                    // same node is added again from another run is swallowed.
                    n = 0;
                    foreach (var RP in pipeRuns)
                    {
                        TmpPIPE2 = RP;
                        if ((TmpPIPE2.FNode.Id == TMPPIPE.FNode.Id) | (TmpPIPE2.TNode.Id == TMPPIPE.FNode.Id))
                        {
                            n = n + 1;
                        }
                    }
                    if (n > 2)
                    {
                        try
                        {
                            StartNodes.Add(TMPPIPE.FNode);
                        }
                        catch
                        {
                        }
                    }

                    n = 0;
                    foreach (var PR in pipeRuns)
                    {
                        TmpPIPE2 = PR;
                        if ((TmpPIPE2.FNode.Id == TMPPIPE.TNode.Id) | (TmpPIPE2.TNode.Id == TMPPIPE.TNode.Id))
                        {
                            n = n + 1;
                        }
                    }
                    if (n > 2)
                    {
                        try
                        {
                            StartNodes.Add(TMPPIPE.TNode);
                        }
                        catch
                        {
                        }
                    }

                }
                // A single ring with no junction has no start node, so the FNode of its first run
                // is used.
                if (StartNodes.Count == 0)
                {
                    StartNodes.Add(CycleRuns[0].FNode);
                }
            }

            n = 1;
            foreach (var nde in StartNodes)
            {
                Nd = nde;
                n = n + 1;
                NodeRuns = new RcPipeRunCollection();
                foreach (var tmpPipeRun in CycleRuns)
                {
                    TmpPIPE2 = tmpPipeRun;
                    if (TmpPIPE2.FNode.Id == Nd.Id || TmpPIPE2.TNode.Id == Nd.Id)
                    {
                        NodeRuns.Add(TmpPIPE2);
                    }
                }

                // One walk is made per run that leaves the start node. Assigned is cleared on all
                // cycle runs before each walk and set on each run taken, so one walk never reuses
                // a run.
                foreach (var tmpNodeRuns in NodeRuns)
                {
                    TmpPIPE2 = tmpNodeRuns;
                    TmpLp = new RcPipeLoop();
                    TmpLp.StartNode = Nd.Clone();
                    isValid = true;
                    var ThisNode = Nd.Clone();
                    foreach (var RunPipe in CycleRuns)
                    {
                        TMPPIPE = RunPipe;
                        TMPPIPE.Assigned = false;
                    }

                    TmpPIPE2.Assigned = true;
                    TmpLp.PipeRuns.Add(TmpPIPE2);
                    if (TmpPIPE2.FNode.Id == Nd.Id)
                    {
                        ThisNode = TmpPIPE2.TNode.Clone();
                        // ArrivalAngle is the InputAngle stored at the node just reached;
                        // GetRightMostPipeRun measures turns against it.
                        ArrivalAngle = TmpPIPE2.TNode.InputAngle;
                    }
                    else
                    {
                        ThisNode = TmpPIPE2.FNode.Clone();
                        ArrivalAngle = TmpPIPE2.FNode.InputAngle;
                    }
                    try
                    {
                        finished = false;
                        while (!finished)
                        {
                            finished = true;
                            NextRuns = new RcPipeRunCollection();
                            foreach (var RunPipe in CycleRuns)
                            {
                                TMPPIPE = RunPipe;
                                if (TMPPIPE.Assigned == false)
                                {
                                    if (TMPPIPE.FNode.Id == ThisNode.Id || TMPPIPE.TNode.Id == ThisNode.Id)
                                    {
                                        NextRuns.Add(TMPPIPE);
                                    }
                                }
                            }
                            // With one untaken run at the node the walk goes through it. With
                            // several, the right-most turn is taken, and with none the walk is
                            // dead and the loop is not kept. Reaching the start node closes the
                            // loop.
                            if (NextRuns.Count == 1)
                            {
                                TMPPIPE = NextRuns[0];
                                TMPPIPE.Assigned = true;
                                TmpLp.PipeRuns.Add(TMPPIPE);
                                if (TMPPIPE.FNode.Id == ThisNode.Id)
                                {
                                    ThisNode = TMPPIPE.TNode.Clone();
                                    ArrivalAngle = TMPPIPE.TNode.InputAngle;
                                }
                                else
                                {
                                    ThisNode = TMPPIPE.FNode.Clone();
                                    ArrivalAngle = TMPPIPE.FNode.InputAngle;
                                }
                                finished = false;
                            }
                            else if (NextRuns.Count > 1)
                            {
                                NextRun = GetRightMostPipeRun(ThisNode, ArrivalAngle, NextRuns);
                                NextRun.Assigned = true;
                                TmpLp.PipeRuns.Add(NextRun);
                                if (NextRun.FNode.Id == ThisNode.Id)
                                {
                                    ThisNode = NextRun.TNode.Clone();
                                    ArrivalAngle = NextRun.TNode.InputAngle;
                                }
                                else
                                {
                                    ThisNode = NextRun.FNode.Clone();
                                    ArrivalAngle = NextRun.FNode.InputAngle;
                                }
                                finished = false;
                            }
                            else
                            {
                                finished = true;
                                isValid = false;
                            }
                            if (finished == false)
                            {
                                if (ThisNode.Id == Nd.Id)
                                {
                                    finished = true;
                                }
                                else
                                {
                                    finished = false;
                                }
                            }
                        }
                    }
                    catch
                    {
                    }
                    // A closed loop is added only if no loop already in Loops has the same Key.
                    if (isValid)
                    {
                        ALREADYPROCESSED = false;
                        foreach (var CurrentLoop in Loops)
                        {
                            if (CurrentLoop.Key == TmpLp.Key)
                            {
                                ALREADYPROCESSED = true;
                            }
                        }
                        if (ALREADYPROCESSED == false)
                        {
                            Loops.Add(TmpLp);
                        }
                    }
                }
            }
            return Loops;
        }
        
        /// <summary>
        /// Gets loss in pressure from a corresponding flow loss performance.
        /// </summary>
        /// <param name="sFlow">Declares flow, in gallons per minute, to find loss over.</param>
        /// <param name="flowLossPerformance">The performance curve to get datum from.</param>
        public static double GetLossFromFlowLossPerformance(double sFlow, RcFlowLossCollection flowLossPerformance)
        {
            // Reads a loss from a flow-to-loss table by straight-line interpolation, with the
            // table taken in ascending flow order. Btm ends as the last entry with flow below the
            // query, because nothing stops the scan early. Top is the first entry at or above the
            // query.
            RcFlowLoss Btm = null;
            RcFlowLoss Top = null;
            // The query is rounded to three decimals, so 10.0004 is looked up as 10.
            double sFlowFix = System.Math.Round(sFlow, 3);
            double result = 0;

            foreach (var FLPr in flowLossPerformance) 
            {
                if (FLPr.Flow < sFlowFix)
                {
                    Btm = FLPr;
                }
                if (Top == null)
                {
                    if (FLPr.Flow >= sFlowFix)
                    {
                        Top = FLPr;
                    }
                }
            }
            try
            {
                if (Btm == null && Top == null)
                {
                    result = 0;
                }
                else if (Btm != null && Top != null)
                {
                    // Between two entries: (10, 2) and (20, 5) at flow 15 give (15 - 10) / (20 -
                    // 10) × (5 - 2) + 2 = 3.5.
                    result = (sFlowFix - Btm.Flow) / (Top.Flow - Btm.Flow) * (Top.Loss - Btm.Loss) + Btm.Loss;
                }
                else if (Btm == null && Top != null)
                {
                    // Below the first entry the loss is scaled from zero: entry (10, 2) at flow 5
                    // gives 5 / 10 × 2 = 1.
                    result = sFlowFix / Top.Flow * Top.Loss;
                }
                else if (Btm != null && Top == null)
                {
                    // Above the last entry the result is -1, which marks a flow outside the table.
                    // An empty table gives 0.
                    result = -1;
                }
            }
            catch
            {
                result = 0;
            }
            return result;
        }

        /// <summary>
        /// Returns the most-right pipe run based on the angle and location given.
        /// </summary>
        /// <param name="fromNode">The node this operation is taking place from.</param>
        /// <param name="baseAngle">The angle to measure from.</param>
        /// <param name="connectedPipeRuns">The pipe runs to enumerate from.</param>
        public static RcPipeRun GetRightMostPipeRun(RcPipeNode fromNode, double baseAngle, RcPipeRunCollection connectedPipeRuns)
        {
            // Picks, from connectedPipeRuns, the run whose leaving angle at fromNode has the
            // smallest signed difference from baseAngle. Each run's BaseAngle is overwritten with
            // that difference, so the value left on a run comes from the last call that saw it.
            RcPipeRun RetRun = null;
            RcPipeRun RightMostRun;

            foreach (var pipeRun in connectedPipeRuns)
            {
                RightMostRun = pipeRun;
                // The OutputAngle is read at whichever end is fromNode. Any run whose FNode is not
                // fromNode uses its TNode.
                if (RightMostRun.FNode.Id == fromNode.Id)
                {
                    RightMostRun.BaseAngle = RightMostRun.FNode.OutputAngle;
                }
                else
                {
                    RightMostRun.BaseAngle = RightMostRun.TNode.OutputAngle;
                }
                RightMostRun.BaseAngle = RightMostRun.BaseAngle - baseAngle;
                // Angles are in degrees, and differences beyond ±180 are wrapped into -180 to 180.
                // Example: OutputAngle 350 against baseAngle 10 gives 340, which wraps to -20.
                if (Math.Abs(RightMostRun.BaseAngle) > 180)
                {
                    if (RightMostRun.BaseAngle < 0)
                    {
                        RightMostRun.BaseAngle = 360 + RightMostRun.BaseAngle;
                    }
                    else
                    {
                        RightMostRun.BaseAngle = RightMostRun.BaseAngle - 360;
                    }
                }
            }
            foreach (var tmpRun in connectedPipeRuns)
            {
                RightMostRun = tmpRun;
                if (RetRun == null)
                {
                    RetRun = RightMostRun;
                }
                else
                {
                    // The smallest difference wins and ties keep the earlier run. Example:
                    // baseAngle 90 with runs at 0 and 180 gives -90 and 90, so the run at 0 is
                    // returned. An empty collection returns null.
                    if (RightMostRun.BaseAngle < RetRun.BaseAngle)
                    {
                        RetRun = RightMostRun;
                    }
                }
            }
            return RetRun;
        }

        /// <summary>
        /// Enumerates the most-left pipe run from the connected pipe collection given.
        /// </summary>
        /// <param name="fromNode">The node this operation is taking place from.</param>
        /// <param name="baseAngle">The angle to measure from.</param>
        /// <param name="connectedPipeRuns">The pipe run to enumerate.</param>
        public static RcPipeRun GetLeftMostPipeRun(RcPipeNode fromNode, double baseAngle, RcPipeRunCollection connectedPipeRuns)
        {
            // Works like GetRightMostPipeRun, with the same BaseAngle computation and wrapping,
            // but the largest signed difference wins. With baseAngle 90 and runs at 0 and 180, the
            // run at 180 is returned. Ties keep the earlier run, and an empty collection returns
            // null.
            RcPipeRun RetRun = null;
            RcPipeRun LeftMostRun;

            foreach (var pipeRun in connectedPipeRuns)
            {
                LeftMostRun = pipeRun;
                if (LeftMostRun.FNode.Id == fromNode.Id)
                {
                    LeftMostRun.BaseAngle = LeftMostRun.FNode.OutputAngle;
                }
                else
                {
                    LeftMostRun.BaseAngle = LeftMostRun.TNode.OutputAngle;
                }
                LeftMostRun.BaseAngle = LeftMostRun.BaseAngle - baseAngle;
                if (Math.Abs(LeftMostRun.BaseAngle) > 180)
                {
                    if (LeftMostRun.BaseAngle < 0)
                    {
                        LeftMostRun.BaseAngle = 360 + LeftMostRun.BaseAngle;
                    }
                    else
                    {
                        LeftMostRun.BaseAngle = LeftMostRun.BaseAngle - 360;
                    }
                }
            }
            foreach (var tmpRun in connectedPipeRuns)
            {
                LeftMostRun = tmpRun;
                if (RetRun == null)
                {
                    RetRun = LeftMostRun;
                }
                else
                {
                    if (LeftMostRun.BaseAngle > RetRun.BaseAngle)
                    {
                        RetRun = LeftMostRun;
                    }
                }
            }
            return RetRun;
        }
    }
}
