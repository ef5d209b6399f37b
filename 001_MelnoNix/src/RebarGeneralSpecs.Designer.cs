namespace MelnoNix
{
    partial class RebarGeneralSpecs
    {
        /// <summary>
        /// Unit system of the stress row last entered or converted; cmbUnits_Enter records it and
        /// cmbUnits_SelectedIndexChanged converts from it.
        /// </summary>
        private GARDENIA.UnitSystems.UnitSystem PrevUnitSystem;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.lblGen1 = new System.Windows.Forms.Label();
            this.txtL_BarDia = new System.Windows.Forms.TextBox();
            this.cmbL_BarDia = new System.Windows.Forms.ComboBox();
            this.lblGen2 = new System.Windows.Forms.Label();
            this.txtL_TieBarDia = new System.Windows.Forms.TextBox();
            this.cmbL_TieBarDia = new System.Windows.Forms.ComboBox();
            this.lblGen3 = new System.Windows.Forms.Label();
            this.txtL_MaxSizeAgg = new System.Windows.Forms.TextBox();
            this.cmbL_MaxSizeAgg = new System.Windows.Forms.ComboBox();
            this.lblGen4 = new System.Windows.Forms.Label();
            this.txt_SpanLimit = new System.Windows.Forms.TextBox();
            this.cmb_SpanLimit = new System.Windows.Forms.ComboBox();
            this.lblGen5 = new System.Windows.Forms.Label();
            this.txtCrackWidth_normal = new System.Windows.Forms.TextBox();
            this.cmbCrackWidth_normal = new System.Windows.Forms.ComboBox();
            this.lblGen6 = new System.Windows.Forms.Label();
            this.txtCrackWidth_harmful = new System.Windows.Forms.TextBox();
            this.cmbCrackWidth_harmful = new System.Windows.Forms.ComboBox();
            this.lblGen7 = new System.Windows.Forms.Label();
            this.txtCrackWidth_Agg = new System.Windows.Forms.TextBox();
            this.cmbCrackWidth_Agg = new System.Windows.Forms.ComboBox();
            this.lblUnitSystem = new System.Windows.Forms.Label();
            this.lblForce = new System.Windows.Forms.Label();
            this.lblLength = new System.Windows.Forms.Label();
            this.lblStress1 = new System.Windows.Forms.Label();
            this.txt_BasicStress = new System.Windows.Forms.TextBox();
            this.cmbUS_BasicStress = new System.Windows.Forms.ComboBox();
            this.cmbF_BasicStress = new System.Windows.Forms.ComboBox();
            this.cmbL_BasicStress = new System.Windows.Forms.ComboBox();
            this.lblStress2 = new System.Windows.Forms.Label();
            this.txt_BSlmt = new System.Windows.Forms.TextBox();
            this.cmbUS_BSlmt = new System.Windows.Forms.ComboBox();
            this.cmbF_BSlmt = new System.Windows.Forms.ComboBox();
            this.cmbL_BSlmt = new System.Windows.Forms.ComboBox();
            this.lblStress3 = new System.Windows.Forms.Label();
            this.txt_Tensile = new System.Windows.Forms.TextBox();
            this.cmbUS_Tensile = new System.Windows.Forms.ComboBox();
            this.cmbF_Tensile = new System.Windows.Forms.ComboBox();
            this.cmbL_Tensile = new System.Windows.Forms.ComboBox();
            this.lblStress4 = new System.Windows.Forms.Label();
            this.txt_ShearStress = new System.Windows.Forms.TextBox();
            this.cmbUS_ShearStress = new System.Windows.Forms.ComboBox();
            this.cmbF_ShearStress = new System.Windows.Forms.ComboBox();
            this.cmbL_ShearStress = new System.Windows.Forms.ComboBox();
            this.lblStress5 = new System.Windows.Forms.Label();
            this.txt_ShearStressLmt = new System.Windows.Forms.TextBox();
            this.cmbUS_ShearStressLmt = new System.Windows.Forms.ComboBox();
            this.cmbF_ShearStressLmt = new System.Windows.Forms.ComboBox();
            this.cmbL_ShearStressLmt = new System.Windows.Forms.ComboBox();
            this.chkDraw3D = new System.Windows.Forms.CheckBox();
            this.grpLd = new System.Windows.Forms.GroupBox();
            this.lblLdBarStress = new System.Windows.Forms.Label();
            this.txtLdBarStress = new System.Windows.Forms.TextBox();
            this.lblLdBondStress = new System.Windows.Forms.Label();
            this.txtLdBondStress = new System.Windows.Forms.TextBox();
            this.btnCalLD = new System.Windows.Forms.Button();
            this.lblLdPlain = new System.Windows.Forms.Label();
            this.lblLd1 = new System.Windows.Forms.Label();
            this.lblLdTension = new System.Windows.Forms.Label();
            this.lblLdTorTension = new System.Windows.Forms.Label();
            this.lblLdCompression = new System.Windows.Forms.Label();
            this.lblLdTorCompression = new System.Windows.Forms.Label();
            this.lblScaleFactor2D = new System.Windows.Forms.Label();
            this.dgvScaleFactor2D = new System.Windows.Forms.DataGridView();
            this.lblTextHeight2D = new System.Windows.Forms.Label();
            this.dgvTextHeight2D = new System.Windows.Forms.DataGridView();
            this.tabGenLimits = new System.Windows.Forms.TabPage();
            this.tabDrawing = new System.Windows.Forms.TabPage();
            this.tabSpecs = new System.Windows.Forms.TabControl();
            this.btnReset = new System.Windows.Forms.Button();
            this.btnSave = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.bndGenralSpecs = new System.Windows.Forms.BindingSource(this.components);
            this.BSGeneralSpec = new System.Windows.Forms.BindingSource(this.components);
            this.slabSpecBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.colorsBindingSource1 = new System.Windows.Forms.BindingSource(this.components);
            this.scaleFactor2DBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.textHeight2DBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.tabSpecs.SuspendLayout();
            this.tabGenLimits.SuspendLayout();
            this.grpLd.SuspendLayout();
            this.tabDrawing.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvScaleFactor2D)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dgvTextHeight2D)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.bndGenralSpecs)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.BSGeneralSpec)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.slabSpecBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.colorsBindingSource1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.scaleFactor2DBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.textHeight2DBindingSource)).BeginInit();
            this.SuspendLayout();
            // 
            // lblGen1
            // 
            this.lblGen1.AutoSize = true;
            this.lblGen1.Location = new System.Drawing.Point(12, 19);
            this.lblGen1.TabIndex = 1;
            this.lblGen1.Text = "Bar diameter (development length)";
            this.lblGen1.Name = "lblGen1";
            // 
            // txtL_BarDia
            // 
            this.txtL_BarDia.Location = new System.Drawing.Point(250, 16);
            this.txtL_BarDia.Size = new System.Drawing.Size(80, 20);
            this.txtL_BarDia.TabIndex = 2;
            this.txtL_BarDia.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txtL_BarDia.Name = "txtL_BarDia";
            // 
            // cmbL_BarDia
            // 
            this.cmbL_BarDia.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbL_BarDia.FormattingEnabled = true;
            this.cmbL_BarDia.Location = new System.Drawing.Point(336, 16);
            this.cmbL_BarDia.Size = new System.Drawing.Size(70, 21);
            this.cmbL_BarDia.TabIndex = 3;
            this.cmbL_BarDia.Name = "cmbL_BarDia";
            this.cmbL_BarDia.Enter += new System.EventHandler(this.cmbLengthUnits_Enter);
            this.cmbL_BarDia.SelectedIndexChanged += new System.EventHandler(this.cmbLengthUnits_SelectedIndexChanged);
            // 
            // lblGen2
            // 
            this.lblGen2.AutoSize = true;
            this.lblGen2.Location = new System.Drawing.Point(12, 46);
            this.lblGen2.TabIndex = 4;
            this.lblGen2.Text = "Lateral tie bar diameter";
            this.lblGen2.Name = "lblGen2";
            // 
            // txtL_TieBarDia
            // 
            this.txtL_TieBarDia.Location = new System.Drawing.Point(250, 43);
            this.txtL_TieBarDia.Size = new System.Drawing.Size(80, 20);
            this.txtL_TieBarDia.TabIndex = 5;
            this.txtL_TieBarDia.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txtL_TieBarDia.Name = "txtL_TieBarDia";
            // 
            // cmbL_TieBarDia
            // 
            this.cmbL_TieBarDia.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbL_TieBarDia.FormattingEnabled = true;
            this.cmbL_TieBarDia.Location = new System.Drawing.Point(336, 43);
            this.cmbL_TieBarDia.Size = new System.Drawing.Size(70, 21);
            this.cmbL_TieBarDia.TabIndex = 6;
            this.cmbL_TieBarDia.Name = "cmbL_TieBarDia";
            this.cmbL_TieBarDia.Enter += new System.EventHandler(this.cmbLengthUnits_Enter);
            this.cmbL_TieBarDia.SelectedIndexChanged += new System.EventHandler(this.cmbLengthUnits_SelectedIndexChanged);
            // 
            // lblGen3
            // 
            this.lblGen3.AutoSize = true;
            this.lblGen3.Location = new System.Drawing.Point(12, 73);
            this.lblGen3.TabIndex = 7;
            this.lblGen3.Text = "Nominal maximum size of aggregate";
            this.lblGen3.Name = "lblGen3";
            // 
            // txtL_MaxSizeAgg
            // 
            this.txtL_MaxSizeAgg.Location = new System.Drawing.Point(250, 70);
            this.txtL_MaxSizeAgg.Size = new System.Drawing.Size(80, 20);
            this.txtL_MaxSizeAgg.TabIndex = 8;
            this.txtL_MaxSizeAgg.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txtL_MaxSizeAgg.Name = "txtL_MaxSizeAgg";
            // 
            // cmbL_MaxSizeAgg
            // 
            this.cmbL_MaxSizeAgg.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbL_MaxSizeAgg.FormattingEnabled = true;
            this.cmbL_MaxSizeAgg.Location = new System.Drawing.Point(336, 70);
            this.cmbL_MaxSizeAgg.Size = new System.Drawing.Size(70, 21);
            this.cmbL_MaxSizeAgg.TabIndex = 9;
            this.cmbL_MaxSizeAgg.Name = "cmbL_MaxSizeAgg";
            this.cmbL_MaxSizeAgg.Enter += new System.EventHandler(this.cmbLengthUnits_Enter);
            this.cmbL_MaxSizeAgg.SelectedIndexChanged += new System.EventHandler(this.cmbLengthUnits_SelectedIndexChanged);
            // 
            // lblGen4
            // 
            this.lblGen4.AutoSize = true;
            this.lblGen4.Location = new System.Drawing.Point(12, 100);
            this.lblGen4.TabIndex = 10;
            this.lblGen4.Text = "Span limit for deflection control";
            this.lblGen4.Name = "lblGen4";
            // 
            // txt_SpanLimit
            // 
            this.txt_SpanLimit.Location = new System.Drawing.Point(250, 97);
            this.txt_SpanLimit.Size = new System.Drawing.Size(80, 20);
            this.txt_SpanLimit.TabIndex = 11;
            this.txt_SpanLimit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txt_SpanLimit.Name = "txt_SpanLimit";
            // 
            // cmb_SpanLimit
            // 
            this.cmb_SpanLimit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmb_SpanLimit.FormattingEnabled = true;
            this.cmb_SpanLimit.Location = new System.Drawing.Point(336, 97);
            this.cmb_SpanLimit.Size = new System.Drawing.Size(70, 21);
            this.cmb_SpanLimit.TabIndex = 12;
            this.cmb_SpanLimit.Name = "cmb_SpanLimit";
            this.cmb_SpanLimit.Enter += new System.EventHandler(this.cmbLengthUnits_Enter);
            this.cmb_SpanLimit.SelectedIndexChanged += new System.EventHandler(this.cmbLengthUnits_SelectedIndexChanged);
            // 
            // lblGen5
            // 
            this.lblGen5.AutoSize = true;
            this.lblGen5.Location = new System.Drawing.Point(12, 127);
            this.lblGen5.TabIndex = 13;
            this.lblGen5.Text = "Surface crack width: normal";
            this.lblGen5.Name = "lblGen5";
            // 
            // txtCrackWidth_normal
            // 
            this.txtCrackWidth_normal.Location = new System.Drawing.Point(250, 124);
            this.txtCrackWidth_normal.Size = new System.Drawing.Size(80, 20);
            this.txtCrackWidth_normal.TabIndex = 14;
            this.txtCrackWidth_normal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txtCrackWidth_normal.Name = "txtCrackWidth_normal";
            // 
            // cmbCrackWidth_normal
            // 
            this.cmbCrackWidth_normal.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbCrackWidth_normal.FormattingEnabled = true;
            this.cmbCrackWidth_normal.Location = new System.Drawing.Point(336, 124);
            this.cmbCrackWidth_normal.Size = new System.Drawing.Size(70, 21);
            this.cmbCrackWidth_normal.TabIndex = 15;
            this.cmbCrackWidth_normal.Name = "cmbCrackWidth_normal";
            this.cmbCrackWidth_normal.Enter += new System.EventHandler(this.cmbLengthUnits_Enter);
            this.cmbCrackWidth_normal.SelectedIndexChanged += new System.EventHandler(this.cmbLengthUnits_SelectedIndexChanged);
            // 
            // lblGen6
            // 
            this.lblGen6.AutoSize = true;
            this.lblGen6.Location = new System.Drawing.Point(12, 154);
            this.lblGen6.TabIndex = 16;
            this.lblGen6.Text = "Surface crack width: harmful";
            this.lblGen6.Name = "lblGen6";
            // 
            // txtCrackWidth_harmful
            // 
            this.txtCrackWidth_harmful.Location = new System.Drawing.Point(250, 151);
            this.txtCrackWidth_harmful.Size = new System.Drawing.Size(80, 20);
            this.txtCrackWidth_harmful.TabIndex = 17;
            this.txtCrackWidth_harmful.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txtCrackWidth_harmful.Name = "txtCrackWidth_harmful";
            // 
            // cmbCrackWidth_harmful
            // 
            this.cmbCrackWidth_harmful.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbCrackWidth_harmful.FormattingEnabled = true;
            this.cmbCrackWidth_harmful.Location = new System.Drawing.Point(336, 151);
            this.cmbCrackWidth_harmful.Size = new System.Drawing.Size(70, 21);
            this.cmbCrackWidth_harmful.TabIndex = 18;
            this.cmbCrackWidth_harmful.Name = "cmbCrackWidth_harmful";
            this.cmbCrackWidth_harmful.Enter += new System.EventHandler(this.cmbLengthUnits_Enter);
            this.cmbCrackWidth_harmful.SelectedIndexChanged += new System.EventHandler(this.cmbLengthUnits_SelectedIndexChanged);
            // 
            // lblGen7
            // 
            this.lblGen7.AutoSize = true;
            this.lblGen7.Location = new System.Drawing.Point(12, 181);
            this.lblGen7.TabIndex = 19;
            this.lblGen7.Text = "Surface crack width: aggressive";
            this.lblGen7.Name = "lblGen7";
            // 
            // txtCrackWidth_Agg
            // 
            this.txtCrackWidth_Agg.Location = new System.Drawing.Point(250, 178);
            this.txtCrackWidth_Agg.Size = new System.Drawing.Size(80, 20);
            this.txtCrackWidth_Agg.TabIndex = 20;
            this.txtCrackWidth_Agg.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txtCrackWidth_Agg.Name = "txtCrackWidth_Agg";
            // 
            // cmbCrackWidth_Agg
            // 
            this.cmbCrackWidth_Agg.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbCrackWidth_Agg.FormattingEnabled = true;
            this.cmbCrackWidth_Agg.Location = new System.Drawing.Point(336, 178);
            this.cmbCrackWidth_Agg.Size = new System.Drawing.Size(70, 21);
            this.cmbCrackWidth_Agg.TabIndex = 21;
            this.cmbCrackWidth_Agg.Name = "cmbCrackWidth_Agg";
            this.cmbCrackWidth_Agg.Enter += new System.EventHandler(this.cmbLengthUnits_Enter);
            this.cmbCrackWidth_Agg.SelectedIndexChanged += new System.EventHandler(this.cmbLengthUnits_SelectedIndexChanged);
            // 
            // lblUnitSystem
            // 
            this.lblUnitSystem.AutoSize = true;
            this.lblUnitSystem.Location = new System.Drawing.Point(336, 205);
            this.lblUnitSystem.TabIndex = 22;
            this.lblUnitSystem.Text = "System";
            this.lblUnitSystem.Name = "lblUnitSystem";
            // 
            // lblForce
            // 
            this.lblForce.AutoSize = true;
            this.lblForce.Location = new System.Drawing.Point(412, 205);
            this.lblForce.TabIndex = 23;
            this.lblForce.Text = "Force";
            this.lblForce.Name = "lblForce";
            // 
            // lblLength
            // 
            this.lblLength.AutoSize = true;
            this.lblLength.Location = new System.Drawing.Point(488, 205);
            this.lblLength.TabIndex = 24;
            this.lblLength.Text = "Length";
            this.lblLength.Name = "lblLength";
            // 
            // lblStress1
            // 
            this.lblStress1.AutoSize = true;
            this.lblStress1.Location = new System.Drawing.Point(12, 226);
            this.lblStress1.TabIndex = 25;
            this.lblStress1.Text = "Basic stress of concrete";
            this.lblStress1.Name = "lblStress1";
            // 
            // txt_BasicStress
            // 
            this.txt_BasicStress.Location = new System.Drawing.Point(250, 223);
            this.txt_BasicStress.Size = new System.Drawing.Size(80, 20);
            this.txt_BasicStress.TabIndex = 26;
            this.txt_BasicStress.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txt_BasicStress.Name = "txt_BasicStress";
            // 
            // cmbUS_BasicStress
            // 
            this.cmbUS_BasicStress.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbUS_BasicStress.FormattingEnabled = true;
            this.cmbUS_BasicStress.Location = new System.Drawing.Point(336, 223);
            this.cmbUS_BasicStress.Size = new System.Drawing.Size(70, 21);
            this.cmbUS_BasicStress.TabIndex = 27;
            this.cmbUS_BasicStress.Name = "cmbUS_BasicStress";
            this.cmbUS_BasicStress.Enter += new System.EventHandler(this.cmbUnits_Enter);
            this.cmbUS_BasicStress.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged);
            // 
            // cmbF_BasicStress
            // 
            this.cmbF_BasicStress.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbF_BasicStress.FormattingEnabled = true;
            this.cmbF_BasicStress.Location = new System.Drawing.Point(412, 223);
            this.cmbF_BasicStress.Size = new System.Drawing.Size(70, 21);
            this.cmbF_BasicStress.TabIndex = 28;
            this.cmbF_BasicStress.Name = "cmbF_BasicStress";
            this.cmbF_BasicStress.Enter += new System.EventHandler(this.cmbUnits_Enter);
            this.cmbF_BasicStress.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged);
            // 
            // cmbL_BasicStress
            // 
            this.cmbL_BasicStress.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbL_BasicStress.FormattingEnabled = true;
            this.cmbL_BasicStress.Location = new System.Drawing.Point(488, 223);
            this.cmbL_BasicStress.Size = new System.Drawing.Size(70, 21);
            this.cmbL_BasicStress.TabIndex = 29;
            this.cmbL_BasicStress.Name = "cmbL_BasicStress";
            this.cmbL_BasicStress.Enter += new System.EventHandler(this.cmbUnits_Enter);
            this.cmbL_BasicStress.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged);
            // 
            // lblStress2
            // 
            this.lblStress2.AutoSize = true;
            this.lblStress2.Location = new System.Drawing.Point(12, 253);
            this.lblStress2.TabIndex = 30;
            this.lblStress2.Text = "Basic stress limit";
            this.lblStress2.Name = "lblStress2";
            // 
            // txt_BSlmt
            // 
            this.txt_BSlmt.Location = new System.Drawing.Point(250, 250);
            this.txt_BSlmt.Size = new System.Drawing.Size(80, 20);
            this.txt_BSlmt.TabIndex = 31;
            this.txt_BSlmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txt_BSlmt.Name = "txt_BSlmt";
            // 
            // cmbUS_BSlmt
            // 
            this.cmbUS_BSlmt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbUS_BSlmt.FormattingEnabled = true;
            this.cmbUS_BSlmt.Location = new System.Drawing.Point(336, 250);
            this.cmbUS_BSlmt.Size = new System.Drawing.Size(70, 21);
            this.cmbUS_BSlmt.TabIndex = 32;
            this.cmbUS_BSlmt.Name = "cmbUS_BSlmt";
            this.cmbUS_BSlmt.Enter += new System.EventHandler(this.cmbUnits_Enter);
            this.cmbUS_BSlmt.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged);
            // 
            // cmbF_BSlmt
            // 
            this.cmbF_BSlmt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbF_BSlmt.FormattingEnabled = true;
            this.cmbF_BSlmt.Location = new System.Drawing.Point(412, 250);
            this.cmbF_BSlmt.Size = new System.Drawing.Size(70, 21);
            this.cmbF_BSlmt.TabIndex = 33;
            this.cmbF_BSlmt.Name = "cmbF_BSlmt";
            this.cmbF_BSlmt.Enter += new System.EventHandler(this.cmbUnits_Enter);
            this.cmbF_BSlmt.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged);
            // 
            // cmbL_BSlmt
            // 
            this.cmbL_BSlmt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbL_BSlmt.FormattingEnabled = true;
            this.cmbL_BSlmt.Location = new System.Drawing.Point(488, 250);
            this.cmbL_BSlmt.Size = new System.Drawing.Size(70, 21);
            this.cmbL_BSlmt.TabIndex = 34;
            this.cmbL_BSlmt.Name = "cmbL_BSlmt";
            this.cmbL_BSlmt.Enter += new System.EventHandler(this.cmbUnits_Enter);
            this.cmbL_BSlmt.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged);
            // 
            // lblStress3
            // 
            this.lblStress3.AutoSize = true;
            this.lblStress3.Location = new System.Drawing.Point(12, 280);
            this.lblStress3.TabIndex = 35;
            this.lblStress3.Text = "Tensile strength of concrete";
            this.lblStress3.Name = "lblStress3";
            // 
            // txt_Tensile
            // 
            this.txt_Tensile.Location = new System.Drawing.Point(250, 277);
            this.txt_Tensile.Size = new System.Drawing.Size(80, 20);
            this.txt_Tensile.TabIndex = 36;
            this.txt_Tensile.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txt_Tensile.Name = "txt_Tensile";
            // 
            // cmbUS_Tensile
            // 
            this.cmbUS_Tensile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbUS_Tensile.FormattingEnabled = true;
            this.cmbUS_Tensile.Location = new System.Drawing.Point(336, 277);
            this.cmbUS_Tensile.Size = new System.Drawing.Size(70, 21);
            this.cmbUS_Tensile.TabIndex = 37;
            this.cmbUS_Tensile.Name = "cmbUS_Tensile";
            this.cmbUS_Tensile.Enter += new System.EventHandler(this.cmbUnits_Enter);
            this.cmbUS_Tensile.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged);
            // 
            // cmbF_Tensile
            // 
            this.cmbF_Tensile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbF_Tensile.FormattingEnabled = true;
            this.cmbF_Tensile.Location = new System.Drawing.Point(412, 277);
            this.cmbF_Tensile.Size = new System.Drawing.Size(70, 21);
            this.cmbF_Tensile.TabIndex = 38;
            this.cmbF_Tensile.Name = "cmbF_Tensile";
            this.cmbF_Tensile.Enter += new System.EventHandler(this.cmbUnits_Enter);
            this.cmbF_Tensile.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged);
            // 
            // cmbL_Tensile
            // 
            this.cmbL_Tensile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbL_Tensile.FormattingEnabled = true;
            this.cmbL_Tensile.Location = new System.Drawing.Point(488, 277);
            this.cmbL_Tensile.Size = new System.Drawing.Size(70, 21);
            this.cmbL_Tensile.TabIndex = 39;
            this.cmbL_Tensile.Name = "cmbL_Tensile";
            this.cmbL_Tensile.Enter += new System.EventHandler(this.cmbUnits_Enter);
            this.cmbL_Tensile.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged);
            // 
            // lblStress4
            // 
            this.lblStress4.AutoSize = true;
            this.lblStress4.Location = new System.Drawing.Point(12, 307);
            this.lblStress4.TabIndex = 40;
            this.lblStress4.Text = "Maximum shear stress";
            this.lblStress4.Name = "lblStress4";
            // 
            // txt_ShearStress
            // 
            this.txt_ShearStress.Location = new System.Drawing.Point(250, 304);
            this.txt_ShearStress.Size = new System.Drawing.Size(80, 20);
            this.txt_ShearStress.TabIndex = 41;
            this.txt_ShearStress.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txt_ShearStress.Name = "txt_ShearStress";
            // 
            // cmbUS_ShearStress
            // 
            this.cmbUS_ShearStress.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbUS_ShearStress.FormattingEnabled = true;
            this.cmbUS_ShearStress.Location = new System.Drawing.Point(336, 304);
            this.cmbUS_ShearStress.Size = new System.Drawing.Size(70, 21);
            this.cmbUS_ShearStress.TabIndex = 42;
            this.cmbUS_ShearStress.Name = "cmbUS_ShearStress";
            this.cmbUS_ShearStress.Enter += new System.EventHandler(this.cmbUnits_Enter);
            this.cmbUS_ShearStress.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged);
            // 
            // cmbF_ShearStress
            // 
            this.cmbF_ShearStress.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbF_ShearStress.FormattingEnabled = true;
            this.cmbF_ShearStress.Location = new System.Drawing.Point(412, 304);
            this.cmbF_ShearStress.Size = new System.Drawing.Size(70, 21);
            this.cmbF_ShearStress.TabIndex = 43;
            this.cmbF_ShearStress.Name = "cmbF_ShearStress";
            this.cmbF_ShearStress.Enter += new System.EventHandler(this.cmbUnits_Enter);
            this.cmbF_ShearStress.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged);
            // 
            // cmbL_ShearStress
            // 
            this.cmbL_ShearStress.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbL_ShearStress.FormattingEnabled = true;
            this.cmbL_ShearStress.Location = new System.Drawing.Point(488, 304);
            this.cmbL_ShearStress.Size = new System.Drawing.Size(70, 21);
            this.cmbL_ShearStress.TabIndex = 44;
            this.cmbL_ShearStress.Name = "cmbL_ShearStress";
            this.cmbL_ShearStress.Enter += new System.EventHandler(this.cmbUnits_Enter);
            this.cmbL_ShearStress.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged);
            // 
            // lblStress5
            // 
            this.lblStress5.AutoSize = true;
            this.lblStress5.Location = new System.Drawing.Point(12, 334);
            this.lblStress5.TabIndex = 45;
            this.lblStress5.Text = "Shear stress limit";
            this.lblStress5.Name = "lblStress5";
            // 
            // txt_ShearStressLmt
            // 
            this.txt_ShearStressLmt.Location = new System.Drawing.Point(250, 331);
            this.txt_ShearStressLmt.Size = new System.Drawing.Size(80, 20);
            this.txt_ShearStressLmt.TabIndex = 46;
            this.txt_ShearStressLmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txt_ShearStressLmt.Name = "txt_ShearStressLmt";
            // 
            // cmbUS_ShearStressLmt
            // 
            this.cmbUS_ShearStressLmt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbUS_ShearStressLmt.FormattingEnabled = true;
            this.cmbUS_ShearStressLmt.Location = new System.Drawing.Point(336, 331);
            this.cmbUS_ShearStressLmt.Size = new System.Drawing.Size(70, 21);
            this.cmbUS_ShearStressLmt.TabIndex = 47;
            this.cmbUS_ShearStressLmt.Name = "cmbUS_ShearStressLmt";
            this.cmbUS_ShearStressLmt.Enter += new System.EventHandler(this.cmbUnits_Enter);
            this.cmbUS_ShearStressLmt.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged);
            // 
            // cmbF_ShearStressLmt
            // 
            this.cmbF_ShearStressLmt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbF_ShearStressLmt.FormattingEnabled = true;
            this.cmbF_ShearStressLmt.Location = new System.Drawing.Point(412, 331);
            this.cmbF_ShearStressLmt.Size = new System.Drawing.Size(70, 21);
            this.cmbF_ShearStressLmt.TabIndex = 48;
            this.cmbF_ShearStressLmt.Name = "cmbF_ShearStressLmt";
            this.cmbF_ShearStressLmt.Enter += new System.EventHandler(this.cmbUnits_Enter);
            this.cmbF_ShearStressLmt.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged);
            // 
            // cmbL_ShearStressLmt
            // 
            this.cmbL_ShearStressLmt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbL_ShearStressLmt.FormattingEnabled = true;
            this.cmbL_ShearStressLmt.Location = new System.Drawing.Point(488, 331);
            this.cmbL_ShearStressLmt.Size = new System.Drawing.Size(70, 21);
            this.cmbL_ShearStressLmt.TabIndex = 49;
            this.cmbL_ShearStressLmt.Name = "cmbL_ShearStressLmt";
            this.cmbL_ShearStressLmt.Enter += new System.EventHandler(this.cmbUnits_Enter);
            this.cmbL_ShearStressLmt.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged);
            // 
            // chkDraw3D
            // 
            this.chkDraw3D.AutoSize = true;
            this.chkDraw3D.Location = new System.Drawing.Point(15, 362);
            this.chkDraw3D.TabIndex = 50;
            this.chkDraw3D.Text = "Draw reference bars on 3D model";
            this.chkDraw3D.UseVisualStyleBackColor = true;
            this.chkDraw3D.Name = "chkDraw3D";
            // 
            // grpLd
            // 
            this.grpLd.Location = new System.Drawing.Point(565, 10);
            this.grpLd.Size = new System.Drawing.Size(270, 250);
            this.grpLd.TabIndex = 51;
            this.grpLd.TabStop = false;
            this.grpLd.Text = "Development length (Cl. 26.2.1 of IS 456)";
            this.grpLd.Controls.Add(this.lblLdBarStress);
            this.grpLd.Controls.Add(this.txtLdBarStress);
            this.grpLd.Controls.Add(this.lblLdBondStress);
            this.grpLd.Controls.Add(this.txtLdBondStress);
            this.grpLd.Controls.Add(this.btnCalLD);
            this.grpLd.Controls.Add(this.lblLdPlain);
            this.grpLd.Controls.Add(this.lblLd1);
            this.grpLd.Controls.Add(this.lblLdTension);
            this.grpLd.Controls.Add(this.lblLdTorTension);
            this.grpLd.Controls.Add(this.lblLdCompression);
            this.grpLd.Controls.Add(this.lblLdTorCompression);
            this.grpLd.Name = "grpLd";
            // 
            // lblLdBarStress
            // 
            this.lblLdBarStress.AutoSize = true;
            this.lblLdBarStress.Location = new System.Drawing.Point(10, 28);
            this.lblLdBarStress.TabIndex = 52;
            this.lblLdBarStress.Text = "Steel stress fy (N/mm²)";
            this.lblLdBarStress.Name = "lblLdBarStress";
            // 
            // txtLdBarStress
            // 
            this.txtLdBarStress.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndGenralSpecs, "LdBarStr", true, System.Windows.Forms.DataSourceUpdateMode.Never));
            this.txtLdBarStress.Location = new System.Drawing.Point(180, 25);
            this.txtLdBarStress.Size = new System.Drawing.Size(75, 20);
            this.txtLdBarStress.TabIndex = 53;
            this.txtLdBarStress.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txtLdBarStress.Name = "txtLdBarStress";
            // 
            // lblLdBondStress
            // 
            this.lblLdBondStress.AutoSize = true;
            this.lblLdBondStress.Location = new System.Drawing.Point(10, 56);
            this.lblLdBondStress.TabIndex = 54;
            this.lblLdBondStress.Text = "Bond stress τbd (N/mm²)";
            this.lblLdBondStress.Name = "lblLdBondStress";
            // 
            // txtLdBondStress
            // 
            this.txtLdBondStress.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndGenralSpecs, "LdBondStr", true, System.Windows.Forms.DataSourceUpdateMode.Never));
            this.txtLdBondStress.Location = new System.Drawing.Point(180, 53);
            this.txtLdBondStress.Size = new System.Drawing.Size(75, 20);
            this.txtLdBondStress.TabIndex = 55;
            this.txtLdBondStress.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txtLdBondStress.Name = "txtLdBondStress";
            // 
            // btnCalLD
            // 
            this.btnCalLD.Location = new System.Drawing.Point(180, 82);
            this.btnCalLD.Size = new System.Drawing.Size(75, 23);
            this.btnCalLD.TabIndex = 56;
            this.btnCalLD.Text = "&Calculate";
            this.btnCalLD.UseVisualStyleBackColor = true;
            this.btnCalLD.Name = "btnCalLD";
            this.btnCalLD.Click += new System.EventHandler(this.btnCalLD_Click);
            // 
            // lblLdPlain
            // 
            this.lblLdPlain.AutoSize = true;
            this.lblLdPlain.Location = new System.Drawing.Point(10, 120);
            this.lblLdPlain.TabIndex = 57;
            this.lblLdPlain.Text = "Ld, plain bars";
            this.lblLdPlain.Name = "lblLdPlain";
            // 
            // lblLd1
            // 
            this.lblLd1.AutoSize = true;
            this.lblLd1.Location = new System.Drawing.Point(190, 120);
            this.lblLd1.TabIndex = 58;
            this.lblLd1.Text = "";
            this.lblLd1.Name = "lblLd1";
            // 
            // lblLdTension
            // 
            this.lblLdTension.AutoSize = true;
            this.lblLdTension.Location = new System.Drawing.Point(10, 148);
            this.lblLdTension.TabIndex = 59;
            this.lblLdTension.Text = "Ld, deformed, tension";
            this.lblLdTension.Name = "lblLdTension";
            // 
            // lblLdTorTension
            // 
            this.lblLdTorTension.AutoSize = true;
            this.lblLdTorTension.Location = new System.Drawing.Point(190, 148);
            this.lblLdTorTension.TabIndex = 60;
            this.lblLdTorTension.Text = "";
            this.lblLdTorTension.Name = "lblLdTorTension";
            // 
            // lblLdCompression
            // 
            this.lblLdCompression.AutoSize = true;
            this.lblLdCompression.Location = new System.Drawing.Point(10, 176);
            this.lblLdCompression.TabIndex = 61;
            this.lblLdCompression.Text = "Ld, deformed, compression";
            this.lblLdCompression.Name = "lblLdCompression";
            // 
            // lblLdTorCompression
            // 
            this.lblLdTorCompression.AutoSize = true;
            this.lblLdTorCompression.Location = new System.Drawing.Point(190, 176);
            this.lblLdTorCompression.TabIndex = 62;
            this.lblLdTorCompression.Text = "";
            this.lblLdTorCompression.Name = "lblLdTorCompression";
            // 
            // lblScaleFactor2D
            // 
            this.lblScaleFactor2D.AutoSize = true;
            this.lblScaleFactor2D.Location = new System.Drawing.Point(12, 12);
            this.lblScaleFactor2D.TabIndex = 63;
            this.lblScaleFactor2D.Text = "2D scale factors";
            this.lblScaleFactor2D.Name = "lblScaleFactor2D";
            // 
            // dgvScaleFactor2D
            // 
            this.dgvScaleFactor2D.AllowUserToAddRows = false;
            this.dgvScaleFactor2D.AllowUserToDeleteRows = false;
            this.dgvScaleFactor2D.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvScaleFactor2D.DataSource = this.scaleFactor2DBindingSource;
            this.dgvScaleFactor2D.Location = new System.Drawing.Point(15, 30);
            this.dgvScaleFactor2D.RowHeadersVisible = false;
            this.dgvScaleFactor2D.Size = new System.Drawing.Size(390, 150);
            this.dgvScaleFactor2D.TabIndex = 64;
            this.dgvScaleFactor2D.Name = "dgvScaleFactor2D";
            // 
            // lblTextHeight2D
            // 
            this.lblTextHeight2D.AutoSize = true;
            this.lblTextHeight2D.Location = new System.Drawing.Point(425, 12);
            this.lblTextHeight2D.TabIndex = 65;
            this.lblTextHeight2D.Text = "2D text heights";
            this.lblTextHeight2D.Name = "lblTextHeight2D";
            // 
            // dgvTextHeight2D
            // 
            this.dgvTextHeight2D.AllowUserToAddRows = false;
            this.dgvTextHeight2D.AllowUserToDeleteRows = false;
            this.dgvTextHeight2D.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvTextHeight2D.DataSource = this.textHeight2DBindingSource;
            this.dgvTextHeight2D.Location = new System.Drawing.Point(428, 30);
            this.dgvTextHeight2D.RowHeadersVisible = false;
            this.dgvTextHeight2D.Size = new System.Drawing.Size(390, 150);
            this.dgvTextHeight2D.TabIndex = 66;
            this.dgvTextHeight2D.Name = "dgvTextHeight2D";
            // 
            // tabGenLimits
            // 
            this.tabGenLimits.Location = new System.Drawing.Point(4, 22);
            this.tabGenLimits.Padding = new System.Windows.Forms.Padding(3);
            this.tabGenLimits.Size = new System.Drawing.Size(842, 420);
            this.tabGenLimits.TabIndex = 0;
            this.tabGenLimits.Text = "General Limits";
            this.tabGenLimits.UseVisualStyleBackColor = true;
            this.tabGenLimits.Controls.Add(this.lblGen1);
            this.tabGenLimits.Controls.Add(this.txtL_BarDia);
            this.tabGenLimits.Controls.Add(this.cmbL_BarDia);
            this.tabGenLimits.Controls.Add(this.lblGen2);
            this.tabGenLimits.Controls.Add(this.txtL_TieBarDia);
            this.tabGenLimits.Controls.Add(this.cmbL_TieBarDia);
            this.tabGenLimits.Controls.Add(this.lblGen3);
            this.tabGenLimits.Controls.Add(this.txtL_MaxSizeAgg);
            this.tabGenLimits.Controls.Add(this.cmbL_MaxSizeAgg);
            this.tabGenLimits.Controls.Add(this.lblGen4);
            this.tabGenLimits.Controls.Add(this.txt_SpanLimit);
            this.tabGenLimits.Controls.Add(this.cmb_SpanLimit);
            this.tabGenLimits.Controls.Add(this.lblGen5);
            this.tabGenLimits.Controls.Add(this.txtCrackWidth_normal);
            this.tabGenLimits.Controls.Add(this.cmbCrackWidth_normal);
            this.tabGenLimits.Controls.Add(this.lblGen6);
            this.tabGenLimits.Controls.Add(this.txtCrackWidth_harmful);
            this.tabGenLimits.Controls.Add(this.cmbCrackWidth_harmful);
            this.tabGenLimits.Controls.Add(this.lblGen7);
            this.tabGenLimits.Controls.Add(this.txtCrackWidth_Agg);
            this.tabGenLimits.Controls.Add(this.cmbCrackWidth_Agg);
            this.tabGenLimits.Controls.Add(this.lblUnitSystem);
            this.tabGenLimits.Controls.Add(this.lblForce);
            this.tabGenLimits.Controls.Add(this.lblLength);
            this.tabGenLimits.Controls.Add(this.lblStress1);
            this.tabGenLimits.Controls.Add(this.txt_BasicStress);
            this.tabGenLimits.Controls.Add(this.cmbUS_BasicStress);
            this.tabGenLimits.Controls.Add(this.cmbF_BasicStress);
            this.tabGenLimits.Controls.Add(this.cmbL_BasicStress);
            this.tabGenLimits.Controls.Add(this.lblStress2);
            this.tabGenLimits.Controls.Add(this.txt_BSlmt);
            this.tabGenLimits.Controls.Add(this.cmbUS_BSlmt);
            this.tabGenLimits.Controls.Add(this.cmbF_BSlmt);
            this.tabGenLimits.Controls.Add(this.cmbL_BSlmt);
            this.tabGenLimits.Controls.Add(this.lblStress3);
            this.tabGenLimits.Controls.Add(this.txt_Tensile);
            this.tabGenLimits.Controls.Add(this.cmbUS_Tensile);
            this.tabGenLimits.Controls.Add(this.cmbF_Tensile);
            this.tabGenLimits.Controls.Add(this.cmbL_Tensile);
            this.tabGenLimits.Controls.Add(this.lblStress4);
            this.tabGenLimits.Controls.Add(this.txt_ShearStress);
            this.tabGenLimits.Controls.Add(this.cmbUS_ShearStress);
            this.tabGenLimits.Controls.Add(this.cmbF_ShearStress);
            this.tabGenLimits.Controls.Add(this.cmbL_ShearStress);
            this.tabGenLimits.Controls.Add(this.lblStress5);
            this.tabGenLimits.Controls.Add(this.txt_ShearStressLmt);
            this.tabGenLimits.Controls.Add(this.cmbUS_ShearStressLmt);
            this.tabGenLimits.Controls.Add(this.cmbF_ShearStressLmt);
            this.tabGenLimits.Controls.Add(this.cmbL_ShearStressLmt);
            this.tabGenLimits.Controls.Add(this.chkDraw3D);
            this.tabGenLimits.Controls.Add(this.grpLd);
            this.tabGenLimits.Name = "tabGenLimits";
            // 
            // tabDrawing
            // 
            this.tabDrawing.Location = new System.Drawing.Point(4, 22);
            this.tabDrawing.Padding = new System.Windows.Forms.Padding(3);
            this.tabDrawing.Size = new System.Drawing.Size(842, 420);
            this.tabDrawing.TabIndex = 1;
            this.tabDrawing.Text = "2D Drawings";
            this.tabDrawing.UseVisualStyleBackColor = true;
            this.tabDrawing.Controls.Add(this.lblScaleFactor2D);
            this.tabDrawing.Controls.Add(this.dgvScaleFactor2D);
            this.tabDrawing.Controls.Add(this.lblTextHeight2D);
            this.tabDrawing.Controls.Add(this.dgvTextHeight2D);
            this.tabDrawing.Name = "tabDrawing";
            // 
            // tabSpecs
            // 
            this.tabSpecs.Location = new System.Drawing.Point(8, 8);
            this.tabSpecs.SelectedIndex = 0;
            this.tabSpecs.Size = new System.Drawing.Size(850, 446);
            this.tabSpecs.TabIndex = 0;
            this.tabSpecs.Controls.Add(this.tabGenLimits);
            this.tabSpecs.Controls.Add(this.tabDrawing);
            this.tabSpecs.Name = "tabSpecs";
            // 
            // btnReset
            // 
            this.btnReset.Location = new System.Drawing.Point(620, 462);
            this.btnReset.Size = new System.Drawing.Size(75, 23);
            this.btnReset.TabIndex = 1;
            this.btnReset.Text = "&Reset";
            this.btnReset.UseVisualStyleBackColor = true;
            this.btnReset.Name = "btnReset";
            this.btnReset.Click += new System.EventHandler(this.btnReset_Click);
            // 
            // btnSave
            // 
            this.btnSave.Location = new System.Drawing.Point(701, 462);
            this.btnSave.Size = new System.Drawing.Size(75, 23);
            this.btnSave.TabIndex = 2;
            this.btnSave.Text = "&Save";
            this.btnSave.UseVisualStyleBackColor = true;
            this.btnSave.Name = "btnSave";
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(782, 462);
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 3;
            this.btnCancel.Text = "&Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // RebarGeneralSpecs
            // 
            this.AcceptButton = this.btnSave;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(866, 494);
            this.Controls.Add(this.tabSpecs);
            this.Controls.Add(this.btnReset);
            this.Controls.Add(this.btnSave);
            this.Controls.Add(this.btnCancel);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "RebarGeneralSpecs";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "General Specifications";
            this.Load += new System.EventHandler(this.Options_Load);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.RebarSpecs_KeyDown);
            ((System.ComponentModel.ISupportInitialize)(this.bndGenralSpecs)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.BSGeneralSpec)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.slabSpecBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.colorsBindingSource1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.scaleFactor2DBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.textHeight2DBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dgvScaleFactor2D)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dgvTextHeight2D)).EndInit();
            this.tabSpecs.ResumeLayout(false);
            this.tabGenLimits.ResumeLayout(false);
            this.tabGenLimits.PerformLayout();
            this.grpLd.ResumeLayout(false);
            this.grpLd.PerformLayout();
            this.tabDrawing.ResumeLayout(false);
            this.tabDrawing.PerformLayout();
            this.ResumeLayout(false);
        }

        #endregion

        private System.Windows.Forms.Label lblGen1;
        private System.Windows.Forms.TextBox txtL_BarDia;
        private System.Windows.Forms.ComboBox cmbL_BarDia;
        private System.Windows.Forms.Label lblGen2;
        private System.Windows.Forms.TextBox txtL_TieBarDia;
        private System.Windows.Forms.ComboBox cmbL_TieBarDia;
        private System.Windows.Forms.Label lblGen3;
        private System.Windows.Forms.TextBox txtL_MaxSizeAgg;
        private System.Windows.Forms.ComboBox cmbL_MaxSizeAgg;
        private System.Windows.Forms.Label lblGen4;
        private System.Windows.Forms.TextBox txt_SpanLimit;
        private System.Windows.Forms.ComboBox cmb_SpanLimit;
        private System.Windows.Forms.Label lblGen5;
        private System.Windows.Forms.TextBox txtCrackWidth_normal;
        private System.Windows.Forms.ComboBox cmbCrackWidth_normal;
        private System.Windows.Forms.Label lblGen6;
        private System.Windows.Forms.TextBox txtCrackWidth_harmful;
        private System.Windows.Forms.ComboBox cmbCrackWidth_harmful;
        private System.Windows.Forms.Label lblGen7;
        private System.Windows.Forms.TextBox txtCrackWidth_Agg;
        private System.Windows.Forms.ComboBox cmbCrackWidth_Agg;
        private System.Windows.Forms.Label lblUnitSystem;
        private System.Windows.Forms.Label lblForce;
        private System.Windows.Forms.Label lblLength;
        private System.Windows.Forms.Label lblStress1;
        private System.Windows.Forms.TextBox txt_BasicStress;
        private System.Windows.Forms.ComboBox cmbUS_BasicStress;
        private System.Windows.Forms.ComboBox cmbF_BasicStress;
        private System.Windows.Forms.ComboBox cmbL_BasicStress;
        private System.Windows.Forms.Label lblStress2;
        private System.Windows.Forms.TextBox txt_BSlmt;
        private System.Windows.Forms.ComboBox cmbUS_BSlmt;
        private System.Windows.Forms.ComboBox cmbF_BSlmt;
        private System.Windows.Forms.ComboBox cmbL_BSlmt;
        private System.Windows.Forms.Label lblStress3;
        private System.Windows.Forms.TextBox txt_Tensile;
        private System.Windows.Forms.ComboBox cmbUS_Tensile;
        private System.Windows.Forms.ComboBox cmbF_Tensile;
        private System.Windows.Forms.ComboBox cmbL_Tensile;
        private System.Windows.Forms.Label lblStress4;
        private System.Windows.Forms.TextBox txt_ShearStress;
        private System.Windows.Forms.ComboBox cmbUS_ShearStress;
        private System.Windows.Forms.ComboBox cmbF_ShearStress;
        private System.Windows.Forms.ComboBox cmbL_ShearStress;
        private System.Windows.Forms.Label lblStress5;
        private System.Windows.Forms.TextBox txt_ShearStressLmt;
        private System.Windows.Forms.ComboBox cmbUS_ShearStressLmt;
        private System.Windows.Forms.ComboBox cmbF_ShearStressLmt;
        private System.Windows.Forms.ComboBox cmbL_ShearStressLmt;
        private System.Windows.Forms.CheckBox chkDraw3D;
        private System.Windows.Forms.GroupBox grpLd;
        private System.Windows.Forms.Label lblLdBarStress;
        private System.Windows.Forms.TextBox txtLdBarStress;
        private System.Windows.Forms.Label lblLdBondStress;
        private System.Windows.Forms.TextBox txtLdBondStress;
        private System.Windows.Forms.Button btnCalLD;
        private System.Windows.Forms.Label lblLdPlain;
        private System.Windows.Forms.Label lblLd1;
        private System.Windows.Forms.Label lblLdTension;
        private System.Windows.Forms.Label lblLdTorTension;
        private System.Windows.Forms.Label lblLdCompression;
        private System.Windows.Forms.Label lblLdTorCompression;
        private System.Windows.Forms.Label lblScaleFactor2D;
        private System.Windows.Forms.DataGridView dgvScaleFactor2D;
        private System.Windows.Forms.Label lblTextHeight2D;
        private System.Windows.Forms.DataGridView dgvTextHeight2D;
        private System.Windows.Forms.TabPage tabGenLimits;
        private System.Windows.Forms.TabPage tabDrawing;
        private System.Windows.Forms.TabControl tabSpecs;
        private System.Windows.Forms.Button btnReset;
        private System.Windows.Forms.Button btnSave;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.BindingSource bndGenralSpecs;
        private System.Windows.Forms.BindingSource BSGeneralSpec;
        private System.Windows.Forms.BindingSource slabSpecBindingSource;
        private System.Windows.Forms.BindingSource colorsBindingSource1;
        private System.Windows.Forms.BindingSource scaleFactor2DBindingSource;
        private System.Windows.Forms.BindingSource textHeight2DBindingSource;
    }
}
