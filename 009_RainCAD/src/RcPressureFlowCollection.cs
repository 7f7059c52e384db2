/*
 * Ordered list of RcPressureFlow pairs with no members of its own.
 */
using System.Collections.ObjectModel;
using RainCAD;
namespace RainCAD;
public class RcPressureFlowCollection : Collection<RcPressureFlow>
{
}
