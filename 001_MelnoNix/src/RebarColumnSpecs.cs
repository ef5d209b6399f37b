namespace MelnoNix
{
    /// <summary>
    /// Columns: longitudinal and lateral steel limits, cover, spacing (ColumnSpec), and the 2D scaling of column drawings (Col2DScaling).
    /// Opened from the Specifications menu; Save writes PERDefaults.dat.
    /// </summary>
    public class RebarColumnSpecs : RebarSpecsDialog
    {
        public RebarColumnSpecs()
        {
            this.Name = "RebarColumnSpecs";
            this.Text = "Column Specifications";
            DBOptions ds = ProESTMDI.ME.dsReBarOptions;
            AddTable(ds.ColumnSpec, "Columns");
            AddTable(ds.Col2DScaling, "2D Scaling");
        }
    }
}
