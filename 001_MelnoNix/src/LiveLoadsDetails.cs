namespace MelnoNix
{
    /// <summary>
    /// Imposed (live) loads of IS 875 (Part 2): on floors, on roofs, and the horizontal loads on
    /// parapets. The LLoad given picks the table of source\LiveLoads.DBF.
    /// </summary>
    public class LiveLoadsDetails : LoadTablesDialog
    {
        public enum LLoad { Floors, Roofs, parapets }

        public LiveLoadsDetails(LLoad load)
        {
            this.Name = "LiveLoadsDetails";
            string[] titles = { "Imposed Loads on Floors", "Imposed Loads on Roofs", "Horizontal Loads on Parapets" };
            ShowTable("LiveLoads.DBF", load.ToString(), titles[(int)load]);
        }
    }
}
