/*
 * Ordered list of sprinkler performance entries with no extra members.
 */
using System.Collections.ObjectModel;
using RainCAD;
namespace RainCAD;
public class RcSprinklerPerformanceCollection : Collection<RcSprinklerPerformance>
{
}
