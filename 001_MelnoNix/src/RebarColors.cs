namespace MelnoNix
{
    /// <summary>
    /// Colours and solids of the drawn members: the colour and solid columns of BeamSpec, ColumnSpec and SlabSpec.
    /// Opened from the Specifications menu; Save writes PERDefaults.dat.
    /// </summary>
    public class RebarColors : RebarSpecsDialog
    {
        public RebarColors()
        {
            this.Name = "RebarColors";
            this.Text = "Colors and Solids";
            DBOptions ds = ProESTMDI.ME.dsReBarOptions;
            AddTable(ds.BeamSpec, "Beams", "MainBarClr", "StirrupsClr", "Solid", "SolidClr");
            AddTable(ds.ColumnSpec, "Columns", "MainBarsClr", "TieClr", "Solid", "SolidClr");
            AddTable(ds.SlabSpec, "Slabs", "LxClr", "LyClr", "Solid", "SolidClr");
        }
    }
}
