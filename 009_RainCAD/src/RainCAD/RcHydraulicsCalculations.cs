/*
 * Holds two public collections, calculated pipes and nodes, and has an empty constructor.
 */
namespace RainCAD
{
    public class RcHydraulicsCalculations
    {
        public RcPipeCollection CalculatedPipe = new RcPipeCollection();
        public RcNodeCollection Nodes = new RcNodeCollection();

        public RcHydraulicsCalculations()
        { }
    }
}
