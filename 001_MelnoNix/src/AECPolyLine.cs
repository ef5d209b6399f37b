/*
 * Holds a polyline as a flat x,y coordinate array with one bulge value per vertex and a layer
 * name. Start and end points, two side lengths and area are recomputed from the coordinates on
 * each access, and the constructor sizes the bulge array from the coordinate count.
 */
using System.Windows.Forms;
using Microsoft.Win32;
using TerrainLib;
using RCDesigner;

namespace MelnoNix
{
    public class AECPolyLine
    {
        public double[] _coordinates;
        double[] _bulge;
        string _layerName;
        double _area;
        double[] _startpoint;
        double[] _endpoint;
        double _width;
        double _height;

        public double[]Bulge
        {
            get { return _bulge; }
            set
            {
                _bulge = value;
            }
        }
        /// <summary>
        /// Vertex is a vertex index, valid from 0 to Coordinates.Length/2 - 1.
        /// </summary>
        public double GetBulge(int Vertex)
        {
            return Bulge[Vertex];
        }
        public void SetBulge(int Vertex,double Value)
        {
            Bulge[Vertex]=Value;
        }
        public bool isPolylineHaveArcs
        {
            get
            {
                bool isPolyClosed = false;
                // Returns true at the first nonzero bulge. An empty bulge array gives false.
                foreach (double d in Bulge)
                {
                    if (d != 0)
                    {
                        isPolyClosed = true;
                        break;
                    }
                }

                return isPolyClosed;
            }
        }
        public double Height
        {
            get
            {
                double distLen;
                // Measures vertex 1 (indices 2,3) to vertex 2 (indices 4,5), so at least six
                // coordinates are needed.
                distLen = TerrainLib.MathFunctions.GetDistTwoPts2D(new double[2] { Coordinates[2], Coordinates[3] }, new double[2] { Coordinates[4], Coordinates[5] });
                return distLen;
            }
        }
        public double Width
        {
            get
            {
                double distLen;
                // Measures vertex 0 to vertex 1, so at least four coordinates are needed.
                distLen = TerrainLib.MathFunctions.GetDistTwoPts2D(new double[2] { Coordinates[0], Coordinates[1] }, new double[2] { Coordinates[2], Coordinates[3] });
                return distLen;
            }
        }
        public double[] EndPoint
        {
            get
            {
                // For eight values this reads indices 6 and 7. Each call returns a new array, so
                // editing it leaves Coordinates unchanged.
                double[] endPt = new double[2] { Coordinates[Coordinates.Length - 2], Coordinates[Coordinates.Length - 1] };
                return endPt;
            }
        }
        public double[] StartPoint
        {
            get
            {
                double[] startPt = new double[2] { Coordinates[0], Coordinates[1] };
                return startPt;
            }
        }
        public double Area
        {
            get
            {
                // Only coordinates are passed here, so bulges do not affect the result.
                return TerrainLib.MathFunctions.GetAreaOfPolygon2D(Coordinates);
            }
        }
        public string LayerName
        {
            get { return _layerName; }
            set
            {
                _layerName = value;
            }
        }
        public double[] Coordinates
        {
            get
            {
                return _coordinates;
            }
            set
            {
                _coordinates = value;
            }
        }
        public AECPolyLine(double[] Coordinates, string LayerName)
        {
            this._coordinates = Coordinates;
            // Eight coordinates give four bulges. Replacing Coordinates later does not resize this
            // array.
            this.Bulge = new double[this._coordinates.Length / 2];
            this._layerName = LayerName;
        }
    }
}
