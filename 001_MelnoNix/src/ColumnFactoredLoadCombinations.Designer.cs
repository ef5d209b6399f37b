namespace MelnoNix
{
    partial class ColumnFactoredLoadCombinations
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        DBOptions.GeneralRow drGen = ProESTMDI.ME.dsReBarOptions.General[0];

        DBOptions.EarthQuakeDetailsRow drEarthQuake = ProESTMDI.ME.dsReBarOptions.EarthQuakeDetails[0];
        DBOptions.WindK3Row drk3 = ProESTMDI.ME.dsReBarOptions.WindK3[0];
        DBOptions.Windk1Row drWind = ProESTMDI.ME.dsReBarOptions.Windk1[0];
        private bool IsCmbBind = false;
        BuildingDBase.ClmWrostLoadCasesDataTable dtLoadCase = null;
        double MaxFx = double.MinValue;
        double MaxFy = double.MinValue;
        double MaxFz = double.MinValue;
        double MaxMx = double.MinValue;
        double MaxMy = double.MinValue;
        double MaxMz = double.MinValue;
        double MaxFx1 = double.MinValue;
        double MaxFy1 = double.MinValue;
        double MaxFz1 = double.MinValue;
        double MaxMx1 = double.MinValue;
        double MaxMy1 = double.MinValue;
        double MaxMz1 = double.MinValue;
        double MaxFx2 = double.MinValue;
        double MaxFy2 = double.MinValue;
        double MaxFz2 = double.MinValue;
        double MaxMx2 = double.MinValue;
        double MaxMy2 = double.MinValue;
        double MaxMz2 = double.MinValue;
        System.Data.DataTable table = null;
        private bool IsLoad = false;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle3 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle4 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle5 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle6 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle7 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle8 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle9 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle10 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle11 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle12 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle13 = new System.Windows.Forms.DataGridViewCellStyle();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ColumnFactoredLoadCombinations));
            this.panel1 = new System.Windows.Forms.Panel();
            this.btnDesign = new System.Windows.Forms.Button();
            this.btnClose = new System.Windows.Forms.Button();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.label2 = new System.Windows.Forms.Label();
            this.cmbMember = new System.Windows.Forms.ComboBox();
            this.chkCritical = new System.Windows.Forms.CheckBox();
            this.label1 = new System.Windows.Forms.Label();
            this.chkShowNoFactors = new System.Windows.Forms.CheckBox();
            this.chkShow0_9Factors = new System.Windows.Forms.CheckBox();
            this.cmbCombination = new System.Windows.Forms.ComboBox();
            this.btnSearch = new System.Windows.Forms.Button();
            this.dgvclmWLC = new System.Windows.Forms.DataGridView();
            this.iDDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Member = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.FID = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.CN = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Combination = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Loadcase = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.JT = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.FX = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.FY = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.FZ = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.MX = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.MY = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.MZ = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.IsMax = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.clmWrostLoadCasesBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.buildingDBase = new MelnoNix.BuildingDBase();
            this.lblNoOfRows = new System.Windows.Forms.Label();
            this.panel1.SuspendLayout();
            this.groupBox1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvclmWLC)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.clmWrostLoadCasesBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.buildingDBase)).BeginInit();
            this.SuspendLayout();
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.btnDesign);
            this.panel1.Controls.Add(this.btnClose);
            this.panel1.Controls.Add(this.groupBox1);
            this.panel1.Controls.Add(this.lblNoOfRows);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel1.Location = new System.Drawing.Point(0, 0);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(915, 582);
            this.panel1.TabIndex = 0;
            // 
            // btnDesign
            // 
            this.btnDesign.Font = new System.Drawing.Font("Calibri", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnDesign.ForeColor = System.Drawing.Color.Red;
            this.btnDesign.Location = new System.Drawing.Point(732, 548);
            this.btnDesign.Name = "btnDesign";
            this.btnDesign.Size = new System.Drawing.Size(84, 23);
            this.btnDesign.TabIndex = 2;
            this.btnDesign.Text = "Design Now";
            this.btnDesign.UseVisualStyleBackColor = true;
            this.btnDesign.Click += new System.EventHandler(this.btnDesign_Click);
            // 
            // btnClose
            // 
            this.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnClose.Font = new System.Drawing.Font("Calibri", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnClose.Location = new System.Drawing.Point(846, 548);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(57, 23);
            this.btnClose.TabIndex = 1;
            this.btnClose.Text = "Close";
            this.btnClose.UseVisualStyleBackColor = true;
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.label2);
            this.groupBox1.Controls.Add(this.cmbMember);
            this.groupBox1.Controls.Add(this.chkCritical);
            this.groupBox1.Controls.Add(this.label1);
            this.groupBox1.Controls.Add(this.chkShowNoFactors);
            this.groupBox1.Controls.Add(this.chkShow0_9Factors);
            this.groupBox1.Controls.Add(this.cmbCombination);
            this.groupBox1.Controls.Add(this.btnSearch);
            this.groupBox1.Controls.Add(this.dgvclmWLC);
            this.groupBox1.Font = new System.Drawing.Font("Calibri", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.groupBox1.Location = new System.Drawing.Point(12, 12);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(891, 527);
            this.groupBox1.TabIndex = 0;
            this.groupBox1.TabStop = false;
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(17, 30);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(55, 14);
            this.label2.TabIndex = 13;
            this.label2.Text = "Member :";
            // 
            // cmbMember
            // 
            this.cmbMember.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbMember.FormattingEnabled = true;
            this.cmbMember.Location = new System.Drawing.Point(78, 26);
            this.cmbMember.Name = "cmbMember";
            this.cmbMember.Size = new System.Drawing.Size(109, 22);
            this.cmbMember.TabIndex = 12;
            this.cmbMember.SelectedIndexChanged += new System.EventHandler(this.cmbMember_SelectedIndexChanged);
            // 
            // chkCritical
            // 
            this.chkCritical.AutoSize = true;
            this.chkCritical.Location = new System.Drawing.Point(717, 28);
            this.chkCritical.Name = "chkCritical";
            this.chkCritical.Size = new System.Drawing.Size(60, 18);
            this.chkCritical.TabIndex = 3;
            this.chkCritical.Text = "Critical";
            this.chkCritical.UseVisualStyleBackColor = true;
            this.chkCritical.Click += new System.EventHandler(this.chkCritical_Click);
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(213, 30);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(78, 14);
            this.label1.TabIndex = 10;
            this.label1.Text = "Combination : ";
            // 
            // chkShowNoFactors
            // 
            this.chkShowNoFactors.AutoSize = true;
            this.chkShowNoFactors.Location = new System.Drawing.Point(601, 28);
            this.chkShowNoFactors.Name = "chkShowNoFactors";
            this.chkShowNoFactors.Size = new System.Drawing.Size(109, 18);
            this.chkShowNoFactors.TabIndex = 2;
            this.chkShowNoFactors.Text = "Show No Factors";
            this.chkShowNoFactors.UseVisualStyleBackColor = true;
            // 
            // chkShow0_9Factors
            // 
            this.chkShow0_9Factors.AutoSize = true;
            this.chkShow0_9Factors.Location = new System.Drawing.Point(485, 28);
            this.chkShow0_9Factors.Name = "chkShow0_9Factors";
            this.chkShow0_9Factors.Size = new System.Drawing.Size(110, 18);
            this.chkShow0_9Factors.TabIndex = 1;
            this.chkShow0_9Factors.Text = "Show 0.9 Factors";
            this.chkShow0_9Factors.UseVisualStyleBackColor = true;
            // 
            // cmbCombination
            // 
            this.cmbCombination.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbCombination.FormattingEnabled = true;
            this.cmbCombination.Location = new System.Drawing.Point(297, 26);
            this.cmbCombination.Name = "cmbCombination";
            this.cmbCombination.Size = new System.Drawing.Size(166, 22);
            this.cmbCombination.TabIndex = 0;
            this.cmbCombination.SelectedIndexChanged += new System.EventHandler(this.cmbCombination_SelectedIndexChanged);
            // 
            // btnSearch
            // 
            this.btnSearch.Location = new System.Drawing.Point(795, 26);
            this.btnSearch.Name = "btnSearch";
            this.btnSearch.Size = new System.Drawing.Size(75, 23);
            this.btnSearch.TabIndex = 4;
            this.btnSearch.Text = "Search";
            this.btnSearch.UseVisualStyleBackColor = true;
            this.btnSearch.Click += new System.EventHandler(this.btnSearch_Click);
            // 
            // dgvclmWLC
            // 
            this.dgvclmWLC.AllowUserToAddRows = false;
            this.dgvclmWLC.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.dgvclmWLC.AutoGenerateColumns = false;
            this.dgvclmWLC.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
            dataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle1.Font = new System.Drawing.Font("Calibri", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.dgvclmWLC.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle1;
            this.dgvclmWLC.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvclmWLC.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.iDDataGridViewTextBoxColumn,
            this.Member,
            this.FID,
            this.CN,
            this.Combination,
            this.Loadcase,
            this.JT,
            this.FX,
            this.FY,
            this.FZ,
            this.MX,
            this.MY,
            this.MZ,
            this.IsMax});
            this.dgvclmWLC.DataSource = this.clmWrostLoadCasesBindingSource;
            dataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle2.Font = new System.Drawing.Font("Calibri", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Info;
            dataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.dgvclmWLC.DefaultCellStyle = dataGridViewCellStyle2;
            this.dgvclmWLC.Location = new System.Drawing.Point(20, 61);
            this.dgvclmWLC.Name = "dgvclmWLC";
            this.dgvclmWLC.ReadOnly = true;
            this.dgvclmWLC.RowHeadersWidth = 20;
            this.dgvclmWLC.RowTemplate.Height = 18;
            this.dgvclmWLC.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dgvclmWLC.Size = new System.Drawing.Size(850, 451);
            this.dgvclmWLC.TabIndex = 5;
            this.dgvclmWLC.CellEnter += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvclmWLC_CellEnter);
            this.dgvclmWLC.DataError += new System.Windows.Forms.DataGridViewDataErrorEventHandler(this.dgvclmWLC_DataError);
            // 
            // iDDataGridViewTextBoxColumn
            // 
            this.iDDataGridViewTextBoxColumn.DataPropertyName = "ID";
            this.iDDataGridViewTextBoxColumn.HeaderText = "ID";
            this.iDDataGridViewTextBoxColumn.Name = "iDDataGridViewTextBoxColumn";
            this.iDDataGridViewTextBoxColumn.ReadOnly = true;
            this.iDDataGridViewTextBoxColumn.Visible = false;
            // 
            // Member
            // 
            this.Member.DataPropertyName = "MID";
            dataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            this.Member.DefaultCellStyle = dataGridViewCellStyle3;
            this.Member.HeaderText = "Member";
            this.Member.Name = "Member";
            this.Member.ReadOnly = true;
            this.Member.Width = 60;
            // 
            // FID
            // 
            this.FID.DataPropertyName = "FID";
            this.FID.HeaderText = "FID";
            this.FID.Name = "FID";
            this.FID.ReadOnly = true;
            this.FID.Visible = false;
            // 
            // CN
            // 
            this.CN.DataPropertyName = "CN";
            dataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            this.CN.DefaultCellStyle = dataGridViewCellStyle4;
            this.CN.HeaderText = "Reference";
            this.CN.Name = "CN";
            this.CN.ReadOnly = true;
            this.CN.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.CN.Visible = false;
            this.CN.Width = 87;
            // 
            // Combination
            // 
            this.Combination.DataPropertyName = "LoadCase";
            dataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            this.Combination.DefaultCellStyle = dataGridViewCellStyle5;
            this.Combination.HeaderText = "Combination";
            this.Combination.Name = "Combination";
            this.Combination.ReadOnly = true;
            this.Combination.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.Combination.Width = 180;
            // 
            // Loadcase
            // 
            this.Loadcase.DataPropertyName = "Load";
            dataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            this.Loadcase.DefaultCellStyle = dataGridViewCellStyle6;
            this.Loadcase.HeaderText = "Loadcase";
            this.Loadcase.Name = "Loadcase";
            this.Loadcase.ReadOnly = true;
            this.Loadcase.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.Loadcase.Width = 65;
            // 
            // JT
            // 
            this.JT.DataPropertyName = "JT";
            dataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            this.JT.DefaultCellStyle = dataGridViewCellStyle7;
            this.JT.HeaderText = "JT";
            this.JT.Name = "JT";
            this.JT.ReadOnly = true;
            this.JT.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.JT.Width = 45;
            // 
            // FX
            // 
            this.FX.DataPropertyName = "FX";
            dataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight;
            dataGridViewCellStyle8.Format = "N2";
            this.FX.DefaultCellStyle = dataGridViewCellStyle8;
            this.FX.HeaderText = "FX";
            this.FX.Name = "FX";
            this.FX.ReadOnly = true;
            this.FX.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.FX.Width = 75;
            // 
            // FY
            // 
            this.FY.DataPropertyName = "FY";
            dataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight;
            dataGridViewCellStyle9.Format = "N2";
            this.FY.DefaultCellStyle = dataGridViewCellStyle9;
            this.FY.HeaderText = "FY";
            this.FY.Name = "FY";
            this.FY.ReadOnly = true;
            this.FY.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.FY.Width = 75;
            // 
            // FZ
            // 
            this.FZ.DataPropertyName = "FZ";
            dataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight;
            dataGridViewCellStyle10.Format = "N2";
            this.FZ.DefaultCellStyle = dataGridViewCellStyle10;
            this.FZ.HeaderText = "FZ";
            this.FZ.Name = "FZ";
            this.FZ.ReadOnly = true;
            this.FZ.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.FZ.Width = 75;
            // 
            // MX
            // 
            this.MX.DataPropertyName = "MX";
            dataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight;
            dataGridViewCellStyle11.Format = "N2";
            this.MX.DefaultCellStyle = dataGridViewCellStyle11;
            this.MX.HeaderText = "MX";
            this.MX.Name = "MX";
            this.MX.ReadOnly = true;
            this.MX.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.MX.Width = 75;
            // 
            // MY
            // 
            this.MY.DataPropertyName = "MY";
            dataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight;
            dataGridViewCellStyle12.Format = "N2";
            this.MY.DefaultCellStyle = dataGridViewCellStyle12;
            this.MY.HeaderText = "MY";
            this.MY.Name = "MY";
            this.MY.ReadOnly = true;
            this.MY.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.MY.Width = 75;
            // 
            // MZ
            // 
            this.MZ.DataPropertyName = "MZ";
            dataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight;
            dataGridViewCellStyle13.Format = "N2";
            this.MZ.DefaultCellStyle = dataGridViewCellStyle13;
            this.MZ.HeaderText = "MZ";
            this.MZ.Name = "MZ";
            this.MZ.ReadOnly = true;
            this.MZ.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.MZ.Width = 75;
            // 
            // IsMax
            // 
            this.IsMax.DataPropertyName = "IsMax";
            this.IsMax.HeaderText = "IsMax";
            this.IsMax.Name = "IsMax";
            this.IsMax.ReadOnly = true;
            this.IsMax.Visible = false;
            // 
            // clmWrostLoadCasesBindingSource
            // 
            this.clmWrostLoadCasesBindingSource.DataMember = "ClmWrostLoadCases";
            this.clmWrostLoadCasesBindingSource.DataSource = this.buildingDBase;
            // 
            // buildingDBase
            // 
            this.buildingDBase.DataSetName = "BuildingDBase";
            this.buildingDBase.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema;
            // 
            // lblNoOfRows
            // 
            this.lblNoOfRows.AutoSize = true;
            this.lblNoOfRows.Font = new System.Drawing.Font("Calibri", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblNoOfRows.ForeColor = System.Drawing.SystemColors.ActiveCaption;
            this.lblNoOfRows.Location = new System.Drawing.Point(36, 552);
            this.lblNoOfRows.Name = "lblNoOfRows";
            this.lblNoOfRows.Size = new System.Drawing.Size(0, 14);
            this.lblNoOfRows.TabIndex = 11;
            // 
            // ColumnFactoredLoadCombinations
            // 
            this.AcceptButton = this.btnSearch;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.btnClose;
            this.ClientSize = new System.Drawing.Size(915, 582);
            this.Controls.Add(this.panel1);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "ColumnFactoredLoadCombinations";
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Column Factored Load Combination Forces";
            this.Load += new System.EventHandler(this.ColumnFactoredLoadCombinations_Load);
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvclmWLC)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.clmWrostLoadCasesBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.buildingDBase)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.DataGridView dgvclmWLC;
        private System.Windows.Forms.BindingSource clmWrostLoadCasesBindingSource;
        private BuildingDBase buildingDBase;
        private System.Windows.Forms.Button btnClose;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.CheckBox chkShowNoFactors;
        private System.Windows.Forms.CheckBox chkShow0_9Factors;
        private System.Windows.Forms.ComboBox cmbCombination;
        private System.Windows.Forms.Button btnSearch;
        private System.Windows.Forms.Label lblNoOfRows;
        private System.Windows.Forms.CheckBox chkCritical;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.ComboBox cmbMember;
        private System.Windows.Forms.Button btnDesign;
        private System.Windows.Forms.DataGridViewTextBoxColumn iDDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn Member;
        private System.Windows.Forms.DataGridViewTextBoxColumn FID;
        private System.Windows.Forms.DataGridViewTextBoxColumn CN;
        private System.Windows.Forms.DataGridViewTextBoxColumn Combination;
        private System.Windows.Forms.DataGridViewTextBoxColumn Loadcase;
        private System.Windows.Forms.DataGridViewTextBoxColumn JT;
        private System.Windows.Forms.DataGridViewTextBoxColumn FX;
        private System.Windows.Forms.DataGridViewTextBoxColumn FY;
        private System.Windows.Forms.DataGridViewTextBoxColumn FZ;
        private System.Windows.Forms.DataGridViewTextBoxColumn MX;
        private System.Windows.Forms.DataGridViewTextBoxColumn MY;
        private System.Windows.Forms.DataGridViewTextBoxColumn MZ;
        private System.Windows.Forms.DataGridViewCheckBoxColumn IsMax;

    }
}
