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
            // As .NET Framework does by default (Mono here quits instead): an exception no
            // handler catches (Help > Contents without ProEST.chm) is shown; Continue (Ignore) goes on.
            Application.ThreadException += (s, e) =>
            {
                if (new ThreadExceptionDialog(e.Exception).ShowDialog() == DialogResult.Abort)
                    Application.Exit();
            };
            ProESTMDI main = new ProESTMDI();
            main.LoadAtStart();
            Application.Run(main);
        }
    }
}
