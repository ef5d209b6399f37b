using System;
using System.Collections.Generic;
using System.Drawing;

namespace MelnoNix
{
    /// <summary>
    /// A building member of the 3D view as a prism: its plan outline (flat x,y pairs) extruded
    /// between two levels. Its nodes go into the view's shared node list, which the view rotates
    /// and projects; its faces run outwards, so the ones turned towards the viewer are its
    /// visible faces. Slab panels give their corners as the outline.
    /// </summary>
    public partial class Solid3D
    {
        private readonly List<Polygon3D> faces = new List<Polygon3D>();

        public Solid3D(GraphElement type, ref List<Node> nodes, double[] outline, Color color, int id, double levelFrom, double levelTo)
        {
            Type = type;
            ID = id;
            Color = color;
            SelectedColor = Color.Yellow;
            Extrude(nodes, outline, Math.Min(levelFrom, levelTo), Math.Max(levelFrom, levelTo));
        }

        public GraphElement Type { get; private set; }

        public int ID { get; private set; }

        public Color Color { get; set; }

        public Color SelectedColor { get; set; }

        public bool Selected { get; set; }

        /// <summary>Bottom, top and the side faces, in that order.</summary>
        public List<Polygon3D> Faces { get { return faces; } }

        /// <summary>The faces turned towards the viewer in the nodes' present position.</summary>
        public List<Polygon3D> GetVisibleFaces
        {
            get { return faces.FindAll(f => f.FacesViewer); }
        }

        /// <summary>The rectangle of the given width centred on the line.</summary>
        public static double[] LineOutline(double sx, double sy, double ex, double ey, double width)
        {
            double len = Math.Sqrt((ex - sx) * (ex - sx) + (ey - sy) * (ey - sy));
            double nx = len == 0 ? 0 : -(ey - sy) / len * width / 2;
            double ny = len == 0 ? 0 : (ex - sx) / len * width / 2;
            return new double[] { sx + nx, sy + ny, ex + nx, ey + ny, ex - nx, ey - ny, sx - nx, sy - ny };
        }

        /// <summary>
        /// The band of the given width centred on the arc (angles in radians, counter-clockwise
        /// from the start angle), its curves in steps of at most 10 degrees.
        /// </summary>
        public static double[] ArcOutline(double cx, double cy, double r, double startAngle, double endAngle, double width)
        {
            double sweep = endAngle - startAngle;
            while (sweep <= 0)
            {
                sweep += 2 * Math.PI;
            }
            int steps = Math.Max(2, (int)Math.Ceiling(sweep / (Math.PI / 18)));
            double[] xy = new double[4 * (steps + 1)];
            for (int i = 0; i <= steps; i++)
            {
                double a = startAngle + sweep * i / steps;
                double ro = r + width / 2, ri = r - width / 2;
                xy[2 * i] = cx + ro * Math.Cos(a);
                xy[2 * i + 1] = cy + ro * Math.Sin(a);
                int k = 2 * (2 * steps + 1 - i);
                xy[k] = cx + ri * Math.Cos(a);
                xy[k + 1] = cy + ri * Math.Sin(a);
            }
            return xy;
        }

        private void Extrude(List<Node> nodes, double[] outline, double bottom, double top)
        {
            List<double[]> pts = new List<double[]>();
            for (int i = 0; i + 1 < outline.Length; i += 2)
            {
                double[] p = new double[] { outline[i], outline[i + 1] };
                if (pts.Count == 0 || p[0] != pts[pts.Count - 1][0] || p[1] != pts[pts.Count - 1][1])
                {
                    pts.Add(p);
                }
            }
            if (pts.Count > 1 && pts[0][0] == pts[pts.Count - 1][0] && pts[0][1] == pts[pts.Count - 1][1])
            {
                pts.RemoveAt(pts.Count - 1);
            }
            if (pts.Count < 3)
            {
                return;
            }
            List<Node> low = new List<Node>();
            List<Node> high = new List<Node>();
            foreach (double[] p in pts)
            {
                low.Add(new Node(p[0], p[1], bottom));
                high.Add(new Node(p[0], p[1], top));
            }
            // Counter-clockwise in the nodes' own x,y (Node keeps Y negated), so that the top face,
            // the bottom face reversed and each side face run outwards.
            if (new Polygon3D(low).ProjectedArea < 0)
            {
                low.Reverse();
                high.Reverse();
            }
            nodes.AddRange(low);
            nodes.AddRange(high);
            List<Node> bottomFace = new List<Node>(low);
            bottomFace.Reverse();
            faces.Add(new Polygon3D(bottomFace));
            faces.Add(new Polygon3D(high));
            for (int i = 0; i < low.Count; i++)
            {
                int j = (i + 1) % low.Count;
                faces.Add(new Polygon3D(new List<Node> { low[i], low[j], high[j], high[i] }));
            }
        }
    }
}
