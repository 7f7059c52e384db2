using System.Collections.ObjectModel;
using RainCAD;
public class RcSprinklerPerformanceCollection : Collection<RcSprinklerPerformance>
{
}
