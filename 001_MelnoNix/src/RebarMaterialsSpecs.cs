namespace MelnoNix
{
    /// <summary>
    /// Materials: concrete and steel grades, density, elastic moduli and partial safety factors (the material columns of General), and the bar properties (RebarProps).
    /// Opened from the Specifications menu; Save writes PERDefaults.dat.
    /// </summary>
    public class RebarMaterialsSpecs : RebarSpecsDialog
    {
        public RebarMaterialsSpecs()
        {
            this.Name = "RebarMaterialsSpecs";
            this.Text = "Materials Specifications";
            DBOptions ds = ProESTMDI.ME.dsReBarOptions;
            AddTable(ds.General, "Concrete and Steel", "GrdConc", "GrdSteel", "Density", "YM", "YMConcrete", "MSFC", "MSFS");
            AddTable(ds.RebarProps, "Bar Properties");
        }
    }
}
