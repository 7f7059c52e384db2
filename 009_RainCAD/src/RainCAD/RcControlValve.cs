/*
 * Describes a control valve placed in the drawing: its location, inlet and outlet connections, a
 * flow-versus-loss performance table, catalog and pricing data, and the water source and zone it
 * serves. It also holds the pipe nodes on its main and lateral sides and the hydraulic results
 * computed for it. Clone builds a copy by rebuilding the performance table entry by entry and
 * taking Point, MainNode and LatNode from their own Clone methods.
 */
namespace RainCAD
{
    public class RcControlValve : RcIrrigationObject
    {
        public RcPoint Point = new RcPoint();
        public RcInletSize InletSize = RcInletSize.is_Unknown;
        public RcInletType InletType = RcInletType.it_Unknown;
        public RcInletSize OutletSize = RcInletSize.is_Unknown;
        public RcInletType OutletType = RcInletType.it_Unknown;

        /// <summary>
        /// Each RcFlowLoss entry pairs a Flow with a Loss; Clone copies them one at a time instead
        /// of sharing the collection.
        /// </summary>
        public RcFlowLossCollection ValvePerformance = new RcFlowLossCollection();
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

        /// <summary>
        /// Nodes on the main and lateral sides of the valve; Clone replaces both with the results
        /// of RcPipeNode.Clone.
        /// </summary>
        public RcPipeNode MainNode = new RcPipeNode();
        public RcPipeNode LatNode = new RcPipeNode();

        public bool IsMasterValve = false;
        public bool IsValveInHeadSprinkler = false;
        public string ControllerAssignment = "";

        public double Flow = 0.0;
        public double SprPressure = 0.0;
        public double ActualPressure = 0.0;
        public double PressureLoss = 0.0;
        /// <summary>
        /// The copy keeps the same Handle as the original. Each RcFlowLoss is newly built, so
        /// changing Flow or Loss in the copy's table leaves the original's table unchanged.
        /// </summary>
        internal RcControlValve Clone()
        {
            RcControlValve NewControlValve = new RcControlValve();
            NewControlValve.Handle = this.Handle;
            NewControlValve.Point = this.Point.Clone();
            NewControlValve.InletSize = this.InletSize;
            NewControlValve.InletType = this.InletType;
            NewControlValve.OutletSize = this.OutletSize;
            NewControlValve.OutletType = this.OutletType;
            
            RcFlowLoss ValvePerformanceElement;
            foreach (RcFlowLoss PressureFlowElement in ValvePerformance)
            {
                ValvePerformanceElement = new RcFlowLoss();
                ValvePerformanceElement.Flow = PressureFlowElement.Flow;
                ValvePerformanceElement.Loss = PressureFlowElement.Loss;
                NewControlValve.ValvePerformance.Add(ValvePerformanceElement);
            }
            NewControlValve.Key = this.Key;
            NewControlValve.Description = this.Description;

            NewControlValve.ManufacturerName = this.ManufacturerName;
            NewControlValve.ManufacturerKey = this.ManufacturerKey;
            NewControlValve.ListPrice = this.ListPrice;
            NewControlValve.DiscountRate = this.DiscountRate;
            NewControlValve.LaborRate = this.LaborRate;

            NewControlValve.EquipmentCode = this.EquipmentCode;
            NewControlValve.PartNumber = this.PartNumber;
            NewControlValve.SupplierCode = this.SupplierCode;

            NewControlValve.WaterSourceId = this.WaterSourceId;
            NewControlValve.ZoneId = this.ZoneId;

            NewControlValve.MainNode = this.MainNode.Clone();
            NewControlValve.LatNode = this.LatNode.Clone();

            NewControlValve.IsMasterValve = this.IsMasterValve;
            NewControlValve.IsValveInHeadSprinkler = this.IsValveInHeadSprinkler;
            NewControlValve.ControllerAssignment = this.ControllerAssignment;

            // Flow, SprPressure, ActualPressure and PressureLoss carry over.
            NewControlValve.Flow = this.Flow;
            NewControlValve.SprPressure = this.SprPressure;
            NewControlValve.ActualPressure = this.ActualPressure;
            NewControlValve.PressureLoss = this.PressureLoss;

            return NewControlValve;
        }
    }
}
