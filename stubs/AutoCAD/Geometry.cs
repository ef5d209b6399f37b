// Stand-in for AutoCAD's COM interop (AutoCAD is a host program that cannot run here):
// the plane and space geometry the in-memory drawing computes with.
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace Autodesk.AutoCAD.Interop.Common
{
    internal struct P3
    {
        public double X, Y, Z;
        public P3(double x, double y, double z) { X = x; Y = y; Z = z; }
        public static P3 operator +(P3 a, P3 b) => new P3(a.X + b.X, a.Y + b.Y, a.Z + b.Z);
        public static P3 operator -(P3 a, P3 b) => new P3(a.X - b.X, a.Y - b.Y, a.Z - b.Z);
        public static P3 operator *(P3 a, double k) => new P3(a.X * k, a.Y * k, a.Z * k);
        public double Dot(P3 b) => X * b.X + Y * b.Y + Z * b.Z;
        public P3 Cross(P3 b) => new P3(Y * b.Z - Z * b.Y, Z * b.X - X * b.Z, X * b.Y - Y * b.X);
        public double Len => Math.Sqrt(Dot(this));
        public P3 Unit { get { double l = Len; return l < 1e-300 ? this : this * (1 / l); } }
        public double[] A3 => new[] { X, Y, Z };
        public static readonly P3 Zero = new P3(0, 0, 0), ZAxis = new P3(0, 0, 1);

        /// <summary>A point as the callers pass it: a VARIANT array of 2 or 3 numbers.</summary>
        public static P3 Of(object o)
        {
            if (o is Array a && a.Length >= 2)
                return new P3(Convert.ToDouble(a.GetValue(0)), Convert.ToDouble(a.GetValue(1)),
                    a.Length > 2 ? Convert.ToDouble(a.GetValue(2)) : 0);
            throw Geo.Invalid("point");
        }
        public static List<double> Numbers(object o)
        {
            var l = new List<double>();
            if (!(o is Array a)) throw Geo.Invalid("coordinate list");
            foreach (object v in a) l.Add(Convert.ToDouble(v));
            return l;
        }
    }

    /// <summary>Affine map: 3x3 part M (row major) plus translation T.</summary>
    internal sealed class Mat
    {
        public readonly double[] M; public readonly P3 T;
        public Mat(double[] m, P3 t) { M = m; T = t; }
        public static readonly Mat Identity = new Mat(new double[] { 1, 0, 0, 0, 1, 0, 0, 0, 1 }, P3.Zero);
        public P3 Dir(P3 p) => new P3(M[0] * p.X + M[1] * p.Y + M[2] * p.Z, M[3] * p.X + M[4] * p.Y + M[5] * p.Z, M[6] * p.X + M[7] * p.Y + M[8] * p.Z);
        public P3 Apply(P3 p) => Dir(p) + T;
        public double Det => M[0] * (M[4] * M[8] - M[5] * M[7]) - M[1] * (M[3] * M[8] - M[5] * M[6]) + M[2] * (M[3] * M[7] - M[4] * M[6]);
        public double Scale => Math.Pow(Math.Abs(Det), 1.0 / 3);
        public Mat Then(Mat o)
        {   // o applied after this
            var r = new double[9];
            for (int i = 0; i < 3; i++)
                for (int j = 0; j < 3; j++)
                    r[i * 3 + j] = o.M[i * 3] * M[j] + o.M[i * 3 + 1] * M[3 + j] + o.M[i * 3 + 2] * M[6 + j];
            return new Mat(r, o.Apply(T));
        }
        public static Mat Move(P3 d) => new Mat(Identity.M, d);
        public static Mat About(P3 c, double[] m) { var r = new Mat(m, P3.Zero); return new Mat(m, c - r.Dir(c)); }
        public static Mat Rotate(P3 c, P3 axis, double a)
        {
            P3 u = axis.Unit; double cs = Math.Cos(a), sn = Math.Sin(a), t = 1 - cs;
            return About(c, new[] {
                t*u.X*u.X + cs,     t*u.X*u.Y - sn*u.Z, t*u.X*u.Z + sn*u.Y,
                t*u.X*u.Y + sn*u.Z, t*u.Y*u.Y + cs,     t*u.Y*u.Z - sn*u.X,
                t*u.X*u.Z - sn*u.Y, t*u.Y*u.Z + sn*u.X, t*u.Z*u.Z + cs });
        }
        public static Mat ScaleAbout(P3 c, double sx, double sy, double sz) => About(c, new[] { sx, 0, 0, 0, sy, 0, 0, 0, sz });
        /// <summary>Reflection in the vertical plane through the line p1-p2 (AutoCAD's Mirror).</summary>
        public static Mat Mirror(P3 p1, P3 p2)
        {
            P3 d = new P3(p2.X - p1.X, p2.Y - p1.Y, 0).Unit;
            double c = d.X * d.X - d.Y * d.Y, s = 2 * d.X * d.Y;
            return About(p1, new[] { c, s, 0, s, -c, 0, 0, 0, 1 });
        }
    }

    /// <summary>A piece of a curve: a straight segment A-B, or an arc about C with normal N
    /// running counter-clockwise (about N) from A to B through Sweep radians.</summary>
    internal sealed class Seg
    {
        public P3 A, B, C, N; public double R, Sweep; public bool IsArc, Infinite;
        public static Seg Line(P3 a, P3 b) => new Seg { A = a, B = b };
        public static Seg Arc(P3 c, P3 n, double r, double a0, double sweep)
        {
            var s = new Seg { IsArc = true, C = c, N = n.Unit, R = r, Sweep = sweep };
            s.A = s.At(a0); s.B = s.At(a0 + sweep); return s;
        }
        /// <summary>Point at the angle a measured in the entity's object coordinate system.</summary>
        public P3 At(double a) { Geo.Ocs(N, out P3 ux, out P3 uy); return C + ux * (R * Math.Cos(a)) + uy * (R * Math.Sin(a)); }
        public double StartAngle => Geo.OcsAngle(N, A - C);
        public double Length => IsArc ? R * Sweep : (B - A).Len;
        public P3 Mid => IsArc ? At(StartAngle + Sweep / 2) : (A + B) * 0.5;
        public Seg Reversed() => IsArc ? new Seg { IsArc = true, A = B, B = A, C = C, N = N * -1, R = R, Sweep = Sweep } : new Seg { A = B, B = A, Infinite = Infinite };
        public Seg Transformed(Mat m)
        {
            var s = new Seg { IsArc = IsArc, Infinite = Infinite, A = m.Apply(A), B = m.Apply(B), Sweep = Sweep };
            if (IsArc)
            {
                s.C = m.Apply(C); s.N = m.Dir(N).Unit * (m.Det < 0 ? -1 : 1);
                s.R = R * m.Scale;
            }
            return s;
        }
        /// <summary>Points along the piece, the end point left out; arcs in steps of 2 degrees at most.</summary>
        public void Sample(List<P3> into)
        {
            if (!IsArc) { into.Add(A); return; }
            // A half-turn sweep of π gives n = ceil(π / (π/90)) = 90 chord points. Anything built
            // from these samples, such as the normal in LoopArea and the centroid in Centroid,
            // works on this polygon rather than on the exact curve.
            int n = Math.Max(2, (int)Math.Ceiling(Sweep / (Math.PI / 90)));
            double a0 = StartAngle;
            for (int i = 0; i < n; i++) into.Add(At(a0 + Sweep * i / n));
        }
        public bool OnArc(P3 p, double tol)
        {
            double a = Geo.OcsAngle(N, p - C) - StartAngle;
            while (a < -1e-12) a += 2 * Math.PI;
            return a <= Sweep + tol / Math.Max(R, 1e-12);
        }
    }

    internal static class Geo
    {
        public const double Tol = 1e-6;
        public static COMException Invalid(string what) => new COMException("Invalid " + what, unchecked((int)0x80070057));
        public static COMException Fail(string what) => new COMException(what, unchecked((int)0x80004005));

        /// <summary>Arbitrary-axis rule of the DXF format: the X and Y axes of the plane with normal n.</summary>
        public static void Ocs(P3 n, out P3 ux, out P3 uy)
        {
            n = n.Unit;
            ux = (Math.Abs(n.X) < 1.0 / 64 && Math.Abs(n.Y) < 1.0 / 64 ? new P3(0, 1, 0).Cross(n) : P3.ZAxis.Cross(n)).Unit;
            uy = n.Cross(ux);
        }
        public static double OcsAngle(P3 n, P3 v)
        {
            Ocs(n, out P3 ux, out P3 uy);
            return Norm(Math.Atan2(v.Dot(uy), v.Dot(ux)));
        }
        public static double Norm(double a) { a %= 2 * Math.PI; return a < 0 ? a + 2 * Math.PI : a; }

        public static List<P3> Sample(IEnumerable<Seg> segs, bool closed)
        {
            var pts = new List<P3>(); Seg last = null;
            foreach (Seg s in segs) { s.Sample(pts); last = s; }
            if (last != null && !closed) pts.Add(last.B);
            return pts;
        }
        /// <summary>Newell normal (length = twice the enclosed area) of a closed point loop.</summary>
        public static P3 Newell(List<P3> p)
        {
            P3 n = P3.Zero;
            for (int i = 0; i < p.Count; i++) n = n + p[i].Cross(p[(i + 1) % p.Count]);
            return n;
        }
        /// <summary>Area enclosed by a closed chain of pieces, arcs counted exactly.</summary>
        public static double LoopArea(List<Seg> loop, out P3 normal)
        {
            normal = Newell(Sample(loop, true)).Unit;
            double a = 0;
            foreach (Seg s in loop)
            {
                a += s.A.Cross(s.B).Dot(normal) / 2;
                if (s.IsArc) a += Math.Sign(s.N.Dot(normal)) * s.R * s.R / 2 * (s.Sweep - Math.Sin(s.Sweep));
            }
            return Math.Abs(a);
        }
        /// <summary>
        /// For a loop with arcs, callers get an approximate centroid from the sampled polygon,
        /// whereas AutoCAD computes a region's Centroid from the exact boundary.
        /// </summary>
        public static P3 Centroid(List<P3> p, P3 n)
        {
            // fan triangulation from the first point, weights are signed areas along n
            double w = 0; P3 c = P3.Zero;
            for (int i = 1; i + 1 < p.Count; i++)
            {
                double t = (p[i] - p[0]).Cross(p[i + 1] - p[0]).Dot(n);
                w += t; c = c + (p[0] + p[i] + p[i + 1]) * (t / 3);
            }
            if (Math.Abs(w) < 1e-300) { foreach (P3 q in p) c = c + q; return c * (1.0 / Math.Max(1, p.Count)); }
            return c * (1 / w);
        }
        /// <summary>Even-odd test of p against a planar polygon, on the plane's dominant projection.</summary>
        public static bool Inside(List<P3> poly, P3 n, P3 p)
        {
            int ax = Math.Abs(n.X) >= Math.Abs(n.Y) && Math.Abs(n.X) >= Math.Abs(n.Z) ? 0 : Math.Abs(n.Y) >= Math.Abs(n.Z) ? 1 : 2;
            Func<P3, double> u = q => ax == 0 ? q.Y : q.X, v = q => ax == 2 ? q.Y : q.Z;
            bool inside = false; double pu = u(p), pv = v(p);
            for (int i = 0, j = poly.Count - 1; i < poly.Count; j = i++)
            {
                double ui = u(poly[i]), vi = v(poly[i]), uj = u(poly[j]), vj = v(poly[j]);
                if ((vi > pv) != (vj > pv) && pu < (uj - ui) * (pv - vi) / (vj - vi) + ui) inside = !inside;
            }
            return inside;
        }
        public static double DistToSegs(List<P3> poly, P3 p)
        {
            double d = double.MaxValue;
            for (int i = 0; i < poly.Count; i++)
            {
                P3 a = poly[i], b = poly[(i + 1) % poly.Count], ab = b - a;
                double t = Math.Max(0, Math.Min(1, ab.Dot(ab) < 1e-300 ? 0 : (p - a).Dot(ab) / ab.Dot(ab)));
                d = Math.Min(d, (a + ab * t - p).Len);
            }
            return d;
        }

        /// <summary>Meeting points of two pieces; ext1/ext2 let a piece run on (lines endless, arcs full circles).</summary>
        public static IEnumerable<P3> Meet(Seg s, bool ext1, Seg o, bool ext2)
        {
            if (!s.IsArc && !o.IsArc) return LineLine(s, ext1 || s.Infinite, o, ext2 || o.Infinite);
            if (s.IsArc && o.IsArc) return ArcArc(s, ext1, o, ext2);
            return s.IsArc ? LineArc(o, ext2 || o.Infinite, s, ext1) : LineArc(s, ext1 || s.Infinite, o, ext2);
        }
        static bool In01(double t, bool ext, double len) => ext || (t >= -Tol / Math.Max(len, 1e-12) && t <= 1 + Tol / Math.Max(len, 1e-12));
        static IEnumerable<P3> LineLine(Seg a, bool ea, Seg b, bool eb)
        {
            P3 d1 = a.B - a.A, d2 = b.B - b.A, n = d1.Cross(d2), w = b.A - a.A;
            double nn = n.Dot(n);
            if (nn < 1e-20 * d1.Dot(d1) * d2.Dot(d2)) yield break;
            double t = w.Cross(d2).Dot(n) / nn, u = w.Cross(d1).Dot(n) / nn;
            P3 p = a.A + d1 * t, q = b.A + d2 * u;
            if ((p - q).Len <= Tol * (1 + p.Len * 1e-3) && In01(t, ea, d1.Len) && In01(u, eb, d2.Len)) yield return p;
        }
        static IEnumerable<P3> LineArc(Seg l, bool el, Seg c, bool ec)
        {
            P3 d = l.B - l.A; double len = d.Len; var res = new List<P3>();
            double dn = d.Dot(c.N), off = (l.A - c.C).Dot(c.N);
            if (Math.Abs(dn) > 1e-12 * len)
            {
                double t = -off / dn; P3 p = l.A + d * t;
                if (Math.Abs((p - c.C).Len - c.R) <= Tol) res.Add(p);
            }
            else if (Math.Abs(off) <= Tol)
            {   // |A + t d - C|^2 = R^2
                P3 f = l.A - c.C; double qa = d.Dot(d), qb = 2 * f.Dot(d), qc = f.Dot(f) - c.R * c.R, disc = qb * qb - 4 * qa * qc;
                if (disc >= -1e-12 * qb * qb)
                {
                    double sq = Math.Sqrt(Math.Max(0, disc));
                    res.Add(l.A + d * ((-qb - sq) / (2 * qa)));
                    if (sq > 1e-12 * Math.Abs(qb) + 1e-15) res.Add(l.A + d * ((-qb + sq) / (2 * qa)));
                }
            }
            foreach (P3 p in res)
                if (In01((p - l.A).Dot(d) / (len * len), el, len) && (ec || c.OnArc(p, Tol))) yield return p;
        }
        static IEnumerable<P3> ArcArc(Seg a, bool ea, Seg b, bool eb)
        {
            if (a.N.Cross(b.N).Len > 1e-9 || Math.Abs((b.C - a.C).Dot(a.N)) > Tol) yield break;
            P3 d = b.C - a.C; double dl = d.Len;
            if (dl < 1e-12 || dl > a.R + b.R + Tol || dl < Math.Abs(a.R - b.R) - Tol) yield break;
            double x = (dl * dl + a.R * a.R - b.R * b.R) / (2 * dl), h = Math.Sqrt(Math.Max(0, a.R * a.R - x * x));
            P3 ex = d * (1 / dl), ey = a.N.Cross(ex), m = a.C + ex * x;
            foreach (P3 p in h < 1e-12 ? new[] { m } : new[] { m + ey * h, m - ey * h })
                if ((ea || a.OnArc(p, Tol)) && (eb || b.OnArc(p, Tol))) yield return p;
        }

        /// <summary>Meeting points of two chains of pieces (duplicates dropped), flat x,y,z array.</summary>
        public static double[] Meet(List<Seg> a, bool ea, List<Seg> b, bool eb)
        {
            var pts = new List<P3>();
            bool singleA = a.Count == 1, singleB = b.Count == 1;
            foreach (Seg s in a)
                foreach (Seg o in b)
                    foreach (P3 p in Meet(s, ea && singleA, o, eb && singleB))
                        if (!pts.Exists(q => (q - p).Len <= Tol * 10)) pts.Add(p);
            var r = new double[pts.Count * 3];
            for (int i = 0; i < pts.Count; i++) { r[3 * i] = pts[i].X; r[3 * i + 1] = pts[i].Y; r[3 * i + 2] = pts[i].Z; }
            return r;
        }
    }
}
