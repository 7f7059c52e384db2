using System.Collections.ObjectModel;
using RainCAD;
public class RcNodeCollection : Collection<RcPipeNode>
{
}
