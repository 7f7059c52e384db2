/*
 * Holds program-wide settings in private static fields exposed through static properties, so every
 * reader and writer shares a single copy. Defaults are feet, gallons per minute, and 0 for both
 * fitting loss percent and pipe connection distance; the setters store any value without checks.
 */
namespace RainCAD
{
    public class RcSettings
    {
        private static RcUnitType unitType = RcUnitType.Feet;
        private static RcFlowType flowType = RcFlowType.GallonsPerMinute;
        private static double fittingLossPercent = 0.000;
        private static double pipeConnectionDistance = 0.000;
        public static double PipeConnectionDistance
        {
            get { return pipeConnectionDistance; }
            set { pipeConnectionDistance = value; }
        }
        public static double FittingLossPercent
        {
            get { return fittingLossPercent; }
            set { fittingLossPercent = value; }
        }
        public static RcUnitType UnitType
        {
            get { return unitType; }
            set { unitType = value; }
        }
        public static RcFlowType FlowType
        {
            get { return flowType; }
            set { flowType = value; }
        }
    }
}
