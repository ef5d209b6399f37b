namespace MelnoNix
{
    /// <summary>
    /// Staircases: waist, riser and tread limits, loads, bar diameters and spacings (StairCaseSpec).
    /// Opened from the Specifications menu; Save writes PERDefaults.dat.
    /// </summary>
    public class RebarStairCaseSpecs : RebarSpecsDialog
    {
        public RebarStairCaseSpecs()
        {
            this.Name = "RebarStairCaseSpecs";
            this.Text = "Staircase Specifications";
            DBOptions ds = ProESTMDI.ME.dsReBarOptions;
            AddTable(ds.StairCaseSpec, "Staircases");
        }
    }
}
