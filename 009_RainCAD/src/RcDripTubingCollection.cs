/*
 * Ordered list of RcDripTubing items with no members of its own.
 */
using System.Collections.ObjectModel;
using RainCAD;
namespace RainCAD;
public class RcDripTubingCollection : Collection<RcDripTubing>
{
}
