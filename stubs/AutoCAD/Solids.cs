// Stand-in for AutoCAD's COM interop (AutoCAD is a host program that cannot run here):
// regions (closed planar loops) and 3D solids. A solid keeps how it was made - extrusion,
// tapered extrusion, sweep along a path, revolution, box - and Boolean combinations of those;
// volumes come from that (profile area x height or path length, Pappus for revolutions), and
// where two combined solids overlap, the overlap is measured by sampling points inside it.
using System;
using System.Collections.Generic;
using System.Linq;

namespace Autodesk.AutoCAD.Interop.Common
{
    public class AcadRegion : AcadEntity, IAcadRegion
    {
        internal List<Seg> loop; internal P3 normal;
        /// <summary>The region's plane normal is its source curve's normal where that curve has
        /// one (polylines, circles, arcs), else the loop's own normal turned to face +Z (+Y, +X).</summary>
        internal AcadRegion(List<Seg> l, IEnumerable<AcadEntity> sources)
        {
            loop = l; P3 n = Geo.Newell(Geo.Sample(l, true)).Unit;
            P3? given = sources.Select(e => e is AcadLWPolyline pl ? pl.normal : e is AcadCurveArc c ? c.g.N : (P3?)null)
                .FirstOrDefault(x => x.HasValue && x.Value.Cross(n).Len < 1e-6);
            double k = Math.Abs(n.Z) > 1e-9 ? n.Z : Math.Abs(n.Y) > 1e-9 ? n.Y : n.X;
            normal = given ?? (k < 0 ? n * -1 : n);
        }
        protected override void CopyParts() { loop = loop.ToList(); }
        public override string ObjectName => "AcDbRegion";
        internal override string DxfName => "REGION";
        internal override bool Enclosed => true;
        internal override List<Seg> Segs() => loop;
        internal override void Transform(Mat m) { loop = loop.Select(x => x.Transformed(m)).ToList(); normal = m.Dir(normal).Unit; }
        internal List<P3> Points => Geo.Sample(loop, true);
        internal P3 Plane => normal;
        public double Area => Geo.LoopArea(loop, out _);
        public double Perimeter => loop.Sum(x => x.Length);
        public dynamic Normal => Plane.A3;
        internal P3 Center3 => Geo.Centroid(Points, Plane);
        /// <summary>Centre of area, as x and y.</summary>
        public dynamic Centroid { get { P3 c = Center3; return new[] { c.X, c.Y }; } }
        public dynamic Explode() => loop.Select(x => (object)Owner.Append(x.IsArc ? new AcadArc(x) : (AcadEntity)new AcadLine(x.A, x.B), layer)).ToArray();

        /// <summary>Closed loops among curves: closed ones on their own, open ones chained end to end.</summary>
        internal static IEnumerable<List<Seg>> Loops(List<AcadEntity> curves)
        {
            var open = new List<List<Seg>>();
            foreach (AcadEntity c in curves)
            {
                List<Seg> s = c.Segs();
                if (s.Count == 0 || s.Any(x => x.Infinite)) throw Geo.Invalid("region boundary");
                if (c.Enclosed || (s[s.Count - 1].B - s[0].A).Len < Geo.Tol * 10) yield return s.ToList();
                else open.Add(s.ToList());
            }
            while (open.Count > 0)
            {
                List<Seg> chain = open[0]; open.RemoveAt(0);
                bool grown = true;
                while (grown && (chain[chain.Count - 1].B - chain[0].A).Len > Geo.Tol * 10)
                {
                    grown = false;
                    P3 end = chain[chain.Count - 1].B;
                    for (int i = 0; i < open.Count && !grown; i++)
                    {
                        List<Seg> o = open[i];
                        if ((o[0].A - end).Len < Geo.Tol * 10) chain.AddRange(o);
                        else if ((o[o.Count - 1].B - end).Len < Geo.Tol * 10) chain.AddRange(o.AsEnumerable().Reverse().Select(x => x.Reversed()));
                        else continue;
                        open.RemoveAt(i); grown = true;
                    }
                }
                if ((chain[chain.Count - 1].B - chain[0].A).Len <= Geo.Tol * 10) yield return chain;
            }
        }
    }

    public class Acad3DSolid : AcadEntity, IAcad3DSolid
    {
        internal Body body;
        internal Acad3DSolid(Body b) { body = b; }
        public override string ObjectName => "AcDb3dSolid";
        internal override string DxfName => "3DSOLID";
        internal override bool Enclosed => true;
        public double Volume => body.Volume;
        internal override void Transform(Mat m) { body = body.Transformed(m); }
        internal override void Extents(out P3 lo, out P3 hi) => body.Box(out lo, out hi);
        internal override List<Seg> Segs()
        {
            Extents(out P3 lo, out P3 hi);
            var c = Enumerable.Range(0, 8).Select(i => new P3((i & 1) == 0 ? lo.X : hi.X, (i & 2) == 0 ? lo.Y : hi.Y, (i & 4) == 0 ? lo.Z : hi.Z)).ToList();
            var r = new List<Seg>();
            for (int i = 0; i < 8; i++) for (int b = 1; b < 8; b <<= 1) if ((i & b) == 0) r.Add(Seg.Line(c[i], c[i | b]));
            return r;
        }
        /// <summary>Combines the other solid into this one; the other solid leaves the drawing.</summary>
        public void Boolean(AcBooleanType Operation, Acad3DSolid SolidObject)
        {
            if (SolidObject == null || SolidObject == this) throw Geo.Invalid("solid");
            body = new Csg(Operation, body, SolidObject.body);
            SolidObject.Delete();
        }
    }

    internal abstract class Body
    {
        public abstract double Volume { get; }
        public abstract bool Contains(P3 p);
        public abstract IEnumerable<P3> Vertices { get; }
        public abstract Body Transformed(Mat m);
        public virtual void Box(out P3 lo, out P3 hi) => AcadEntity.Box(Vertices, out lo, out hi);

        internal static Body Extrude(AcadRegion r, double h, double taper)
        {
            if (Math.Abs(h) < 1e-12) throw Geo.Invalid("height");
            if (Math.Abs(taper) < 1e-12) return new Prism(r.Points, r.Plane * h, r.Area * Math.Abs(h));
            return new Tapered(r.Points, r.Plane * Math.Sign(h), Math.Abs(h), Math.Tan(taper));
        }
        /// <summary>The profile carried along the path from the path's start; volume = area x path length.</summary>
        internal static Body Sweep(AcadRegion r, List<Seg> path)
        {
            if (path.Count == 0 || path.Any(x => x.Infinite)) throw Geo.Invalid("path");
            var pts = Geo.Sample(path, false); List<P3> loop = r.Points; var parts = new List<Prism>();
            for (int i = 0; i + 1 < pts.Count; i++)
                parts.Add(new Prism(loop.Select(p => p + (pts[i] - pts[0])).ToList(), pts[i + 1] - pts[i], 0));
            return new Swept(parts, r.Area * path.Sum(x => x.Length));
        }
    }

    internal sealed class Prism : Body
    {
        readonly List<P3> loop; readonly P3 v, n; readonly double vol;
        public Prism(List<P3> loop, P3 v, double vol) { this.loop = loop; this.v = v; this.vol = vol; n = Geo.Newell(loop).Unit; }
        public override double Volume => vol;
        public override bool Contains(P3 p)
        {
            double vn = v.Dot(n); if (Math.Abs(vn) < 1e-15) return false;
            double t = (p - loop[0]).Dot(n) / vn;
            return t >= 0 && t <= 1 && Geo.Inside(loop, n, p - v * t);
        }
        public override IEnumerable<P3> Vertices => loop.Concat(loop.Select(p => p + v));
        public override Body Transformed(Mat m) => new Prism(loop.Select(m.Apply).ToList(), m.Dir(v), vol * Math.Abs(m.Det));

        /// <summary>Common volume of two prisms standing upright on parallel planes, one outline convex: the
        /// outlines' common area (one clipped by the other) times the common height; null otherwise.</summary>
        internal static double? Common(Prism a, Prism b)
        {
            if (a.v.Cross(a.n).Len > 1e-9 * a.v.Len || b.v.Cross(b.n).Len > 1e-9 * b.v.Len || a.n.Cross(b.n).Len > 1e-9) return null;
            Geo.Ocs(a.n, out P3 ux, out P3 uy);
            Func<Prism, List<double[]>> flat = q => q.loop.Select(p => new[] { p.Dot(ux), p.Dot(uy) }).ToList();
            Func<Prism, double[]> span = q => new[] { Math.Min(q.loop[0].Dot(a.n), (q.loop[0] + q.v).Dot(a.n)), Math.Max(q.loop[0].Dot(a.n), (q.loop[0] + q.v).Dot(a.n)) };
            double[] sa = span(a), sb = span(b); double h = Math.Min(sa[1], sb[1]) - Math.Max(sa[0], sb[0]);
            if (h <= 0) return 0;
            List<double[]> pa = flat(a), pb = flat(b);
            if (!Convex(pb)) { if (!Convex(pa)) return null; var t = pa; pa = pb; pb = t; }
            if (Area2(pb) < 0) pb.Reverse();
            for (int i = 0; i < pb.Count && pa.Count > 0; i++) pa = Clip(pa, pb[i], pb[(i + 1) % pb.Count]);
            return Math.Abs(Area2(pa)) / 2 * h;
        }
        static double Cross(double[] o, double[] a, double[] b) => (a[0] - o[0]) * (b[1] - o[1]) - (a[1] - o[1]) * (b[0] - o[0]);
        static double Area2(List<double[]> p) { double s = 0; for (int i = 0; i < p.Count; i++) s += p[i][0] * p[(i + 1) % p.Count][1] - p[(i + 1) % p.Count][0] * p[i][1]; return s; }
        static bool Convex(List<double[]> p)
        {
            int sign = 0;
            for (int i = 0; i < p.Count; i++)
            {
                double c = Cross(p[i], p[(i + 1) % p.Count], p[(i + 2) % p.Count]);
                if (Math.Abs(c) < 1e-12) continue;
                if (sign == 0) sign = Math.Sign(c); else if (Math.Sign(c) != sign) return false;
            }
            return true;
        }
        /// <summary>The part of polygon p on the left of the edge e0-e1.</summary>
        static List<double[]> Clip(List<double[]> p, double[] e0, double[] e1)
        {
            var r = new List<double[]>();
            for (int i = 0; i < p.Count; i++)
            {
                double[] s = p[i], t = p[(i + 1) % p.Count]; double cs = Cross(e0, e1, s), ct = Cross(e0, e1, t);
                if (cs >= 0) r.Add(s);
                if ((cs >= 0) != (ct >= 0)) { double k = cs / (cs - ct); r.Add(new[] { s[0] + (t[0] - s[0]) * k, s[1] + (t[1] - s[1]) * k }); }
            }
            return r;
        }
    }

    internal sealed class Swept : Body
    {
        readonly List<Prism> parts; readonly double vol;
        public Swept(List<Prism> parts, double vol) { this.parts = parts; this.vol = vol; }
        internal List<Prism> Parts => parts;
        public override double Volume => vol;
        public override bool Contains(P3 p) => parts.Any(x => x.Contains(p));
        public override IEnumerable<P3> Vertices => parts.SelectMany(x => x.Vertices);
        public override Body Transformed(Mat m) => new Swept(parts.Select(x => (Prism)x.Transformed(m)).ToList(), vol * Math.Abs(m.Det));
    }

    /// <summary>Extrusion whose sides lean in by the taper angle: at height z the profile is
    /// offset inwards by z tan(angle). For a convex profile of area A, perimeter P and corner
    /// sum K = sum of tan(half the turn at each corner), the area at offset s is A - P s + K s^2.</summary>
    internal sealed class Tapered : Body
    {
        readonly List<P3> loop; readonly P3 n; readonly double h, t;
        public Tapered(List<P3> loop, P3 n, double h, double t) { this.loop = loop; this.n = n.Unit; this.h = h; this.t = t; }
        public override double Volume
        {
            get
            {
                double a = Geo.Newell(loop).Len / 2, per = 0, k = 0; int c = loop.Count;
                for (int i = 0; i < c; i++)
                {
                    P3 d0 = loop[i] - loop[(i + c - 1) % c], d1 = loop[(i + 1) % c] - loop[i];
                    per += d1.Len;
                    double turn = Math.Atan2(d0.Cross(d1).Len, d0.Dot(d1));
                    k += Math.Tan(turn / 2);
                }
                // This figure holds only for a convex profile; for a profile with inward corners,
                // AutoCAD measures the tapered solid it actually builds, and that volume can
                // differ from this formula.
                return a * h - per * t * h * h / 2 + k * t * t * h * h * h / 3;
            }
        }
        public override bool Contains(P3 p)
        {
            double z = (p - loop[0]).Dot(n); if (z < 0 || z > h) return false;
            P3 q = p - n * z; bool inside = Geo.Inside(loop, n, q); double d = Geo.DistToSegs(loop, q);
            return t >= 0 ? inside && d >= z * t : inside || d <= -z * t;
        }
        public override IEnumerable<P3> Vertices => loop.Concat(loop.Select(p => p + n * h));
        public override Body Transformed(Mat m) => new Tapered(loop.Select(m.Apply).ToList(), m.Dir(n), h * m.Scale, t);
    }

    internal sealed class Revolved : Body
    {
        readonly List<P3> loop; readonly P3 a, u; readonly double angle, area;
        public Revolved(AcadRegion r, P3 axisPoint, P3 axisDir, double angle) : this(r.Points, axisPoint, axisDir, angle, r.Area) { }
        Revolved(List<P3> loop, P3 a, P3 u, double angle, double area)
        {
            if (u.Len < 1e-12 || Math.Abs(angle) < 1e-12) throw Geo.Invalid("revolution");
            this.loop = loop; this.a = a; this.u = u.Unit; this.angle = Math.Max(-2 * Math.PI, Math.Min(2 * Math.PI, angle)); this.area = area;
        }
        P3 Radial(P3 p) { P3 w = p - a; return w - u * w.Dot(u); }
        public override double Volume => area * Math.Abs(angle) * Radial(Geo.Centroid(loop, Geo.Newell(loop).Unit)).Len;
        public override bool Contains(P3 p)
        {
            P3 r0 = Radial(Geo.Centroid(loop, Geo.Newell(loop).Unit)).Unit, r = Radial(p);
            double phi = Geo.Norm(Math.Atan2(r0.Cross(r).Dot(u), r0.Dot(r)) * Math.Sign(angle));
            if (phi > Math.Abs(angle) + 1e-12) return false;
            P3 q = Mat.Rotate(a, u, -phi * Math.Sign(angle)).Apply(p);
            return Geo.Inside(loop, Geo.Newell(loop).Unit, q);
        }
        public override IEnumerable<P3> Vertices =>
            Enumerable.Range(0, 25).SelectMany(i => loop.Select(Mat.Rotate(a, u, angle * i / 24).Apply));
        public override Body Transformed(Mat m)
        {
            double s = m.Scale;
            return new Revolved(loop.Select(m.Apply).ToList(), m.Apply(a), m.Dir(u), m.Det < 0 ? -angle : angle, area * s * s);
        }
    }

    internal sealed class Csg : Body
    {
        readonly AcBooleanType op; readonly Body x, y; double? vol;
        public Csg(AcBooleanType op, Body x, Body y) { this.op = op; this.x = x; this.y = y; }
        public override bool Contains(P3 p) =>
            op == AcBooleanType.acUnion ? x.Contains(p) || y.Contains(p) : op == AcBooleanType.acSubtraction ? x.Contains(p) && !y.Contains(p) : x.Contains(p) && y.Contains(p);
        public override IEnumerable<P3> Vertices => op == AcBooleanType.acUnion ? x.Vertices.Concat(y.Vertices) : x.Vertices;
        public override Body Transformed(Mat m) => new Csg(op, x.Transformed(m), y.Transformed(m));
        public override double Volume => vol ?? (double)(vol = Compute());
        double Compute()
        {
            double both = Common(x, y);
            return op == AcBooleanType.acUnion ? x.Volume + y.Volume - both : op == AcBooleanType.acSubtraction ? x.Volume - both : both;
        }

        static bool Apart(Body a, Body b, out P3 lo, out P3 hi)
        {
            a.Box(out P3 l1, out P3 h1); b.Box(out P3 l2, out P3 h2);
            lo = new P3(Math.Max(l1.X, l2.X), Math.Max(l1.Y, l2.Y), Math.Max(l1.Z, l2.Z)); hi = new P3(Math.Min(h1.X, h2.X), Math.Min(h1.Y, h2.Y), Math.Min(h1.Z, h2.Z));
            return hi.X - lo.X <= 1e-12 || hi.Y - lo.Y <= 1e-12 || hi.Z - lo.Z <= 1e-12;
        }
        /// <summary>Volume common to two solids: none when their boxes are apart; exact for upright
        /// prisms along one direction when one outline is convex; all of one when its corners lie
        /// in the other; combinations split by inclusion-exclusion; else counted on a grid.</summary>
        static double Common(Body a, Body b)
        {
            if (Apart(a, b, out _, out _)) return 0;
            Prism pa = a as Prism ?? (a is Swept sa && sa.Parts.Count == 1 ? sa.Parts[0] : null), pb = b as Prism ?? (b is Swept sb && sb.Parts.Count == 1 ? sb.Parts[0] : null);
            if (pa != null && pb != null && Prism.Common(pa, pb) is double exact) return exact;
            if (a is Csg ca && ca.op != AcBooleanType.acIntersection)
                return (ca.op == AcBooleanType.acUnion ? Common(ca.x, b) + Common(ca.y, b) : Common(ca.x, b)) - Triple(ca.x, ca.y, b);
            if (b is Csg) return Common(b, a);
            if (b.Vertices.All(p => a.Contains(p) || Near(a, p))) return b.Volume;
            if (a.Vertices.All(p => b.Contains(p) || Near(b, p))) return a.Volume;
            // Overlaps that none of the exact cases above cover are counted on a 40 x 40 x 40
            // grid, so the volume is an estimate; AutoCAD computes the combined solid's volume
            // exactly.
            return Sampled(new[] { a, b });
        }
        static double Triple(Body a, Body b, Body c) => Apart(a, b, out _, out _) || Apart(a, c, out _, out _) || Apart(b, c, out _, out _) ? 0 : Sampled(new[] { a, b, c });
        static double Sampled(Body[] all)
        {
            P3 lo = new P3(double.MinValue, double.MinValue, double.MinValue), hi = lo * -1;
            foreach (Body b in all) { b.Box(out P3 l, out P3 h); lo = new P3(Math.Max(lo.X, l.X), Math.Max(lo.Y, l.Y), Math.Max(lo.Z, l.Z)); hi = new P3(Math.Min(hi.X, h.X), Math.Min(hi.Y, h.Y), Math.Min(hi.Z, h.Z)); }
            P3 d = hi - lo; if (d.X <= 0 || d.Y <= 0 || d.Z <= 0) return 0;
            const int n = 40; int hits = 0;
            for (int i = 0; i < n; i++)
                for (int j = 0; j < n; j++)
                    for (int k = 0; k < n; k++)
                    {
                        P3 p = new P3(lo.X + d.X * (i + 0.5) / n, lo.Y + d.Y * (j + 0.5) / n, lo.Z + d.Z * (k + 0.5) / n);
                        if (all.All(b => b.Contains(p))) hits++;
                    }
            return d.X * d.Y * d.Z * hits / (n * n * n);
        }
        /// <summary>Points on a solid's surface count as inside: probe a hair towards its box centre.</summary>
        static bool Near(Body b, P3 p)
        {
            b.Box(out P3 lo, out P3 hi); P3 c = (lo + hi) * 0.5;
            return b.Contains(p + (c - p) * 1e-7);
        }
    }
}
