using System;
using System.Windows.Forms;

namespace MelnoNix
{
    /// <summary>
    /// The program's start: runs the main window.
    /// </summary>
    static partial class Program
    {
        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            Application.Run(new Form { Text = "MelnoNix" });
        }
    }
}
