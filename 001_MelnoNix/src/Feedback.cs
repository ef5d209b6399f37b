using System;
using System.IO;
using System.Windows.Forms;

namespace MelnoNix
{
    /// <summary>
    /// Help > Feedback, also shown on closing a trial copy: the user's name, e-mail and comments.
    /// No feedback service is to be had, so Send adds them to Feedback.txt in the program's
    /// folder, beside ErrorLog.txt.
    /// </summary>
    public partial class Feedback : Form
    {
        public Feedback()
        {
            InitializeComponent();
        }

        public static string FeedbackPath
        {
            get { return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Feedback.txt"); }
        }

        private void btnSend_Click(object sender, EventArgs e)
        {
            if (txtComments.Text.Trim().Length == 0)
            {
                MessageBox.Show(this, "Please write your feedback.", this.Text, MessageBoxButtons.OK, MessageBoxIcon.Information);
                txtComments.Focus();
                return;
            }
            File.AppendAllText(FeedbackPath, DateTime.Now + Environment.NewLine
                + "Name: " + txtName.Text + Environment.NewLine
                + "E-mail: " + txtEmail.Text + Environment.NewLine
                + txtComments.Text + Environment.NewLine + Environment.NewLine);
            this.DialogResult = DialogResult.OK;
            this.Close();
        }
    }
}
