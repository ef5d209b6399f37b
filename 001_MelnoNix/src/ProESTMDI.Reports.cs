namespace MelnoNix
{
    public partial class ProESTMDI
    {
        /// <summary>
        /// The report definition (manifest resource name, e.g. "MelnoNix.VolumeBasedItems.rdlc")
        /// that the next Reports window shows; the report menu handlers set it before they open it.
        /// </summary>
        public static string CurrentReport = "";
    }
}
