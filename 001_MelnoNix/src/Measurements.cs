using System;
using System.Windows.Forms;

namespace MelnoNix
{
    /// <summary>
    /// The openings' measurements asked for each type of opening while walls are added: the
    /// opening height and its offset above the floor level (metres).
    /// </summary>
    public partial class Measurements : Form
    {
        private TextBox txtOHeight;
        private TextBox txtZOffset;

        public Measurements()
        {
            InitializeComponent();
        }

        /// <summary>Height of the openings.</summary>
        public double OHeight { get { return Convert.ToDouble(txtOHeight.Text); } set { txtOHeight.Text = value.ToString(); } }

        /// <summary>Height of the openings' bottom above the floor level.</summary>
        public double ZOffset { get { return Convert.ToDouble(txtZOffset.Text); } set { txtZOffset.Text = value.ToString(); } }

        private void btnOK_Click(object sender, EventArgs e)
        {
            double d;
            if (!double.TryParse(txtOHeight.Text, out d) || d <= 0 || !double.TryParse(txtZOffset.Text, out d))
            {
                PEWizard.wMsgBox("Enter the opening height and its offset above the floor in metres.");
                return;
            }
            DialogResult = DialogResult.OK;
        }

        private void InitializeComponent()
        {
            Label lblOHeight = new Label { Text = "Opening height (m)", Left = 12, Top = 15, Width = 130 };
            txtOHeight = new TextBox { Name = "txtOHeight", Text = "2.1", Left = 150, Top = 12, Width = 80 };
            Label lblZOffset = new Label { Text = "Offset above floor (m)", Left = 12, Top = 45, Width = 130 };
            txtZOffset = new TextBox { Name = "txtZOffset", Text = "0", Left = 150, Top = 42, Width = 80 };
            Button btnOK = new Button { Name = "btnOK", Text = "OK", Left = 70, Top = 80, Width = 75 };
            Button btnCancel = new Button { Name = "btnCancel", Text = "Cancel", Left = 155, Top = 80, Width = 75, DialogResult = DialogResult.Cancel };
            btnOK.Click += new EventHandler(btnOK_Click);
            Controls.AddRange(new Control[] { lblOHeight, txtOHeight, lblZOffset, txtZOffset, btnOK, btnCancel });
            AcceptButton = btnOK;
            CancelButton = btnCancel;
            ClientSize = new System.Drawing.Size(250, 115);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            StartPosition = FormStartPosition.CenterScreen;
            Name = "Measurements";
            Text = "Openings";
        }
    }
}
