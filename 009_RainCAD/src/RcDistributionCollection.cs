using System.Collections.ObjectModel;
using RainCAD;
public class RcDistributionCollection : Collection<RcDistribution>
{
}
