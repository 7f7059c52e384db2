using System.Collections.ObjectModel;
using RainCAD;
public class RcFlowLossCollection : Collection<RcFlowLoss>
{
}
