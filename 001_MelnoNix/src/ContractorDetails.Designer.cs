namespace MelnoNix
{
    partial class ContractorDetails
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
            this.dgvContractors = new System.Windows.Forms.DataGridView();
            this.bndContractors = new System.Windows.Forms.BindingSource(this.components);
            this.btnOK = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)(this.dgvContractors)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.bndContractors)).BeginInit();
            this.SuspendLayout();
            // 
            // dgvContractors
            // 
            this.dgvContractors.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.dgvContractors.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill;
            this.dgvContractors.DataSource = this.bndContractors;
            this.dgvContractors.Location = new System.Drawing.Point(12, 12);
            this.dgvContractors.Name = "dgvContractors";
            this.dgvContractors.Size = new System.Drawing.Size(460, 240);
            this.dgvContractors.TabIndex = 0;
            // 
            // btnOK
            // 
            this.btnOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnOK.Location = new System.Drawing.Point(397, 262);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(75, 23);
            this.btnOK.TabIndex = 1;
            this.btnOK.Text = "&OK";
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // ContractorDetails
            // 
            this.AcceptButton = this.btnOK;
            this.ClientSize = new System.Drawing.Size(484, 297);
            this.Controls.Add(this.dgvContractors);
            this.Controls.Add(this.btnOK);
            this.MinimizeBox = false;
            this.Name = "ContractorDetails";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Contractor Details";
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.ContractorDetails_FormClosed);
            ((System.ComponentModel.ISupportInitialize)(this.dgvContractors)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.bndContractors)).EndInit();
            this.ResumeLayout(false);
        }

        private System.Windows.Forms.DataGridView dgvContractors;
        private System.Windows.Forms.BindingSource bndContractors;
        private System.Windows.Forms.Button btnOK;
    }
}
