using System.Collections.ObjectModel;
using RainCAD;
public class RcDripTubingCollection : Collection<RcDripTubing>
{
}
