using System.Collections.ObjectModel;
using RainCAD;
public class RcPressureFlowCollection : Collection<RcPressureFlow>
{
}
