/*
 * A 3D point whose Y is stored negated, which keeps its constructed coordinates so Restore can
 * undo later changes made through the setters. It also tests whether its X,Y lies inside a
 * rectangle, matches on exact coordinates and orders by Z.
 */
using System;
using TerrainLib;
using System.Drawing;

namespace MelnoNix
{
    public class Node : IEquatable<Node>, IComparable<Node>
    {
        private double _x;
        public bool Visible { get => _visible; set => _visible = value; }
        /// <summary>
        /// Tests the stored, negated Y, so a node built with y=5 is checked at -5.
        /// </summary>
        public bool GetVisibility(RectangleF rec)
        {
            double[] nodes = new double[]
            {
                rec.X,rec.Y,
                rec.X,rec.Y+rec.Height,
                rec.X+rec.Width,rec.Y+rec.Height,
                rec.X+rec.Width,rec.Y
            };

            if (MathFunctions.PointInsidePolygon(nodes, new double[] { X, Y, 0 }, false))
                return true;
            return false;
        }
        public double Z { get => _z; set => _z = value; }
        public double Y { get => _y; set => _y = value; }
        public double X { get => _x; set => _x = value; }

        private double _y;
        private double _z;
        private double _ox;
        private double _oy;
        private double _oz;
        private bool _visible;


        public Node(double x, double y, double z)
        {
            _x = x;
            // The saved copy is negated too, so Restore brings back -y.
            _y = -y;
            _z = z;

            _ox = x;
            _oy = -y;
            _oz = z;
        }

        public void Restore()
        {
            _x = _ox;
            _y = _oy;
            _z = _oz;
        }

        public bool Equals(Node other)
        {
            // Exact double comparison, so values that differ only by rounding are unequal.
            if (X == other.X && Y == other.Y && Z == other.Z)
                return true;
            return false;
        }

        public int CompareTo(Node other)
        {
            // Sorting nodes uses ascending Z only.
            return this.Z.CompareTo(other.Z);
        }
    }
}
