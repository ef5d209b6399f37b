namespace MelnoNix
{
    /// <summary>
    /// Slabs: cover, bar limits, spacings, span/depth ratio (SlabSpec), the slab bar defaults (SlabDefaults) and the 2D scaling of slab drawings (Slab2DScaling).
    /// Opened from the Specifications menu; Save writes PERDefaults.dat.
    /// </summary>
    public class RebarSlabSpecs : RebarSpecsDialog
    {
        public RebarSlabSpecs()
        {
            this.Name = "RebarSlabSpecs";
            this.Text = "Slab Specifications";
            DBOptions ds = ProESTMDI.ME.dsReBarOptions;
            AddTable(ds.SlabSpec, "Slabs");
            AddTable(ds.SlabDefaults, "Slab Defaults");
            AddTable(ds.Slab2DScaling, "2D Scaling");
        }
    }
}
