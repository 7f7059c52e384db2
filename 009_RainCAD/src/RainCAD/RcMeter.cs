/*
 * A water meter described by a flow-versus-loss performance table plus catalog and pricing data.
 * RcWaterSource holds one and copies it through Clone.
 */
namespace RainCAD
{
    public class RcMeter : RcIrrigationObject
    {
        public RcFlowLossCollection MeterPerformance = new RcFlowLossCollection();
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

        /// <summary>
        /// Rebuilds each RcFlowLoss so the copy's table is separate from the original's. Handle is
        /// not assigned here, unlike the Clone methods of the valve, pipe, sprinkler and water
        /// source.
        /// </summary>
        internal RcMeter Clone()
        {
            RcMeter NewMeter = new RcMeter();
            RcFlowLoss NewFlowLoss;
            foreach (RcFlowLoss OldFlowLoss in this.MeterPerformance)
            {
                NewFlowLoss = new RcFlowLoss();
                NewFlowLoss.Flow = OldFlowLoss.Flow;
                NewFlowLoss.Loss = OldFlowLoss.Loss;
                NewMeter.MeterPerformance.Add(NewFlowLoss);
            }
            NewMeter.Key = this.Key;
            NewMeter.Description = this.Description;

            NewMeter.ManufacturerName = this.ManufacturerName;
            NewMeter.ManufacturerKey = this.ManufacturerKey;
            NewMeter.ListPrice = this.ListPrice;
            NewMeter.DiscountRate = this.DiscountRate;
            NewMeter.LaborRate = this.LaborRate;

            NewMeter.EquipmentCode = this.EquipmentCode;
            NewMeter.PartNumber = this.PartNumber;
            NewMeter.SupplierCode = this.SupplierCode;

            return NewMeter;
        }
    }
}
