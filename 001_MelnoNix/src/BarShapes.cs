using System.Data;
using System.Windows.Forms;

namespace MelnoNix
{
    /// <summary>
    /// Bar shapes: the shape codes (RebarShapes) and, for the shape selected, its lugs (Lugs:
    /// the legs with their length, angle and offset) that the bending schedules draw.
    /// Opened from Specifications > Bar Shapes; Save writes PERDefaults.dat.
    /// </summary>
    public class BarShapes : RebarSpecsDialog
    {
        public BarShapes()
        {
            this.Name = "BarShapes";
            this.Text = "Bar Shapes";
            DBOptions ds = ProESTMDI.ME.dsReBarOptions;
            BindingSource bndShapes = new BindingSource(this.components);
            bndShapes.DataSource = ds.RebarShapes;
            AddGrid(bndShapes, "Shapes");
            // The lugs follow the selected shape through the RebarShapes-Lugs relation.
            BindingSource bndLugs = new BindingSource(this.components);
            if (ds.RebarShapes.ChildRelations.Count > 0)
            {
                bndLugs.DataSource = bndShapes;
                bndLugs.DataMember = ds.RebarShapes.ChildRelations[0].RelationName;
            }
            else
            {
                bndLugs.DataSource = ds.Lugs;
            }
            AddGrid(bndLugs, "Lugs");
        }
    }
}
