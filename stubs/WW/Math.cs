// Stand-in for the WW.Math / WW.Math.Geometry value types of the WW CAD library, written from
// 008_QuavaVio's calls. Real: the points, vectors, the identity matrix and its transform, bounds
// and the conversions between them compute as their names say. Only the members 008 uses exist.
using System.Collections.Generic;

namespace WW.Math
{
    public struct Point2D
    {
        public double X, Y;
        public Point2D(double x, double y) { X = x; Y = y; }
        public static explicit operator Vector2D(Point2D p) => new Vector2D(p.X, p.Y);
    }

    public struct Vector2D
    {
        public double X, Y;
        public Vector2D(double x, double y) { X = x; Y = y; }
    }

    public struct Point3D
    {
        public double X, Y, Z;
        public Point3D(double x, double y, double z) { X = x; Y = y; Z = z; }
        public static explicit operator Vector3D(Point3D p) => new Vector3D(p.X, p.Y, p.Z);
        public static explicit operator Point2D(Point3D p) => new Point2D(p.X, p.Y);
    }

    public struct Vector3D
    {
        public double X, Y, Z;
        public Vector3D(double x, double y, double z) { X = x; Y = y; Z = z; }
        public static explicit operator Point3D(Vector3D v) => new Point3D(v.X, v.Y, v.Z);
    }

    /// <summary>Homogeneous point: (X, Y, Z) / W is the point it stands for.</summary>
    public struct Vector4D
    {
        public double X, Y, Z, W;
        public Vector4D(double x, double y, double z, double w) { X = x; Y = y; Z = z; W = w; }
        public static explicit operator Point3D(Vector4D v) =>
            v.W == 0 || v.W == 1 ? new Point3D(v.X, v.Y, v.Z) : new Point3D(v.X / v.W, v.Y / v.W, v.Z / v.W);
    }

    /// <summary>Row-major 4x4 transform applied to column vectors.</summary>
    public struct Matrix4D
    {
        readonly double[] m;
        public Matrix4D(params double[] values) { m = (double[])values.Clone(); }
        public static Matrix4D Identity => new Matrix4D(1, 0, 0, 0, 0, 1, 0, 0, 0, 0, 1, 0, 0, 0, 0, 1);

        public Vector4D Transform(Point3D p)
        {
            var a = m ?? Identity.m;
            double R(int r) => a[r * 4] * p.X + a[r * 4 + 1] * p.Y + a[r * 4 + 2] * p.Z + a[r * 4 + 3];
            return new Vector4D(R(0), R(1), R(2), R(3));
        }
    }

    /// <summary>Axis-aligned box; Initialized once a corner is set or a point is added.</summary>
    public class Bounds3D
    {
        Point3D min, max;
        public bool Initialized { get; private set; }
        public Point3D Min { get => min; set { min = value; Initialized = true; } }
        public Point3D Max { get => max; set { max = value; Initialized = true; } }

        public void Update(Point3D p)
        {
            if (!Initialized) { min = max = p; Initialized = true; return; }
            min = new Point3D(System.Math.Min(min.X, p.X), System.Math.Min(min.Y, p.Y), System.Math.Min(min.Z, p.Z));
            max = new Point3D(System.Math.Max(max.X, p.X), System.Math.Max(max.Y, p.Y), System.Math.Max(max.Z, p.Z));
        }
    }
}

namespace WW.Math.Geometry
{
    public class Polyline2D : List<Point2D> { }
    public class Polyline3D : List<Point3D> { }
    public class Polyline2DCollection : List<Polyline2D> { }
    public class Polyline4D : List<Vector4D> { }
}
