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
        }

        public partial class WALLRow {
            public double[] StartPoint { get { return MemberEnd((BuildingDBase)this.Table.DataSet, this.Tbl, this.RID, true); } }
            public double[] EndPoint { get { return MemberEnd((BuildingDBase)this.Table.DataSet, this.Tbl, this.RID, false); } }
        }

        public partial class BEAMRow {
            public double[] StartPoint { get { return MemberEnd((BuildingDBase)this.Table.DataSet, this.Tbl, this.RID, true); } }
            public double[] EndPoint { get { return MemberEnd((BuildingDBase)this.Table.DataSet, this.Tbl, this.RID, false); } }

            // Beams of the same floor, this one left out.
            private BEAMRow[] FloorBeams() {
                FDRow floor = this.FDRow;
                return floor == null ? new BEAMRow[0] : floor.GetBEAMRows();
            }

            // The beam of the same floor that starts where this one ends.
            public BEAMRow NextBeam {
                get {
                    double[] end = this.EndPoint;
                    if (end == null) return null;
                    foreach (BEAMRow b in this.FloorBeams()) {
                        if (b == this) continue;
                        double[] s = b.StartPoint;
                        if (s != null && SamePoint(s, end)) return b;
                    }
                    return null;
                }
            }

            // The beam of the same floor that ends where this one starts.
            public BEAMRow PreviousBeam {
                get {
                    double[] start = this.StartPoint;
                    if (start == null) return null;
                    foreach (BEAMRow b in this.FloorBeams()) {
                        if (b == this) continue;
                        double[] e = b.EndPoint;
                        if (e != null && SamePoint(e, start)) return b;
                    }
                    return null;
                }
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
                    if (outline != null && InsidePolygon(outline.Coordinates, pt)) return c;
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
