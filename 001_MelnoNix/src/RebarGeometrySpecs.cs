namespace MelnoNix
{
    /// <summary>
    /// Geometry limitations: the least and greatest sizes of beams, columns and slabs (GeometrySpec).
    /// Opened from the Specifications menu; Save writes PERDefaults.dat.
    /// </summary>
    public class RebarGeometrySpecs : RebarSpecsDialog
    {
        public RebarGeometrySpecs()
        {
            this.Name = "RebarGeometrySpecs";
            this.Text = "Geometry Limitations";
            DBOptions ds = ProESTMDI.ME.dsReBarOptions;
            AddTable(ds.GeometrySpec, "Geometry");
        }
    }
}
