/*
 * Ordered, index-accessible list of RcBackflow items with no extra members.
 */
using System.Collections.ObjectModel;
using RainCAD;
namespace RainCAD;
public class RcBackflowCollection : Collection<RcBackflow>
{
}
