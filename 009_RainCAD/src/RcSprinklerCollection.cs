/*
 * Ordered list of RcSprinkler items with no members of its own.
 */
using System.Collections.ObjectModel;
using RainCAD;
namespace RainCAD;
public class RcSprinklerCollection : Collection<RcSprinkler>
{
}
