/*
 * Ordered list of pipe nodes; it does not check Ids for duplicates.
 */
using System.Collections.ObjectModel;
using RainCAD;
namespace RainCAD;
public class RcNodeCollection : Collection<RcPipeNode>
{
}
