using System.Collections.ObjectModel;
using RainCAD;
public class RcIrrigationCollection : Collection<RcIrrigationObject>
{
}
