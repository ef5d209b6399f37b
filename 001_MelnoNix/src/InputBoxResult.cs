/*
 * Holds an input dialog's entered text and the dialog's button result.
 */
using System.Windows.Forms;

using MelnoNix;

namespace MelnoNix
{
    public class InputBoxResult
    {
        public string Text;
        public System.Windows.Forms.DialogResult ReturnCode;
    }
}
