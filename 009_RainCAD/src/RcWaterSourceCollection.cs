using System.Collections.ObjectModel;
using RainCAD;
public class RcWaterSourceCollection : Collection<RcWaterSource>
{
}
