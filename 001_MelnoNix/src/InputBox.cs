using System;
using System.Drawing;
using System.Windows.Forms;

namespace MelnoNix
{
    /// <summary>
    /// A prompt with one text field and OK/Cancel; Show returns the text and the button. Show
    /// goes through <see cref="Ask"/>, which a test may replace to answer it.
    /// </summary>
    public class InputBox : Form
    {
        private readonly TextBox txtInput = new TextBox();

        private InputBox(string prompt, string title, string defaultResponse)
        {
            Label lblPrompt = new Label();
            Button btnOK = new Button();
            Button btnCancel = new Button();

            Text = title;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(400, 150);

            lblPrompt.Text = prompt;
            lblPrompt.SetBounds(10, 10, 380, 70);
            txtInput.Text = defaultResponse;
            txtInput.SetBounds(10, 85, 380, 20);
            btnOK.Text = "OK";
            btnOK.DialogResult = DialogResult.OK;
            btnOK.SetBounds(230, 115, 75, 25);
            btnCancel.Text = "Cancel";
            btnCancel.DialogResult = DialogResult.Cancel;
            btnCancel.SetBounds(315, 115, 75, 25);

            Controls.AddRange(new Control[] { lblPrompt, txtInput, btnOK, btnCancel });
            AcceptButton = btnOK;
            CancelButton = btnCancel;
        }

        /// <summary>
        /// Asks (prompt, title, default) and returns what was entered; a test may replace it to answer.
        /// </summary>
        public static Func<string, string, string, InputBoxResult> Ask = (prompt, title, defaultResponse) =>
        {
            using (InputBox box = new InputBox(prompt, title, defaultResponse))
            {
                InputBoxResult result = new InputBoxResult();
                result.ReturnCode = box.ShowDialog();
                result.Text = box.txtInput.Text;
                return result;
            }
        };

        public static InputBoxResult Show(string prompt, string title, string defaultResponse)
        {
            return Ask(prompt, title, defaultResponse);
        }
    }
}
