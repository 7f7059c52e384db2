// Builds a small irrigation system in code, runs the hydraulics and prints each head's flow and pressure.
// Usage: mono example.exe [static pressure psi]   (default 60)
using System;
using System.Globalization;
using RainCAD;

class Program
{
    /// <summary>
    /// Every pipe gets a C factor of 150. Its Length is not passed in but is worked out from the
    /// two end points with VFunc.getDistance, so moving an end changes the length with it.
    /// </summary>
    static RcPipe Pipe(string handle, double x1, double y1, double x2, double y2, double d, RcPipeType type)
    {
        var p = new RcPipe { Handle = handle, StartPoint = new RcPoint(x1, y1), EndPoint = new RcPoint(x2, y2), InsideDiameter = d, CFactor = 150, PipeType = type };
        p.Length = VFunc.getDistance(p.StartPoint, p.EndPoint);
        return p;
    }

    /// <summary>
    /// The arguments alternate flow, loss, flow, loss, so Table(5, 0.5, 15, 2, 30, 6) gives three
    /// points: 5 gpm at 0.5, 15 at 2 and 30 at 6. An odd count throws IndexOutOfRangeException when
    /// the last flow has no loss after it.
    /// </summary>
    static RcFlowLossCollection Table(params double[] flowLoss)
    {
        var t = new RcFlowLossCollection();
        for (int i = 0; i < flowLoss.Length; i += 2) t.Add(new RcFlowLoss { Flow = flowLoss[i], Loss = flowLoss[i + 1] });
        return t;
    }

    static void Main(string[] args)
    {
        // RcSettings is static, so these values hold for every object built and calculated below.
        RcSettings.UnitType = RcUnitType.Feet;
        RcSettings.PipeConnectionDistance = 0.1;

        // Water meter at (0,0), 100 ft of 1.5 in mainline to a zone valve, then a lateral tee feeding three heads.
        var source = new RcWaterSource { Point = new RcPoint(0, 0), StaticPressure = args.Length > 0 ? double.Parse(args[0], CultureInfo.InvariantCulture) : 60, ServiceLineLength = 30 };
        source.ServiceLinePipe.InsideDiameter = 1; source.ServiceLinePipe.CFactor = 150;
        source.Meter.MeterPerformance = Table(5, 0.5, 15, 2, 30, 6);
        // The valve carries water source 1 and zone 1, the same ids each head gets below.
        var valve = new RcControlValve { Point = new RcPoint(100, 0), WaterSourceId = 1, ZoneId = 1, ValvePerformance = Table(5, 1, 15, 3, 30, 5) };
        // The three heads ask for 2.5 + 4.0 + 3.5 = 10 gpm between them, each needing 30 psi.
        var heads = new[] {
            new RcSprinkler { Handle = "head A", Point = new RcPoint(85, 20), Flow = 2.5, Pressure = 30, WaterSourceId = 1, ZoneId = 1 },
            new RcSprinkler { Handle = "head B", Point = new RcPoint(115, 20), Flow = 4.0, Pressure = 30, WaterSourceId = 1, ZoneId = 1 },
            new RcSprinkler { Handle = "head C", Point = new RcPoint(130, 20), Flow = 3.5, Pressure = 30, WaterSourceId = 1, ZoneId = 1 } };

        // Lat 1 rises from the valve to a tee at (100,20). From the tee, lat 2 runs west to head A
        // and lat 3 runs east to head B, and lat 4 goes on from B to head C, so the pipe in to B
        // also carries C's water.
        var equipment = new RcIrrigationCollection { source, valve,
            Pipe("main 1", 0, 0, 60, 0, 1.5, RcPipeType.Mainline), Pipe("main 2", 60, 0, 100, 0, 1.5, RcPipeType.Mainline),
            Pipe("lat 1", 100, 0, 100, 20, 1.0, RcPipeType.Lateral), Pipe("lat 2", 100, 20, 85, 20, 0.75, RcPipeType.Lateral),
            Pipe("lat 3", 100, 20, 115, 20, 0.75, RcPipeType.Lateral), Pipe("lat 4", 115, 20, 130, 20, 0.75, RcPipeType.Lateral) };
        // The heads are added apart from the initializer because the heads array is kept to print
        // them at the end.
        foreach (var h in heads) equipment.Add(h);

        var hydraulics = new RcHydraulics { Equipment = equipment };
        // The run writes its answers into the equipment objects themselves, and everything printed
        // below is read back from them.
        hydraulics.CalculateHydraulics();

        Console.WriteLine("Static pressure {0:F1} psi, valve flow {1:F2} gpm, pressure at valve {2:F2} psi", source.StaticPressure, valve.Flow, valve.ActualPressure);
        // Only pipes are listed, and any direction other than Forward prints as backward.
        foreach (var o in equipment)
            if (o is RcPipe p)
                Console.WriteLine("{0,-7} {1,6:F2} gpm {2,-8} {3,5:F2} ft/s  loss {4:F3} psi", p.Handle, p.Flow, p.FlowDirection == (int)RcPipe.PipeFlowDirection.Forward ? "forward" : "backward", p.Velocity, p.FrictionLoss);
        foreach (var h in heads)
            Console.WriteLine("{0}: flow {1:F2} gpm, pressure {2:F2} psi (needs {3:F0})", h.Handle, h.Flow, h.ActualPressure, h.Pressure);
    }
}
