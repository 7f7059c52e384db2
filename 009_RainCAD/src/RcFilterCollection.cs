/*
 * Ordered list of RcFilter items with no members of its own.
 */
using System.Collections.ObjectModel;
using RainCAD;
namespace RainCAD;
public class RcFilterCollection : Collection<RcFilter>
{
}
