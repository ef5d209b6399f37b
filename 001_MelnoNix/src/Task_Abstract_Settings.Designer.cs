namespace MelnoNix
{
    partial class Task_Abstract_Settings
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
            this.dgvAbstract = new System.Windows.Forms.DataGridView();
            this.btnClose = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)(this.dgvAbstract)).BeginInit();
            this.SuspendLayout();
            // 
            // dgvAbstract
            // 
            this.dgvAbstract.AllowUserToAddRows = false;
            this.dgvAbstract.AllowUserToDeleteRows = false;
            this.dgvAbstract.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.dgvAbstract.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill;
            this.dgvAbstract.Location = new System.Drawing.Point(12, 12);
            this.dgvAbstract.Name = "dgvAbstract";
            this.dgvAbstract.ReadOnly = true;
            this.dgvAbstract.Size = new System.Drawing.Size(460, 300);
            this.dgvAbstract.TabIndex = 0;
            // 
            // btnClose
            // 
            this.btnClose.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnClose.Location = new System.Drawing.Point(397, 322);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(75, 23);
            this.btnClose.TabIndex = 1;
            this.btnClose.Text = "&Close";
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // Task_Abstract_Settings
            // 
            this.CancelButton = this.btnClose;
            this.ClientSize = new System.Drawing.Size(484, 357);
            this.Controls.Add(this.dgvAbstract);
            this.Controls.Add(this.btnClose);
            this.MinimizeBox = false;
            this.Name = "Task_Abstract_Settings";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Task Abstract";
            this.Load += new System.EventHandler(this.Task_Abstract_Settings_Load);
            ((System.ComponentModel.ISupportInitialize)(this.dgvAbstract)).EndInit();
            this.ResumeLayout(false);
        }

        private System.Windows.Forms.DataGridView dgvAbstract;
        private System.Windows.Forms.Button btnClose;
    }
}
