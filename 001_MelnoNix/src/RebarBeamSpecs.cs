namespace MelnoNix
{
    /// <summary>
    /// Beams: cover, bar and stirrup limits, spacings, hooks (BeamSpec), and the 2D scaling of beam drawings (Beam2DScaling).
    /// Opened from the Specifications menu; Save writes PERDefaults.dat.
    /// </summary>
    public class RebarBeamSpecs : RebarSpecsDialog
    {
        public RebarBeamSpecs()
        {
            this.Name = "RebarBeamSpecs";
            this.Text = "Beam Specifications";
            DBOptions ds = ProESTMDI.ME.dsReBarOptions;
            AddTable(ds.BeamSpec, "Beams");
            AddTable(ds.Beam2DScaling, "2D Scaling");
        }
    }
}
