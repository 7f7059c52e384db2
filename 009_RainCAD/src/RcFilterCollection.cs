using System.Collections.ObjectModel;
using RainCAD;
public class RcFilterCollection : Collection<RcFilter>
{
}
