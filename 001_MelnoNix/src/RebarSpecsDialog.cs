using System;
using System.Data;
using System.Windows.Forms;

namespace MelnoNix
{
    /// <summary>
    /// The plain editor that the specification dialogs share: one tab per DBOptions table, each
    /// a grid on a BindingSource over the table (or over chosen columns of it). Save writes
    /// ProESTMDI.ME.dsReBarOptions to PERDefaults.dat beside the application, as
    /// RebarGeneralSpecs and DuctileDetailing do; Cancel rejects the edits made since opening.
    /// </summary>
    public class RebarSpecsDialog : Form
    {
        protected System.ComponentModel.IContainer components = null;
        protected TabControl tabTables;
        protected Button btnSave;
        protected Button btnCancel;

        public RebarSpecsDialog()
        {
            InitializeComponent();
            // Sets the baseline that Cancel returns to, as the other specification dialogs do.
            ProESTMDI.ME.dsReBarOptions.AcceptChanges();
        }

        /// <summary>
        /// Adds a tab holding a grid over the table. When columns are named, only those of them
        /// that the table holds are shown. Rows are edited, not added or deleted: the code reads
        /// these tables by row index (Rows[0]) and by key.
        /// </summary>
        public DataGridView AddTable(DataTable table, string title, params string[] columns)
        {
            BindingSource bs = new BindingSource(this.components);
            bs.DataSource = table;
            return AddGrid(bs, title, columns);
        }

        protected DataGridView AddGrid(BindingSource bs, string title, params string[] columns)
        {
            TabPage page = new TabPage(title);
            page.UseVisualStyleBackColor = true;
            DataGridView dgv = new DataGridView();
            dgv.Dock = DockStyle.Fill;
            dgv.AllowUserToAddRows = false;
            dgv.AllowUserToDeleteRows = false;
            dgv.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            dgv.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells;
            dgv.Name = "dgv" + title.Replace(" ", "");
            dgv.DataError += (s, e) => e.ThrowException = false;
            dgv.DataSource = bs;
            page.Controls.Add(dgv);
            tabTables.TabPages.Add(page);
            if (columns.Length > 0)
            {
                // Columns are generated when the grid is first laid out; hiding waits for that.
                dgv.DataBindingComplete += (s, e) =>
                {
                    foreach (DataGridViewColumn col in dgv.Columns)
                        col.Visible = Array.IndexOf(columns, col.DataPropertyName) >= 0;
                };
            }
            return dgv;
        }

        /// <summary>
        /// Commits the edits in the grids and writes the options file.
        /// </summary>
        protected virtual void SaveData()
        {
            this.Validate();
            // A cell still in edit (Save pressed by its key) is committed first.
            foreach (TabPage page in tabTables.TabPages)
                foreach (Control c in page.Controls)
                    if (c is DataGridView) ((DataGridView)c).EndEdit();
            foreach (object c in this.components.Components)
            {
                BindingSource bs = c as BindingSource;
                if (bs != null) bs.EndEdit();
            }
            string strAppPath = ProESTMDI.strApplicationPath.Substring(0, ProESTMDI.strApplicationPath.LastIndexOf("\\") + 1);
            ProESTMDI.PERSerialize(strAppPath + "PERDefaults.dat", ProESTMDI.ME.dsReBarOptions);
            ProESTMDI.ME.dsReBarOptions.AcceptChanges();
        }

        private void btnSave_Click(object sender, EventArgs e)
        {
            try
            {
                SaveData();
                this.DialogResult = DialogResult.OK;
                this.Close();
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Form Name : " + this.Name + " Method Name : " + System.Reflection.MethodBase.GetCurrentMethod().Name + ", Time : " + DateTime.Now);
            }
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            CancelData();
            this.Close();
        }

        /// <summary>
        /// Drops the edits made since the dialog opened.
        /// </summary>
        protected virtual void CancelData()
        {
            foreach (object c in this.components.Components)
            {
                BindingSource bs = c as BindingSource;
                if (bs != null) bs.CancelEdit();
            }
            ProESTMDI.ME.dsReBarOptions.RejectChanges();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.tabTables = new System.Windows.Forms.TabControl();
            this.btnSave = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // tabTables
            // 
            this.tabTables.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.tabTables.Location = new System.Drawing.Point(8, 8);
            this.tabTables.Name = "tabTables";
            this.tabTables.Size = new System.Drawing.Size(696, 340);
            this.tabTables.TabIndex = 0;
            // 
            // btnSave
            // 
            this.btnSave.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnSave.Location = new System.Drawing.Point(548, 356);
            this.btnSave.Name = "btnSave";
            this.btnSave.Size = new System.Drawing.Size(75, 23);
            this.btnSave.TabIndex = 1;
            this.btnSave.Text = "&Save";
            this.btnSave.UseVisualStyleBackColor = true;
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(629, 356);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 2;
            this.btnCancel.Text = "&Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // RebarSpecsDialog
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(712, 387);
            this.Controls.Add(this.tabTables);
            this.Controls.Add(this.btnSave);
            this.Controls.Add(this.btnCancel);
            this.MinimizeBox = false;
            this.Name = "RebarSpecsDialog";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.ResumeLayout(false);
        }
    }
}
