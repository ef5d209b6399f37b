using System;
using System.Windows.Forms;

namespace MelnoNix
{
    /// <summary>
    /// The helical staircase's dimensions, asked once its arc is picked: the floor height from the
    /// storey's levels, the riser that divides it into equal steps no higher than the staircase
    /// specification's maximum riser, the flight width and the waist slab (metres).
    /// </summary>
    public partial class ElementDimensions : Form
    {
        private TextBox txtFloorHeight;
        private TextBox txtActualRiser;
        private TextBox txtFlightWidth;
        private TextBox txtWaistSlabTh;
        private TextBox txtWaistSlabWidth;
        private Label lblSteps;
        private double ArcLength;

        public ElementDimensions()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Fills the dialog for an arc of the given length between the storey's levels LF and LT.
        /// </summary>
        public void Elements(double ArcLength, double LF, double LT)
        {
            this.ArcLength = ArcLength;
            txtFloorHeight.Text = Math.Round(LT - LF, 3).ToString();
            FitRiser();
        }

        public double FloorHeight { get { return Convert.ToDouble(txtFloorHeight.Text); } }
        public double ActualRiser { get { return Convert.ToDouble(txtActualRiser.Text); } }
        public double FlightWidth { get { return Convert.ToDouble(txtFlightWidth.Text); } }
        public double WaistSlabTh { get { return Convert.ToDouble(txtWaistSlabTh.Text); } }
        public double WaistSlabWidth { get { return Convert.ToDouble(txtWaistSlabWidth.Text); } }

        /// <summary>
        /// The fewest equal risers not above the specification's maximum riser, and the tread
        /// that the arc gives each of them.
        /// </summary>
        private void FitRiser()
        {
            double maxRiser = 0.15;
            if (ProESTMDI.ME != null && ProESTMDI.ME.dsReBarOptions != null && ProESTMDI.ME.dsReBarOptions.StairCaseSpec.Rows.Count > 0)
                maxRiser = ProESTMDI.ME.dsReBarOptions.StairCaseSpec[0].MaxRiser;
            double height;
            if (!double.TryParse(txtFloorHeight.Text, out height) || height <= 0 || maxRiser <= 0)
                return;
            int steps = (int)Math.Ceiling(Math.Round(height / maxRiser, 6));
            txtActualRiser.Text = Math.Round(height / steps, 4).ToString();
            lblSteps.Text = steps + " steps, tread " + Math.Round(ArcLength / steps, 3) + " m";
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            double d;
            foreach (TextBox t in new TextBox[] { txtFloorHeight, txtActualRiser, txtFlightWidth, txtWaistSlabTh, txtWaistSlabWidth })
            {
                if (!double.TryParse(t.Text, out d) || d <= 0)
                {
                    PEWizard.wMsgBox("Enter positive dimensions in metres.");
                    t.Focus();
                    return;
                }
            }
            DialogResult = DialogResult.OK;
        }

        private TextBox AddRow(string caption, string value, int row)
        {
            Controls.Add(new Label { Text = caption, Left = 12, Top = 15 + row * 30, Width = 140 });
            TextBox t = new TextBox { Text = value, Left = 160, Top = 12 + row * 30, Width = 80 };
            Controls.Add(t);
            return t;
        }

        private void InitializeComponent()
        {
            txtFloorHeight = AddRow("Floor height (m)", "3", 0);
            txtActualRiser = AddRow("Riser (m)", "0.15", 1);
            txtFlightWidth = AddRow("Flight width (m)", "1", 2);
            txtWaistSlabTh = AddRow("Waist slab thickness (m)", "0.15", 3);
            txtWaistSlabWidth = AddRow("Waist slab width (m)", "1", 4);
            txtFloorHeight.Name = "txtFloorHeight"; txtActualRiser.Name = "txtActualRiser"; txtFlightWidth.Name = "txtFlightWidth";
            txtWaistSlabTh.Name = "txtWaistSlabTh"; txtWaistSlabWidth.Name = "txtWaistSlabWidth";
            txtFloorHeight.Leave += delegate { FitRiser(); };
            lblSteps = new Label { Name = "lblSteps", Left = 12, Top = 165, Width = 230 };
            Button btnOK = new Button { Name = "btnOK", Text = "OK", Left = 80, Top = 192, Width = 75 };
            Button btnCancel = new Button { Name = "btnCancel", Text = "Cancel", Left = 165, Top = 192, Width = 75, DialogResult = DialogResult.Cancel };
            btnOK.Click += new EventHandler(btnOK_Click);
            Controls.AddRange(new Control[] { lblSteps, btnOK, btnCancel });
            AcceptButton = btnOK;
            CancelButton = btnCancel;
            ClientSize = new System.Drawing.Size(260, 228);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            StartPosition = FormStartPosition.CenterScreen;
            Name = "ElementDimensions";
            Text = "Helical Staircase";
        }
    }
}
