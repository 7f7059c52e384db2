// Stand-in for the WW CAD library's drawing side (WW.Cad.Drawing, .Wpf, .GDI), written from
// 008_QuavaVio's calls. Real: DxfModel.Draw hands each entity's geometry to a wireframe graphics
// factory, flattening curves into straight runs (64 segments a full turn): lines, light-weight and
// 2D polylines with bulges, 3D polylines, arcs, circles, ellipses, leaders. The bounds
// calculator, the entity selector (nearest first, within the tolerance), the drawables cache
// and the WPF visual (one DrawingVisual of the recorded runs) all work from that flattening.
// Not rebuilt (a CAD renderer): splines, spline-fit polylines, block references, text, hatches,
// dimensions, regions and images give no geometry; line types, line weights and fills are not drawn.
using System.Collections.Generic;
using System.Linq;
using WW.Cad.Model;
using WW.Cad.Model.Entities;
using WW.Cad.Model.Objects;
using WW.Drawing;
using WW.Math;
using WW.Math.Geometry;
using static System.Math;

namespace WW.Cad.Drawing
{
    public class GraphicsConfig : System.ICloneable
    {
        public static readonly GraphicsConfig BlackBackground = new GraphicsConfig { BackColor = ArgbColor.FromRgb(0, 0, 0) };
        public static readonly GraphicsConfig WhiteBackgroundCorrectForBackColor = new GraphicsConfig { BackColor = ArgbColor.FromRgb(255, 255, 255) };
        public ArgbColor BackColor { get; set; } = ArgbColor.FromRgb(0, 0, 0);
        public double DotsPerInch { get; set; } = 96;
        public bool DisplayLineWeight { get; set; }
        public short DefaultLineWeight { get; set; } = 25;
        public bool ShowSplineInterpolatedPoints { get; set; }
        public bool ShowSplineControlPoints { get; set; }
        public bool ShowSplineApproximationPoints { get; set; }
        public object Clone() => MemberwiseClone();
    }

    /// <summary>What an entity is drawn with: its model, the configuration and the transform to apply.</summary>
    public abstract class DrawContext
    {
        protected DrawContext(DxfModel model, GraphicsConfig config, Matrix4D transform) { Model = model; Config = config; Transform = transform; }
        public DxfModel Model { get; }
        public GraphicsConfig Config { get; }
        public Matrix4D Transform { get; }

        public abstract class Wireframe : DrawContext
        {
            protected Wireframe(DxfModel model, GraphicsConfig config, Matrix4D transform) : base(model, config, transform) { }

            public class ModelSpace : Wireframe
            {
                public ModelSpace(DxfModel model, GraphicsConfig config, Matrix4D transform) : base(model, config, transform) { }
            }
        }
    }

    public interface IWireframeGraphicsFactory
    {
        void CreateDot(DxfEntity entity, DrawContext.Wireframe drawContext, ArgbColor color, bool forText, Vector4D position);
        void CreateLine(DxfEntity entity, DrawContext.Wireframe drawContext, ArgbColor color, bool forText, Vector4D start, Vector4D end);
        void CreatePath(DxfEntity entity, DrawContext.Wireframe drawContext, ArgbColor color, bool forText, IList<Polyline4D> polylines, bool fill, bool correctForBackgroundColor);
        void CreatePathAsOne(DxfEntity entity, DrawContext.Wireframe drawContext, ArgbColor color, bool forText, IList<Polyline4D> polylines, bool fill, bool correctForBackgroundColor);
    }

    public interface IWireframeGraphicsFactory2 : IWireframeGraphicsFactory { }

    /// <summary>A factory that ignores every primitive; subclasses override what they keep.</summary>
    public abstract class BaseWireframeGraphicsFactory : IWireframeGraphicsFactory2
    {
        public virtual void CreateDot(DxfEntity entity, DrawContext.Wireframe drawContext, ArgbColor color, bool forText, Vector4D position) { }
        public virtual void CreateLine(DxfEntity entity, DrawContext.Wireframe drawContext, ArgbColor color, bool forText, Vector4D start, Vector4D end) { }
        public virtual void CreatePath(DxfEntity entity, DrawContext.Wireframe drawContext, ArgbColor color, bool forText, IList<Polyline4D> polylines, bool fill, bool correctForBackgroundColor) { }
        public virtual void CreatePathAsOne(DxfEntity entity, DrawContext.Wireframe drawContext, ArgbColor color, bool forText, IList<Polyline4D> polylines, bool fill, bool correctForBackgroundColor) { }
    }

    /// <summary>Turns one entity into straight runs and hands them to a factory.</summary>
    internal static class Flattener
    {
        public static void Draw(DxfEntity e, DrawContext.Wireframe ctx, IWireframeGraphicsFactory f)
        {
            var color = ColorOf(e, ctx.Config);
            if (e is DxfLine l) { f.CreateLine(e, ctx, color, false, ctx.Transform.Transform(l.Start), ctx.Transform.Transform(l.End)); return; }
            var run = Run(e);
            if (run == null || run.Count == 0) return;
            var poly = new Polyline4D();
            poly.AddRange(run.Select(ctx.Transform.Transform));
            f.CreatePath(e, ctx, color, false, new List<Polyline4D> { poly }, false, true);
        }

        /// <summary>
        /// Only a true colour is kept, whether it is the entity's own or comes through its layer.
        /// Any other colour becomes black or white against the background: an indexed colour, a
        /// by-block colour, or a by-layer colour whose layer has an indexed colour. The real
        /// library maps colour indexes to their palette colours. A background whose R+G+B exceeds
        /// 382 counts as light, so white (765) gives black lines and black (0) gives white.
        /// </summary>
        static ArgbColor ColorOf(DxfEntity e, GraphicsConfig config)
        {
            if (e.Color.ColorType == ColorType.ByColor) return ArgbColor.FromRgb(e.Color.R, e.Color.G, e.Color.B);
            var lc = e.Layer?.Color;
            if (e.Color.ColorType == ColorType.ByLayer && lc?.ColorType == ColorType.ByColor) return ArgbColor.FromRgb(lc.Value.R, lc.Value.G, lc.Value.B);
            var back = config?.BackColor ?? ArgbColor.FromRgb(0, 0, 0);
            return back.R + back.G + back.B > 382 ? ArgbColor.FromRgb(0, 0, 0) : ArgbColor.FromRgb(255, 255, 255);
        }

        static List<Point3D> Run(DxfEntity e)
        {
            switch (e)
            {
                // Every vertex goes to Z = 0, so the polyline's elevation is not applied here as
                // it is by the real library; the same holds for 2D polylines below.
                case DxfLwPolyline p: return Bulged(p.Vertices.Select(v => (v.X, v.Y, v.Bulge)).ToList(), p.Closed);
                case DxfPolyline2DSpline _: return null;
                case DxfPolyline2D p: return Bulged(p.Vertices.Select(v => (v.X, v.Y, v.Bulge)).ToList(), p.Closed);
                case DxfPolyline3D p:
                    // Each vertex is placed at Z = 0, so a 3D polyline is drawn flat here, where
                    // the real library keeps each vertex's own Z.
                    var r = p.Vertices.Select(v => new Point3D(v.X, v.Y, 0)).ToList();
                    if (p.Closed && r.Count > 0) r.Add(r[0]);
                    return r;
                case DxfLeader p: return p.Vertices.ToList();
                case DxfArc a:
                    double sweep = a.EndAngle - a.StartAngle;
                    while (sweep <= 0) sweep += 2 * PI;
                    var arc = Curve(a.StartAngle, sweep, t => new Point3D(a.Center.X + a.Radius * Cos(t), a.Center.Y + a.Radius * Sin(t), a.Center.Z));
                    return a.ZAxis.Z < 0 ? arc.Select(q => new Point3D(-q.X, q.Y, q.Z)).ToList() : arc;
                case DxfCircle c: return Curve(0, 2 * PI, t => new Point3D(c.Center.X + c.Radius * Cos(t), c.Center.Y + c.Radius * Sin(t), c.Center.Z));
                case DxfEllipse el:
                    Vector3D m = el.MajorAxisEndPoint; double k = el.MinorToMajorRatio;
                    // Every ellipse is drawn as a full turn here, since no start or end parameter
                    // is read. A DXF ellipse may be only part of its curve, and the real library
                    // draws just that part.
                    return Curve(0, 2 * PI, t => new Point3D(el.Center.X + m.X * Cos(t) - k * m.Y * Sin(t), el.Center.Y + m.Y * Cos(t) + k * m.X * Sin(t), el.Center.Z));
                default: return null;
            }
        }

        static int Steps(double sweep) => System.Math.Max(2, (int)Ceiling(Abs(sweep) / (2 * PI / 64)));

        static List<Point3D> Curve(double start, double sweep, System.Func<double, Point3D> at)
        {
            int n = Steps(sweep);
            return Enumerable.Range(0, n + 1).Select(i => at(start + sweep * i / n)).ToList();
        }

        /// <summary>A bulge b on a vertex arcs to the next vertex through 4·atan(b), counter-clockwise when positive.</summary>
        static List<Point3D> Bulged(List<(double x, double y, double b)> v, bool closed)
        {
            var run = new List<Point3D>();
            if (v.Count == 0) return run;
            run.Add(new Point3D(v[0].x, v[0].y, 0));
            for (int i = 0; i < (closed ? v.Count : v.Count - 1); i++)
            {
                var a = v[i]; var b = v[(i + 1) % v.Count];
                double dx = b.x - a.x, dy = b.y - a.y, c = Sqrt(dx * dx + dy * dy);
                if (a.b != 0 && c > 0)
                {
                    double theta = 4 * Atan(a.b), h = c / 2 / Tan(theta / 2);
                    double cx = (a.x + b.x) / 2 - dy / c * h, cy = (a.y + b.y) / 2 + dx / c * h;
                    double r = Sqrt((a.x - cx) * (a.x - cx) + (a.y - cy) * (a.y - cy)), a0 = Atan2(a.y - cy, a.x - cx);
                    int n = Steps(theta);
                    for (int j = 1; j < n; j++) run.Add(new Point3D(cx + r * Cos(a0 + theta * j / n), cy + r * Sin(a0 + theta * j / n), 0));
                }
                run.Add(new Point3D(b.x, b.y, 0));
            }
            return run;
        }
    }

    /// <summary>Keeps every primitive handed to it as a run of points.</summary>
    internal class Recorder : BaseWireframeGraphicsFactory
    {
        public readonly List<(DxfEntity Entity, ArgbColor Color, List<Point3D> Points)> Runs = new List<(DxfEntity, ArgbColor, List<Point3D>)>();
        void Add(DxfEntity e, ArgbColor c, IEnumerable<Vector4D> v) => Runs.Add((e, c, v.Select(p => (Point3D)p).ToList()));
        public override void CreateDot(DxfEntity entity, DrawContext.Wireframe drawContext, ArgbColor color, bool forText, Vector4D position) => Add(entity, color, new[] { position });
        public override void CreateLine(DxfEntity entity, DrawContext.Wireframe drawContext, ArgbColor color, bool forText, Vector4D start, Vector4D end) => Add(entity, color, new[] { start, end });
        public override void CreatePath(DxfEntity entity, DrawContext.Wireframe drawContext, ArgbColor color, bool forText, IList<Polyline4D> polylines, bool fill, bool correctForBackgroundColor)
        { foreach (var p in polylines) Add(entity, color, p); }
        public override void CreatePathAsOne(DxfEntity entity, DrawContext.Wireframe drawContext, ArgbColor color, bool forText, IList<Polyline4D> polylines, bool fill, bool correctForBackgroundColor)
            => CreatePath(entity, drawContext, color, forText, polylines, fill, correctForBackgroundColor);

        public static Recorder Of(DxfModel model, GraphicsConfig config, Matrix4D transform, IEnumerable<DxfEntity> entities)
        {
            var r = new Recorder();
            var ctx = new DrawContext.Wireframe.ModelSpace(model, config, transform);
            foreach (var e in entities) Flattener.Draw(e, ctx, r);
            return r;
        }
    }

    public class BoundsCalculator
    {
        public Bounds3D Bounds { get; } = new Bounds3D();

        /// <summary>Widens Bounds by the entity's flattened geometry; an entity with none leaves it as it was.</summary>
        public void GetBounds(DxfModel model, DxfEntity entity)
        {
            foreach (var run in Recorder.Of(model, GraphicsConfig.BlackBackground, Matrix4D.Identity, new[] { entity }).Runs)
                foreach (var p in run.Points) Bounds.Update(p);
        }
    }

    public class RenderedEntityInfo
    {
        internal RenderedEntityInfo(DxfEntity entity, DxfEntity parentEntity) { Entity = entity; ParentEntity = parentEntity; }
        public DxfEntity Entity { get; }
        public DxfEntity ParentEntity { get; }
    }

    public static class EntitySelector
    {
        /// <summary>The model's entities whose flattened geometry passes within tolerance of point, nearest first.</summary>
        public static List<RenderedEntityInfo> GetEntitiesCloseToPoint(DxfModel model, GraphicsConfig config, Matrix4D transform, Point2D point, double tolerance)
        {
            // Only the model's own entities are searched, and block references give no geometry,
            // so ParentEntity is always null here. In the real library, a hit inside a block
            // reference carries that reference as its parent.
            return Recorder.Of(model, config, transform, model.Entities).Runs
                .Select(r => (r.Entity, d: Distance(r.Points, point)))
                .Where(h => h.d <= tolerance)
                .GroupBy(h => h.Entity).Select(g => (e: g.Key, d: g.Min(h => h.d)))
                .OrderBy(h => h.d).Select(h => new RenderedEntityInfo(h.e, null)).ToList();
        }

        static double Distance(List<Point3D> run, Point2D p)
        {
            if (run.Count == 1) return Sqrt((run[0].X - p.X) * (run[0].X - p.X) + (run[0].Y - p.Y) * (run[0].Y - p.Y));
            double best = double.MaxValue;
            for (int i = 0; i + 1 < run.Count; i++)
            {
                double ax = run[i].X, ay = run[i].Y, dx = run[i + 1].X - ax, dy = run[i + 1].Y - ay, len = dx * dx + dy * dy;
                double t = len == 0 ? 0 : System.Math.Max(0, System.Math.Min(1, ((p.X - ax) * dx + (p.Y - ay) * dy) / len));
                double qx = ax + t * dx - p.X, qy = ay + t * dy - p.Y;
                best = System.Math.Min(best, Sqrt(qx * qx + qy * qy));
            }
            return best;
        }
    }

    public interface IWireframeDrawable2
    {
        void Draw(IWireframeGraphicsFactory2 factory);
    }

    /// <summary>One drawable per entity; each draws with the cache's Config at the time it is drawn.</summary>
    public class WireframeGraphics2Cache
    {
        /// <summary>The two switches tune the real cache; the stand-in has no use for them.</summary>
        public WireframeGraphics2Cache(bool option1, bool option2) { }
        public GraphicsConfig Config { get; set; } = GraphicsConfig.BlackBackground;
        public List<IWireframeDrawable2> Drawables { get; } = new List<IWireframeDrawable2>();

        public void CreateDrawables(DxfModel model, Matrix4D transform) => CreateDrawables(model, model.Entities.ToList(), transform);

        public void CreateDrawables(DxfModel model, List<DxfEntity> entities, Matrix4D transform)
        {
            Drawables.Clear();
            foreach (var e in entities) Drawables.Add(new Drawable(this, model, e, transform));
        }

        public void Clear() => Drawables.Clear();

        class Drawable : IWireframeDrawable2
        {
            readonly WireframeGraphics2Cache cache; readonly DxfModel model; readonly DxfEntity entity; readonly Matrix4D transform;
            public Drawable(WireframeGraphics2Cache c, DxfModel m, DxfEntity e, Matrix4D t) { cache = c; model = m; entity = e; transform = t; }
            public void Draw(IWireframeGraphicsFactory2 factory) => Flattener.Draw(entity, new DrawContext.Wireframe.ModelSpace(model, cache.Config, transform), factory);
        }
    }
}

namespace WW.Cad.Drawing.Wpf
{
    using System.Windows;
    using System.Windows.Media;

    /// <summary>Records what drawables hand it and draws the runs as one WPF DrawingVisual.</summary>
    public class WpfWireframeGraphics3DUsingDrawingVisual
    {
        readonly Recorder recorder = new Recorder();
        public GraphicsConfig Config { get; set; }
        public double NonTextPenWidth { get; set; } = 1;

        /// <summary>Nothing to switch on: the stand-in redraws every recorded run on each Draw.</summary>
        public void EnableDrawablesUpdate() { }
        public void Clear() => recorder.Runs.Clear();
        public IWireframeGraphicsFactory2 CreateGraphicsFactory(DxfLayout layout) => recorder;

        public void Draw(VisualCollection visuals)
        {
            var dv = new DrawingVisual();
            using (var dc = dv.RenderOpen())
                foreach (var run in recorder.Runs.Where(r => r.Points.Count > 0))
                {
                    var geometry = new StreamGeometry();
                    using (var gc = geometry.Open())
                    {
                        gc.BeginFigure(new Point(run.Points[0].X, run.Points[0].Y), false, false);
                        gc.PolyLineTo(run.Points.Skip(1).Select(p => new Point(p.X, p.Y)).ToList(), true, false);
                    }
                    var c = System.Windows.Media.Color.FromRgb(run.Color.R, run.Color.G, run.Color.B);
                    dc.DrawGeometry(null, new Pen(new SolidColorBrush(c), NonTextPenWidth), geometry);
                }
            visuals.Add(dv);
        }

        /// <summary>A WPF element showing the visuals put in Visuals.</summary>
        public class VisualContainer : FrameworkElement
        {
            public VisualContainer() { Visuals = new VisualCollection(this); }
            public VisualCollection Visuals { get; }
            protected override int VisualChildrenCount => Visuals.Count;
            protected override Visual GetVisualChild(int index) => Visuals[index];
        }
    }
}

namespace WW.Cad.Drawing.GDI
{
    /// <summary>Holds the GDI+ path it was made for; the stand-in adds nothing to it.</summary>
    public class ToGraphicsPathConverter
    {
        public ToGraphicsPathConverter(System.Drawing.Drawing2D.GraphicsPath graphicsPath) { GraphicsPath = graphicsPath; }
        public System.Drawing.Drawing2D.GraphicsPath GraphicsPath { get; }
    }
}
