/*
 * Models a pipe segment in the drawing: its geometry, pipe type, size and catalog data, and the
 * from and to nodes that place it in the network. It also holds hydraulic results such as flow,
 * direction, velocity and friction loss. InletMatchType, PipeKey and InsideDiameterInInches derive
 * values from stored fields. SetSizeFromPipe copies sizing from another pipe, and Clone produces a
 * copy with its own point and node objects.
 */
using System.Collections.ObjectModel;

namespace RainCAD
{
    public class RcPipe : RcIrrigationObject
    {
        /// <summary>Values of FlowDirection: Forward is flow from FNode to TNode.</summary>
        public enum PipeFlowDirection { Backwards = 0, Forward = 1 }
        public RcPoint StartPoint = new RcPoint();
        public RcPoint EndPoint = new RcPoint();

        public Collection<RcPoint> Points = new Collection<RcPoint>();

        public RcPipeType PipeType = RcPipeType.Lateral;
        public bool DripDisabled = false;
        public bool IsPipeHop = false;
        public bool StartPointPipeHopConnected = false;
        public bool EndPointPipeHopConnected = false;

        public string PipeSizeLabel = "";
        public double InsideDiameter = 0.0;
        public RcPipeDiameterType DiameterType = RcPipeDiameterType.Inches;
        public RcInletSize InletSize = RcInletSize.is_Unknown;
        public RcInletType InletType = RcInletType.it_Unknown;

        public double CFactor = 0.0;
        public double Length = 0.0;

        public string Color = "";

        public string Key = "";
        public string Description = "";
        public string PipeCategoryName = "";
        public string PipeCategoryKey = "";

        public float ListPrice = 0.0f;
        public double DiscountRate = 0.0; 
        public float LaborRate = 0.0f;

        public string EquipmentCode = "";
        public string PartNumber = "";
        public string SupplierCode = "";

        public RcPipeNode FNode = new RcPipeNode();
        public RcPipeNode TNode = new RcPipeNode();
        public double Flow = 0.0;
        /// <summary>
        /// Holds the integer value of a PipeFlowDirection; the default 0 equals Backwards.
        /// </summary>
        public int FlowDirection = 0;
        public double Velocity = 0.0;
        public double FrictionLoss = 0.0;

        public int WaterSourceId = 0;
        public int ZoneId = 0;

        internal bool onZone = false;
        internal int rowIndex = 0;
        internal int columnIndex = 0;
        internal bool assigned = false;
        internal RcPoint intersectionPoint = new RcPoint();
        internal double iDistance = 0.0;
        internal double totalFlowUnderPipe = 0.0;
        internal bool locked = false;
        internal bool onLoop = false;

        internal int numpoints = 0;
        internal double angle = 0.0;

        /// <summary>
        /// Every branch returns the value InletType already holds, so the property always equals
        /// InletType.
        /// </summary>
        public RcInletType InletMatchType
        {
            get
            {
                switch (this.InletType)
                {
                    case RcInletType.it_Unknown:
                        return RcInletType.it_Unknown;
                    case RcInletType.it_Barb:
                        return RcInletType.it_Barb;
                    case RcInletType.it_Compression:
                        return RcInletType.it_Compression;
                    case RcInletType.it_FIPT:
                        return RcInletType.it_FIPT;
                    case RcInletType.it_Flange:
                        return RcInletType.it_Flange;
                    case RcInletType.it_MIPT:
                        return RcInletType.it_MIPT;
                    case RcInletType.it_PolyPipe:
                        return RcInletType.it_PolyPipe;
                    case RcInletType.it_Socket:
                        return RcInletType.it_Socket;
                    default:
                        return InletType;
                }
            }
        }

        /// <summary>
        /// Built from the two node ids, so FNode.Id 3 and TNode.Id 7 give "Pipe 3-7". Two pipes
        /// between the same nodes in the same order get the same key, and swapping the nodes
        /// changes it.
        /// </summary>
        public string PipeKey
        {
            get
            {
                return "Pipe " + this.FNode.Id + "-" + this.TNode.Id;
            }
        }

        /// <summary>
        /// Converts through Conv.MmToInches whenever DiameterType is not Inches, so a 25.4 mm pipe
        /// reports 1. Unlike most Conv helpers, this path does not read RcSettings.
        /// </summary>
        public double InsideDiameterInInches
        {
            get
            {
                if (this.DiameterType == RcPipeDiameterType.Inches)
                {
                    return this.InsideDiameter;
                }
                else
                {
                    return Conv.MmToInches(this.InsideDiameter);
                }
            }
        }


        /// <summary>
        /// Copies catalog identity and sizing from FromPipe: key, category, label, inside diameter
        /// and its unit, C factor and color. Geometry, nodes, PipeType, InletSize, InletType,
        /// prices and hydraulic results stay as they were on this pipe.
        /// </summary>
        public void SetSizeFromPipe(RcPipe FromPipe)
        {
            this.Key = FromPipe.Key;
            this.PipeCategoryKey = FromPipe.PipeCategoryKey;
            this.PipeCategoryName = FromPipe.PipeCategoryName;
            this.Description = FromPipe.Description;
            this.PipeSizeLabel = FromPipe.PipeSizeLabel;
            this.InsideDiameter = FromPipe.InsideDiameter;
            this.DiameterType = FromPipe.DiameterType;
            this.CFactor = FromPipe.CFactor;
            this.Color = FromPipe.Color;
        }

        /// <summary>
        /// StartPoint, EndPoint, each entry of Points, intersectionPoint and both nodes are
        /// replaced by their own Clone results, so the copy gets a new point list. Fields not
        /// assigned here keep their defaults in the copy. These include WaterSourceId, ZoneId, the
        /// price fields and part codes, IsPipeHop, DripDisabled, the pipe-hop end flags and
        /// columnIndex.
        /// </summary>
        public RcPipe Clone()
        {
            RcPipe NewPipe = new RcPipe();
            NewPipe.Handle = this.Handle;
            NewPipe.StartPoint = this.StartPoint.Clone();
            NewPipe.EndPoint = this.EndPoint.Clone();
            for (int i = 0; i <= this.Points.Count - 1; i++) 
            {
                NewPipe.Points.Add(this.Points[i].Clone());
            }

            NewPipe.Key = this.Key;
            NewPipe.PipeCategoryKey = this.PipeCategoryKey;
            NewPipe.PipeCategoryName = this.PipeCategoryName;
            NewPipe.Handle = this.Handle;
            NewPipe.PipeType = this.PipeType;
            NewPipe.Description = this.Description;
            NewPipe.PipeSizeLabel = this.PipeSizeLabel;
            NewPipe.InsideDiameter = this.InsideDiameter;
            NewPipe.DiameterType = this.DiameterType;
            NewPipe.InletType = this.InletType;
            NewPipe.InletSize = this.InletSize;
            NewPipe.CFactor = this.CFactor;
            NewPipe.Color = this.Color;
            NewPipe.onZone = this.onZone;
            NewPipe.rowIndex = this.rowIndex;
            NewPipe.assigned  = this.assigned;
            NewPipe.intersectionPoint = this.intersectionPoint.Clone();
            NewPipe.iDistance = this.iDistance;
            NewPipe.FrictionLoss = this.FrictionLoss;
            NewPipe.Velocity = this.Velocity;
            NewPipe.totalFlowUnderPipe = this.totalFlowUnderPipe;
            NewPipe.FNode = this.FNode.Clone();
            NewPipe.TNode = this.TNode.Clone();
            NewPipe.FlowDirection = this.FlowDirection;
            NewPipe.locked = this.locked;
            NewPipe.Flow = this.Flow;
            NewPipe.onLoop = this.onLoop;
            NewPipe.numpoints = this.numpoints;
            NewPipe.Length = this.Length;
            NewPipe.angle = this.angle;
            return NewPipe;
        }
    }
}
