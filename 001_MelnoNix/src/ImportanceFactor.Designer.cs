namespace MelnoNix
{
    partial class ImportanceFactor
    {
        private System.ComponentModel.IContainer components = null;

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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ImportanceFactor));
            this.dgvImpFactor = new System.Windows.Forms.DataGridView();
            this.bndIF = new System.Windows.Forms.BindingSource(this.components);
            this.earthQuake = new EarthQuake();
            this.lblNotes = new System.Windows.Forms.Label();
            this.iDDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.structureIFDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.iFDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Set = new System.Windows.Forms.DataGridViewButtonColumn();
            ((System.ComponentModel.ISupportInitialize)(this.dgvImpFactor)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.bndIF)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.earthQuake)).BeginInit();
            this.SuspendLayout();
            // 
            // dgvImpFactor
            // 
            this.dgvImpFactor.AllowUserToAddRows = false;
            this.dgvImpFactor.AllowUserToDeleteRows = false;
            this.dgvImpFactor.AllowUserToResizeColumns = false;
            this.dgvImpFactor.AllowUserToResizeRows = false;
            this.dgvImpFactor.AutoGenerateColumns = false;
            this.dgvImpFactor.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvImpFactor.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.iDDataGridViewTextBoxColumn,
            this.structureIFDataGridViewTextBoxColumn,
            this.iFDataGridViewTextBoxColumn,
            this.Set});
            this.dgvImpFactor.DataSource = this.bndIF;
            this.dgvImpFactor.Location = new System.Drawing.Point(19, 21);
            this.dgvImpFactor.Name = "dgvImpFactor";
            this.dgvImpFactor.RowHeadersVisible = false;
            this.dgvImpFactor.Size = new System.Drawing.Size(515, 112);
            this.dgvImpFactor.TabIndex = 0;
            this.dgvImpFactor.CellContentClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvImpFactor_CellContentClick);
            // 
            // bndIF
            // 
            this.bndIF.DataMember = "ImpFactor";
            this.bndIF.DataSource = this.earthQuake;
            // 
            // earthQuake
            // 
            this.earthQuake.DataSetName = "EarthQuake";
            this.earthQuake.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema;
            // 
            // lblNotes
            // 
            this.lblNotes.AutoSize = true;
            this.lblNotes.Location = new System.Drawing.Point(16, 160);
            this.lblNotes.Name = "lblNotes";
            this.lblNotes.Size = new System.Drawing.Size(541, 91);
            this.lblNotes.TabIndex = 1;
            this.lblNotes.Text = resources.GetString("lblNotes.Text");
            // 
            // iDDataGridViewTextBoxColumn
            // 
            this.iDDataGridViewTextBoxColumn.DataPropertyName = "ID";
            this.iDDataGridViewTextBoxColumn.HeaderText = "ID";
            this.iDDataGridViewTextBoxColumn.Name = "iDDataGridViewTextBoxColumn";
            this.iDDataGridViewTextBoxColumn.Visible = false;
            this.iDDataGridViewTextBoxColumn.Width = 40;
            // 
            // structureIFDataGridViewTextBoxColumn
            // 
            this.structureIFDataGridViewTextBoxColumn.DataPropertyName = "StructureIF";
            this.structureIFDataGridViewTextBoxColumn.HeaderText = "Structure ImportanceFactor";
            this.structureIFDataGridViewTextBoxColumn.Name = "structureIFDataGridViewTextBoxColumn";
            this.structureIFDataGridViewTextBoxColumn.Width = 400;
            // 
            // iFDataGridViewTextBoxColumn
            // 
            this.iFDataGridViewTextBoxColumn.DataPropertyName = "IF";
            this.iFDataGridViewTextBoxColumn.HeaderText = "IF";
            this.iFDataGridViewTextBoxColumn.Name = "iFDataGridViewTextBoxColumn";
            this.iFDataGridViewTextBoxColumn.Width = 50;
            // 
            // Set
            // 
            this.Set.DataPropertyName = "ID";
            this.Set.HeaderText = "Set";
            this.Set.Name = "Set";
            this.Set.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.Set.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
            this.Set.Text = "Set";
            this.Set.UseColumnTextForButtonValue = true;
            this.Set.Width = 50;
            // 
            // ImportanceFactor
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(569, 275);
            this.Controls.Add(this.lblNotes);
            this.Controls.Add(this.dgvImpFactor);
            this.Name = "ImportanceFactor";
            this.Text = "ImportanceFactor";
            this.Load += new System.EventHandler(this.ImportanceFactor_Load);
            ((System.ComponentModel.ISupportInitialize)(this.dgvImpFactor)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.bndIF)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.earthQuake)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.Windows.Forms.DataGridView dgvImpFactor;
        private System.Windows.Forms.BindingSource bndIF;
        private EarthQuake earthQuake;
        private System.Windows.Forms.Label lblNotes;
        private System.Windows.Forms.DataGridViewTextBoxColumn iDDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn structureIFDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn iFDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewButtonColumn Set;
    }
}
