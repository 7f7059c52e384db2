/*
 * Describes a water source at Point, with a source type that defaults to Meter, static pressure
 * and elevation, and a service line pipe and its length. It also holds meter and pump limits and
 * prices, a meter, the network node it feeds, and computed flow and pressures.
 */
namespace RainCAD
{
    public class RcWaterSource : RcIrrigationObject
    {
        public RcPoint Point = new RcPoint();

        public string Description = "";
        public int WaterSourceId = 0;
        public RcWaterSourceType WsType = RcWaterSourceType.Meter;
        public double StaticPressure = 0.0;
        /// <summary>
        /// Each water source owns its own RcPipe instance, and Clone takes a separate copy of it
        /// through RcPipe.Clone.
        /// </summary>
        public RcPipe ServiceLinePipe = new RcPipe();
        public double ServiceLineLength = 0.0;
        public double Elevation = 0.0;
        public bool OverrideFlow = false;
        public double MaximumMeterFlow = 0.0;
        public double MeterPressure = 0.0;
        public float PumpListPrice = 0.0f;
        public double PumpDiscountRate = 0.0;
        public float PumpLaborRate = 0.0f;
        public string PumpPartNumber = "";
        public double MaximumPumpFlow = 0.0;
        public double PumpPressure = 0.0;
        public RcMeter Meter = new RcMeter();
        public RcPipeNode Node = new RcPipeNode();
        public double Flow = 0.0;

        public double WorkingPressure = 0.0;
        public double ActualPressure = 0.0;
        public double PressureLoss = 0.0;


        internal double AdjustedPressure = 0.0;

        /// <summary>
        /// ServiceLinePipe, Meter, Node and Point are rebuilt through their own Clone methods.
        /// Flow, WorkingPressure, ActualPressure, PressureLoss and AdjustedPressure are not
        /// assigned, so the copy starts with 0.0 for each.
        /// </summary>
        internal RcWaterSource Clone()
        {
            RcWaterSource NewWaterSource = new RcWaterSource();
            NewWaterSource.Handle = this.Handle;
            NewWaterSource.Point = this.Point.Clone();

            NewWaterSource.Description = this.Description;
            NewWaterSource.WaterSourceId = this.WaterSourceId;
            NewWaterSource.WsType = this.WsType;
            NewWaterSource.StaticPressure = this.StaticPressure;
            NewWaterSource.Elevation = this.Elevation;
            NewWaterSource.ServiceLinePipe = this.ServiceLinePipe.Clone();
            NewWaterSource.ServiceLineLength = this.ServiceLineLength;
            NewWaterSource.OverrideFlow = this.OverrideFlow;
            NewWaterSource.MaximumMeterFlow = this.MaximumMeterFlow;
            NewWaterSource.MeterPressure = this.MeterPressure;
            NewWaterSource.PumpListPrice = this.PumpListPrice;
            NewWaterSource.PumpDiscountRate = this.PumpDiscountRate;
            NewWaterSource.PumpLaborRate = this.PumpLaborRate;
            NewWaterSource.PumpPartNumber = this.PumpPartNumber;
            NewWaterSource.MaximumPumpFlow = this.MaximumPumpFlow;
            NewWaterSource.PumpPressure = this.PumpPressure;
            NewWaterSource.Meter = this.Meter.Clone();
            NewWaterSource.Node = this.Node.Clone();

            return NewWaterSource;
        }
    }
}
