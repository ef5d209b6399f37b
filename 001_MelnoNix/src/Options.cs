namespace MelnoNix
{
    /// <summary>
    /// Options: the project options (PEDefaults Options: text size, decimals, datum, quantity
    /// factors) and the drawing options (DBOptions Options: versine, scale, members shown in 3D).
    /// The caller accepts ME.dsDefaults' changes before opening, so the project options edited
    /// here stay pending in ME.dsDefaults after Save; the drawing options are written to
    /// PERDefaults.dat. Cancel drops both.
    /// </summary>
    public class Options : RebarSpecsDialog
    {
        public Options()
        {
            this.Name = "Options";
            this.Text = "Options";
            AddTable(ProESTMDI.ME.dsDefaults.Options, "Project");
            AddTable(ProESTMDI.ME.dsReBarOptions.Options, "Drawing and 3D");
        }

        protected override void CancelData()
        {
            base.CancelData();
            ProESTMDI.ME.dsDefaults.RejectChanges();
        }
    }
}
