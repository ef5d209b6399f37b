using System;
using System.Collections.Generic;
using AEC.DelaunayTriangulator;

namespace TerrainLib
{
    /// <summary>
    /// The terrain and surface logic: the triangulated surface the program reads levels from,
    /// and break lines that cut or trim a triangulation.
    /// </summary>
    public static partial class BL
    {
        /// <summary>The triangulated surface that levels are read from.</summary>
        public static List<Triangle> TriangleList = new List<Triangle>();

        /// <summary>Plan distance within which triangles are searched around a point.</summary>
        public static int ScanRadius = 100;

        /// <summary>Decimals that points made by break lines are rounded to.</summary>
        public static int DecimalPrecision = 3;

        public static void iMsgBox(string msg)
        {
            MelnoNix.PEWizard.iMsgBox(msg);
        }

        /// <summary>
        /// Adds to Vertices the points where the break line (x,y,z triples; closed when
        /// IsClosed) crosses the triangles' sides, its level taken from the break line, and
        /// triangulates Vertices again into Triangles.
        /// </summary>
        public static void BreakLines(double[] LineCoords, ref List<Triangle> Triangles, bool IsClosed, ref List<Point> Vertices)
        {
            HashSet<string> known = new HashSet<string>();
            foreach (Point v in Vertices)
                known.Add(Key(v.X, v.Y));
            foreach (double[][] seg in Segments(LineCoords, IsClosed))
            {
                foreach (Triangle t in Triangles)
                {
                    foreach (Point[] side in Sides(t))
                    {
                        double[] p = MathFunctions.GetIntersectPointTwoLines2D(seg[0], seg[1],
                            new[] { side[0].X, side[0].Y }, new[] { side[1].X, side[1].Y }, false);
                        if (p == null)
                            continue;
                        double x = Math.Round(p[0], DecimalPrecision), y = Math.Round(p[1], DecimalPrecision);
                        if (known.Add(Key(x, y)))
                            Vertices.Add(new Point(x, y, Math.Round(p[2], DecimalPrecision), "BreakLine"));
                    }
                }
            }
            Triangles = new DelaunayTriangulation2d().Triangulate(Vertices, "BreakLines");
        }

        /// <summary>
        /// Lists in TrianglesToDelete the positions of the triangles that the closed break line
        /// (x,y,z triples) crosses or has a vertex in.
        /// </summary>
        public static void BreakLines(double[] LineCoords, List<Triangle> Triangles, ref List<int> TrianglesToDelete)
        {
            TrianglesToDelete = new List<int>();
            List<double[][]> segments = Segments(LineCoords, true);
            for (int i = 0; i < Triangles.Count; i++)
            {
                Triangle t = Triangles[i];
                double[] outline = { t.Vertex1.X, t.Vertex1.Y, t.Vertex2.X, t.Vertex2.Y, t.Vertex3.X, t.Vertex3.Y };
                bool crossed = false;
                foreach (double[][] seg in segments)
                {
                    if (MathFunctions.PointInsidePolygon(outline, seg[0], false) ||
                        MathFunctions.GetIntersection_PolylineAndLine(outline, seg[0], seg[1]) != null)
                    {
                        crossed = true;
                        break;
                    }
                }
                if (crossed)
                    TrianglesToDelete.Add(i);
            }
        }

        private static string Key(double x, double y)
        {
            return Math.Round(x, DecimalPrecision) + ";" + Math.Round(y, DecimalPrecision);
        }

        private static List<double[][]> Segments(double[] c, bool closed)
        {
            List<double[][]> segs = new List<double[][]>();
            int n = c.Length / 3;
            for (int i = 0; i < (closed ? n : n - 1); i++)
            {
                int j = (i + 1) % n;
                segs.Add(new[] { new[] { c[3 * i], c[3 * i + 1], c[3 * i + 2] }, new[] { c[3 * j], c[3 * j + 1], c[3 * j + 2] } });
            }
            return segs;
        }

        private static Point[][] Sides(Triangle t)
        {
            return new[] { new[] { t.Vertex1, t.Vertex2 }, new[] { t.Vertex2, t.Vertex3 }, new[] { t.Vertex3, t.Vertex1 } };
        }
    }
}
