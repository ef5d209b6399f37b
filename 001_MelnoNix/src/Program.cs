using System;
using System.Windows.Forms;

namespace MelnoNix
{
    /// <summary>
    /// The program's start: runs the main window. Other parts add their static fields to it.
    /// </summary>
    static partial class Program
    {
        /// <summary>
        /// A .3rb given on the command line is read by the main window itself
        /// (Environment.GetCommandLineArgs in bgFormLoad_RunWorkerCompleted).
        /// </summary>
        [STAThread]
        static void Main(string[] args)
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            ProESTMDI main = new ProESTMDI();
            main.LoadAtStart();
            Application.Run(main);
        }
    }
}
