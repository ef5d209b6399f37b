using System;
using System.Data;
using System.Windows.Forms;

namespace MelnoNix
{
    /// <summary>
    /// The foundation's levels: one tab each for the footings, PCC beds, piles and excavations,
    /// with their names, levels from/to and whether they are taken (ACT). Edits go straight into
    /// the project's tables.
    /// </summary>
    public partial class FoundationLevelManager : Form
    {
        private TabControl tabFoundation;

        public FoundationLevelManager()
        {
            InitializeComponent();
        }

        private void AddTab(string caption, DataTable table)
        {
            TabPage page = new TabPage(caption) { Name = "tab" + table.TableName };
            DataGridView g = new DataGridView
            {
                Name = "dgv" + table.TableName,
                Dock = DockStyle.Fill,
                AllowUserToAddRows = false,
                AllowUserToDeleteRows = false,
                AutoGenerateColumns = false,
                DataSource = new DataView(table)
            };
            foreach (string c in new string[] { "CN", "LF", "LT", "Cut", "ACT" })
            {
                if (!table.Columns.Contains(c)) continue;
                DataGridViewColumn col = table.Columns[c].DataType == typeof(bool) ? (DataGridViewColumn)new DataGridViewCheckBoxColumn() : new DataGridViewTextBoxColumn();
                col.Name = c;
                col.DataPropertyName = c;
                col.HeaderText = c == "CN" ? "Name" : c == "LF" ? "Level From" : c == "LT" ? "Level To" : c == "Cut" ? "Side Slope" : "Active";
                col.ReadOnly = c == "CN";
                g.Columns.Add(col);
            }
            page.Controls.Add(g);
            tabFoundation.TabPages.Add(page);
        }

        private void InitializeComponent()
        {
            tabFoundation = new TabControl { Name = "tabFoundation", Dock = DockStyle.Fill };
            Button btnClose = new Button { Name = "btnClose", Text = "Close", Dock = DockStyle.Bottom, DialogResult = DialogResult.OK };
            Controls.Add(tabFoundation);
            Controls.Add(btnClose);
            if (ProESTMDI.ME != null && ProESTMDI.ME.dsbuildingDBase != null)
            {
                BuildingDBase db = ProESTMDI.ME.dsbuildingDBase;
                AddTab("Footings", db.Footings);
                AddTab("PCC", db.PCC);
                AddTab("Piles", db.Piles);
                AddTab("Excavation", db.Excavation);
            }
            AcceptButton = btnClose;
            CancelButton = btnClose;
            ClientSize = new System.Drawing.Size(480, 340);
            StartPosition = FormStartPosition.CenterScreen;
            Name = "FoundationLevelManager";
            Text = "Foundation Level Manager";
        }
    }
}
