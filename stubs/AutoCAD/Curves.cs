// Stand-in for AutoCAD's COM interop (AutoCAD is a host program that cannot run here):
// the curve entities - lines, construction lines, light-weight, 2D and 3D polylines,
// circles and arcs - keeping their coordinates and computing lengths, areas, offsets and
// explosions from them.
using System;
using System.Collections.Generic;
using System.Linq;

namespace Autodesk.AutoCAD.Interop.Common
{
    /// <summary>
    /// Keeps each curve's geometry as points, bulges or one arc piece, and derives lengths, areas,
    /// offsets and exploded pieces from the list of pieces each class builds in Segs(). Edits pass
    /// one affine map to Transform, and Offset clones the entity into its block with CloneInto
    /// before moving or resizing the copy.
    /// </summary>
    public class AcadLine : AcadEntity, IAcadLine
    {
        internal P3 s, e;
        internal AcadLine(P3 a, P3 b) { s = a; e = b; }
        public override string ObjectName => "AcDbLine";
        internal override string DxfName => "LINE";
        public dynamic StartPoint { get => s.A3; set => s = P3.Of((object)value); }
        public dynamic EndPoint { get => e.A3; set => e = P3.Of((object)value); }
        public dynamic Delta => (e - s).A3;
        public double Length => (e - s).Len;
        /// <summary>Angle of the line in the XY plane, 0 to 2 pi.</summary>
        public double Angle => Geo.Norm(Math.Atan2(e.Y - s.Y, e.X - s.X));
        public double Thickness { get; set; }
        /// <summary>A parallel copy; a positive distance goes to the right of the line's direction.</summary>
        public dynamic Offset(double Distance)
        {
            P3 right = new P3(e.Y - s.Y, s.X - e.X, 0);
            if (right.Len < 1e-12) throw Geo.Fail("Cannot offset a line seen end-on");
            var c = (AcadLine)CloneInto(Owner);
            c.Transform(Mat.Move(right.Unit * Distance));
            return new[] { c };
        }
        internal override void Transform(Mat m) { s = m.Apply(s); e = m.Apply(e); }
        internal override List<Seg> Segs() => new List<Seg> { Seg.Line(s, e) };
    }

    public class AcadXline : AcadEntity
    {
        internal P3 b, d;
        internal AcadXline(P3 p1, P3 p2) { b = p1; d = (p2 - p1).Unit; if (d.Len < 1e-12) throw Geo.Invalid("direction"); }
        public override string ObjectName => "AcDbXline";
        internal override string DxfName => "XLINE";
        public dynamic BasePoint { get => b.A3; set => b = P3.Of((object)value); }
        public dynamic SecondPoint { get => (b + d).A3; set => d = (P3.Of((object)value) - b).Unit; }
        public dynamic DirectionVector { get => d.A3; set => d = P3.Of((object)value).Unit; }
        public dynamic Offset(double Distance)
        {
            var c = (AcadXline)CloneInto(Owner);
            c.Transform(Mat.Move(new P3(d.Y, -d.X, 0).Unit * Distance));
            return new[] { c };
        }
        internal override void Transform(Mat m) { P3 p2 = m.Apply(b + d); b = m.Apply(b); d = (p2 - b).Unit; }
        internal override List<Seg> Segs() => new List<Seg> { new Seg { A = b, B = b + d, Infinite = true } };
        internal override void Extents(out P3 lo, out P3 hi) => throw Geo.Fail("A construction line has no extents");
    }

    /// <summary>Light-weight polyline: 2D vertices with bulges in the plane of its normal at its elevation.</summary>
    public class AcadLWPolyline : AcadEntity, IAcadLWPolyline
    {
        internal List<double> xy; internal List<double> bulges;
        internal bool closed; internal double elevation, width; internal P3 normal = P3.ZAxis;
        internal AcadLWPolyline(List<double> coords)
        {
            if (coords.Count < 4 || coords.Count % 2 != 0) throw Geo.Invalid("vertex list");
            xy = coords; bulges = Enumerable.Repeat(0.0, coords.Count / 2).ToList();
        }
        protected override void CopyParts() { xy = xy.ToList(); bulges = bulges.ToList(); }
        public override string ObjectName => "AcDbPolyline";
        internal override string DxfName => "LWPOLYLINE";
        int N => xy.Count / 2;
        public dynamic Coordinates
        {
            get => xy.ToArray();
            set
            {
                var c = P3.Numbers((object)value);
                if (c.Count < 4 || c.Count % 2 != 0) throw Geo.Invalid("vertex list");
                int keep = Math.Min(bulges.Count, c.Count / 2);
                bulges = bulges.Take(keep).Concat(Enumerable.Repeat(0.0, c.Count / 2 - keep)).ToList(); xy = c;
            }
        }
        public dynamic get_Coordinate(int Index) { Check(Index); return new[] { xy[2 * Index], xy[2 * Index + 1] }; }
        public void set_Coordinate(int Index, object pVal) { Check(Index); P3 p = P3.Of(pVal); xy[2 * Index] = p.X; xy[2 * Index + 1] = p.Y; }
        public void AddVertex(int Index, object Point)
        {
            if (Index < 0 || Index > N) throw Geo.Invalid("index");
            P3 p = P3.Of(Point); xy.InsertRange(2 * Index, new[] { p.X, p.Y }); bulges.Insert(Index, 0);
        }
        public double GetBulge(int Index) { Check(Index); return bulges[Index]; }
        public void SetBulge(int Index, double bulge) { Check(Index); bulges[Index] = bulge; }
        void Check(int i) { if (i < 0 || i >= N) throw Geo.Invalid("index"); }
        public bool Closed { get => closed; set => closed = value; }
        public double Elevation { get => elevation; set => elevation = value; }
        public double ConstantWidth { get => width; set => width = value; }
        public double Thickness { get; set; }
        public dynamic Normal { get => normal.A3; set => normal = P3.Of((object)value).Unit; }
        public double Length => Segs().Sum(x => x.Length);
        /// <summary>Enclosed area; an open polyline counts as closed by a straight segment.</summary>
        public double Area => Geo.LoopArea(Segs(true), out _);
        internal override bool Enclosed => closed;

        internal P3 World(int i) { Geo.Ocs(normal, out P3 ux, out P3 uy); return ux * xy[2 * i] + uy * xy[2 * i + 1] + normal * elevation; }
        internal override List<Seg> Segs() => Segs(closed);
        List<Seg> Segs(bool close)
        {
            var r = new List<Seg>();
            for (int i = 0; i < (close ? N : N - 1); i++)
                r.Add(Piece(World(i), World((i + 1) % N), bulges[i], normal));
            return r;
        }
        internal static Seg Piece(P3 a, P3 b, double bulge, P3 normal)
        {
            if (Math.Abs(bulge) < 1e-12 || (b - a).Len < 1e-12) return Seg.Line(a, b);
            P3 n = bulge > 0 ? normal : normal * -1, c = b - a;
            double sweep = 4 * Math.Atan(Math.Abs(bulge)), r = c.Len / (2 * Math.Sin(sweep / 2));
            P3 center = (a + b) * 0.5 + n.Cross(c).Unit * (r * Math.Cos(sweep / 2));
            return new Seg { IsArc = true, A = a, B = b, C = center, N = n, R = r, Sweep = sweep };
        }
        internal override void Transform(Mat m)
        {
            var pts = Enumerable.Range(0, N).Select(i => m.Apply(World(i))).ToList();
            normal = m.Dir(normal).Unit;
            if ((normal - P3.ZAxis).Len < 1e-12) normal = P3.ZAxis;
            Set(pts, m.Det < 0 ? bulges.Select(b => -b).ToList() : bulges);
            width *= m.Scale;
        }
        void Set(List<P3> world, List<double> newBulges)
        {
            Geo.Ocs(normal, out P3 ux, out P3 uy);
            xy = world.SelectMany(p => new[] { p.Dot(ux), p.Dot(uy) }).ToList();
            elevation = world[0].Dot(normal); bulges = newBulges;
        }
        /// <summary>Lines and arcs along the polyline, added to the drawing; the polyline stays.</summary>
        public dynamic Explode() => Segs().Select(x => (object)FromSeg(x, normal)).ToArray();
        internal AcadEntity FromSeg(Seg x, P3 n)
        {
            AcadEntity e = x.IsArc ? new AcadArc(x.N.Dot(n) < 0 ? x.Reversed() : x) : (AcadEntity)new AcadLine(x.A, x.B);
            // The pieces get colour, lineweight and linetype scale, but they keep the default
            // "ByLayer" linetype, whereas AutoCAD's exploded pieces keep the polyline's own
            // linetype.
            e.color = color; e.Lineweight = Lineweight; e.LinetypeScale = LinetypeScale;
            return Owner.Append(e, layer);
        }
        /// <summary>A parallel polyline; a positive distance goes to the right of the direction of
        /// travel (outwards for a counter-clockwise outline), corners re-joined where the offset pieces meet.</summary>
        public dynamic Offset(double Distance)
        {
            List<Seg> segs = Segs(), off = new List<Seg>();
            foreach (Seg x in segs)
            {
                if (!x.IsArc) { P3 right = (x.B - x.A).Cross(normal).Unit * Distance; off.Add(Seg.Line(x.A + right, x.B + right)); continue; }
                double r = x.R + (x.N.Dot(normal) > 0 ? Distance : -Distance);
                if (r <= Geo.Tol) throw Geo.Fail("Offset collapses an arc");
                off.Add(new Seg { IsArc = true, C = x.C, N = x.N, R = r, Sweep = x.Sweep, A = x.C + (x.A - x.C).Unit * r, B = x.C + (x.B - x.C).Unit * r });
            }
            int n = off.Count; var pts = new List<P3>();
            for (int i = 0; i < N; i++)
            {
                bool hasIn = closed || i > 0, hasOut = closed || i < N - 1;
                Seg sin = hasIn ? off[(i - 1 + n) % n] : null, sout = hasOut ? off[i % n] : null;
                P3 naive = sout != null ? sout.A : sin.B;
                if (sin != null && sout != null)
                {
                    var cands = Geo.Meet(sin, true, sout, true).ToList();
                    if (cands.Count > 0) naive = cands.OrderBy(p => (p - naive).Len).First();
                }
                pts.Add(naive);
            }
            var nb = new List<double>();
            for (int i = 0; i < N; i++)
            {
                if (i >= n || !off[i].IsArc) { nb.Add(0); continue; }
                Seg x = off[i]; P3 a = pts[i], b = pts[(i + 1) % N];
                double sweep = Geo.Norm(Geo.OcsAngle(x.N, b - x.C) - Geo.OcsAngle(x.N, a - x.C));
                if (sweep < 1e-9) sweep = x.Sweep;
                nb.Add(Math.Tan(sweep / 4) * (x.N.Dot(normal) > 0 ? 1 : -1));
            }
            var c = (AcadLWPolyline)CloneInto(Owner);
            c.Set(pts, nb);
            if (closed && Math.Sign(Geo.Newell(Geo.Sample(c.Segs(), true)).Dot(c.normal)) != Math.Sign(Geo.Newell(Geo.Sample(segs, true)).Dot(normal)))
            { c.Delete(); throw Geo.Fail("Offset turns the polyline inside out"); }
            return new[] { c };
        }
    }

    /// <summary>Polylines with 3D vertices: AddPolyline's 2D polyline and Add3DPoly's 3D polyline.</summary>
    public class AcadPolyline : AcadEntity, IAcadPolyline
    {
        /// <summary>
        /// Vertices hold no bulges or widths here, so every segment is straight, whereas AutoCAD's
        /// 2D polyline can have arc segments and offers GetBulge and SetBulge.
        /// </summary>
        internal List<P3> pts; internal bool closed;
        internal AcadPolyline(List<double> c)
        {
            if (c.Count < 6 || c.Count % 3 != 0) throw Geo.Invalid("vertex list");
            pts = Enumerable.Range(0, c.Count / 3).Select(i => new P3(c[3 * i], c[3 * i + 1], c[3 * i + 2])).ToList();
        }
        protected override void CopyParts() { pts = pts.ToList(); }
        public override string ObjectName => "AcDb2dPolyline";
        internal override string DxfName => "POLYLINE";
        public dynamic Coordinates
        {
            get => pts.SelectMany(p => p.A3).ToArray();
            set { var c = P3.Numbers((object)value); pts = Enumerable.Range(0, c.Count / 3).Select(i => new P3(c[3 * i], c[3 * i + 1], c[3 * i + 2])).ToList(); }
        }
        public bool Closed { get => closed; set => closed = value; }
        public double Length => Segs().Sum(x => x.Length);
        internal override bool Enclosed => closed;
        internal override void Transform(Mat m) { pts = pts.Select(m.Apply).ToList(); }
        internal override List<Seg> Segs() => Enumerable.Range(0, closed ? pts.Count : pts.Count - 1).Select(i => Seg.Line(pts[i], pts[(i + 1) % pts.Count])).ToList();
        /// <summary>
        /// Gives only lines and copies only colour and lineweight, whereas AutoCAD's exploded
        /// pieces also keep the polyline's linetype and linetype scale.
        /// </summary>
        public dynamic Explode() => Segs().Select(x => (object)Owner.Append(new AcadLine(x.A, x.B) { color = color, Lineweight = Lineweight }, layer)).ToArray();
    }
    public class Acad3DPolyline : AcadPolyline
    {
        internal Acad3DPolyline(List<double> c) : base(c) { }
        public override string ObjectName => "AcDb3dPolyline";
    }

    /// <summary>Circles and arcs keep one arc piece: centre, normal, radius, start point and sweep.</summary>
    public abstract class AcadCurveArc : AcadEntity
    {
        internal Seg g;
        internal override List<Seg> Segs() => new List<Seg> { g };
        internal override void Transform(Mat m) { g = g.Transformed(m); if (m.Det < 0) g = g.Reversed(); }
        public dynamic Center { get => g.C.A3; set => Transform(Mat.Move(P3.Of((object)value) - g.C)); }
        public double Radius { get => g.R; set { if (value <= 0) throw Geo.Invalid("radius"); Transform(Mat.ScaleAbout(g.C, value / g.R, value / g.R, value / g.R)); } }
        public dynamic Normal => g.N.A3;
        /// <summary>A positive distance makes the copy larger.</summary>
        public dynamic Offset(double Distance)
        {
            if (g.R + Distance <= Geo.Tol) throw Geo.Fail("Offset collapses the curve");
            var c = (AcadCurveArc)CloneInto(Owner);
            c.Radius = g.R + Distance;
            Array r = Array.CreateInstance(GetType(), 1); r.SetValue(c, 0);
            return r;
        }
    }
    public class AcadCircle : AcadCurveArc
    {
        internal AcadCircle(P3 c, double r) { if (r <= 0) throw Geo.Invalid("radius"); g = Seg.Arc(c, P3.ZAxis, r, 0, 2 * Math.PI); }
        public override string ObjectName => "AcDbCircle";
        internal override string DxfName => "CIRCLE";
        internal override bool Enclosed => true;
        /// <summary>
        /// Diameter, Circumference and Area are read-only here, while in AutoCAD each of them can
        /// be set and resizes the circle.
        /// </summary>
        public double Diameter => 2 * g.R;
        public double Circumference => 2 * Math.PI * g.R;
        public double Area => Math.PI * g.R * g.R;
    }
    public class AcadArc : AcadCurveArc, IAcadArc
    {
        internal AcadArc(P3 c, double r, double sa, double ea)
        {
            if (r <= 0) throw Geo.Invalid("radius");
            double sweep = Geo.Norm(ea - sa);
            g = Seg.Arc(c, P3.ZAxis, r, sa, sweep < 1e-12 ? 2 * Math.PI : sweep);
        }
        internal AcadArc(Seg s) { g = s; }
        public override string ObjectName => "AcDbArc";
        internal override string DxfName => "ARC";
        /// <summary>
        /// StartAngle and EndAngle are read-only here, while AutoCAD lets both be set to reshape
        /// the arc.
        /// </summary>
        public double StartAngle => g.StartAngle;
        public double EndAngle => Geo.Norm(g.StartAngle + g.Sweep);
        public double TotalAngle => g.Sweep;
        public double ArcLength => g.R * g.Sweep;
        public dynamic StartPoint => g.A.A3;
        public dynamic EndPoint => g.B.A3;
        /// <summary>Area between the arc and its chord.</summary>
        public double Area => g.R * g.R / 2 * (g.Sweep - Math.Sin(g.Sweep));
    }
}
