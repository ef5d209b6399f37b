using System;
using System.Collections.Generic;
using AEC.DelaunayTriangulator;

namespace TerrainLib
{
    /// <summary>
    /// Plane and space geometry on flat coordinate arrays: 2D arrays hold x,y pairs, 3D arrays
    /// x,y,z triples. Angles are counter-clockwise from the X axis. Polygons are closed without
    /// repeating the first vertex (a repeated one does no harm).
    /// </summary>
    public static class MathFunctions
    {
        private const double Tolerance = 1e-9;

        #region Points and lines
        /// <summary>Plan distance: X and Y only (RCDesign's).</summary>
        public static double GetDistTwoPts2D(double[] p1, double[] p2)
        {
            return RCDesigner.RCDesign.GetDistTwoPs2D(p1, p2);
        }

        /// <summary>Midpoint in plan; Z is the mean of the two Zs where both points have one, else 0.</summary>
        public static double[] GetMidPoint2D(double[] p1, double[] p2)
        {
            double z = (p1.Length > 2 && p2.Length > 2) ? (p1[2] + p2[2]) / 2 : 0;
            return new double[] { (p1[0] + p2[0]) / 2, (p1[1] + p2[1]) / 2, z };
        }

        /// <summary>The point at Fraction of the way from p1 to p2 (RCDesign's).</summary>
        public static double[] GetPointDividing_TwoPoints_in_MN_Ratio3D(double[] p1, double[] p2, double Fraction)
        {
            return RCDesigner.RCDesign.GetPointDividing_TwoPoints_in_MN_Ratio3D(p1, p2, Fraction);
        }

        /// <summary>Direction of the line p1 to p2 in plan, 0 to 2π.</summary>
        public static double GetAngleinRadiansOfLine2D(double[] p1, double[] p2)
        {
            double a = Math.Atan2(p2[1] - p1[1], p2[0] - p1[0]);
            return a < 0 ? a + 2 * Math.PI : a;
        }

        /// <summary>Direction of the line p1 to p2 in plan, 0 to 360 degrees.</summary>
        public static double GetAngleinDegreesOfLine2D(double[] p1, double[] p2)
        {
            return GetAngleinRadiansOfLine2D(p1, p2) * 180 / Math.PI;
        }

        /// <summary>The slope of p1 to p2 as its direction in degrees (callers turn it into radians).</summary>
        public static double GetSlopeOfLine2D(double[] p1, double[] p2)
        {
            return GetAngleinDegreesOfLine2D(p1, p2);
        }

        /// <summary>
        /// Foot of the perpendicular from p to the line through sp and ep; Z follows the line.
        /// Null when sp and ep coincide in plan.
        /// </summary>
        public static double[] GetPerpendicularPointOnLine(double[] sp, double[] ep, double[] p)
        {
            double dx = ep[0] - sp[0], dy = ep[1] - sp[1];
            double len2 = dx * dx + dy * dy;
            if (len2 < Tolerance)
                return null;
            double t = ((p[0] - sp[0]) * dx + (p[1] - sp[1]) * dy) / len2;
            return new double[] { sp[0] + t * dx, sp[1] + t * dy, Z(sp) + t * (Z(ep) - Z(sp)) };
        }

        /// <summary>
        /// True when p lies on the segment sp-ep (within 1 mm in metres); with is3D the Z must match too.
        /// </summary>
        public static bool IsPointLiesOnLine(double[] sp, double[] ep, double[] p, bool is3D)
        {
            const double onLine = 0.001;
            double[] foot = GetPerpendicularPointOnLine(sp, ep, p);
            if (foot == null)
                return GetDistTwoPts2D(sp, p) <= onLine;
            if (GetDistTwoPts2D(foot, p) > onLine)
                return false;
            if (is3D && Math.Abs(foot[2] - Z(p)) > onLine)
                return false;
            double len = GetDistTwoPts2D(sp, ep);
            return GetDistTwoPts2D(sp, foot) <= len + onLine && GetDistTwoPts2D(ep, foot) <= len + onLine;
        }

        /// <summary>
        /// Crossing of the lines p1-p2 and p3-p4 in plan, Z from the first line. With
        /// ExtendLines false the point must lie on both segments. Null when parallel or apart.
        /// </summary>
        public static double[] GetIntersectPointTwoLines2D(double[] p1, double[] p2, double[] p3, double[] p4, bool ExtendLines)
        {
            double d1x = p2[0] - p1[0], d1y = p2[1] - p1[1];
            double d2x = p4[0] - p3[0], d2y = p4[1] - p3[1];
            double den = d1x * d2y - d1y * d2x;
            if (Math.Abs(den) < Tolerance)
                return null;
            double t = ((p3[0] - p1[0]) * d2y - (p3[1] - p1[1]) * d2x) / den;
            double u = ((p3[0] - p1[0]) * d1y - (p3[1] - p1[1]) * d1x) / den;
            if (!ExtendLines && (t < -Tolerance || t > 1 + Tolerance || u < -Tolerance || u > 1 + Tolerance))
                return null;
            return new double[] { p1[0] + t * d1x, p1[1] + t * d1y, Z(p1) + t * (Z(p2) - Z(p1)) };
        }

        /// <summary>
        /// Moves the line sp-ep sideways by Distance: positive to the right of its direction
        /// (outward on a counter-clockwise outline), negative to the left.
        /// </summary>
        public static void Line2DOffset(ref double[] sp, ref double[] ep, double Distance)
        {
            double len = GetDistTwoPts2D(sp, ep);
            double nx = (ep[1] - sp[1]) / len * Distance, ny = -(ep[0] - sp[0]) / len * Distance;
            double[] s = (double[])sp.Clone(), e = (double[])ep.Clone();
            s[0] += nx; s[1] += ny;
            e[0] += nx; e[1] += ny;
            sp = s;
            ep = e;
        }
        #endregion

        #region Coordinate arrays
        /// <summary>x,y,z triples to x,y pairs.</summary>
        public static double[] Convert3Dto2DCoordinates(double[] Coords3D)
        {
            double[] c = new double[Coords3D.Length / 3 * 2];
            for (int i = 0, j = 0; j < c.Length; i += 3, j += 2)
            {
                c[j] = Coords3D[i];
                c[j + 1] = Coords3D[i + 1];
            }
            return c;
        }

        /// <summary>x,y pairs to x,y,z triples at level Z.</summary>
        public static double[] Convert2Dto3DCoordinates(double[] Coords2D, double Z)
        {
            double[] c = new double[Coords2D.Length / 2 * 3];
            for (int i = 0, j = 0; i < c.Length; i += 3, j += 2)
            {
                c[i] = Coords2D[j];
                c[i + 1] = Coords2D[j + 1];
                c[i + 2] = Z;
            }
            return c;
        }

        /// <summary>Lowest and highest corner of the points (Z 0 for 2D points).</summary>
        public static void GetBoundingBox(double[] Coords, bool is3D, out double[] MinPt, out double[] MaxPt)
        {
            int stride = is3D ? 3 : 2;
            MinPt = new double[] { double.MaxValue, double.MaxValue, is3D ? double.MaxValue : 0 };
            MaxPt = new double[] { double.MinValue, double.MinValue, is3D ? double.MinValue : 0 };
            for (int i = 0; i + stride - 1 < Coords.Length; i += stride)
            {
                for (int k = 0; k < stride; k++)
                {
                    MinPt[k] = Math.Min(MinPt[k], Coords[i + k]);
                    MaxPt[k] = Math.Max(MaxPt[k], Coords[i + k]);
                }
            }
        }

        /// <summary>
        /// The rectangle a line of the given thickness covers: four 3D corners (left of the start,
        /// left of the end, right of the end, right of the start) and the first again, so the
        /// outline is closed.
        /// </summary>
        public static double[] GetBoundingBoxByLineThickness(double[] sp, double[] ep, double Thickness)
        {
            double len = GetDistTwoPts2D(sp, ep);
            double nx = -(ep[1] - sp[1]) / len * Thickness / 2, ny = (ep[0] - sp[0]) / len * Thickness / 2;
            return new double[]
            {
                sp[0] + nx, sp[1] + ny, Z(sp),
                ep[0] + nx, ep[1] + ny, Z(ep),
                ep[0] - nx, ep[1] - ny, Z(ep),
                sp[0] - nx, sp[1] - ny, Z(sp),
                sp[0] + nx, sp[1] + ny, Z(sp)
            };
        }
        #endregion

        #region Polygons
        /// <summary>Signed area of x,y pairs: positive when counter-clockwise.</summary>
        private static double SignedArea(double[] c)
        {
            double a = 0;
            int n = c.Length / 2;
            for (int i = 0; i < n; i++)
            {
                int j = (i + 1) % n;
                a += c[2 * i] * c[2 * j + 1] - c[2 * j] * c[2 * i + 1];
            }
            return a / 2;
        }

        /// <summary>Area of the polygon of x,y pairs.</summary>
        public static double GetAreaOfPolygon2D(double[] Coords)
        {
            return Math.Abs(SignedArea(Coords));
        }

        /// <summary>
        /// Ray test in plan: true when Point lies inside the polygon. is3D tells whether Polygon
        /// holds x,y,z triples rather than x,y pairs.
        /// </summary>
        public static bool PointInsidePolygon(double[] Polygon, double[] Point, bool is3D)
        {
            int stride = is3D ? 3 : 2;
            int n = Polygon.Length / stride;
            bool inside = false;
            for (int i = 0, j = n - 1; i < n; j = i++)
            {
                double xi = Polygon[i * stride], yi = Polygon[i * stride + 1];
                double xj = Polygon[j * stride], yj = Polygon[j * stride + 1];
                if ((yi > Point[1]) != (yj > Point[1]) &&
                    Point[0] < (xj - xi) * (Point[1] - yi) / (yj - yi) + xi)
                    inside = !inside;
            }
            return inside;
        }

        /// <summary>
        /// Turns a clockwise outline counter-clockwise in place, keeping its first vertex; the
        /// bulges follow their segments (reversed segments change sign).
        /// </summary>
        public static void PolyLineToCounterClockWise(ref double[] Coords, ref double[] Bulges)
        {
            if (SignedArea(Coords) >= 0)
                return;
            int n = Coords.Length / 2;
            double[] c = new double[Coords.Length];
            double[] b = new double[Bulges.Length];
            for (int j = 0; j < n; j++)
            {
                int src = (n - j) % n;
                c[2 * j] = Coords[2 * src];
                c[2 * j + 1] = Coords[2 * src + 1];
                int seg = (n - 1 - j) % n;
                if (j < b.Length && seg < Bulges.Length)
                    b[j] = -Bulges[seg];
            }
            Coords = c;
            Bulges = b;
        }

        /// <summary>
        /// The outline moved by Distance, outward when positive and inward when negative, each
        /// vertex where its two moved sides meet.
        /// </summary>
        public static double[] Offset2DPolyline(double[] Coords, double Distance)
        {
            int n = Coords.Length / 2;
            // Outward is to the right of a counter-clockwise outline and to the left of a clockwise one.
            double side = SignedArea(Coords) >= 0 ? Distance : -Distance;
            double[] result = new double[n * 2];
            for (int i = 0; i < n; i++)
            {
                int prev = (i + n - 1) % n, next = (i + 1) % n;
                double[] a1 = { Coords[2 * prev], Coords[2 * prev + 1] }, a2 = { Coords[2 * i], Coords[2 * i + 1] };
                double[] b1 = { Coords[2 * i], Coords[2 * i + 1] }, b2 = { Coords[2 * next], Coords[2 * next + 1] };
                Line2DOffset(ref a1, ref a2, side);
                Line2DOffset(ref b1, ref b2, side);
                double[] p = GetIntersectPointTwoLines2D(a1, a2, b1, b2, true);
                if (p == null)
                    p = b1; // the two sides run on in one line
                result[2 * i] = p[0];
                result[2 * i + 1] = p[1];
            }
            return result;
        }

        /// <summary>
        /// Offsets the outline as <see cref="Offset2DPolyline(double[], double)"/> into a new
        /// array; the bulges (an arc's included angle) stay as they are.
        /// </summary>
        public static void Offset2DPolyline(ref double[] Coords, ref double[] Bulges, double Distance)
        {
            Coords = Offset2DPolyline(Coords, Distance);
        }

        /// <summary>
        /// First point where the closed outline Coords (x,y pairs) meets the segment sp-ep, or null.
        /// </summary>
        public static double[] GetIntersection_PolylineAndLine(double[] Coords, double[] sp, double[] ep)
        {
            int n = Coords.Length / 2;
            for (int i = 0; i < n; i++)
            {
                int j = (i + 1) % n;
                double[] p = GetIntersectPointTwoLines2D(sp, ep,
                    new double[] { Coords[2 * i], Coords[2 * i + 1] }, new double[] { Coords[2 * j], Coords[2 * j + 1] }, false);
                if (p != null)
                    return p;
            }
            return null;
        }

        /// <summary>
        /// First crossing of two LW polylines given by their x,y pairs and elevations, or null;
        /// the point takes the first polyline's elevation.
        /// </summary>
        public static double[] PointOfInterSectionOfTwoLWPolylines(double[] Coords1, double Elevation1, double[] Coords2, double Elevation2)
        {
            for (int i = 0; i + 3 < Coords1.Length; i += 2)
            {
                for (int j = 0; j + 3 < Coords2.Length; j += 2)
                {
                    double[] p = GetIntersectPointTwoLines2D(
                        new double[] { Coords1[i], Coords1[i + 1] }, new double[] { Coords1[i + 2], Coords1[i + 3] },
                        new double[] { Coords2[j], Coords2[j + 1] }, new double[] { Coords2[j + 2], Coords2[j + 3] }, false);
                    if (p != null)
                        return new double[] { p[0], p[1], Elevation1 };
                }
            }
            return null;
        }

        /// <summary>
        /// Centre of the circle through the outline's vertices (x,y pairs): the circumcentre of
        /// three of them, or the midpoint of a two-vertex (bulged) circle. Z is 0.
        /// </summary>
        public static double[] Get3DCircleCenterPoint(double[] Coords)
        {
            int n = Coords.Length / 2;
            if (n < 3)
                return new double[] { (Coords[0] + Coords[2]) / 2, (Coords[1] + Coords[3]) / 2, 0 };
            double ax = Coords[0], ay = Coords[1];
            double bx = Coords[2 * (n / 3)], by = Coords[2 * (n / 3) + 1];
            double cx = Coords[2 * (2 * n / 3)], cy = Coords[2 * (2 * n / 3) + 1];
            double d = 2 * (ax * (by - cy) + bx * (cy - ay) + cx * (ay - by));
            double a2 = ax * ax + ay * ay, b2 = bx * bx + by * by, c2 = cx * cx + cy * cy;
            return new double[]
            {
                (a2 * (by - cy) + b2 * (cy - ay) + c2 * (ay - by)) / d,
                (a2 * (cx - bx) + b2 * (ax - cx) + c2 * (bx - ax)) / d,
                0
            };
        }
        #endregion

        #region Surfaces
        /// <summary>
        /// Sets Point's Z to the height of the triangulated surface under it. Only triangles with
        /// a vertex within ScanRadius of the point in plan are tried; where none holds the point,
        /// Z is left as it was.
        /// </summary>
        public static void GetPlaneInnerPoint(ref double[] Point, List<Triangle> Triangles, double ScanRadius)
        {
            if (Triangles == null)
                return;
            double x = Point[0], y = Point[1];
            foreach (Triangle t in Triangles)
            {
                if (Plan(t.Vertex1, x, y) > ScanRadius && Plan(t.Vertex2, x, y) > ScanRadius && Plan(t.Vertex3, x, y) > ScanRadius)
                    continue;
                double x1 = t.Vertex1.X, y1 = t.Vertex1.Y, x2 = t.Vertex2.X, y2 = t.Vertex2.Y, x3 = t.Vertex3.X, y3 = t.Vertex3.Y;
                double den = (y2 - y3) * (x1 - x3) + (x3 - x2) * (y1 - y3);
                if (Math.Abs(den) < Tolerance)
                    continue;
                double l1 = ((y2 - y3) * (x - x3) + (x3 - x2) * (y - y3)) / den;
                double l2 = ((y3 - y1) * (x - x3) + (x1 - x3) * (y - y3)) / den;
                double l3 = 1 - l1 - l2;
                if (l1 < -Tolerance || l2 < -Tolerance || l3 < -Tolerance)
                    continue;
                Point[2] = l1 * t.Vertex1.Z + l2 * t.Vertex2.Z + l3 * t.Vertex3.Z;
                return;
            }
        }

        /// <summary>
        /// Sweeps Profile (x,y,z triples in the XY plane about RefPoint) along Path (x,y,z
        /// triples): one ring of profile points for each path vertex, set square to the path
        /// (at a bend, square to the bisector). A closed path also bends at its first vertex.
        /// </summary>
        public static List<List<double>> ExturdeAlongthePathin3D(ref double[] Path, double[] Profile, double[] RefPoint, bool IsClosedPath)
        {
            int n = Path.Length / 3;
            List<List<double>> rings = new List<List<double>>();
            double[] xAxis = null;
            for (int i = 0; i < n; i++)
            {
                double[] p = { Path[3 * i], Path[3 * i + 1], Path[3 * i + 2] };
                double[] dIn = null, dOut = null;
                if (i > 0) dIn = Unit(Sub(p, Vertex(Path, i - 1)));
                else if (IsClosedPath && n > 2) dIn = Unit(Sub(p, Vertex(Path, n - 1)));
                if (i < n - 1) dOut = Unit(Sub(Vertex(Path, i + 1), p));
                else if (IsClosedPath && n > 2) dOut = Unit(Sub(Vertex(Path, 0), p));
                double[] tangent = dIn == null ? dOut : dOut == null ? dIn : Unit(Add(dIn, dOut));
                if (tangent == null || double.IsNaN(tangent[0]))
                    tangent = dOut ?? dIn;

                // The profile's X axis is carried from ring to ring, so the section does not twist.
                if (xAxis == null)
                    xAxis = Math.Abs(tangent[2]) < 0.9 ? new double[] { 0, 0, 1 } : new double[] { 1, 0, 0 };
                xAxis = Unit(Sub(xAxis, Scale(tangent, Dot(xAxis, tangent))));
                double[] yAxis = Cross(tangent, xAxis);

                List<double> ring = new List<double>();
                for (int k = 0; k + 2 < Profile.Length; k += 3)
                {
                    double u = Profile[k] - RefPoint[0], v = Profile[k + 1] - RefPoint[1];
                    for (int c = 0; c < 3; c++)
                        ring.Add(p[c] + u * xAxis[c] + v * yAxis[c]);
                }
                rings.Add(ring);
            }
            return rings;
        }
        #endregion

        #region Helpers
        private static double Z(double[] p) { return p.Length > 2 ? p[2] : 0; }
        private static double Plan(Point v, double x, double y) { return Math.Sqrt((v.X - x) * (v.X - x) + (v.Y - y) * (v.Y - y)); }
        private static double[] Vertex(double[] c, int i) { return new double[] { c[3 * i], c[3 * i + 1], c[3 * i + 2] }; }
        private static double[] Sub(double[] a, double[] b) { return new double[] { a[0] - b[0], a[1] - b[1], a[2] - b[2] }; }
        private static double[] Add(double[] a, double[] b) { return new double[] { a[0] + b[0], a[1] + b[1], a[2] + b[2] }; }
        private static double[] Scale(double[] a, double s) { return new double[] { a[0] * s, a[1] * s, a[2] * s }; }
        private static double Dot(double[] a, double[] b) { return a[0] * b[0] + a[1] * b[1] + a[2] * b[2]; }
        private static double[] Cross(double[] a, double[] b) { return new double[] { a[1] * b[2] - a[2] * b[1], a[2] * b[0] - a[0] * b[2], a[0] * b[1] - a[1] * b[0] }; }
        private static double[] Unit(double[] a) { double l = Math.Sqrt(Dot(a, a)); return Scale(a, 1 / l); }
        #endregion
    }
}
