/*
 * Plain value structs holding pressure figures: RunsetHydraulics holds a static pressure and
 * losses through meter, service line, backflow, master valve and filter, while ZoneHydraulics
 * holds zone losses, sprinkler requirement, total design pressure and high and low residual
 * pressures.
 */
namespace RainCAD
{
    public struct RunsetHydraulics
    {
        public double StaticPressure;
        public double LossMeter;
        public double LossServiceLine;
        public double LossBackflow;
        public double LossMasterValve;
        public double LossFilter;
    }

    public struct ZoneHydraulics
    {		
        public double LossMainline;
        public double LossFittingsMainline;
        public double LossValve;
        public double LossFilter;
        public double LossLateralLine;
        public double LossFittingsLateralLine;
        public double LossElevationHigh;
        public double LossElevationLow;
        public double SprinklerRequirement;
        public double TotalDesignPressure;
        public double ResidualPressureHigh;
        public double ResidualPressureLow;
    }
}
