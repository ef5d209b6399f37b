using System;
using System.Collections.Generic;

namespace AEC.DelaunayTriangulator
{
    /// <summary>
    /// A surface point: plan position, level and the category of the member it came from.
    /// </summary>
    public class Point
    {
        public double X;
        public double Y;
        public double Z;
        public string Category;

        public Point(double x, double y, double z, string category)
        {
            X = x;
            Y = y;
            Z = z;
            Category = category;
        }

        public Point(double x, double y, double z) : this(x, y, z, "") { }
    }

    /// <summary>
    /// One face of a triangulation, its vertices counter-clockwise in plan.
    /// </summary>
    public class Triangle
    {
        public Point Vertex1;
        public Point Vertex2;
        public Point Vertex3;

        public Triangle(Point vertex1, Point vertex2, Point vertex3)
        {
            Vertex1 = vertex1;
            Vertex2 = vertex2;
            Vertex3 = vertex3;
            if ((vertex2.X - vertex1.X) * (vertex3.Y - vertex1.Y) - (vertex3.X - vertex1.X) * (vertex2.Y - vertex1.Y) < 0)
            {
                Vertex2 = vertex3;
                Vertex3 = vertex2;
            }
        }

        /// <summary>True when (x, y) lies strictly inside the circle through the three vertices.</summary>
        internal bool CircumcircleContains(double x, double y)
        {
            double ax = Vertex1.X - x, ay = Vertex1.Y - y;
            double bx = Vertex2.X - x, by = Vertex2.Y - y;
            double cx = Vertex3.X - x, cy = Vertex3.Y - y;
            double det = (ax * ax + ay * ay) * (bx * cy - cx * by)
                       - (bx * bx + by * by) * (ax * cy - cx * ay)
                       + (cx * cx + cy * cy) * (ax * by - bx * ay);
            return det > 1e-12;
        }
    }

    /// <summary>
    /// Delaunay triangulation in plan (Bowyer–Watson): no point lies inside any triangle's
    /// circumcircle. The points' Z rides along.
    /// </summary>
    public class DelaunayTriangulation2d
    {
        /// <summary>
        /// Triangulates the points; points repeated in plan are used once. The second argument
        /// is the caller's tag and does not change the result.
        /// </summary>
        public List<Triangle> Triangulate(List<Point> points, string tag)
        {
            List<Point> pts = new List<Point>();
            HashSet<string> seen = new HashSet<string>();
            foreach (Point p in points)
            {
                if (seen.Add(Math.Round(p.X, 6) + ";" + Math.Round(p.Y, 6)))
                    pts.Add(p);
            }
            List<Triangle> result = new List<Triangle>();
            if (pts.Count < 3)
                return result;

            double minX = double.MaxValue, minY = double.MaxValue, maxX = double.MinValue, maxY = double.MinValue;
            foreach (Point p in pts)
            {
                minX = Math.Min(minX, p.X); minY = Math.Min(minY, p.Y);
                maxX = Math.Max(maxX, p.X); maxY = Math.Max(maxY, p.Y);
            }
            double size = Math.Max(maxX - minX, maxY - minY) * 20 + 1;
            double midX = (minX + maxX) / 2, midY = (minY + maxY) / 2;
            Point s1 = new Point(midX - size, midY - size, 0), s2 = new Point(midX + size, midY - size, 0), s3 = new Point(midX, midY + size, 0);

            List<Triangle> tris = new List<Triangle> { new Triangle(s1, s2, s3) };
            foreach (Point p in pts)
            {
                List<Triangle> bad = tris.FindAll(t => t.CircumcircleContains(p.X, p.Y));
                // The hole's boundary: edges of the bad triangles that only one of them holds.
                List<Point[]> edges = new List<Point[]>();
                foreach (Triangle t in bad)
                {
                    foreach (Point[] e in new[] { new[] { t.Vertex1, t.Vertex2 }, new[] { t.Vertex2, t.Vertex3 }, new[] { t.Vertex3, t.Vertex1 } })
                    {
                        int shared = edges.FindIndex(o => o[0] == e[1] && o[1] == e[0]);
                        if (shared >= 0)
                            edges.RemoveAt(shared);
                        else
                            edges.Add(e);
                    }
                }
                tris.RemoveAll(t => bad.Contains(t));
                foreach (Point[] e in edges)
                    tris.Add(new Triangle(e[0], e[1], p));
            }

            foreach (Triangle t in tris)
            {
                if (t.Vertex1 == s1 || t.Vertex1 == s2 || t.Vertex1 == s3 ||
                    t.Vertex2 == s1 || t.Vertex2 == s2 || t.Vertex2 == s3 ||
                    t.Vertex3 == s1 || t.Vertex3 == s2 || t.Vertex3 == s3)
                    continue;
                result.Add(t);
            }
            return result;
        }
    }
}
