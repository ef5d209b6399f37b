using System;
using System.Collections.Generic;
using System.Drawing;

namespace MelnoNix
{
    /// <summary>
    /// A plane face of a 3D view solid. Its nodes are shared with the view, which rotates them;
    /// the face is projected by dropping Z (the viewer looks from +Z), and faces sort by their mean
    /// Z so that the nearest is drawn last.
    /// </summary>
    public class Polygon3D : IComparable<Polygon3D>
    {
        private readonly List<Node> nodes;

        public Polygon3D(List<Node> nodes)
        {
            this.nodes = nodes;
        }

        public List<Node> Nodes { get { return nodes; } }

        public Color Color { get; set; }

        /// <summary>The face projected on the view plane.</summary>
        public PointF[] Points
        {
            get
            {
                PointF[] points = new PointF[nodes.Count];
                for (int i = 0; i < nodes.Count; i++)
                {
                    points[i] = new PointF((float)nodes[i].X, (float)nodes[i].Y);
                }
                return points;
            }
        }

        public double MeanZ
        {
            get
            {
                double z = 0;
                foreach (Node n in nodes)
                {
                    z += n.Z;
                }
                return nodes.Count == 0 ? 0 : z / nodes.Count;
            }
        }

        /// <summary>
        /// Twice the signed area of the projection (Newell's Z of the normal): positive where the
        /// face, its nodes in outward order, turns towards the viewer.
        /// </summary>
        public double ProjectedArea
        {
            get
            {
                double a = 0;
                for (int i = 0; i < nodes.Count; i++)
                {
                    Node p = nodes[i];
                    Node q = nodes[(i + 1) % nodes.Count];
                    a += (p.X - q.X) * (p.Y + q.Y);
                }
                return a;
            }
        }

        public bool FacesViewer { get { return ProjectedArea > 0; } }

        /// <summary>Whether the projected face lies at least partly inside the bounds.</summary>
        public bool FaceVisible(RectangleF bounds)
        {
            if (nodes.Count == 0)
            {
                return false;
            }
            double minX = double.MaxValue, minY = double.MaxValue, maxX = double.MinValue, maxY = double.MinValue;
            foreach (Node n in nodes)
            {
                minX = Math.Min(minX, n.X);
                minY = Math.Min(minY, n.Y);
                maxX = Math.Max(maxX, n.X);
                maxY = Math.Max(maxY, n.Y);
            }
            return maxX >= bounds.Left && minX <= bounds.Right && maxY >= bounds.Top && minY <= bounds.Bottom;
        }

        public int CompareTo(Polygon3D other)
        {
            return MeanZ.CompareTo(other.MeanZ);
        }
    }
}
