// Stand-in for the WW CAD library's entity classes (WW.Cad.Model.Entities), written from
// 008_QuavaVio's calls. Real: every entity is plain data (properties, vertex and edge
// collections) with the DXF EntityType string and the class names the code compares through
// GetType.Name; EntityColor; the hatch pattern store, whose patterns hold the line families
// PatternReader reads from .pat files (IO.cs). Only the members 008 uses exist.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using WW.Cad.Model.Tables;
using WW.Math;

namespace WW.Cad.Model.Entities
{
    /// <summary>Entity colour: a true colour (CreateFromRgb), an AutoCAD colour index, or ByLayer/ByBlock.</summary>
    public struct EntityColor
    {
        public ColorType ColorType { get; private set; }
        public short ColorIndex { get; private set; }
        public byte R { get; private set; }
        public byte G { get; private set; }
        public byte B { get; private set; }
        public static EntityColor CreateFromRgb(byte r, byte g, byte b) => new EntityColor { ColorType = ColorType.ByColor, R = r, G = g, B = b };
        internal static EntityColor CreateFromColorIndex(short index) => new EntityColor { ColorType = ColorType.ByColorIndex, ColorIndex = index };
        public static readonly EntityColor ByLayer = new EntityColor { ColorType = ColorType.ByLayer };
        public static readonly EntityColor ByBlock = new EntityColor { ColorType = ColorType.ByBlock };
    }

    public static class EntityColors
    {
        public static readonly EntityColor ByLayer = EntityColor.ByLayer;
        public static readonly EntityColor White = EntityColor.CreateFromColorIndex(7);
    }

    public abstract class DxfEntity
    {
        public abstract string EntityType { get; }
        public EntityColor Color { get; set; } = EntityColor.ByLayer;
        public DxfLayer Layer { get; set; }
        public DxfLineType LineType { get; set; }
        public short LineWeight { get; set; } = -3;
    }

    public class DxfEntityCollection : Collection<DxfEntity> { }

    public class DxfLine : DxfEntity
    {
        public override string EntityType => "LINE";
        public Point3D Start { get; set; }
        public Point3D End { get; set; }
    }

    /// <summary>Angles in radians, counter-clockwise about ZAxis.</summary>
    public class DxfArc : DxfEntity
    {
        public override string EntityType => "ARC";
        public Point3D Center { get; set; }
        public double Radius { get; set; }
        public double StartAngle { get; set; }
        public double EndAngle { get; set; }
        public Vector3D ZAxis { get; set; } = new Vector3D(0, 0, 1);
    }

    public class DxfCircle : DxfEntity
    {
        public override string EntityType => "CIRCLE";
        public Point3D Center { get; set; }
        public double Radius { get; set; }
    }

    /// <summary>MajorAxisEndPoint is relative to Center; the whole ellipse.</summary>
    public class DxfEllipse : DxfEntity
    {
        public override string EntityType => "ELLIPSE";
        public Point3D Center { get; set; }
        public Vector3D MajorAxisEndPoint { get; set; }
        public double MinorToMajorRatio { get; set; } = 1;
    }

    public class DxfLwPolyline : DxfEntity
    {
        public override string EntityType => "LWPOLYLINE";
        public VertexCollection Vertices { get; } = new VertexCollection();
        public bool Closed { get; set; }
        public double ConstantWidth { get; set; }

        /// <summary>Bulge: tangent of a quarter of the arc's included angle to the next vertex (+ counter-clockwise).</summary>
        public class Vertex
        {
            public Vertex() { }
            public Vertex(double x, double y) { X = x; Y = y; }
            public double X { get; set; }
            public double Y { get; set; }
            public double Bulge { get; set; }
        }

        public class VertexCollection : Collection<Vertex>
        {
            public void Add(Point2D p) => Add(new Vertex(p.X, p.Y));
        }
    }

    /// <summary>
    /// This stub's 3D vertex holds only X and Y, while a vertex of a 3D polyline in the library
    /// also carries a Z coordinate, so any height is lost here.
    /// </summary>
    public class DxfVertex2D
    {
        public double X { get; set; }
        public double Y { get; set; }
        public double Bulge { get; set; }
    }

    public class DxfVertex3D
    {
        public double X { get; set; }
        public double Y { get; set; }
    }

    public class DxfPolyline2D : DxfEntity
    {
        public override string EntityType => "POLYLINE";
        public Collection<DxfVertex2D> Vertices { get; } = new Collection<DxfVertex2D>();
        public bool Closed { get; set; }
    }

    /// <summary>Spline-fit 2D polyline: its vertices are the spline's control points.</summary>
    public class DxfPolyline2DSpline : DxfPolyline2D { }

    public class DxfPolyline3D : DxfEntity
    {
        public override string EntityType => "POLYLINE";
        public Collection<DxfVertex3D> Vertices { get; } = new Collection<DxfVertex3D>();
        public bool Closed { get; set; }
    }

    /// <summary>
    /// This stub's spline keeps only its control points; the library's spline also carries its
    /// degree, knots and weights, which this class cannot hold.
    /// </summary>
    public class DxfSpline : DxfEntity
    {
        public override string EntityType => "SPLINE";
        public List<Point3D> ControlPoints { get; } = new List<Point3D>();
    }

    public class DxfLeader : DxfEntity
    {
        public override string EntityType => "LEADER";
        public List<Point3D> Vertices { get; } = new List<Point3D>();
    }

    /// <summary>
    /// This stub's image has no members beyond the entity type, unlike the library's image entity,
    /// which holds its insertion point, size and image definition.
    /// </summary>
    public class DxfImage : DxfEntity
    {
        public override string EntityType => "IMAGE";
    }

    public enum TextHorizontalAlignment { Left, Center, Right, Aligned, Middle, Fit }
    public enum TextVerticalAlignment { Baseline, Bottom, Middle, Top }

    /// <summary>MTEXT attachment (DXF code 71); the underscored names are the same values.</summary>
    public enum AttachmentPoint
    {
        TopLeft = 1, TopCenter, TopRight, MiddleLeft, MiddleCenter, MiddleRight, BottomLeft, BottomCenter, BottomRight,
        Top_Left = TopLeft, Top_Center = TopCenter, Top_Right = TopRight,
        Middle_Left = MiddleLeft, Middle_Center = MiddleCenter, Middle_Right = MiddleRight,
        Bottom_Left = BottomLeft, Bottom_Center = BottomCenter, Bottom_Right = BottomRight
    }

    /// <summary>AlignmentPoint2 is set only for alignments other than Left/Baseline.</summary>
    public class DxfText : DxfEntity
    {
        public override string EntityType => "TEXT";
        public string Text { get; set; } = "";
        public double Height { get; set; }
        public double Rotation { get; set; }
        public DxfTextStyle Style { get; set; }
        public Point3D AlignmentPoint1 { get; set; }
        public Point3D? AlignmentPoint2 { get; set; }
        public TextHorizontalAlignment HorizontalAlignment { get; set; }
        public TextVerticalAlignment VerticalAlignment { get; set; }
    }

    public class DxfAttribute : DxfText
    {
        public override string EntityType => "ATTRIB";
        public string TagString { get; set; }
    }

    public class DxfAttributeDefinition : DxfText
    {
        public override string EntityType => "ATTDEF";
        public string TagString { get; set; }
        public string PromptString { get; set; }
        public bool Invisible { get; set; }
    }

    public class DxfMText : DxfEntity
    {
        public override string EntityType => "MTEXT";
        public string Text { get; set; } = "";
        public double Height { get; set; }
        public DxfTextStyle Style { get; set; }
        public Point3D InsertionPoint { get; set; }
        public Vector3D XAxis { get; set; } = new Vector3D(1, 0, 0);
        public AttachmentPoint AttachmentPoint { get; set; } = AttachmentPoint.TopLeft;
    }

    /// <summary>Block reference; Rotation in radians.</summary>
    public class DxfInsert : DxfEntity
    {
        public DxfInsert(DxfBlock block) { Block = block; }
        public override string EntityType => "INSERT";
        public DxfBlock Block { get; set; }
        public Point3D InsertionPoint { get; set; }
        public Vector3D ScaleFactor { get; set; } = new Vector3D(1, 1, 1);
        public double Rotation { get; set; }
        public Vector3D ZAxis { get; set; } = new Vector3D(0, 0, 1);
        public List<DxfAttribute> Attributes { get; } = new List<DxfAttribute>();
    }

    /// <summary>Dimension points in world coordinates; the nested classes are the dimension kinds.</summary>
    public abstract class DxfDimension : DxfEntity
    {
        public override string EntityType => "DIMENSION";
        public Point3D DimensionLineLocation { get; set; }
        public Point3D TextMiddlePoint { get; set; }

        public class Aligned : DxfDimension
        {
            public Point3D ExtensionLine1StartPoint { get; set; }
            public Point3D ExtensionLine2StartPoint { get; set; }
        }

        /// <summary>Rotation (radians) of the measured direction.</summary>
        public class Linear : Aligned
        {
            public double Rotation { get; set; }
        }

        public class Radial : DxfDimension
        {
            public Point3D Center { get; set; }
            public Point3D ArcLineIntersectionPoint { get; set; }
            public double GetActualMeasurement()
            {
                double dx = ArcLineIntersectionPoint.X - Center.X, dy = ArcLineIntersectionPoint.Y - Center.Y, dz = ArcLineIntersectionPoint.Z - Center.Z;
                return System.Math.Sqrt(dx * dx + dy * dy + dz * dz);
            }
        }

        public class Diametric : DxfDimension
        {
            public Point3D ArcLineIntersectionPoint1 { get; set; }
            public Point3D ArcLineIntersectionPoint2 { get; set; }
        }

        public class Angular3Point : DxfDimension
        {
            public Point3D AngleVertex { get; set; }
            public Point3D ExtensionLine1StartPoint { get; set; }
            public Point3D ExtensionLine2StartPoint { get; set; }
            public Point3D DimensionLineArcPoint { get; set; }
        }

        public class Angular4Point : DxfDimension
        {
            public Point3D ExtensionLine1StartPoint { get; set; }
            public Point3D ExtensionLine1EndPoint { get; set; }
            public Point3D ExtensionLine2StartPoint { get; set; }
            public Point3D ExtensionLine2EndPoint { get; set; }
            public Point3D DimensionLineArcPoint { get; set; }
        }
    }

    [Flags]
    public enum BoundaryPathType { Default = 0, External = 1, Polyline = 2, Derived = 4, Textbox = 8, Outermost = 16 }

    public enum HatchPatternType { UserDefined, Predefined, Custom }

    /// <summary>A hatch pattern as a .pat file gives it: its name and line families.</summary>
    public class DxfPattern
    {
        public string Name { get; set; }
        internal List<Line> Lines { get; } = new List<Line>();

        /// <summary>Angle in degrees; Offset runs along and across the line; dashes: + dash, - gap, 0 dot.</summary>
        internal class Line
        {
            public double Angle;
            public Point2D Origin;
            public Vector2D Offset;
            public double[] Dashes;
        }
    }

    /// <summary>The shared store of hatch patterns, looked up by name ignoring case.</summary>
    public static class DxfPatternStore
    {
        static readonly List<DxfPattern> patterns = new List<DxfPattern>();
        public static void Add(IEnumerable<DxfPattern> items) { lock (patterns) patterns.AddRange(items); }
        public static DxfPattern GetPatternWithName(string name)
        {
            lock (patterns) return patterns.FirstOrDefault(p => string.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase));
        }
    }

    public class DxfHatch : DxfEntity
    {
        public override string EntityType => "HATCH";
        public string Name { get; set; } = "SOLID";
        public HatchPatternType HatchPatternType { get; set; } = HatchPatternType.Predefined;
        public double HatchPatternAngle { get; set; }
        public double Scale { get; set; } = 1;
        public DxfPattern Pattern { get; set; }
        public List<BoundaryPath> BoundaryPaths { get; } = new List<BoundaryPath>();

        /// <summary>One boundary loop: edges, or (for polyline loops) PolylineData.</summary>
        public class BoundaryPath
        {
            public BoundaryPathType Type { get; set; }
            public List<Edge> Edges { get; } = new List<Edge>();
            public Polyline PolylineData { get; set; }

            public abstract class Edge { }

            public class LineEdge : Edge
            {
                public LineEdge() { }
                public LineEdge(Point2D start, Point2D end) { Start = start; End = end; }
                public Point2D Start { get; set; }
                public Point2D End { get; set; }
            }

            /// <summary>Angles in radians.</summary>
            public class ArcEdge : Edge
            {
                public Point2D Center { get; set; }
                public double Radius { get; set; }
                public double StartAngle { get; set; }
                public double EndAngle { get; set; }
                public bool CounterClockWise { get; set; }
            }

            /// <summary>MajorAxisEndPoint relative to Center; angles in radians.</summary>
            public class EllipseEdge : Edge
            {
                public Point2D Center { get; set; }
                public Vector2D MajorAxisEndPoint { get; set; }
                public double MinorToMajorRatio { get; set; } = 1;
                public double StartAngle { get; set; }
                public double EndAngle { get; set; }
                public bool CounterClockWise { get; set; }
            }

            /// <summary>
            /// Empty in this stub: a spline boundary edge in the library carries its degree, knots
            /// and control points, none of which this class keeps.
            /// </summary>
            public class SplineEdge : Edge { }

            public class Polyline
            {
                public List<Vertex> Vertices { get; } = new List<Vertex>();

                public class Vertex
                {
                    public double X { get; set; }
                    public double Y { get; set; }
                    public double Bulge { get; set; }
                }
            }
        }
    }
}
