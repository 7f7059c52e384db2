using System.Collections.ObjectModel;
using RainCAD;
public class RcBoundaryLines : Collection<RcBoundaryLine>
{
}
