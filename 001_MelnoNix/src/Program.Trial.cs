namespace MelnoNix
{
    static partial class Program
    {
        /// <summary>
        /// Whether this copy runs as a trial: closing the main window then asks for feedback
        /// (ProESTMDI_FormClosing). Only a licence check would set it, and the tree has none, so
        /// it stays false.
        /// </summary>
        public static bool is_trial;
    }
}
