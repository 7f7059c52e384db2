/*
 * Defines the base type for placed irrigation items and a filter type built on it. The base type
 * turns its own runtime class into an RcObjectType value. Callers such as the piping code switch
 * on ObjectType and then cast, so that mapping has to match the subclass names. RcFilter holds
 * location, catalogue, pricing, node and hydraulic fields. Its Clone gives a copy whose point,
 * node and performance entries are new objects rather than shared ones.
 */
namespace RainCAD
{
    public class RcIrrigationObject
    {
        /// <summary>
        /// Flag that a processing pass can set on an item; it starts false for every new object.
        /// </summary>
        internal bool Assigned = false;
        private string handle;

        public string Handle
        {
            get { return handle; }
            set { handle = value; }
        }
        /// <summary>
        /// Worked out again on each read from the runtime type, not stored.
        /// </summary>
        public RcObjectType ObjectType
        {
            get { return this.getObjectType(); }
        }

        /// <summary>
        /// Matches on the simple class name only, so the namespace plays no part. Any class not
        /// listed here falls to the default and reports RcIrrigationObject, and that includes a
        /// subclass of a listed class. For example, an RcFilter instance returns
        /// RcObjectType.RcFilter.
        /// </summary>
        private RcObjectType getObjectType()
        {
            switch (this.GetType().Name)
            {
                case "RcIrrigationObject":
                    return RcObjectType.RcIrrigationObject;
                case "RcSprinkler":
                    return RcObjectType.RcSprinkler;
                case "RcWaterSource":
                    return RcObjectType.RcWaterSource;
                case "RcBackflow":
                    return RcObjectType.RcBackflow;
                case "RcControlValve":
                    return RcObjectType.RcControlValve;
                case "RcFilter":
                    return RcObjectType.RcFilter;
                case "RcController":
                    return RcObjectType.RcController;
                case "RcQuickCoupler":
                    return RcObjectType.RcQuickCoupler;
                case "RcIsolationValve":
                    return RcObjectType.RcIsolationValve;
                case "RcAccessory":
                    return RcObjectType.RcAccessory;
                case "RcPipe":
                    return RcObjectType.RcPipe;
                case "RcDripTubing":
                    return RcObjectType.RcDripTubing;
                default:
                    return RcObjectType.RcIrrigationObject;
            }
        }
    }

    /// <summary>
    /// A filter placed in the layout. Clone copies its public fields one by one, so a field added
    /// here is not copied unless Clone is extended too.
    /// </summary>
    public class RcFilter : RcIrrigationObject
    {
        public RcPoint Point = new RcPoint();
        public RcInletSize InletSize = RcInletSize.is_Unknown;
        public RcInletType InletType = RcInletType.it_Unknown;
        /// <summary>
        /// Pairs of flow and loss that describe how much pressure the filter costs at a given flow.
        /// </summary>
        public RcFlowLossCollection FilterPerformance = new RcFlowLossCollection();
        public string Key = "";
        public string Description = "";
        public string ManufacturerName = "";
        public string ManufacturerKey = "";
        public float ListPrice = 0;
        public double DiscountRate = 0;
        public float LaborRate = 0;
        public string EquipmentCode = "";
        public string PartNumber = "";
        public string SupplierCode = "";
        public RcPipeNode Node = new RcPipeNode();
        /// <summary>
        /// Kept apart from the inherited Assigned. Clone copies neither flag, so a clone starts
        /// with both false.
        /// </summary>
        internal bool assigned = false;
        public double Flow = 0;
        public double ActualPressure = 0;
        public double PressureLoss = 0;

        internal RcFilter Clone()
        {
            RcFilter newFilter = new RcFilter();

            newFilter.Handle = this.Handle;
            newFilter.Point = this.Point.Clone();
            newFilter.InletSize = this.InletSize;
            newFilter.InletType = this.InletType;
            // Each entry is rebuilt as a new RcFlowLoss, so changing the clone's performance curve
            // does not touch the original's entries.
            foreach (RcFlowLoss fl1 in this.FilterPerformance)
            {
                RcFlowLoss fl2 = new RcFlowLoss();
                fl2.Flow = fl1.Flow;
                fl2.Loss = fl1.Loss;
                newFilter.FilterPerformance.Add(fl2);
            }
            newFilter.Key = this.Key;
            newFilter.Description = this.Description;
            newFilter.ManufacturerName = this.ManufacturerName;
            newFilter.ManufacturerKey = this.ManufacturerKey;
            newFilter.ListPrice = this.ListPrice;
            newFilter.DiscountRate = this.DiscountRate;
            newFilter.LaborRate = this.LaborRate;
            newFilter.EquipmentCode = this.EquipmentCode;
            newFilter.PartNumber = this.PartNumber;
            newFilter.SupplierCode = this.SupplierCode;
            newFilter.Node = this.Node.Clone();
            newFilter.Flow = this.Flow;
            newFilter.ActualPressure = this.ActualPressure;
            newFilter.PressureLoss = this.PressureLoss;

            return newFilter;
        }

    }
}
