using System.Collections.ObjectModel;
using RainCAD;
namespace RainCAD;
/// <summary>
/// Internal ordered list of RcPipeLoop items with no extra members.
/// </summary>
class RcPipeLoopCollection : Collection<RcPipeLoop>
{
}
