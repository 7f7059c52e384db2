using System.Collections.ObjectModel;
using RainCAD;
class RcPipeLoopCollection : Collection<RcPipeLoop>
{
}
