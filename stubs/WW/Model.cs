// Stand-in for the WW CAD library's drawing model (WW.Cad.Model, .Tables, .Objects) and its
// colours (WW.Drawing.ArgbColor), written from 008_QuavaVio's calls. Real: a model holding
// entities, layers, line types, text styles and blocks as plain data, collections looked up by
// name (ignoring case) or index, a new model already holding layer "0" and the line types
// Continuous, ByLayer and ByBlock. DXF files are read and written in IO.cs. Not rebuilt: an
// indexed colour keeps only its index (R, G, B read 0).
using System;
using System.Collections.ObjectModel;
using System.Linq;
using WW.Cad.Model.Entities;
using WW.Cad.Model.Objects;
using WW.Cad.Model.Tables;

namespace WW.Drawing
{
    public struct ArgbColor
    {
        public int Argb;
        public ArgbColor(int argb) { Argb = argb; }
        public static ArgbColor FromRgb(byte r, byte g, byte b) => new ArgbColor(unchecked((int)0xFF000000) | r << 16 | g << 8 | b);
        public byte R => (byte)(Argb >> 16);
        public byte G => (byte)(Argb >> 8);
        public byte B => (byte)Argb;
    }
}

namespace WW.Cad.Model
{
    public enum ColorType { ByLayer, ByBlock, ByColor, ByColorIndex, None }

    /// <summary>Layer colour: a true colour (CreateFromRgb), an AutoCAD colour index, or ByLayer/ByBlock.</summary>
    public struct Color
    {
        public ColorType ColorType { get; private set; }
        public short ColorIndex { get; private set; }
        public byte R { get; private set; }
        public byte G { get; private set; }
        public byte B { get; private set; }
        public static Color CreateFromRgb(byte r, byte g, byte b) => new Color { ColorType = ColorType.ByColor, R = r, G = g, B = b };
        internal static Color CreateFromColorIndex(short index) => new Color { ColorType = ColorType.ByColorIndex, ColorIndex = index };
    }

    public static class Colors
    {
        public static readonly Color White = Color.CreateFromColorIndex(7);
    }

    public enum LinearUnitFormat { Scientific = 1, Decimal, Engineering, Architectural, Fractional }

    public class DxfHeader
    {
        public LinearUnitFormat LinearUnitFormat { get; set; } = LinearUnitFormat.Decimal;
        public bool ShowModelSpace { get; set; } = true;
    }

    public interface IDxfNamed { string Name { get; } }

    /// <summary>A model table: names are unique, looked up ignoring case; a missing name gives Nothing.</summary>
    public class DxfNamedCollection<T> : Collection<T> where T : class, IDxfNamed
    {
        public T this[string name] => this.FirstOrDefault(x => string.Equals(x.Name, name, StringComparison.OrdinalIgnoreCase));
        public bool Contains(string name) => this[name] != null;

        protected override void InsertItem(int index, T item)
        {
            if (Contains(item.Name)) throw new ArgumentException("An entry named '" + item.Name + "' already exists.");
            base.InsertItem(index, item);
        }
    }

    public class DxfModel
    {
        public DxfModel()
        {
            LineTypes.Add(new DxfLineType("ByLayer", new double[0]));
            LineTypes.Add(new DxfLineType("ByBlock", new double[0]));
            LineTypes.Add(new DxfLineType("Continuous", new double[0]));
            Layers.Add(new DxfLayer("0") { LineType = LineTypes["Continuous"] });
        }

        public string Filename { get; set; }
        public DxfHeader Header { get; } = new DxfHeader();
        public DxfLayout ActiveLayout { get; set; }
        public DxfEntityCollection Entities { get; } = new DxfEntityCollection();
        public DxfNamedCollection<DxfLayer> Layers { get; } = new DxfNamedCollection<DxfLayer>();
        public DxfNamedCollection<DxfLineType> LineTypes { get; } = new DxfNamedCollection<DxfLineType>();
        public DxfNamedCollection<DxfTextStyle> TextStyles { get; } = new DxfNamedCollection<DxfTextStyle>();
        public DxfNamedCollection<DxfBlock> Blocks { get; } = new DxfNamedCollection<DxfBlock>();

        /// <summary>Hands each entity's geometry to the factory as lines and polylines (see Drawing.cs).</summary>
        public void Draw(WW.Cad.Drawing.DrawContext.Wireframe context, WW.Cad.Drawing.IWireframeGraphicsFactory factory)
        {
            foreach (var e in Entities) WW.Cad.Drawing.Flattener.Draw(e, context, factory);
        }
    }
}

namespace WW.Cad.Model.Objects
{
    public class DxfLayout { }
}

namespace WW.Cad.Model.Tables
{
    public class DxfLayer : IDxfNamed
    {
        public DxfLayer() { }
        public DxfLayer(string name) { Name = name; }
        public string Name { get; set; }
        public Color Color { get; set; } = Colors.White;
        public bool Enabled { get; set; } = true;
        public bool Frozen { get; set; }
        public bool Locked { get; set; }
        public DxfLineType LineType { get; set; }
        public short LineWeight { get; set; } = -3;
    }

    /// <summary>Dash pattern in DXF terms: positive a dash, negative a gap, 0 a dot.</summary>
    public class DxfLineType : IDxfNamed
    {
        public DxfLineType(string name, double[] elements) { Name = name; Elements = elements ?? new double[0]; }
        public string Name { get; set; }
        public double[] Elements { get; }
    }

    public class DxfTextStyle : IDxfNamed
    {
        public string Name { get; set; }
        public string FontFilename { get; set; }

        /// <summary>The installed family named like the font file (Arial.ttf gives Arial), else sans serif.</summary>
        public System.Drawing.FontFamily FontFamily
        {
            get
            {
                var name = System.IO.Path.GetFileNameWithoutExtension(FontFilename ?? "");
                return System.Drawing.FontFamily.Families.FirstOrDefault(f => string.Equals(f.Name, name, StringComparison.OrdinalIgnoreCase))
                    ?? System.Drawing.FontFamily.GenericSansSerif;
            }
        }
    }

    public class DxfBlock : IDxfNamed
    {
        public DxfBlock(string name) { Name = name; }
        public string Name { get; set; }
        public WW.Math.Point3D BasePoint { get; set; }
        public DxfEntityCollection Entities { get; } = new DxfEntityCollection();
    }
}
