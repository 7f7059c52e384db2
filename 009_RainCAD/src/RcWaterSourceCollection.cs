/*
 * Ordered list of RcWaterSource items with no members of its own.
 */
using System.Collections.ObjectModel;
using RainCAD;
namespace RainCAD;
public class RcWaterSourceCollection : Collection<RcWaterSource>
{
}
