using System;
using System.Linq;
using RainCAD;
using Xunit;

// RcSettings is static, so every test lives in this one class and runs in turn.
public class RainCADTests
{
    const int Forward = (int)RcPipe.PipeFlowDirection.Forward;

    public RainCADTests()
    {
        RcSettings.UnitType = RcUnitType.Feet;
        RcSettings.PipeConnectionDistance = 0.1;
        RcSettings.FittingLossPercent = 0;
    }

    // Hazen-Williams loss in psi, worked by hand: 0.433 psi/ft x 0.2083 (100/C)^1.852 Q^1.852 / d^4.866 ft per 100 ft.
    static double HW(double q, double d, double c, double len)
    {
        return 0.433 * 0.2083 * Math.Pow(100 / c, 1.852) * Math.Pow(q, 1.852) / Math.Pow(d, 4.866) * len / 100;
    }

    static RcPipe Pipe(string h, double x1, double y1, double x2, double y2, double d, double len, RcPipeType t = RcPipeType.Lateral)
    {
        return new RcPipe { Handle = h, StartPoint = new RcPoint(x1, y1), EndPoint = new RcPoint(x2, y2), InsideDiameter = d, CFactor = 150, Length = len, PipeType = t, PipeSizeLabel = d + "in" };
    }

    static RcFlowLossCollection Table(params double[] flowLoss)
    {
        var t = new RcFlowLossCollection();
        for (int i = 0; i < flowLoss.Length; i += 2) t.Add(new RcFlowLoss { Flow = flowLoss[i], Loss = flowLoss[i + 1] });
        return t;
    }

    static RcSprinkler Head(double x, double y, double flow)
    {
        return new RcSprinkler { Point = new RcPoint(x, y), Flow = flow, Pressure = 30, WaterSourceId = 1, ZoneId = 1 };
    }

    // Source at (0,0), 100 ft of 1.5 in mainline to the valve at (100,0), a lateral tee at (100,20)
    // feeding a 4 gpm head 10 ft away and a 6 gpm head 20 ft away.
    static RcIrrigationCollection Network(RcPipeType lateral = RcPipeType.Lateral)
    {
        var ws = new RcWaterSource { Point = new RcPoint(0, 0), StaticPressure = 60, ServiceLineLength = 50 };
        ws.ServiceLinePipe.InsideDiameter = 1; ws.ServiceLinePipe.CFactor = 150;
        ws.Meter.MeterPerformance = Table(5, 1, 15, 3);
        var valve = new RcControlValve { Point = new RcPoint(100, 0), WaterSourceId = 1, ZoneId = 1, ValvePerformance = Table(5, 1, 15, 3) };
        var eq = new RcIrrigationCollection { ws, valve,
            Pipe("m1", 0, 0, 50, 0, 1.5, 50, RcPipeType.Mainline), Pipe("m2", 50, 0, 100, 0, 1.5, 50, RcPipeType.Mainline),
            Pipe("l1", 100, 0, 100, 20, 0.75, 20), Pipe("l2", 100, 20, 90, 20, 0.75, 10), Pipe("l3", 100, 20, 120, 20, 0.75, 20),
            Head(90, 20, 4), Head(120, 20, 6) };
        return eq;
    }

    static T Get<T>(RcIrrigationCollection eq, string handle) where T : RcIrrigationObject
    {
        return eq.OfType<T>().First(o => o.Handle == handle);
    }

    [Fact]
    public void WholeSystemHydraulics_GivesFlowsDirectionsAndHeadPressures()
    {
        var eq = Network();
        var h = new RcHydraulics { Equipment = eq };
        h.CalculateHydraulics();
        h.CalculateHydraulics(); // a second run on the same instance gives the same answer

        var valve = eq.OfType<RcControlValve>().Single();
        Assert.Equal(10, valve.Flow, 3);
        foreach (var (handle, flow) in new[] { ("m1", 10.0), ("m2", 10.0), ("l1", 10.0), ("l2", 4.0), ("l3", 6.0) })
        {
            var p = Get<RcPipe>(eq, handle);
            Assert.Equal(flow, p.Flow, 3);
            Assert.Equal(Forward, p.FlowDirection);
        }

        double valveIn = 60 - HW(10, 1, 150, 50) - 2 - HW(10, 1.5, 150, 100);
        Assert.Equal(valveIn, valve.ActualPressure, 3);
        var heads = eq.OfType<RcSprinkler>().ToList();
        Assert.Equal(valveIn - 2 - HW(10, 0.75, 150, 20) - HW(4, 0.75, 150, 10), heads[0].ActualPressure, 3);
        Assert.Equal(valveIn - 2 - HW(10, 0.75, 150, 20) - HW(6, 0.75, 150, 20), heads[1].ActualPressure, 3);
    }

    static RcPipeCollection Sizes(params double[] d)
    {
        var c = new RcPipeCollection();
        foreach (var x in d) c.Add(Pipe("size" + x, 0, 0, 0, 0, x, 0));
        return c;
    }

    [Fact]
    public void LateralSizing_PicksSmallestSizeUnderVelocityThenUpsizesForPressure()
    {
        var eq = Network();
        var sizing = new RcLateralPipeSizing { Equipment = eq, PipeUsedForSizing = Sizes(0.5, 0.75, 1.0, 1.25), MaximumLateralVelocity = 5, PressureVariance = 4 };
        sizing.CalculateLateralZone(1, 1);

        // 10 gpm: 0.75 in gives 7.26 ft/s, 1 in gives 4.09; 4 and 6 gpm fit 0.75 in (2.90, 4.36 ft/s).
        // The 6 gpm head's path then loses 0.61 + 0.95 psi, over 4 % of 30 psi, so its branch goes to 1 in.
        Assert.Equal(1.0, Get<RcPipe>(eq, "l1").InsideDiameter);
        Assert.Equal(0.75, Get<RcPipe>(eq, "l2").InsideDiameter);
        var l3 = Get<RcPipe>(eq, "l3");
        Assert.Equal(1.0, l3.InsideDiameter);
        Assert.Equal(0.4085 * 6, l3.Velocity, 3);
        Assert.Equal(HW(6, 1.0, 150, 20), l3.FrictionLoss, 4);

        // One run from the valve to a head is itself upsized: 1 in still loses 3.03 psi, 1.25 in 1.02.
        var one = new RcIrrigationCollection { new RcControlValve { Point = new RcPoint(0, 0), WaterSourceId = 1, ZoneId = 1, ValvePerformance = Table(5, 1, 15, 3) },
            Pipe("p", 0, 0, 100, 0, 0.75, 100), Head(100, 0, 10) };
        new RcLateralPipeSizing { Equipment = one, PipeUsedForSizing = Sizes(0.5, 0.75, 1.0, 1.25), MaximumLateralVelocity = 10, PressureVariance = 4 }.CalculateLateralZone(1, 1);
        Assert.Equal(1.25, Get<RcPipe>(one, "p").InsideDiameter);
    }

    [Fact]
    public void MainlineSizing_SizesEachRunForItsLargestRunsetFlow()
    {
        // A second zone (20 gpm) takes water half way along the mainline.
        var eq = Network();
        eq.Add(new RcControlValve { Point = new RcPoint(50, 0), WaterSourceId = 1, ZoneId = 2 });
        eq.Add(new RcSprinkler { Point = new RcPoint(50, -10), Flow = 20, WaterSourceId = 1, ZoneId = 2 });
        var sizing = new RcMainlinePipeSizing { Equipment = eq, PipeUsedForSizing = Sizes(0.75, 1.0, 1.25, 1.5), MaximumMainlineVelocity = 5 };
        sizing.CalculateMainline();

        // First half carries 20 gpm at most: 1.25 in gives 5.23 ft/s, 1.5 in 3.63. Second half 10 gpm: 1 in, 4.09 ft/s.
        Assert.Equal(1.5, Get<RcPipe>(eq, "m1").InsideDiameter);
        Assert.Equal(20, Get<RcPipe>(eq, "m1").Flow, 3);
        Assert.Equal(1.0, Get<RcPipe>(eq, "m2").InsideDiameter);
    }

    [Fact]
    public void AutoPipeZone_JoinsTwoRowsAndTheValveWithTheShortestLayout()
    {
        var eq = new RcIrrigationCollection { Head(0, 0, 2), Head(20, 0, 2), Head(0, 20, 2), Head(20, 20, 2),
            new RcControlValve { Point = new RcPoint(10, -10), WaterSourceId = 1, ZoneId = 1 } };
        var piping = new RcPiping { Equipment = eq, RowAngle = 0, LateralRowVariance = 1, ValveOffshootLength = 5, MinimumLateralLengthBranches = 1 };
        var pipes = piping.AutoPipeZone(1, 1);

        // Valve offshoot 5 ft east, 10 ft north to the first row, two 20 ft rows and a 20 ft connector at x = 15.
        Assert.Equal(75, pipes.Sum(p => VFunc.getDistance(p.StartPoint, p.EndPoint)), 6);
        var ends = pipes.SelectMany(p => new[] { p.StartPoint, p.EndPoint }).ToList();
        foreach (var o in eq.OfType<RcSprinkler>().Select(s => s.Point).Concat(new[] { new RcPoint(10, -10) }))
            Assert.Contains(ends, e => VFunc.getDistance(e, o) < 1e-6);
        // Every pipe end meets another pipe, a head or the valve.
        foreach (var e in ends)
            Assert.True(ends.Count(f => VFunc.getDistance(e, f) < 1e-6) > 1 || eq.OfType<RcSprinkler>().Any(s => VFunc.getDistance(s.Point, e) < 1e-6) || VFunc.getDistance(e, new RcPoint(10, -10)) < 1e-6);

        // With the row variance left at 0 every head still gets its row, and the layout ends.
        var eq0 = new RcIrrigationCollection { Head(0, 0, 2), Head(0, 20, 2), new RcControlValve { Point = new RcPoint(10, -10), WaterSourceId = 1, ZoneId = 1 } };
        var layout = System.Threading.Tasks.Task.Run(() => new RcPiping { Equipment = eq0, RowAngle = 0, ValveOffshootLength = 5, MinimumLateralLengthBranches = 1 }.AutoPipeZone(1, 1));
        Assert.True(layout.Wait(10000));
        var ends0 = layout.Result.SelectMany(p => new[] { p.StartPoint, p.EndPoint }).ToList();
        foreach (var h in eq0.OfType<RcSprinkler>())
            Assert.Contains(ends0, e => VFunc.getDistance(e, h.Point) < 1e-6);
    }

    static RcBoundaryLine Boundary(params double[] xy)
    {
        var b = new RcBoundaryLine();
        for (int i = 0; i < xy.Length; i += 2) b.Points.Add(new RcPoint(xy[i], xy[i + 1]));
        return b;
    }

    static RcSprinkler Catalog(string arc)
    {
        return new RcSprinkler { ArcPattern = arc, Radius = 10, Flow = 1 };
    }

    [Fact]
    public void LayoutSprinklers_FillsASquareWithAHeadEveryTenFeet()
    {
        var layout = new RcAutoLayout { MainBoundaryLine = Boundary(0, 0, 40, 0, 40, 40, 0, 40, 0, 0), SprinklerSpacing = 10, GridOrigin = new RcPoint(0, 0) };
        layout.Sprinklers = new RcSprinklerCollection { Catalog("90"), Catalog("180"), Catalog("360") };
        var heads = layout.LayoutSprinklers();

        // 40 x 40 ft at 10 ft spacing: a 5 x 5 grid, quarter circles at the corners,
        // half circles along the edges and full circles inside.
        Assert.Equal(25, heads.Count);
        Assert.Equal(4, heads.Count(h => h.ArcPattern == "90"));
        Assert.Equal(12, heads.Count(h => h.ArcPattern == "180"));
        Assert.Equal(9, heads.Count(h => h.ArcPattern == "360"));
        foreach (var h in heads)
        {
            Assert.InRange(Math.Abs(h.Point.x - 10 * Math.Round(h.Point.x / 10)), 0, 0.02);
            Assert.InRange(Math.Abs(h.Point.y - 10 * Math.Round(h.Point.y / 10)), 0, 0.02);
        }
        Assert.Equal(25, heads.Select(h => Math.Round(h.Point.x / 10) + "," + Math.Round(h.Point.y / 10)).Distinct().Count());
    }

    [Theory]
    [InlineData(15, 4)]   // between points: 2 + (15-10)/(20-10) x (6-2)
    [InlineData(20, 6)]   // on a point
    [InlineData(5, 1)]    // below the table: in proportion to the first point
    [InlineData(25, -1)]  // beyond the table
    public void FlowLoss_InterpolatesThePerformanceTable(double flow, double loss)
    {
        Assert.Equal(loss, HFunc.GetLossFromFlowLossPerformance(flow, Table(10, 2, 20, 6)), 9);
    }

    [Fact]
    public void HazenWilliams_TenGpmThroughOneInchPipe()
    {
        // 10 gpm, 1 in, C 150, 100 ft: 6.99 ft of head = 3.03 psi; 0.4085 x 10 / 1^2 = 4.085 ft/s.
        var pipe = Pipe("p", 0, 0, 100, 0, 1.0, 100);
        var zone = new RcZone { Valve = new RcControlValve { Point = new RcPoint(0, 0) }, LateralPipe = new RcPipeCollection { pipe } };
        zone.Sprinklers.Add(Head(100, 0, 10));
        zone.CalculateHydraulics(0);
        Assert.Equal(3.03, pipe.FrictionLoss, 2);
        Assert.Equal(4.085, pipe.Velocity, 3);
    }

    [Theory]
    [InlineData(RcUnitType.Feet, 2)]
    [InlineData(RcUnitType.Meters, 5.08)]
    public void FeetToUnitsInchesOrCm_GivesCentimetersOnlyInMetric(RcUnitType unit, double expected)
    {
        RcSettings.UnitType = unit;
        Assert.Equal(expected, Conv.FeetToUnitsInchesOrCm(2), 9);
    }

    [Fact]
    public void UnitsToFeet_InvertsFeetToUnitsInArchitecturalInches()
    {
        RcSettings.UnitType = RcUnitType.Architectural;
        Assert.Equal(10, Conv.UnitsToFeet(Conv.FeetToUnits(10)), 9);
    }

    static RcPipeRun Run(int from, int to, double len, double flow)
    {
        var r = new RcPipeRun { FNode = new RcPipeNode { Id = from }, TNode = new RcPipeNode { Id = to }, Flow = flow, FlowDirection = Forward };
        r.RunPipe.Add(Pipe("run" + len, 0, 0, 0, 0, 1.0, len));
        r.PipeSize = Pipe("size", 0, 0, 0, 0, 1.0, 0);
        return r;
    }

    [Theory]
    [InlineData(8, 2)]
    [InlineData(10, 0)] // a run that starts with no flow
    public void BalanceLoops_SplitsFlowSoParallelRunsLoseTheSame(double flowA, double flowB)
    {
        // Equal loss on 100 ft and 200 ft of the same pipe: Qa / Qb = 2^(1/1.852).
        var a = Run(1, 2, 100, flowA);
        var b = Run(1, 2, 200, flowB);
        var loop = new RcPipeLoop { StartNode = new RcPipeNode { Id = 1 } };
        loop.PipeRuns.Add(a); loop.PipeRuns.Add(b);
        HFunc.BalanceLoops(new RcPipeLoopCollection { loop }, 0, "");
        double ratio = Math.Pow(2, 1 / 1.852);
        Assert.Equal(10 * ratio / (1 + ratio), a.Flow, 3);
        Assert.Equal(10 / (1 + ratio), b.Flow, 3);
    }

    [Fact]
    public void GetLoopsFromPipe_KeepsTwoLoopsThatShareAnEdge()
    {
        // Two triangles P-Q-R and P-Q-S on the shared pipe P-Q; a size change makes R and S main nodes.
        var pipes = new RcPipeCollection { Pipe("pq", 0, 0, 10, 0, 1, 10), Pipe("pr", 0, 0, 5, 5, 1, 7), Pipe("rq", 5, 5, 10, 0, 0.75, 7),
            Pipe("ps", 0, 0, 5, -5, 1, 7), Pipe("sq", 5, -5, 10, 0, 0.75, 7) };
        foreach (var p in pipes) { p.FNode.Point = p.StartPoint; p.TNode.Point = p.EndPoint; }
        var nodes = HFunc.GenerateNodesFromPipe(pipes);
        var runs = HFunc.GeneratePipeRuns(HFunc.GenerateMainNodes(nodes, pipes), new RcPipeCollection { pipes[0], pipes[1], pipes[2], pipes[3], pipes[4] });
        var loops = HFunc.GetLoopsFromPipe(runs).Select(l => string.Join(",", l.PipeRuns.SelectMany(r => new[] { r.FNode.Id, r.TNode.Id }).Distinct().OrderBy(i => i))).ToList();
        Assert.Contains("1,2,3", loops); // P, Q, R
        Assert.Contains("1,2,4", loops); // P, Q, S
    }

    [Theory]
    [InlineData(5, 5, true)]
    [InlineData(5, 15, true)]
    [InlineData(15, 5, true)]
    [InlineData(15, 15, false)] // in the notch of the L
    [InlineData(25, 5, false)]
    [InlineData(-1, 5, false)]
    public void IsPointInBoundaryline_HandlesAnLShapedArea(double x, double y, bool inside)
    {
        var l = Boundary(0, 0, 20, 0, 20, 10, 10, 10, 10, 20, 0, 20, 0, 0);
        Assert.Equal(inside, l.IsPointInBoundaryline(new RcPoint(x, y)));
    }
}
