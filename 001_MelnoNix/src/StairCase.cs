using System;
using System.Data;
using System.Windows.Forms;

namespace MelnoNix
{
    /// <summary>
    /// The staircases of the current storey (StairCase rows: name, group, flight width, riser,
    /// tread, waist and landing sizes, steps and levels), editable in place.
    /// </summary>
    public partial class StairCase : Form
    {
        private DataGridView dgvStairCase;

        public StairCase()
        {
            InitializeComponent();
        }

        private void InitializeComponent()
        {
            dgvStairCase = new DataGridView { Name = "dgvStairCase", Dock = DockStyle.Fill, AllowUserToAddRows = false };
            if (ProESTMDI.ME != null && ProESTMDI.ME.dsbuildingDBase != null)
            {
                DataView dv = new DataView(ProESTMDI.ME.dsbuildingDBase.StairCase);
                int fid;
                if (int.TryParse(Program.CurrentFloor, out fid))
                    dv.RowFilter = "FID = " + fid;
                dgvStairCase.DataSource = dv;
            }
            Controls.Add(dgvStairCase);
            ClientSize = new System.Drawing.Size(640, 320);
            StartPosition = FormStartPosition.CenterScreen;
            Name = "StairCase";
            Text = "Staircases";
        }
    }
}
