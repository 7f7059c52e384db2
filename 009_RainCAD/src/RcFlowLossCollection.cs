/*
 * Ordered list of RcFlowLoss pairs with no members of its own.
 */
using System.Collections.ObjectModel;
using RainCAD;
namespace RainCAD;
public class RcFlowLossCollection : Collection<RcFlowLoss>
{
}
