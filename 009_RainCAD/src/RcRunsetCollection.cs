using System.Collections.ObjectModel;
using RainCAD;
public class RcRunsetCollection : Collection<RcRunSet>
{
}
