using System.Collections.Generic;
using System.Drawing;

namespace MelnoNix
{
    /// <summary>
    /// The 3D view's solids made from the building's rows: columns and slabs from their
    /// polyline, beams from their line or arc and width, slab panels from their corners.
    /// </summary>
    public partial class Solid3D
    {
        public Solid3D(GraphElement type, ref List<Node> nodes, BuildingDBase.PLINERow outline, Color color, int id, double levelFrom, double levelTo)
            : this(type, ref nodes, outline.Coordinates, color, id, levelFrom, levelTo)
        {
        }

        public Solid3D(GraphElement type, ref List<Node> nodes, BuildingDBase.LINERow line, double width, double levelFrom, double levelTo, int id, Color color)
            : this(type, ref nodes, LineOutline(line.SX, line.SY, line.EX, line.EY, width), color, id, levelFrom, levelTo)
        {
        }

        public Solid3D(GraphElement type, ref List<Node> nodes, BuildingDBase.ARCRow arc, double width, double levelFrom, double levelTo, int id, Color color)
            : this(type, ref nodes, ArcOutline(arc.CX, arc.CY, arc.R, arc.SA, arc.EA, width), color, id, levelFrom, levelTo)
        {
        }
    }
}
