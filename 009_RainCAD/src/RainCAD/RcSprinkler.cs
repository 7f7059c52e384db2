/*
 * Describes a sprinkler placed at Point, with its type, arc pattern, nozzle body, pressure, flow,
 * radii and angle. It holds tables of precipitation distribution and pressure-based performance,
 * catalog and pricing data, its water source, zone and pipe node, and computed pressure results.
 */
namespace RainCAD
{
    public class RcSprinkler : RcIrrigationObject
    {
        public RcPoint Point = new RcPoint();
        public RcSprinklerType SprinklerType = RcSprinklerType.TurfSpray;
        public string ArcPattern = "";
        public RcSprayNozzleBody NozzleBody = new RcSprayNozzleBody();
        public string Psi = "";
        public double Pressure = 0.0;
        public double Flow = 0.0;
        public double Radius = 0.0;
        public double Radius2 = 0.0;
        public double Angle = 0.0;

        public RcDistributionCollection Distribution = new RcDistributionCollection();
        public RcSprinklerPerformanceCollection Performance = new RcSprinklerPerformanceCollection();

        public bool ValveInHead = false;

        /// <summary>
        /// Stored as plain ints, unlike the RcInletSize and RcInletType enums used by valves, pipes
        /// and fittings.
        /// </summary>
        public int InletSize = 0;
        public int InletType = 0;

        public string Key = "";
        public string Description = "";

        public string ManufacturerName = "";
        public string ManufacturerKey = "";
        public float ListPrice = 0.0f;
        public double DiscountRate = 0.0;
        public float LaborRate = 0.0f;

        public string EquipmentCode = "";
        public string PartNumber = "";
        public string SupplierCode = "";

        public int WaterSourceId = 0;
        public int ZoneId = 0;

        public RcPipeNode Node = new RcPipeNode();
        public double ZoneWTF = 0.0;
        public double ActualPressure = 0.0;
        public double PressureLoss = 0.0;

        internal double rowOriginDistance = 0.0;
        internal double columnDistance = 0.0;

        /// <summary>
        /// NozzleBody is assigned by reference, so the copy and the original share one
        /// RcSprayNozzleBody, and a change to it shows in both. Distribution and Performance
        /// entries are rebuilt one by one, so those tables are separate. Node, ZoneWTF, the price
        /// fields, the part codes and the two internal distance fields are not assigned, so they
        /// keep their defaults in the copy.
        /// </summary>
        public RcSprinkler Clone()
        {
            RcSprinkler NewSprinkler = new RcSprinkler();
            NewSprinkler.Handle = this.Handle;
            NewSprinkler.Point = this.Point.Clone();
            NewSprinkler.Key = this.Key;
            NewSprinkler.ManufacturerName = this.ManufacturerName;
            NewSprinkler.ManufacturerKey = this.ManufacturerKey;
            NewSprinkler.Description = this.Description;
            NewSprinkler.SprinklerType = this.SprinklerType;
            NewSprinkler.ArcPattern = this.ArcPattern;
            NewSprinkler.NozzleBody = this.NozzleBody;
            NewSprinkler.Psi = this.Psi;
            NewSprinkler.Pressure = this.Pressure;
            NewSprinkler.Flow = this.Flow;
            NewSprinkler.Radius = this.Radius;
            NewSprinkler.Radius2 = this.Radius2;
            NewSprinkler.Angle = this.Angle;

            NewSprinkler.ValveInHead = this.ValveInHead;
            NewSprinkler.InletSize = this.InletSize;
            NewSprinkler.InletType = this.InletType;

            NewSprinkler.WaterSourceId = this.WaterSourceId;
            NewSprinkler.ZoneId = this.ZoneId;

            RcDistribution NewDistribution;
            foreach (RcDistribution OldDistribution in this.Distribution)
            {
                NewDistribution = new RcDistribution();
                NewDistribution.Distance = OldDistribution.Distance;
                NewDistribution.PrecipRate = OldDistribution.PrecipRate;
                NewSprinkler.Distribution.Add(NewDistribution);
            }

            RcSprinklerPerformance NewPerformanceItem;
            foreach (RcSprinklerPerformance OldPerformance in this.Performance)
            {
                NewPerformanceItem = new RcSprinklerPerformance();
                NewPerformanceItem.Pressure = OldPerformance.Pressure;
                NewPerformanceItem.Flow = OldPerformance.Flow;
                NewPerformanceItem.Radius = OldPerformance.Radius;
                NewPerformanceItem.Radius2 = OldPerformance.Radius2;
                NewSprinkler.Performance.Add(NewPerformanceItem);
            }

            NewSprinkler.ActualPressure = this.ActualPressure;
            NewSprinkler.PressureLoss = this.PressureLoss;

            return NewSprinkler;
        }

    }
}
