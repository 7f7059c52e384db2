using System.Collections.ObjectModel;
using RainCAD;
public class RcControllerProgramCollection : Collection<RcControllerProgram>
{
}
