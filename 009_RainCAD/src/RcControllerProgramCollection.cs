/*
 * Ordered list of RcControllerProgram items with no members of its own.
 */
using System.Collections.ObjectModel;
using RainCAD;
namespace RainCAD;
public class RcControllerProgramCollection : Collection<RcControllerProgram>
{
}
