using System.Collections.ObjectModel;
using RainCAD;
public class RcControlValveCollection : Collection<RcControlValve>
{
}
