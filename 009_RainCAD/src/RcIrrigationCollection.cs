/*
 * Ordered list of RcIrrigationObject items with no members of its own.
 */
using System.Collections.ObjectModel;
using RainCAD;
namespace RainCAD;
public class RcIrrigationCollection : Collection<RcIrrigationObject>
{
}
