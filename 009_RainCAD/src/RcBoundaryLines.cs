/*
 * Ordered list of boundary lines, with no members beyond Collection's.
 */
using System.Collections.ObjectModel;
using RainCAD;
namespace RainCAD;
public class RcBoundaryLines : Collection<RcBoundaryLine>
{
}
