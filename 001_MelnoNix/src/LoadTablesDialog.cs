/*
 * Reads an XML DataSet file from the source folder beside the program and shows one named table of
 * it in a read-only grid, with a Close button that also answers Escape; subclasses call ShowTable
 * from their constructors, after the base constructor has built the grid.
 */
using System;
using System.Data;
using System.IO;
using System.Windows.Forms;

namespace MelnoNix
{
    /// <summary>
    /// Shows one table of the IS 875 load tables kept in source\*.DBF beside the program
    /// (a DataSet in XML, as source\IF.DBF is), for LiveLoadsDetails and DeadLoadsDetalis.
    /// </summary>
    public class LoadTablesDialog : Form
    {
        private System.ComponentModel.IContainer components = null;
        protected DataGridView dgvLoads;
        protected Button btnClose;
        protected DataSet dsLoads = new DataSet();

        public LoadTablesDialog()
        {
            InitializeComponent();
        }

        protected void ShowTable(string fileName, string tableName, string title)
        {
            dsLoads.ReadXml(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "source", fileName));
            // A table name absent from the file gives null here, leaving the grid empty.
            dgvLoads.DataSource = dsLoads.Tables[tableName];
            this.Text = title;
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
            this.dgvLoads = new System.Windows.Forms.DataGridView();
            this.btnClose = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)(this.dgvLoads)).BeginInit();
            this.SuspendLayout();
            // 
            // dgvLoads
            // 
            this.dgvLoads.AllowUserToAddRows = false;
            this.dgvLoads.AllowUserToDeleteRows = false;
            this.dgvLoads.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.dgvLoads.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells;
            this.dgvLoads.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvLoads.Location = new System.Drawing.Point(8, 8);
            this.dgvLoads.Name = "dgvLoads";
            this.dgvLoads.ReadOnly = true;
            this.dgvLoads.RowHeadersVisible = false;
            this.dgvLoads.Size = new System.Drawing.Size(696, 340);
            this.dgvLoads.TabIndex = 0;
            // 
            // btnClose
            // 
            this.btnClose.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnClose.Location = new System.Drawing.Point(629, 356);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(75, 23);
            this.btnClose.TabIndex = 1;
            this.btnClose.Text = "&Close";
            this.btnClose.UseVisualStyleBackColor = true;
            // 
            // LoadTablesDialog
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.btnClose;
            this.ClientSize = new System.Drawing.Size(712, 387);
            this.Controls.Add(this.dgvLoads);
            this.Controls.Add(this.btnClose);
            this.MinimizeBox = false;
            this.Name = "LoadTablesDialog";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            ((System.ComponentModel.ISupportInitialize)(this.dgvLoads)).EndInit();
            this.ResumeLayout(false);
        }
    }
}
