/*
 * Ordered list of RcControlValve items with no members of its own.
 */
using System.Collections.ObjectModel;
using RainCAD;
namespace RainCAD;
public class RcControlValveCollection : Collection<RcControlValve>
{
}
