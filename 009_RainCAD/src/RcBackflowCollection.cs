using System.Collections.ObjectModel;
using RainCAD;
public class RcBackflowCollection : Collection<RcBackflow>
{
}
