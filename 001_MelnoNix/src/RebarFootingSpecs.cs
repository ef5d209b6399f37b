namespace MelnoNix
{
    /// <summary>
    /// Footings: thickness, cover, bar diameters, steps (FootingSpec) and the footing defaults (FootingDefaults).
    /// Opened from the Specifications menu; Save writes PERDefaults.dat.
    /// </summary>
    public class RebarFootingSpecs : RebarSpecsDialog
    {
        public RebarFootingSpecs()
        {
            this.Name = "RebarFootingSpecs";
            this.Text = "Footing Specifications";
            DBOptions ds = ProESTMDI.ME.dsReBarOptions;
            AddTable(ds.FootingSpec, "Footings");
            AddTable(ds.FootingDefaults, "Footing Defaults");
        }
    }
}
