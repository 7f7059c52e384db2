/*
 * Describes one backflow device: its drawing point, inlet size and type, catalog and pricing data,
 * a flow-versus-loss performance table, and the Flow, ActualPressure and PressureLoss results that
 * RcRunSet's mainline pass writes back. Clone builds a new instance field by field, rebuilding
 * every performance entry as a new RcFlowLoss and taking Point and Node from their own Clone
 * methods.
 */
namespace RainCAD
{
        public class RcBackflow : RainCAD.RcIrrigationObject
        {
            public RcBackflow() 
            {
            }
            public RcPoint Point = new RcPoint();
            public RcInletSize InletSize = RcInletSize.is_Unknown;
            public RcInletType InletType = RcInletType.it_Unknown;
            /// <summary>
            /// Flow/loss pairs read by HFunc.GetLossFromFlowLossPerformance; when that returns -1
            /// the run set shows a resize message and uses a loss of 0.
            /// </summary>
            public RcFlowLossCollection BackflowPerformance = new RcFlowLossCollection();
            public string Key = "";
            public string Description = "";
            public string ManufacturerName = "";
            public string ManufacturerKey = "";
            public float ListPrice = 0f;
            public double DiscountRate = 0;
            public float LaborRate = 0f;
            public string EquipmentCode = "";
            public string PartNumber = "";
            public string SupplierCode = "";
            /// <summary>
            /// Matched by Id against pipe-run end nodes to find the runs leaving this device.
            /// </summary>
            public RcPipeNode Node = new RcPipeNode();
            public double Flow = 0;
            public double ActualPressure = 0;
            public double PressureLoss = 0;
            internal RcBackflow Clone()
            {
                RcBackflow bf = new RcBackflow();
                bf.Handle = this.Handle;
                bf.Point = this.Point.Clone();
                bf.InletSize = this.InletSize;
                bf.InletType = this.InletType;
                RcFlowLoss fl;
                // Each entry is copied into a new RcFlowLoss, so the clone's table holds none of
                // this instance's entry objects.
                foreach (RcFlowLoss item in this.BackflowPerformance)
                {
                    fl = new RcFlowLoss();
                    fl.Flow = item.Flow;
                    fl.Loss = item.Loss;
                    bf.BackflowPerformance.Add(fl);
                }
                bf.Key = this.Key;
                bf.Description = this.Description;
                bf.ManufacturerName = this.ManufacturerName;
                bf.ManufacturerKey = this.ManufacturerKey;
                bf.ListPrice = this.ListPrice;
                bf.DiscountRate = this.DiscountRate;
                bf.LaborRate = this.LaborRate;
                bf.EquipmentCode = this.EquipmentCode;
                bf.PartNumber = this.PartNumber;
                bf.SupplierCode = this.SupplierCode;
                bf.Node = this.Node.Clone();
                bf.Flow = this.Flow;
                bf.ActualPressure = this.ActualPressure;
                bf.PressureLoss = this.PressureLoss;
                return bf;
            }
        }
}
