using System.Collections.ObjectModel;
using RainCAD;
public class RcSprinklerCollection : Collection<RcSprinkler>
{
}
