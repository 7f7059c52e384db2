/*
 * Ordered list of RcRunSet items with no members of its own.
 */
using System.Collections.ObjectModel;
using RainCAD;
namespace RainCAD;
public class RcRunsetCollection : Collection<RcRunSet>
{
}
