/*
 * Sized pipe runs and main nodes that CalculateLateralZone returns for one zone.
 */
namespace RainCAD
{
    public class RcPipeSizingCalculations 
    {
        public RcPipeRunCollection PipeRuns = new RcPipeRunCollection();
        public RcNodeCollection Nodes = new RcNodeCollection();
    }
}
