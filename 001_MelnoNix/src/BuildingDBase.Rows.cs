using System;
using System.Globalization;

namespace MelnoNix {
    // Row members that are not columns: geometry read from the rows' own columns and the beam
    // chain (next/previous beam at a shared end point, the supporting column or wall at an end).
    public partial class BuildingDBase {
        // Ends closer than this (drawing units) are taken as one point.
        internal const double PointTolerance = 0.001;

        // "x;y;x;y;" (PLINE.Vtx, the trailing ';' included) as { x, y, x, y }.
        internal static double[] ParseVertexList(string list) {
            string[] parts = (list ?? "").Split(new char[] { ';' }, StringSplitOptions.RemoveEmptyEntries);
            double[] values = new double[parts.Length];
            for (int i = 0; i < parts.Length; i++) {
                values[i] = double.Parse(parts[i], NumberStyles.Float, CultureInfo.CurrentCulture);
            }
            return values;
        }

        internal static bool SamePoint(double[] a, double[] b) {
            return Math.Abs(a[0] - b[0]) <= PointTolerance && Math.Abs(a[1] - b[1]) <= PointTolerance;
        }

        // Point in a flat x,y polygon, points on the boundary counted inside.
        internal static bool InsidePolygon(double[] xy, double[] pt) {
            int n = xy.Length / 2;
            bool inside = false;
            for (int i = 0, j = n - 1; i < n; j = i++) {
                double xi = xy[2 * i], yi = xy[2 * i + 1], xj = xy[2 * j], yj = xy[2 * j + 1];
                if (DistanceToSegment(pt, new double[] { xi, yi }, new double[] { xj, yj }) <= PointTolerance) {
                    return true;
                }
                if (((yi > pt[1]) != (yj > pt[1])) && (pt[0] < (xj - xi) * (pt[1] - yi) / (yj - yi) + xi)) {
                    inside = !inside;
                }
            }
            return inside;
        }

        internal static double DistanceToSegment(double[] p, double[] a, double[] b) {
            double dx = b[0] - a[0], dy = b[1] - a[1];
            double len2 = dx * dx + dy * dy;
            double t = len2 == 0 ? 0 : Math.Max(0, Math.Min(1, ((p[0] - a[0]) * dx + (p[1] - a[1]) * dy) / len2));
            double ex = a[0] + t * dx - p[0], ey = a[1] + t * dy - p[1];
            return Math.Sqrt(ex * ex + ey * ey);
        }

        // Ends of the LINE or ARC a beam or wall is drawn on (Tbl "Line"/"Arc", RID its ID).
        internal static double[] MemberEnd(BuildingDBase ds, string tbl, int rid, bool start) {
            if (tbl == "Arc") {
                ARCRow arc = ds.ARC.FindByID(rid);
                if (arc == null) return null;
                double a = start ? arc.SA : arc.EA;
                return new double[] { arc.CX + arc.R * Math.Cos(a), arc.CY + arc.R * Math.Sin(a), arc.CZ };
            }
            LINERow line = ds.LINE.FindByID(rid);
            if (line == null) return null;
            return start ? line.StartPoint : line.EndPoint;
        }

        public partial class LINERow {
            public double[] StartPoint {
                get { return new double[] { this.SX, this.SY, this.SZ }; }
                set { this.SX = value[0]; this.SY = value[1]; if (value.Length > 2) { this.SZ = value[2]; } }
            }
            public double[] EndPoint {
                get { return new double[] { this.EX, this.EY, this.EZ }; }
                set { this.EX = value[0]; this.EY = value[1]; if (value.Length > 2) { this.EZ = value[2]; } }
            }
            public double[] MidPoint {
                get { return new double[] { (this.SX + this.EX) / 2, (this.SY + this.EY) / 2, (this.SZ + this.EZ) / 2 }; }
            }
        }

        public partial class PLINERow {
            // Flat x,y array of the vertices, from Vtx.
            public double[] Coordinates {
                get { return ParseVertexList(this.IsNull(this.tablePLINE.VtxColumn) ? "" : this.Vtx); }
            }
            // Centre of the vertices (their mean x, y).
            public double[] Center {
                get {
                    double[] xy = this.Coordinates;
                    int n = xy.Length / 2;
                    double x = 0, y = 0;
                    for (int i = 0; i < n; i++) { x += xy[2 * i]; y += xy[2 * i + 1]; }
                    return n == 0 ? new double[] { 0, 0 } : new double[] { x / n, y / n };
                }
            }
            // A round outline is a closed polyline of two bulged vertices: the circle on the
            // diameter between them.
            public bool IsRound { get { return this.Coordinates.Length == 4; } }
            public double Diameter {
                get { double[] xy = this.Coordinates; return TerrainLib.MathFunctions.GetDistTwoPts2D(xy, new double[] { xy[2], xy[3] }); }
            }
            // Whether the point is in the outline, points on its edge counted in.
            public bool Holds(double[] pt) {
                if (!this.IsRound) return InsidePolygon(this.Coordinates, pt);
                return TerrainLib.MathFunctions.GetDistTwoPts2D(pt, this.Center) <= this.Diameter / 2 + PointTolerance;
            }
        }

        // Orders points by x, then y, then z: along any straight line this is the order of the
        // points on it, so a sorted list runs from one end of a member to the other.
        internal static int ComparePoints(double[] a, double[] b) {
            for (int i = 0; i < 3; i++) {
                if (Math.Abs(a[i] - b[i]) > PointTolerance) return a[i].CompareTo(b[i]);
            }
            return 0;
        }

        public partial class NodesRow {
            public double[] Point { get { return new double[] { this.X, this.Y, this.Z }; } }
            // Nodes in their order along a member (see ComparePoints).
            public static int LengthComparison(NodesRow a, NodesRow b) { return ComparePoints(a.Point, b.Point); }
        }

        public partial class BeamMemberRow {
            public double[] StartPoint { get { return this.NodesRowByBeamStartNode.Point; } }
            public double[] EndPoint { get { return this.NodesRowByBeamEndNode.Point; } }
        }

        public partial class WALLRow {
            public double[] StartPoint { get { return MemberEnd((BuildingDBase)this.Table.DataSet, this.Tbl, this.RID, true); } }
            public double[] EndPoint { get { return MemberEnd((BuildingDBase)this.Table.DataSet, this.Tbl, this.RID, false); } }
        }

        public partial class BEAMRow {
            public double[] StartPoint { get { return MemberEnd((BuildingDBase)this.Table.DataSet, this.Tbl, this.RID, true); } }
            public double[] EndPoint { get { return MemberEnd((BuildingDBase)this.Table.DataSet, this.Tbl, this.RID, false); } }

            // Beams in the order of their start points (see ComparePoints).
            public static int SortByStartPoint(BEAMRow a, BEAMRow b) {
                double[] pa = a.StartPoint ?? new double[3], pb = b.StartPoint ?? new double[3];
                return ComparePoints(pa, pb);
            }

            // Beams of the same floor, this one left out.
            private BEAMRow[] FloorBeams() {
                FDRow floor = this.FDRow;
                return floor == null ? new BEAMRow[0] : floor.GetBEAMRows();
            }

            // The beam of the same floor that starts where this one ends, running on in its direction.
            public BEAMRow NextBeam {
                get {
                    double[] end = this.EndPoint;
                    if (end == null) return null;
                    foreach (BEAMRow b in this.FloorBeams()) {
                        if (b == this) continue;
                        double[] s = b.StartPoint;
                        if (s != null && SamePoint(s, end) && this.RunsOnWith(b)) return b;
                    }
                    return null;
                }
            }

            // The beam of the same floor that ends where this one starts, running on in its direction.
            public BEAMRow PreviousBeam {
                get {
                    double[] start = this.StartPoint;
                    if (start == null) return null;
                    foreach (BEAMRow b in this.FloorBeams()) {
                        if (b == this) continue;
                        double[] e = b.EndPoint;
                        if (e != null && SamePoint(e, start) && this.RunsOnWith(b)) return b;
                    }
                    return null;
                }
            }

            // Both beams point the same way (a beam meeting this one at an angle starts no chain with it).
            private bool RunsOnWith(BEAMRow b) {
                double[] s1 = this.StartPoint, e1 = this.EndPoint, s2 = b.StartPoint, e2 = b.EndPoint;
                double ax = e1[0] - s1[0], ay = e1[1] - s1[1], bx = e2[0] - s2[0], by = e2[1] - s2[1];
                return Math.Abs(ax * by - ay * bx) <= 1e-6 * Math.Sqrt((ax * ax + ay * ay) * (bx * bx + by * by)) && ax * bx + ay * by > 0;
            }

            // First and last beam of the chain this beam belongs to (a closed ring stops where it began).
            public BEAMRow FirstBeam {
                get {
                    BEAMRow b = this;
                    for (BEAMRow p = b.PreviousBeam; p != null && p != this; p = p.PreviousBeam) b = p;
                    return b;
                }
            }
            public BEAMRow LastBeam {
                get {
                    BEAMRow b = this;
                    for (BEAMRow n = b.NextBeam; n != null && n != this; n = n.NextBeam) b = n;
                    return b;
                }
            }

            // Column of the same floor whose outline holds the beam's start / end point.
            public COLRow StartColumn { get { return this.ColumnAt(this.StartPoint); } }
            public COLRow EndColumn { get { return this.ColumnAt(this.EndPoint); } }
            // Wall of the same floor that the beam's start / end point lies on.
            public WALLRow StartingSupport { get { return this.WallAt(this.StartPoint); } }
            public WALLRow EndingSupport { get { return this.WallAt(this.EndPoint); } }

            private COLRow ColumnAt(double[] pt) {
                FDRow floor = this.FDRow;
                if (pt == null || floor == null) return null;
                foreach (COLRow c in floor.GetCOLRows()) {
                    PLINERow outline = c.PLINERow;
                    if (outline != null && outline.Holds(pt)) return c;
                }
                return null;
            }

            private WALLRow WallAt(double[] pt) {
                FDRow floor = this.FDRow;
                if (pt == null || floor == null) return null;
                BuildingDBase ds = (BuildingDBase)this.Table.DataSet;
                foreach (WALLRow w in floor.GetWALLRows()) {
                    double[] a = MemberEnd(ds, w.Tbl, w.RID, true), b = MemberEnd(ds, w.Tbl, w.RID, false);
                    if (a != null && b != null && DistanceToSegment(pt, a, b) <= w.B / 2 + PointTolerance) return w;
                }
                return null;
            }
        }
    }
}

namespace MelnoNix {
    public partial class BuildingDBase {
        // Crossing point of the two lines (taken as unbounded), x and y.
        internal static double[] Intersect(LINERow a, LINERow b) {
            double d1x = a.EX - a.SX, d1y = a.EY - a.SY, d2x = b.EX - b.SX, d2y = b.EY - b.SY;
            double den = d1x * d2y - d1y * d2x;
            if (den == 0) return new double[] { a.SX, a.SY };
            double t = ((b.SX - a.SX) * d2y - (b.SY - a.SY) * d2x) / den;
            return new double[] { a.SX + t * d1x, a.SY + t * d1y };
        }

        // A slab panel is bounded by the lines V1 (left), V2 (right), H1 (front) and H2 (back).
        public partial class SlabPitsRow {
            // Corners as a flat x,y array: back-right, back-left, front-left, front-right.
            public double[] Coordinates {
                get {
                    LINERow v1 = this.LINERowByLINE_SlabPits, v2 = this.LINERowByLINE_SlabPits1;
                    LINERow h1 = this.LINERowByLINE_SlabPits2, h2 = this.LINERowByLINE_SlabPits3;
                    double[] c0 = Intersect(v2, h2), c1 = Intersect(v1, h2), c2 = Intersect(v1, h1), c3 = Intersect(v2, h1);
                    return new double[] { c0[0], c0[1], c1[0], c1[1], c2[0], c2[1], c3[0], c3[1] };
                }
            }

            // Panels of the same floor across each edge: they share the edge's line as their opposite edge.
            public SlabPitsRow[] LeftSlabPits { get { return this.Across(this.tableSlabPits.V1Column, this.tableSlabPits.V2Column); } }
            public SlabPitsRow[] RightSlabPits { get { return this.Across(this.tableSlabPits.V2Column, this.tableSlabPits.V1Column); } }
            public SlabPitsRow[] FrontSlabPits { get { return this.Across(this.tableSlabPits.H1Column, this.tableSlabPits.H2Column); } }
            public SlabPitsRow[] BackSlabPits { get { return this.Across(this.tableSlabPits.H2Column, this.tableSlabPits.H1Column); } }

            public bool IsLeftContinuity { get { return this.LeftSlabPits.Length > 0; } }
            public bool IsRightContinuity { get { return this.RightSlabPits.Length > 0; } }
            public bool IsFrontContinuity { get { return this.FrontSlabPits.Length > 0; } }
            public bool IsBackContinuity { get { return this.BackSlabPits.Length > 0; } }

            // Width of the beam (or else the wall) drawn on the edge's line; 0 when there is none.
            public double LeftSupportWidth { get { return this.SupportWidth(this.LINERowByLINE_SlabPits); } }
            public double RightSupportWidth { get { return this.SupportWidth(this.LINERowByLINE_SlabPits1); } }
            public double FrontSupportWidth { get { return this.SupportWidth(this.LINERowByLINE_SlabPits2); } }
            public double BackSupportWidth { get { return this.SupportWidth(this.LINERowByLINE_SlabPits3); } }

            // Of the panels across the edge, the longest across it: { its far support width, its length }.
            public double[] MaxLengthOfLeft { get { return MaxAcross(this.LeftSlabPits, p => p.LeftSupportWidth, p => p.LINERowByLINE_SlabPits, p => p.LINERowByLINE_SlabPits1); } }
            public double[] MaxLengthOfRight { get { return MaxAcross(this.RightSlabPits, p => p.RightSupportWidth, p => p.LINERowByLINE_SlabPits, p => p.LINERowByLINE_SlabPits1); } }
            public double[] MaxLengthOfFront { get { return MaxAcross(this.FrontSlabPits, p => p.FrontSupportWidth, p => p.LINERowByLINE_SlabPits2, p => p.LINERowByLINE_SlabPits3); } }
            public double[] MaxLengthOfBack { get { return MaxAcross(this.BackSlabPits, p => p.BackSupportWidth, p => p.LINERowByLINE_SlabPits2, p => p.LINERowByLINE_SlabPits3); } }

            private SlabPitsRow[] Across(System.Data.DataColumn edge, System.Data.DataColumn opposite) {
                if (this.IsNull(edge)) return new SlabPitsRow[0];
                System.Collections.Generic.List<SlabPitsRow> found = new System.Collections.Generic.List<SlabPitsRow>();
                foreach (SlabPitsRow p in this.tableSlabPits) {
                    if (p != this && p.RowState != System.Data.DataRowState.Deleted && !p.IsNull(opposite)
                        && Equals(p[opposite], this[edge]) && Equals(p[this.tableSlabPits.FIDColumn], this[this.tableSlabPits.FIDColumn])) {
                        found.Add(p);
                    }
                }
                return found.ToArray();
            }

            private double SupportWidth(LINERow line) {
                if (line == null) return 0;
                BuildingDBase ds = (BuildingDBase)this.Table.DataSet;
                foreach (BEAMRow b in ds.BEAM) {
                    if (b.RowState != System.Data.DataRowState.Deleted && b.Tbl == "Line" && b.RID == line.ID) return b.B;
                }
                foreach (WALLRow w in ds.WALL) {
                    if (w.RowState != System.Data.DataRowState.Deleted && w.Tbl == "Line" && w.RID == line.ID) return w.B;
                }
                return 0;
            }

            private static double[] MaxAcross(SlabPitsRow[] pits, Func<SlabPitsRow, double> farWidth, Func<SlabPitsRow, LINERow> first, Func<SlabPitsRow, LINERow> second) {
                double[] best = new double[] { 0, 0 };
                foreach (SlabPitsRow p in pits) {
                    LINERow a = first(p), b = second(p);
                    if (a == null || b == null) continue;
                    double[] mid = b.MidPoint;
                    double length = DistanceToSegment(mid, a.StartPoint, a.EndPoint);
                    if (length > best[1]) best = new double[] { farWidth(p), length };
                }
                return best;
            }
        }
    }
}
