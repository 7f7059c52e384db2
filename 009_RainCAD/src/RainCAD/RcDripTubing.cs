/*
 * Represents drip tubing drawn as a polyline through Points, as a single line, an area or a
 * boundary. It carries emitter spacing, sizing, performance data, pricing, and computed pressure
 * and flow. PipeConnected and TubingConnected decide connectivity by geometry alone: any part of
 * one object within RcSettings.PipeConnectionDistance of a segment counts as a joint. Both walk
 * consecutive pairs of Points, so tubing with fewer than two points has no segments to test.
 */
using System;

using System.Collections.ObjectModel;

namespace RainCAD
{
    public class RcDripTubing : RcIrrigationObject
    {
        public RcPoint StartPoint = new RcPoint();
        public RcPoint EndPoint = new RcPoint();

        public Collection<RcPoint> Points = new Collection<RcPoint>();

        /// <summary>
        /// SingleLine tubing is matched only along its segments; Area and Boundary tubing also
        /// accept pipe ends found by VFunc.pointInBoundaryline.
        /// </summary>
        public enum RcDripTubingType { SingleLine, Area, Boundary };

        public RcDripTubingType Type = RcDripTubingType.SingleLine;

        public double EmitterSpacing = 0.0;

        public double InsideDiameter = 0.0;
        public RcPipeDiameterType DiameterType = RcPipeDiameterType.Inches;
        public RcInletSize InletSize = RcInletSize.is_Unknown;
        public RcInletType InletType = RcInletType.it_Unknown;

        public int CFactor = 0;

        public double Elevation = 0.0;
        public double Length = 0.0;

        public string DefaultPerformanceKey = "";
        public RcPressureFlowCollection TubingPerformance = new RcPressureFlowCollection();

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

        internal bool OnZone = false;
        public double Pressure = 0.0;
        public double Flow = 0.0;
        internal double TotalFlow = 0.0;
        internal double RowSpacing = 0.0; // for areas / boundaries

        public int WaterSourceId = 0;
        public int ZoneId = 0;

        /// <summary>
        /// Tests the pipe's ends against every segment from Points[i] to Points[i+1], skipping an
        /// end whose pipe-hop flag is set. The end point is checked only when the start point did
        /// not match that segment. The loop does not stop at the first match; with three points,
        /// segments 0–1 and 1–2 are both tested.
        /// </summary>
        internal bool PipeConnected(RcPipe cPipe)
        {
            bool Isconnected = false;

            for (int i = 0; i <= this.Points.Count - 2; i++)
            {
                RcPoint point1 = this.Points[i];
                RcPoint point2 = this.Points[i + 1];
                if (!cPipe.StartPointPipeHopConnected && VFunc.nearestPointDistance(cPipe.StartPoint, point1, point2, false) <= RcSettings.PipeConnectionDistance)
                {
                    Isconnected = true;
                }
                else if (!cPipe.EndPointPipeHopConnected && VFunc.nearestPointDistance(cPipe.EndPoint, point1, point2, false) <= RcSettings.PipeConnectionDistance)
                {
                    Isconnected = true;
                }
            }
            // For Area and Boundary tubing, a pipe end that missed every segment can still connect
            // through VFunc.pointInBoundaryline over the whole Points list, using the same
            // tolerance.
            if (!Isconnected && this.Type != RcDripTubing.RcDripTubingType.SingleLine)
            {
                if (!cPipe.StartPointPipeHopConnected && VFunc.pointInBoundaryline(cPipe.StartPoint, this.Points, RcSettings.PipeConnectionDistance)) 
                {
                    Isconnected = true;
                }
                else if (!cPipe.EndPointPipeHopConnected && VFunc.pointInBoundaryline(cPipe.EndPoint, this.Points, RcSettings.PipeConnectionDistance)) 
                {
                    Isconnected = true;
                }
            }
            return Isconnected;
        }

        /// <summary>
        /// Compares every segment of this tubing with every segment of the other, so the work grows
        /// with the product of their segment counts. A pair connects when an end of either segment
        /// lies within the tolerance of the other segment, or when VFunc.linesIntersect reports a
        /// crossing. Only Points is consulted, not StartPoint or EndPoint.
        /// </summary>
        internal bool TubingConnected(RcDripTubing tubing)
        {
            bool Isconnected = false;
            for (int i = 0; i <= this.Points.Count - 2; i++)
            {
                RcPoint point1a = this.Points[i];
                RcPoint point1b = this.Points[i + 1];
                for (int j = 0; j <= tubing.Points.Count - 2; j++)
                {
                    RcPoint point2a = tubing.Points[j];
                    RcPoint point2b = tubing.Points[j + 1];
                    if (VFunc.nearestPointDistance(point1a, point2a, point2b, false) <= RcSettings.PipeConnectionDistance || VFunc.nearestPointDistance(point1b, point2a, point2b, false) <= RcSettings.PipeConnectionDistance)
                    {
                        Isconnected = true;
                    }
                    if (VFunc.nearestPointDistance(point2a, point1a, point1b, false) <= RcSettings.PipeConnectionDistance || VFunc.nearestPointDistance(point2b, point1a, point1b, false) <= RcSettings.PipeConnectionDistance)
                    {
                        Isconnected = true;
                    }
                    if (VFunc.linesIntersect(point1a, point1b, point2a, point2b))
                    {
                        Isconnected = true;
                    }
                }
            }
            return Isconnected;
        }

    }
    
}
