// Stand-in for the WW CAD library's file readers and writers (WW.Cad.IO) and for the two
// interaction types 008_QuavaVio only declares (WW.Actions, WW.Cad.Actions), written from 008's
// calls. Real: ASCII DXF (2007 layout, UTF-8, group code/value pairs) is written and read for
// what 008's export puts in and its import takes out: the line types, layers and text styles of
// the TABLES section, blocks, and LINE, LWPOLYLINE (bulges, width), ARC, CIRCLE, ELLIPSE (whole),
// TEXT, ATTDEF, ATTRIB (read), MTEXT, INSERT, HATCH (line, arc, ellipse and polyline boundaries,
// solid or a pattern's lines from the pattern store) and LEADER (read). The reader takes older
// files in the code page their header names, and \U+XXXX escapes. PatternReader reads .pat files
// (*NAME, description, then angle, x, y, dx, dy[, dashes] lines). Not rebuilt: DWG (binary,
// versioned, compressed) is neither read nor written (NotSupportedException says so); binary DXF;
// other entity kinds, which the reader skips and the writer refuses (NotSupportedException); paper
// space entities, layouts, dimensions, objects and extended data, which the reader skips.
// CommandInvoker and SelectInteractor hold nothing.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using WW.Cad.Model;
using WW.Cad.Model.Entities;
using WW.Cad.Model.Tables;
using WW.Math;
using static System.Math;

namespace WW.Cad.IO
{
    public static class DwgReader
    {
        /// <summary>
        /// Always throws NotSupportedException in this stub, unlike the library's DwgReader, which
        /// reads DWG files into a model.
        /// </summary>
        public static DxfModel Read(string filename) => throw new NotSupportedException("The CAD library stand-in does not read DWG files (" + filename + "); save the drawing as DXF.");
    }

    public static class DwgWriter
    {
        /// <summary>
        /// Always throws NotSupportedException in this stub, unlike the library's DwgWriter, which
        /// writes the model out as a DWG file.
        /// </summary>
        public static void Write(string filename, DxfModel model) => throw new NotSupportedException("The CAD library stand-in does not write DWG files (" + filename + "); export to DXF.");
    }

    public static class DxfWriter
    {
        public static void Write(string filename, DxfModel model) => File.WriteAllText(filename, new DxfTextWriter().Write(model), new UTF8Encoding(false));
    }

    /// <summary>Reads the hatch patterns of a .pat file; ';' starts a comment.</summary>
    public static class PatternReader
    {
        public static List<DxfPattern> ReadPatterns(string filename)
        {
            var patterns = new List<DxfPattern>();
            foreach (var line in File.ReadAllLines(filename).Select(l => l.Split(';')[0].Trim()).Where(l => l != ""))
            {
                if (line[0] == '*') { patterns.Add(new DxfPattern { Name = line.Substring(1).Split(',')[0].Trim() }); continue; }
                var n = line.Split(',').Select(DxfTextWriter.Parse).ToArray();
                patterns.Last().Lines.Add(new DxfPattern.Line { Angle = n[0], Origin = new Point2D(n[1], n[2]), Offset = new Vector2D(n[3], n[4]), Dashes = n.Skip(5).ToArray() });
            }
            return patterns;
        }
    }

    /// <summary>Builds the whole file in memory; handles are numbered in writing order.</summary>
    internal class DxfTextWriter
    {
        readonly StringBuilder sb = new StringBuilder();
        int handle = 1;

        public static double Parse(string s) => double.Parse(s, NumberStyles.Float, CultureInfo.InvariantCulture);
        static double Deg(double rad) => rad * 180 / PI;
        string New() => (handle++).ToString("X");

        void W(int code, int value) => W(code, value.ToString(CultureInfo.InvariantCulture));
        void W(int code, double value)
        {
            var s = value.ToString("R", CultureInfo.InvariantCulture);
            W(code, s.Contains(".") || s.Contains("E") ? s : s + ".0");
        }
        void W(int code, string value) => sb.Append(code).Append("\r\n").Append(value).Append("\r\n");
        void P(int code, Point3D p) { W(code, p.X); W(code + 10, p.Y); W(code + 20, p.Z); }
        void P(int code, double x, double y) { W(code, x); W(code + 10, y); }

        string Table(string name, int count) { W(0, "TABLE"); W(2, name); var h = New(); W(5, h); W(330, "0"); W(100, "AcDbSymbolTable"); W(70, count); return h; }
        string Record(string type, string table, string subclass, string name)
        {
            var h = New();
            W(0, type); W(type == "DIMSTYLE" ? 105 : 5, h); W(330, table); W(100, "AcDbSymbolTableRecord"); W(100, subclass); W(2, name);
            return h;
        }

        public string Write(DxfModel m)
        {
            W(0, "SECTION"); W(2, "CLASSES"); W(0, "ENDSEC");
            W(0, "SECTION"); W(2, "TABLES");
            Table("VPORT", 0); W(0, "ENDTAB");
            var t = Table("LTYPE", m.LineTypes.Count);
            foreach (var lt in m.LineTypes)
            {
                Record("LTYPE", t, "AcDbLinetypeTableRecord", lt.Name); W(70, 0); W(3, ""); W(72, 65); W(73, lt.Elements.Length); W(40, lt.Elements.Sum(Abs));
                foreach (var d in lt.Elements) { W(49, d); W(74, 0); }
            }
            W(0, "ENDTAB");
            t = Table("LAYER", m.Layers.Count);
            foreach (var l in m.Layers)
            {
                Record("LAYER", t, "AcDbLayerTableRecord", l.Name); W(70, (l.Frozen ? 1 : 0) | (l.Locked ? 4 : 0));
                int aci = l.Color.ColorType == ColorType.ByColorIndex ? l.Color.ColorIndex : 7;
                W(62, l.Enabled ? aci : -aci);
                if (l.Color.ColorType == ColorType.ByColor) W(420, l.Color.R << 16 | l.Color.G << 8 | l.Color.B);
                W(6, l.LineType?.Name ?? "Continuous"); W(370, l.LineWeight);
            }
            W(0, "ENDTAB");
            var styles = (m.TextStyles.Contains("Standard") ? new DxfTextStyle[0] : new[] { new DxfTextStyle { Name = "Standard", FontFilename = "txt" } }).Concat(m.TextStyles).ToList();
            t = Table("STYLE", styles.Count);
            foreach (var s in styles) { Record("STYLE", t, "AcDbTextStyleTableRecord", s.Name); W(70, 0); W(40, 0.0); W(41, 1.0); W(50, 0.0); W(71, 0); W(42, 2.5); W(3, s.FontFilename); W(4, ""); }
            W(0, "ENDTAB");
            Table("VIEW", 0); W(0, "ENDTAB");
            Table("UCS", 0); W(0, "ENDTAB");
            t = Table("APPID", 1); Record("APPID", t, "AcDbRegAppTableRecord", "ACAD"); W(70, 0); W(0, "ENDTAB");
            t = Table("DIMSTYLE", 1); W(100, "AcDbDimStyleTable"); Record("DIMSTYLE", t, "AcDbDimStyleTableRecord", "Standard"); W(70, 0); W(0, "ENDTAB");
            var blocks = new[] { new DxfBlock("*Model_Space"), new DxfBlock("*Paper_Space") }.Concat(m.Blocks).ToList();
            t = Table("BLOCK_RECORD", blocks.Count);
            var owners = blocks.Select(b => Record("BLOCK_RECORD", t, "AcDbBlockTableRecord", b.Name)).ToList();
            W(0, "ENDTAB");
            W(0, "ENDSEC");

            W(0, "SECTION"); W(2, "BLOCKS");
            for (int i = 0; i < blocks.Count; i++)
            {
                var b = blocks[i];
                W(0, "BLOCK"); W(5, New()); W(330, owners[i]); W(100, "AcDbEntity"); W(8, "0"); W(100, "AcDbBlockBegin"); W(2, b.Name); W(70, 0); P(10, b.BasePoint); W(3, b.Name); W(1, "");
                foreach (var e in b.Entities) Entity(e, owners[i]);
                W(0, "ENDBLK"); W(5, New()); W(330, owners[i]); W(100, "AcDbEntity"); W(8, "0"); W(100, "AcDbBlockEnd");
            }
            W(0, "ENDSEC");
            W(0, "SECTION"); W(2, "ENTITIES");
            foreach (var e in m.Entities) Entity(e, owners[0]);
            W(0, "ENDSEC");
            string root = New(), groups = New();
            W(0, "SECTION"); W(2, "OBJECTS");
            W(0, "DICTIONARY"); W(5, root); W(330, "0"); W(100, "AcDbDictionary"); W(281, 1); W(3, "ACAD_GROUP"); W(350, groups);
            W(0, "DICTIONARY"); W(5, groups); W(330, root); W(100, "AcDbDictionary"); W(281, 1);
            W(0, "ENDSEC"); W(0, "EOF");

            var body = sb.ToString();
            sb.Clear();
            W(0, "SECTION"); W(2, "HEADER");
            W(9, "$ACADVER"); W(1, "AC1021"); W(9, "$DWGCODEPAGE"); W(3, "ANSI_1252"); W(9, "$HANDSEED"); W(5, New());
            W(9, "$LUNITS"); W(70, (int)m.Header.LinearUnitFormat); W(9, "$TILEMODE"); W(70, m.Header.ShowModelSpace ? 1 : 0);
            W(0, "ENDSEC");
            return sb + body;
        }

        void Entity(DxfEntity e, string owner)
        {
            W(0, e.EntityType); W(5, New()); W(330, owner); W(100, "AcDbEntity"); W(8, e.Layer?.Name ?? "0");
            if (e.LineType != null) W(6, e.LineType.Name);
            var c = e.Color;
            if (c.ColorType == ColorType.ByColor) W(420, c.R << 16 | c.G << 8 | c.B);
            else W(62, c.ColorType == ColorType.ByBlock ? 0 : c.ColorType == ColorType.ByColorIndex ? c.ColorIndex : 256);
            W(370, e.LineWeight);
            switch (e)
            {
                case DxfLine l: W(100, "AcDbLine"); P(10, l.Start); P(11, l.End); break;
                case DxfLwPolyline p:
                    W(100, "AcDbPolyline"); W(90, p.Vertices.Count); W(70, p.Closed ? 1 : 0); W(43, p.ConstantWidth);
                    foreach (var v in p.Vertices) { P(10, v.X, v.Y); if (v.Bulge != 0) W(42, v.Bulge); }
                    break;
                case DxfArc a:
                    W(100, "AcDbCircle"); P(10, a.Center); W(40, a.Radius); Extrusion(a.ZAxis);
                    W(100, "AcDbArc"); W(50, Deg(a.StartAngle)); W(51, Deg(a.EndAngle));
                    break;
                case DxfCircle ci: W(100, "AcDbCircle"); P(10, ci.Center); W(40, ci.Radius); break;
                case DxfEllipse el: W(100, "AcDbEllipse"); P(10, el.Center); P(11, (Point3D)el.MajorAxisEndPoint); W(40, el.MinorToMajorRatio); W(41, 0.0); W(42, 2 * PI); break;
                case DxfText t:
                    W(100, "AcDbText"); P(10, t.AlignmentPoint1); W(40, t.Height); W(1, t.Text); W(50, Deg(t.Rotation)); W(7, t.Style?.Name ?? "Standard"); W(72, (int)t.HorizontalAlignment);
                    if (t.AlignmentPoint2.HasValue) P(11, t.AlignmentPoint2.Value);
                    if (t is DxfAttributeDefinition d) { W(100, "AcDbAttributeDefinition"); W(3, d.PromptString); W(2, d.TagString); W(70, d.Invisible ? 1 : 0); W(74, (int)t.VerticalAlignment); }
                    else { W(100, "AcDbText"); W(73, (int)t.VerticalAlignment); }
                    break;
                case DxfMText mt:
                    W(100, "AcDbMText"); P(10, mt.InsertionPoint); W(40, mt.Height); W(41, 0.0); W(71, (int)mt.AttachmentPoint); W(72, 1);
                    var s = mt.Text ?? "";
                    for (; s.Length > 250; s = s.Substring(250)) W(3, s.Substring(0, 250));
                    W(1, s); W(7, mt.Style?.Name ?? "Standard"); P(11, (Point3D)mt.XAxis);
                    break;
                case DxfInsert i:
                    W(100, "AcDbBlockReference"); W(2, i.Block?.Name); P(10, i.InsertionPoint);
                    W(41, i.ScaleFactor.X); W(42, i.ScaleFactor.Y); W(43, i.ScaleFactor.Z); W(50, Deg(i.Rotation)); Extrusion(i.ZAxis);
                    break;
                case DxfHatch h: Hatch(h); break;
                default: throw new NotSupportedException("The CAD library stand-in does not write " + e.EntityType + " entities.");
            }
        }

        void Extrusion(Vector3D z) { if (z.X != 0 || z.Y != 0 || z.Z != 1) P(210, (Point3D)z); }

        void Hatch(DxfHatch h)
        {
            bool solid = string.Equals(h.Name, "SOLID", StringComparison.OrdinalIgnoreCase);
            W(100, "AcDbHatch"); P(10, new Point3D()); P(210, new Point3D(0, 0, 1)); W(2, h.Name); W(70, solid ? 1 : 0); W(71, 0); W(91, h.BoundaryPaths.Count);
            foreach (var bp in h.BoundaryPaths)
            {
                bool poly = bp.Edges.Count == 0 && bp.PolylineData != null;
                W(92, (int)bp.Type & ~(int)BoundaryPathType.Polyline | (poly ? (int)BoundaryPathType.Polyline : 0));
                if (poly)
                {
                    var vs = bp.PolylineData.Vertices;
                    bool bulged = vs.Any(v => v.Bulge != 0);
                    W(72, bulged ? 1 : 0); W(73, 1); W(93, vs.Count);
                    foreach (var v in vs) { P(10, v.X, v.Y); if (bulged) W(42, v.Bulge); }
                }
                else
                {
                    W(93, bp.Edges.Count);
                    foreach (var edge in bp.Edges)
                        switch (edge)
                        {
                            case DxfHatch.BoundaryPath.LineEdge l: W(72, 1); P(10, l.Start.X, l.Start.Y); P(11, l.End.X, l.End.Y); break;
                            case DxfHatch.BoundaryPath.ArcEdge a:
                                W(72, 2); P(10, a.Center.X, a.Center.Y); W(40, a.Radius); W(50, Deg(a.StartAngle)); W(51, Deg(a.EndAngle)); W(73, a.CounterClockWise ? 1 : 0);
                                break;
                            case DxfHatch.BoundaryPath.EllipseEdge el:
                                W(72, 3); P(10, el.Center.X, el.Center.Y); P(11, el.MajorAxisEndPoint.X, el.MajorAxisEndPoint.Y); W(40, el.MinorToMajorRatio);
                                W(50, Deg(el.StartAngle)); W(51, Deg(el.EndAngle)); W(73, el.CounterClockWise ? 1 : 0);
                                break;
                            default: throw new NotSupportedException("The CAD library stand-in does not write hatch spline edges.");
                        }
                }
                W(97, 0);
            }
            W(75, 0); W(76, (int)h.HatchPatternType);
            if (!solid)
            {
                // The pattern's lines turned by the hatch angle and multiplied by its scale.
                double a = h.HatchPatternAngle, k = h.Scale;
                (double, double) Turn(double x, double y, double by) => (k * (x * Cos(by) - y * Sin(by)), k * (x * Sin(by) + y * Cos(by)));
                var lines = h.Pattern?.Lines ?? new List<DxfPattern.Line>();
                W(52, Deg(a)); W(41, k); W(77, 0); W(78, lines.Count);
                foreach (var l in lines)
                {
                    var (ox, oy) = Turn(l.Origin.X, l.Origin.Y, a);
                    var (dx, dy) = Turn(l.Offset.X, l.Offset.Y, a + l.Angle * PI / 180);
                    W(53, l.Angle + Deg(a)); W(43, ox); W(44, oy); W(45, dx); W(46, dy); W(79, l.Dashes.Length);
                    foreach (var d in l.Dashes) W(49, d * k);
                }
            }
            W(98, 0);
        }
    }

    public static class DxfReader
    {
        /// <summary>One record: the pairs from a code 0 (its Type) up to the next.</summary>
        class Rec : List<(int Code, string Value)>
        {
            public string Type;
            public bool Has(int code) => Exists(p => p.Code == code);
            public string S(int code) => Find(p => p.Code == code).Value;
            public double D(int code, double otherwise = 0) => Has(code) ? DxfTextWriter.Parse(S(code)) : otherwise;
            public int I(int code, int otherwise = 0) => (int)D(code, otherwise);
            public Point3D P(int code) => new Point3D(D(code), D(code + 10), D(code + 20));
        }

        static double Rad(double deg) => deg * PI / 180;

        public static DxfModel Read(string filename)
        {
            var m = new DxfModel { Filename = filename };
            var lines = File.ReadAllLines(filename);
            // Before the 2007 layout, text is in the code page the header names (ANSI_1252 and the like).
            int version = Array.FindIndex(lines, l => l.Trim() == "$ACADVER"), codePage = Array.FindIndex(lines, l => l.Trim() == "$DWGCODEPAGE");
            if (version >= 0 && string.CompareOrdinal(lines[version + 2].Trim(), "AC1021") < 0 && codePage >= 0 && int.TryParse(lines[codePage + 2].Trim().Replace("ANSI_", ""), out int page))
                lines = File.ReadAllLines(filename, Encoding.GetEncoding(page));
            var records = new List<Rec>();
            for (int i = 0; i + 1 < lines.Length; i += 2)
            {
                int code = int.Parse(lines[i].Trim());
                string value = Regex.Replace(code == 1 || code == 3 ? lines[i + 1] : lines[i + 1].Trim(), @"\\U\+([0-9A-Fa-f]{4})", u => ((char)Convert.ToInt32(u.Groups[1].Value, 16)).ToString());
                if (code == 0) records.Add(new Rec { Type = value });
                else records.LastOrDefault()?.Add((code, value));
            }

            string section = null;
            DxfBlock block = null;
            DxfInsert lastInsert = null;
            var inserts = new List<(DxfInsert Insert, string Block)>();
            foreach (var r in records)
            {
                switch (r.Type)
                {
                    case "SECTION":
                        section = r.S(2);
                        if (section == "HEADER") Header(m.Header, r);
                        continue;
                    case "ENDSEC": section = null; continue;
                    case "BLOCK":
                        var name = r.S(2);
                        block = Regex.IsMatch(name, @"^\*(Model|Paper)_Space", RegexOptions.IgnoreCase) ? null : m.Blocks[name] ?? new DxfBlock(name) { BasePoint = r.P(10) };
                        if (block != null && !m.Blocks.Contains(name)) m.Blocks.Add(block);
                        continue;
                    case "ENDBLK": block = null; continue;
                }
                if (section == "TABLES") Table(m, r);
                else if (section == "ENTITIES" || section == "BLOCKS" && block != null)
                {
                    if (r.Type == "ATTRIB") { lastInsert?.Attributes.Add((DxfAttribute)Entity(m, r, inserts)); continue; }
                    if (section == "ENTITIES" && r.I(67) == 1) continue;
                    var e = Entity(m, r, inserts);
                    lastInsert = e as DxfInsert;
                    if (e != null) (block?.Entities ?? m.Entities).Add(e);
                }
            }
            foreach (var (insert, name) in inserts) insert.Block = m.Blocks[name];
            return m;
        }

        static void Header(DxfHeader h, Rec r)
        {
            string variable = null;
            foreach (var (code, value) in r)
                if (code == 9) variable = value;
                else if (variable == "$LUNITS") h.LinearUnitFormat = (LinearUnitFormat)int.Parse(value);
                else if (variable == "$TILEMODE") h.ShowModelSpace = value == "1";
        }

        static DxfLayer Layer(DxfModel m, string name)
        {
            if (!m.Layers.Contains(name)) m.Layers.Add(new DxfLayer(name) { LineType = m.LineTypes["Continuous"] });
            return m.Layers[name];
        }

        static void Table(DxfModel m, Rec r)
        {
            var name = r.S(2);
            switch (r.Type)
            {
                case "LTYPE":
                    if (!m.LineTypes.Contains(name)) m.LineTypes.Add(new DxfLineType(name, r.Where(p => p.Code == 49).Select(p => DxfTextWriter.Parse(p.Value)).ToArray()));
                    break;
                case "LAYER":
                    var l = Layer(m, name);
                    int aci = r.I(62, 7), flags = r.I(70);
                    l.Color = r.Has(420) ? Color.CreateFromRgb((byte)(r.I(420) >> 16), (byte)(r.I(420) >> 8), (byte)r.I(420)) : Color.CreateFromColorIndex((short)Abs(aci));
                    l.Enabled = aci >= 0; l.Frozen = (flags & 1) != 0; l.Locked = (flags & 4) != 0;
                    l.LineType = m.LineTypes[r.S(6) ?? "Continuous"]; l.LineWeight = (short)r.I(370, -3);
                    break;
                case "STYLE":
                    if (!m.TextStyles.Contains(name)) m.TextStyles.Add(new DxfTextStyle { Name = name, FontFilename = r.S(3) ?? "" });
                    break;
            }
        }

        /// <summary>The entity a record holds, or Nothing for a kind the stand-in does not read.</summary>
        static DxfEntity Entity(DxfModel m, Rec r, List<(DxfInsert, string)> inserts)
        {
            DxfEntity e;
            switch (r.Type)
            {
                case "LINE": e = new DxfLine { Start = r.P(10), End = r.P(11) }; break;
                case "LWPOLYLINE":
                    var lw = new DxfLwPolyline { Closed = (r.I(70) & 1) != 0, ConstantWidth = r.D(43) };
                    foreach (var (code, value) in r)
                        if (code == 10) lw.Vertices.Add(new DxfLwPolyline.Vertex(DxfTextWriter.Parse(value), 0));
                        else if (code == 20) lw.Vertices.Last().Y = DxfTextWriter.Parse(value);
                        else if (code == 42) lw.Vertices.Last().Bulge = DxfTextWriter.Parse(value);
                    e = lw;
                    break;
                case "ARC": e = new DxfArc { Center = r.P(10), Radius = r.D(40), StartAngle = Rad(r.D(50)), EndAngle = Rad(r.D(51)), ZAxis = Extrusion(r) }; break;
                case "CIRCLE": e = new DxfCircle { Center = r.P(10), Radius = r.D(40) }; break;
                case "ELLIPSE": e = new DxfEllipse { Center = r.P(10), MajorAxisEndPoint = (Vector3D)r.P(11), MinorToMajorRatio = r.D(40, 1) }; break;
                case "TEXT":
                case "ATTDEF":
                case "ATTRIB":
                    var t = r.Type == "TEXT" ? new DxfText() : r.Type == "ATTRIB" ? new DxfAttribute { TagString = r.S(2) }
                        : (DxfText)new DxfAttributeDefinition { TagString = r.S(2), PromptString = r.S(3), Invisible = (r.I(70) & 1) != 0 };
                    t.Text = r.S(1) ?? ""; t.Height = r.D(40); t.Rotation = Rad(r.D(50)); t.Style = m.TextStyles[r.S(7) ?? "Standard"];
                    t.AlignmentPoint1 = r.P(10);
                    if (r.Has(11)) t.AlignmentPoint2 = r.P(11);
                    t.HorizontalAlignment = (TextHorizontalAlignment)r.I(72);
                    t.VerticalAlignment = (TextVerticalAlignment)r.I(r.Type == "TEXT" ? 73 : 74);
                    e = t;
                    break;
                case "MTEXT":
                    e = new DxfMText
                    {
                        InsertionPoint = r.P(10), Height = r.D(40), AttachmentPoint = (AttachmentPoint)r.I(71, 1), Style = m.TextStyles[r.S(7) ?? "Standard"],
                        Text = string.Concat(r.Where(p => p.Code == 3).Select(p => p.Value)) + r.S(1),
                        XAxis = r.Has(11) ? (Vector3D)r.P(11) : new Vector3D(Cos(Rad(r.D(50))), Sin(Rad(r.D(50))), 0)
                    };
                    break;
                case "INSERT":
                    var i = new DxfInsert(null) { InsertionPoint = r.P(10), ScaleFactor = new Vector3D(r.D(41, 1), r.D(42, 1), r.D(43, 1)), Rotation = Rad(r.D(50)), ZAxis = Extrusion(r) };
                    inserts.Add((i, r.S(2)));
                    e = i;
                    break;
                case "HATCH": e = Hatch(r); break;
                case "LEADER":
                    var ld = new DxfLeader();
                    foreach (var (code, value) in r)
                        if (code == 10) ld.Vertices.Add(new Point3D(DxfTextWriter.Parse(value), 0, 0));
                        else if (code == 20 || code == 30)
                        {
                            var p = ld.Vertices[ld.Vertices.Count - 1];
                            ld.Vertices[ld.Vertices.Count - 1] = code == 20 ? new Point3D(p.X, DxfTextWriter.Parse(value), p.Z) : new Point3D(p.X, p.Y, DxfTextWriter.Parse(value));
                        }
                    e = ld;
                    break;
                default: return null;
            }
            e.Layer = Layer(m, r.S(8) ?? "0");
            e.LineType = m.LineTypes[r.S(6) ?? "ByLayer"];
            int aci = r.I(62, 256), rgb = r.I(420);
            e.Color = r.Has(420) ? EntityColor.CreateFromRgb((byte)(rgb >> 16), (byte)(rgb >> 8), (byte)rgb)
                : aci == 0 ? EntityColor.ByBlock : aci == 256 ? EntityColor.ByLayer : EntityColor.CreateFromColorIndex((short)Abs(aci));
            e.LineWeight = (short)r.I(370, -1);
            return e;
        }

        static Vector3D Extrusion(Rec r) => r.Has(230) ? (Vector3D)r.P(210) : new Vector3D(0, 0, 1);

        /// <summary>Boundary paths are read in order; a spline edge is kept without its data.</summary>
        static DxfHatch Hatch(Rec r)
        {
            var h = new DxfHatch { Name = r.S(2) ?? "SOLID", HatchPatternType = (HatchPatternType)r.I(76, 1), HatchPatternAngle = Rad(r.D(52)), Scale = r.D(41, 1) };
            int k = r.FindIndex(p => p.Code == 91);
            double Next(int code) { while (r[k].Code != code) k++; return DxfTextWriter.Parse(r[k++].Value); }
            double Optional(int code) => k < r.Count && r[k].Code == code ? DxfTextWriter.Parse(r[k++].Value) : 0;
            Point2D Point(int code) => new Point2D(Next(code), Next(code + 10));
            for (int n = k < 0 ? 0 : (int)Next(91); n > 0; n--)
            {
                var bp = new DxfHatch.BoundaryPath { Type = (BoundaryPathType)(int)Next(92) };
                if ((bp.Type & BoundaryPathType.Polyline) != 0)
                {
                    Next(72); Next(73);
                    bp.PolylineData = new DxfHatch.BoundaryPath.Polyline();
                    for (int v = (int)Next(93); v > 0; v--)
                    {
                        var p = Point(10);
                        bp.PolylineData.Vertices.Add(new DxfHatch.BoundaryPath.Polyline.Vertex { X = p.X, Y = p.Y, Bulge = Optional(42) });
                    }
                }
                else
                    for (int v = (int)Next(93); v > 0; v--)
                        switch ((int)Next(72))
                        {
                            case 1: bp.Edges.Add(new DxfHatch.BoundaryPath.LineEdge(Point(10), Point(11))); break;
                            case 2: bp.Edges.Add(new DxfHatch.BoundaryPath.ArcEdge { Center = Point(10), Radius = Next(40), StartAngle = Rad(Next(50)), EndAngle = Rad(Next(51)), CounterClockWise = Next(73) != 0 }); break;
                            case 3:
                                bp.Edges.Add(new DxfHatch.BoundaryPath.EllipseEdge
                                {
                                    Center = Point(10), MajorAxisEndPoint = (Vector2D)Point(11), MinorToMajorRatio = Next(40),
                                    StartAngle = Rad(Next(50)), EndAngle = Rad(Next(51)), CounterClockWise = Next(73) != 0
                                });
                                break;
                            default: bp.Edges.Add(new DxfHatch.BoundaryPath.SplineEdge()); break;
                        }
                h.BoundaryPaths.Add(bp);
            }
            return h;
        }
    }
}

namespace WW.Actions
{
    /// <summary>
    /// Empty in this stub, so it has none of the library class's members for running commands.
    /// </summary>
    public class CommandInvoker { }
}

namespace WW.Cad.Actions
{
    /// <summary>
    /// Empty in this stub, so it has none of the library class's members for selecting entities
    /// interactively.
    /// </summary>
    public class SelectInteractor { }
}
