using System;
using System.Windows.Forms;

namespace MelnoNix
{
    /// <summary>
    /// The program's message boxes: information, warning, Yes/No and Yes/No/Cancel questions,
    /// Retry/Cancel after a wrong pick, and the "edit the drawing, then press OK" wait.
    /// Every box goes through <see cref="Show"/>, which a test may replace to answer it.
    /// </summary>
    public static class PEWizard
    {
        /// <summary>
        /// Shows one box (text, caption, buttons, icon) and returns the button pressed.
        /// </summary>
        public static Func<string, string, MessageBoxButtons, MessageBoxIcon, DialogResult> Show =
            (text, caption, buttons, icon) => MessageBox.Show(text, caption, buttons, icon);

        private static string Caption
        {
            get { return Properties.Settings.Default.ProductName; }
        }

        /// <summary>Information.</summary>
        public static void iMsgBox(string msg)
        {
            Show(msg, Caption, MessageBoxButtons.OK, MessageBoxIcon.Information);
        }

        /// <summary>Warning.</summary>
        public static void wMsgBox(string msg)
        {
            Show(msg, Caption, MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }

        /// <summary>Yes/No question.</summary>
        public static DialogResult cMsgBox(string msg)
        {
            return Show(msg, Caption, MessageBoxButtons.YesNo, MessageBoxIcon.Question);
        }

        /// <summary>Yes/No/Cancel question.</summary>
        public static DialogResult yncMsgBox(string msg)
        {
            return Show(msg, Caption, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question);
        }

        /// <summary>A wrong pick: Retry picks again, Cancel gives up.</summary>
        public static DialogResult ariMsgBox(string msg)
        {
            return Show(msg, Caption, MessageBoxButtons.RetryCancel, MessageBoxIcon.Exclamation);
        }

        /// <summary>
        /// Waits while the user edits the drawing in AutoCAD; OK goes on.
        /// </summary>
        public static DialogResult sMsgBox(string msg)
        {
            return Show(msg, Caption, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
        }
    }
}
