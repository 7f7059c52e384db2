/*
 * Ordered list of RcDistribution entries with no members of its own.
 */
using System.Collections.ObjectModel;
using RainCAD;
namespace RainCAD;
public class RcDistributionCollection : Collection<RcDistribution>
{
}
