// Stand-in for AutoCAD's COM interop (AutoCAD is a host program that cannot run here):
// text, block references, dimensions, leaders, tables, 3D faces and raster images.
using System;
using System.Collections.Generic;
using System.Linq;

namespace Autodesk.AutoCAD.Interop.Common
{
    /// <summary>Lines bounding a rectangle of the given size at a point, turned by an angle in the XY plane.</summary>
    internal static class Rect
    {
        public static List<Seg> At(P3 o, double w, double h, double rot)
        {
            P3 ux = new P3(Math.Cos(rot), Math.Sin(rot), 0), uy = new P3(-ux.Y, ux.X, 0);
            var c = new[] { o, o + ux * w, o + ux * w + uy * h, o + uy * h };
            return Enumerable.Range(0, 4).Select(i => Seg.Line(c[i], c[(i + 1) % 4])).ToList();
        }
        public static double Angle(Mat m, double rot) { P3 d = m.Dir(new P3(Math.Cos(rot), Math.Sin(rot), 0)); return Geo.Norm(Math.Atan2(d.Y, d.X)); }
    }

    public class AcadText : AcadEntity
    {
        internal P3 at; string style = "Standard";
        internal AcadText(string text, P3 p, double height, AcadDocument doc)
        {
            if (height <= 0) throw Geo.Invalid("text height");
            TextString = text; at = p; Height = height; style = doc?.TextStyles.Find("Standard")?.Name ?? style;
        }
        public override string ObjectName => "AcDbText";
        internal override string DxfName => "TEXT";
        public string TextString { get; set; }
        public double Height { get; set; }
        public double Rotation { get; set; }
        public double ScaleFactor { get; set; } = 1;
        public dynamic InsertionPoint { get => at.A3; set => at = P3.Of((object)value); }
        /// <summary>Only a style of the drawing can be given, as in AutoCAD.</summary>
        public string StyleName
        {
            get => style;
            set => style = Doc?.TextStyles.Find(value)?.Name ?? (Doc == null ? value : throw Geo.Fail("Text style " + value + " not found"));
        }
        internal override void Transform(Mat m) { Rotation = Rect.Angle(m, Rotation); at = m.Apply(at); Height *= m.Scale; }
        /// <summary>Outline of the text: characters taken as 0.6 of the height wide.</summary>
        internal override List<Seg> Segs() => Rect.At(at, 0.6 * Height * ScaleFactor * (TextString ?? "").Length, Height, Rotation);
    }

    /// <summary>An inserted block: the block's entities seen through the insertion's map.</summary>
    public class AcadBlockReference : AcadEntity
    {
        internal AcadBlock Block; internal Mat map;
        internal AcadBlockReference(AcadBlock def, P3 at, double xs, double ys, double zs, double rot)
        {
            if (xs == 0 || ys == 0 || zs == 0) throw Geo.Invalid("scale");
            Block = def;
            map = Mat.Move(def.origin * -1).Then(Mat.ScaleAbout(P3.Zero, xs, ys, zs)).Then(Mat.Rotate(P3.Zero, P3.ZAxis, rot)).Then(Mat.Move(at));
        }
        public override string ObjectName => "AcDbBlockReference";
        internal override string DxfName => "INSERT";
        public string Name => Block.Name;
        public dynamic InsertionPoint { get => map.Apply(Block.origin).A3; set => Transform(Mat.Move(P3.Of((object)value) - map.Apply(Block.origin))); }
        /// <summary>
        /// Rotation and the three scale factors are read-only in this stub and are worked out from
        /// the map. AutoCAD's block reference lets each of them be set.
        /// </summary>
        public double Rotation => Rect.Angle(map, 0);
        public double XScaleFactor => map.Dir(new P3(1, 0, 0)).Len;
        public double YScaleFactor => map.Dir(new P3(0, 1, 0)).Len;
        public double ZScaleFactor => map.Dir(P3.ZAxis).Len;
        internal override void Transform(Mat m) { map = map.Then(m); }
        IEnumerable<AcadEntity> Placed() => Block.Items.Select(e => { AcadEntity c = e.CloneInto(null); c.Transform(map); return c; });
        internal override List<Seg> Segs() => Placed().SelectMany(e => e.Segs()).ToList();
        internal override void Extents(out P3 lo, out P3 hi)
        {
            var pts = new List<P3>();
            foreach (AcadEntity e in Placed()) { e.Extents(out P3 l, out P3 h); pts.Add(l); pts.Add(h); }
            Box(pts, out lo, out hi);
        }
        /// <summary>Copies of the block's entities placed in the drawing; the reference stays.</summary>
        public dynamic Explode() => Block.Items.Select(e => { AcadEntity c = e.CloneInto(Owner); c.Transform(map); return (object)c; }).ToArray();
    }
    public class AcadBlockReferenceClass : AcadBlockReference
    {
        internal AcadBlockReferenceClass(AcadBlock def, P3 at, double xs, double ys, double zs, double rot) : base(def, at, xs, ys, zs, rot) { }
    }

    public class AcadDimRotated : AcadEntity
    {
        internal P3 p1, p2, loc; double rot;
        internal AcadDimRotated(P3 a, P3 b, P3 at, double r) { p1 = a; p2 = b; loc = at; rot = r; }
        public override string ObjectName => "AcDbRotatedDimension";
        internal override string DxfName => "DIMENSION";
        P3 Dir => new P3(Math.Cos(rot), Math.Sin(rot), 0);
        /// <summary>Distance between the extension line origins along the dimension's direction.</summary>
        public double Measurement => Math.Abs((p2 - p1).Dot(Dir));
        public double Rotation { get => rot; set => rot = value; }
        public double TextHeight { get; set; } = 0.18;
        public string TextOverride { get; set; } = "";
        public double ArrowheadSize { get; set; } = 0.18;
        public string DecimalSeparator { get; set; } = ".";
        public double ExtensionLineExtend { get; set; } = 0.18;
        public double ExtensionLineOffset { get; set; } = 0.0625;
        public double TextGap { get; set; } = 0.09;
        public bool TextOutsideAlign { get; set; }
        public AcDimPrecision PrimaryUnitsPrecision { get; set; } = AcDimPrecision.acDimPrecisionFour;
        P3 OnLine(P3 p) => loc + Dir * (p - loc).Dot(Dir);
        internal override void Transform(Mat m) { rot = Rect.Angle(m, rot); p1 = m.Apply(p1); p2 = m.Apply(p2); loc = m.Apply(loc); TextHeight *= m.Scale; }
        /// <summary>
        /// Only the two extension lines and the dimension line are drawn here. AutoCAD's dimension
        /// also has arrowheads and measurement text, so selection and distance in this stub see
        /// neither.
        /// </summary>
        internal override List<Seg> Segs() => new List<Seg> { Seg.Line(p1, OnLine(p1)), Seg.Line(p2, OnLine(p2)), Seg.Line(OnLine(p1), OnLine(p2)) };
    }

    public class AcadLeader : AcadEntity
    {
        List<P3> pts;
        internal AcadLeader(List<double> c, AcadEntity annotation, AcLeaderType type)
        {
            if (c.Count < 6 || c.Count % 3 != 0) throw Geo.Invalid("leader points");
            pts = Enumerable.Range(0, c.Count / 3).Select(i => new P3(c[3 * i], c[3 * i + 1], c[3 * i + 2])).ToList();
            Annotation = annotation; Type = type;
        }
        protected override void CopyParts() { pts = pts.ToList(); }
        public override string ObjectName => "AcDbLeader";
        internal override string DxfName => "LEADER";
        public AcadEntity Annotation { get; set; }
        public AcLeaderType Type { get; set; }
        public double ArrowheadSize { get; set; } = 0.18;
        /// <summary>
        /// Coordinates can only be read in this stub. AutoCAD lets a leader's vertices be set
        /// through it.
        /// </summary>
        public dynamic Coordinates => pts.SelectMany(p => p.A3).ToArray();
        internal override void Transform(Mat m) { pts = pts.Select(m.Apply).ToList(); ArrowheadSize *= m.Scale; }
        /// <summary>
        /// The leader is drawn as its polyline only, with no arrowhead, unlike AutoCAD.
        /// </summary>
        internal override List<Seg> Segs() => Enumerable.Range(0, pts.Count - 1).Select(i => Seg.Line(pts[i], pts[i + 1])).ToList();
    }

    /// <summary>A table grown downwards from its insertion point. A row is as high as asked, or
    /// more when its text needs it (text height plus 0.06 above and below; text height 0.18 unless set).</summary>
    public class AcadTable : AcadEntity
    {
        P3 at; double rot; double[] heights, widths; string[,] text; double[,] textHeight; AcCellAlignment[,] align; AcCellType[,] type;
        internal AcadTable(P3 p, int rows, int cols, double rowHeight, double colWidth)
        {
            if (rows < 1 || cols < 1 || rowHeight <= 0 || colWidth <= 0) throw Geo.Invalid("table size");
            at = p; heights = Enumerable.Repeat(rowHeight, rows).ToArray(); widths = Enumerable.Repeat(colWidth, cols).ToArray();
            text = new string[rows, cols]; textHeight = new double[rows, cols]; align = new AcCellAlignment[rows, cols]; type = new AcCellType[rows, cols];
            for (int r = 0; r < rows; r++) for (int c = 0; c < cols; c++) { text[r, c] = ""; textHeight[r, c] = 0.18; align[r, c] = AcCellAlignment.acTopLeft; type[r, c] = AcCellType.acTextCell; }
        }
        protected override void CopyParts()
        {
            heights = (double[])heights.Clone(); widths = (double[])widths.Clone(); text = (string[,])text.Clone();
            textHeight = (double[,])textHeight.Clone(); align = (AcCellAlignment[,])align.Clone(); type = (AcCellType[,])type.Clone();
        }
        public override string ObjectName => "AcDbTable";
        internal override string DxfName => "ACAD_TABLE";
        public int Rows => heights.Length;
        public int Columns => widths.Length;
        /// <summary>
        /// The insertion point can only be read in this stub. AutoCAD lets a table be moved by
        /// setting it.
        /// </summary>
        public dynamic InsertionPoint => at.A3;
        void Check(int r, int c) { if (r < 0 || r >= Rows || c < 0 || c >= Columns) throw Geo.Invalid("cell"); }
        public void SetText(int row, int col, string pStr) { Check(row, col); text[row, col] = pStr ?? ""; }
        public string GetText(int row, int col) { Check(row, col); return text[row, col]; }
        public void SetCellTextHeight(int row, int col, double TextHeight) { Check(row, col); textHeight[row, col] = TextHeight; }
        public void SetCellAlignment(int row, int col, AcCellAlignment cellAlignment) { Check(row, col); align[row, col] = cellAlignment; }
        public void SetCellType(int row, int col, AcCellType CellType) { Check(row, col); type[row, col] = CellType; }
        public void SetColumnWidth(int col, double Width) { Check(0, col); widths[col] = Width; }
        public void SetRowHeight(int row, double Height) { Check(row, 0); heights[row] = Height; }
        double RowHeight(int r) => Math.Max(heights[r], Enumerable.Range(0, Columns).Where(c => text[r, c] != "").Select(c => textHeight[r, c] + 0.12).DefaultIfEmpty(0).Max());
        public double Height => Enumerable.Range(0, Rows).Sum(RowHeight);
        public double Width => widths.Sum();
        internal override void Transform(Mat m)
        {
            double s = m.Scale; rot = Rect.Angle(m, rot); at = m.Apply(at);
            heights = heights.Select(h => h * s).ToArray(); widths = widths.Select(w => w * s).ToArray();
        }
        /// <summary>
        /// Only the table's outer frame is drawn here. AutoCAD also draws the cell borders and the
        /// cell text.
        /// </summary>
        internal override List<Seg> Segs()
        {
            P3 down = new P3(Math.Sin(rot), -Math.Cos(rot), 0) * Height;
            return Rect.At(at + down, Width, Height, rot);
        }
    }

    public class Acad3DFace : AcadEntity
    {
        internal P3[] pts;
        internal Acad3DFace(P3[] p) { pts = p; }
        protected override void CopyParts() { pts = (P3[])pts.Clone(); }
        public override string ObjectName => "AcDbFace";
        internal override string DxfName => "3DFACE";
        /// <summary>
        /// Coordinates can only be read in this stub. AutoCAD lets a 3D face's corners be set
        /// through it.
        /// </summary>
        public dynamic Coordinates => pts.SelectMany(p => p.A3).ToArray();
        internal override void Transform(Mat m) { pts = pts.Select(m.Apply).ToArray(); }
        internal override List<Seg> Segs() => Enumerable.Range(0, 4).Select(i => Seg.Line(pts[i], pts[(i + 1) % 4])).ToList();
    }

    /// <summary>An image laid on the drawing: ScaleFactor units wide, as high as the picture's proportions give.</summary>
    public class AcadRasterImage : AcadEntity
    {
        P3 at; double rot, w, h;
        internal AcadRasterImage(string file, P3 p, double scale, double rotation)
        {
            if (scale <= 0) throw Geo.Invalid("scale");
            ImageFile = file; at = p; rot = rotation; w = scale; h = scale;
            try { using (var img = System.Drawing.Image.FromFile(file)) h = scale * img.Height / img.Width; }
            catch (Exception ex) { throw Geo.Fail("File error: " + ex.Message); }
        }
        public override string ObjectName => "AcDbRasterImage";
        internal override string DxfName => "IMAGE";
        public string ImageFile { get; set; }
        internal override void Transform(Mat m) { rot = Rect.Angle(m, rot); at = m.Apply(at); w *= m.Scale; h *= m.Scale; }
        internal override List<Seg> Segs() => Rect.At(at, w, h, rot);
    }
}
