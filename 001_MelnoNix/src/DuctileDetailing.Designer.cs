namespace MelnoNix
{
    public class DuctileDetailing : System.Windows.Forms.Form
    {
        internal System.Windows.Forms.TextBox txtSeismicZone;
        internal System.Windows.Forms.Label Label1;
        internal System.Windows.Forms.ComboBox cmbSeismicZone;
        internal System.Windows.Forms.GroupBox GroupBox5;
        internal System.Windows.Forms.Label Label75;
        internal System.Windows.Forms.TextBox txtC_SpecialHoops2;
        internal System.Windows.Forms.Label Label76;
        internal System.Windows.Forms.TextBox txtC_SpecialHoops1;
        internal System.Windows.Forms.Label Label78;
        internal System.Windows.Forms.Label Label79;
        internal System.Windows.Forms.Label Label80;
        internal System.Windows.Forms.TextBox TextBox68;
        internal System.Windows.Forms.TextBox txtC_SpecialHoops;
        internal System.Windows.Forms.Label Label73;
        internal System.Windows.Forms.TextBox txtC_CriticalLength2;
        internal System.Windows.Forms.Label Label74;
        internal System.Windows.Forms.Label Label72;
        internal System.Windows.Forms.TextBox txtC_CriticalLength1;
        internal System.Windows.Forms.Label Label71;
        internal System.Windows.Forms.Label Label67;
        internal System.Windows.Forms.Label Label68;
        internal System.Windows.Forms.TextBox TextBox62;
        internal System.Windows.Forms.TextBox txtC_CriticalLength;
        internal System.Windows.Forms.Label Label62;
        internal System.Windows.Forms.TextBox txtCL_ArchPrjLmt;
        internal System.Windows.Forms.TextBox txtC_ArchPrjLmt;
        internal System.Windows.Forms.Label Label61;
        internal System.Windows.Forms.Label Label58;
        internal System.Windows.Forms.TextBox txtCL_LapLocation;
        internal System.Windows.Forms.TextBox txtC_LapLocation;
        internal System.Windows.Forms.Label Label59;
        internal System.Windows.Forms.TextBox txtCL_DimLmt;
        internal System.Windows.Forms.TextBox txtC_DimLimit;
        internal System.Windows.Forms.Label Label56;
        internal System.Windows.Forms.TextBox txtC_LeastDim2;
        internal System.Windows.Forms.TextBox txtC_LeastDim;
        internal System.Windows.Forms.Label Label55;
        internal System.Windows.Forms.TextBox txtCL_LeastDim;
        internal System.Windows.Forms.TextBox txtC_LeastDim1;
        internal System.Windows.Forms.Label Label54;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.TabControl tabDDlimits;
        private System.Windows.Forms.TabPage tabPage2;
        private System.Windows.Forms.TabPage tabPage1;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.ComboBox cmbC_ArchPrjLmt;
        private System.Windows.Forms.ComboBox cmbC_LeastDim;
        private System.Windows.Forms.ComboBox cmbC_SpecialHoops2;
        private System.Windows.Forms.ComboBox cmbC_SpecialHoops1;
        private System.Windows.Forms.ComboBox cmbC_CriticalLength2;
        private System.Windows.Forms.Label label9;
        private System.Windows.Forms.Label label8;
        private System.Windows.Forms.BindingSource bindDDColumns;
        private DBOptions dBOptions;
        private System.Windows.Forms.Button btnReset;
        private System.Windows.Forms.Button btnSave;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.ComboBox cmbC_Hoopleg;
        internal System.Windows.Forms.Label Label66;
        internal System.Windows.Forms.Label Label65;
        internal System.Windows.Forms.Label Label64;
        internal System.Windows.Forms.TextBox txtCL_Hoopleg;
        internal System.Windows.Forms.TextBox txtC_Hoopleg;
        private System.Windows.Forms.Label label7;
        private System.Windows.Forms.ComboBox cmbC_MinFootingConf;
        internal System.Windows.Forms.TextBox txtC_MinFootingConf;
        internal System.Windows.Forms.Label Label86;
        internal System.Windows.Forms.TextBox TextBox72;
        private System.Windows.Forms.Label label6;
        internal System.Windows.Forms.Label Label69;
        internal System.Windows.Forms.Label Label70;
        internal System.Windows.Forms.TextBox txtCL_MaxHoopSpacing;
        internal System.Windows.Forms.TextBox txtC_MaxHoopSpace;
        private System.Windows.Forms.BindingSource BSUnitSysDDColumns;
        private System.Windows.Forms.ComboBox cmbC_LeastDim1;
        private System.Windows.Forms.TabControl tabBeamLimits;
        private System.Windows.Forms.TabPage LimitingValues;
        internal System.Windows.Forms.GroupBox GroupBox2;
        internal System.Windows.Forms.TextBox txtB_Firsthoop;
        internal System.Windows.Forms.Label Label46;
        internal System.Windows.Forms.TextBox txtCL_Firsthoop;
        internal System.Windows.Forms.Label Label38;
        internal System.Windows.Forms.TextBox txtB_Ld;
        internal System.Windows.Forms.Label Label37;
        internal System.Windows.Forms.TextBox txtCL_Ld;
        internal System.Windows.Forms.Label Label35;
        internal System.Windows.Forms.TextBox txtCL_Steel;
        internal System.Windows.Forms.TextBox txtB_Steel;
        internal System.Windows.Forms.Label Label36;
        internal System.Windows.Forms.TextBox txtCL_SteelRatio;
        internal System.Windows.Forms.TextBox txtB_SteelRatio;
        internal System.Windows.Forms.Label Label33;
        internal System.Windows.Forms.Label Label34;
        internal System.Windows.Forms.TextBox txtCL_MaxfaceSteel;
        internal System.Windows.Forms.TextBox txtB_MaxfaceSteel;
        internal System.Windows.Forms.Label Label32;
        internal System.Windows.Forms.Label Label28;
        internal System.Windows.Forms.TextBox txtCL_MinTensionSteel;
        internal System.Windows.Forms.TextBox txtB_MinTensionSteel;
        internal System.Windows.Forms.Label Label31;
        internal System.Windows.Forms.TextBox txtCL_Minfacebars;
        internal System.Windows.Forms.TextBox txtB_Minfacebars;
        internal System.Windows.Forms.Label Label30;
        internal System.Windows.Forms.Label Label29;
        internal System.Windows.Forms.TextBox txtCL_MaxDepth;
        internal System.Windows.Forms.TextBox txtB_MaxDepth;
        internal System.Windows.Forms.Label Label25;
        internal System.Windows.Forms.TextBox txtCL_MinWidth;
        internal System.Windows.Forms.TextBox txtB_MinWidth;
        internal System.Windows.Forms.TextBox txtCL_HookType;
        internal System.Windows.Forms.Label Label16;
        internal System.Windows.Forms.Label Label26;
        internal System.Windows.Forms.TextBox txtCL_ClearSpan;
        internal System.Windows.Forms.TextBox txtCL_DepthRatio;
        internal System.Windows.Forms.TextBox txtB_DepthRatio;
        internal System.Windows.Forms.TextBox txtCL_Storeys;
        internal System.Windows.Forms.Label label10;
        internal System.Windows.Forms.TextBox txtB_ClearSpan;
        internal System.Windows.Forms.Label label12;
        internal System.Windows.Forms.TextBox txtB_Storeys;
        internal System.Windows.Forms.Label label13;
        private System.Windows.Forms.TabPage MaxMin;
        internal System.Windows.Forms.Label Label51;
        internal System.Windows.Forms.TextBox txtB_CriticalSection;
        internal System.Windows.Forms.Label Label52;
        internal System.Windows.Forms.TextBox txtCL_CriticalSection;
        internal System.Windows.Forms.TextBox txtB_Lap;
        internal System.Windows.Forms.Label Label50;
        internal System.Windows.Forms.TextBox txtCL_Lap;
        internal System.Windows.Forms.Label Label47;
        internal System.Windows.Forms.TextBox txtB_HoopSpacingMax;
        internal System.Windows.Forms.Label Label48;
        internal System.Windows.Forms.TextBox txtCL_HoopSpacingMax;
        private System.Windows.Forms.Label label40;
        private System.Windows.Forms.Label label39;
        private System.Windows.Forms.Label label24;
        private System.Windows.Forms.Label label23;
        private System.Windows.Forms.Label label22;
        private System.Windows.Forms.Label label21;
        private System.Windows.Forms.Label label20;
        private System.Windows.Forms.Label label19;
        private System.Windows.Forms.Label label18;
        private System.Windows.Forms.Label label17;
        private System.Windows.Forms.Label label15;
        private System.Windows.Forms.Label label14;
        private System.Windows.Forms.ComboBox cmbB_MinWidth;
        private System.Windows.Forms.ComboBox cmbB_ClearSpan;
        private System.Windows.Forms.Label label11;
        private System.Windows.Forms.ComboBox cmbB_Firsthoop;
        private System.Windows.Forms.Label label41;
        private System.Windows.Forms.Label label27;
        private System.Windows.Forms.ComboBox cmbB_Lap;
        private System.Windows.Forms.BindingSource bndDDBeams;
        internal System.Windows.Forms.GroupBox GroupBox3;
        internal System.Windows.Forms.TextBox txtB_Minof_HoopSpacing2;
        internal System.Windows.Forms.Label label42;
        internal System.Windows.Forms.Label label45;
        internal System.Windows.Forms.TextBox txtCl_Minof_HoopSpacing;
        internal System.Windows.Forms.Label label49;
        internal System.Windows.Forms.TextBox txtB_Minof_HoopSpacing;
        internal System.Windows.Forms.TextBox txtB_Minof_HoopSpacing1;
        internal System.Windows.Forms.Label label53;
        internal System.Windows.Forms.GroupBox groupBox4;
        internal System.Windows.Forms.Label label101;
        internal System.Windows.Forms.Label label100;
        internal System.Windows.Forms.Label label99;
        internal System.Windows.Forms.TextBox txtCl_fy;
        internal System.Windows.Forms.Label label77;
        internal System.Windows.Forms.TextBox txt_fy;
        internal System.Windows.Forms.Label label85;
        internal System.Windows.Forms.TextBox txtCl_fck;
        internal System.Windows.Forms.Label label87;
        internal System.Windows.Forms.TextBox txt_fck;
        internal System.Windows.Forms.TextBox txt_fck1;
        internal System.Windows.Forms.Label label90;
        internal System.Windows.Forms.TextBox txtCl_Maxof_HoopSpacing;
        internal System.Windows.Forms.TextBox txtB_Maxof_HoopSpacing;
        internal System.Windows.Forms.Label label92;
        internal System.Windows.Forms.TextBox txtCl_Maxof_HoopDia;
        internal System.Windows.Forms.Label label93;
        internal System.Windows.Forms.TextBox txtB_Maxof_HoopDia;
        internal System.Windows.Forms.TextBox txtB_Maxof_HoopDia1;
        internal System.Windows.Forms.Label label95;
        internal System.Windows.Forms.Label label96;
        internal System.Windows.Forms.TextBox txtCl_Maxof_HookValue;
        internal System.Windows.Forms.Label label97;
        internal System.Windows.Forms.TextBox txtB_Maxof_HookValue;
        internal System.Windows.Forms.TextBox txtB_Maxof_HookValue1;
        private System.Windows.Forms.ComboBox cmbL_fck1;
        private System.Windows.Forms.ComboBox cmbF_fck1;
        private System.Windows.Forms.ComboBox cmbUS_fck1;
        private System.Windows.Forms.ComboBox cmbL_fck;
        private System.Windows.Forms.ComboBox cmbF_fck;
        private System.Windows.Forms.ComboBox cmbUS_fy;
        private System.Windows.Forms.ComboBox cmbUS_fck;
        internal System.Windows.Forms.Label label102;
        internal System.Windows.Forms.Label label91;
        private System.Windows.Forms.ComboBox cmbB_Maxof_HoopSpacing;
        private System.Windows.Forms.ComboBox cmbB_Maxof_HoopDia1;
        private System.Windows.Forms.ComboBox cmbB_Maxof_HoopDia;
        private System.Windows.Forms.ComboBox cmbL_fy;
        private System.Windows.Forms.ComboBox cmbF_fy;
        private System.Windows.Forms.ComboBox cmbB_Maxof_HookValue1;
        private System.Windows.Forms.ComboBox cmbB_Minof_HoopSpacing2;
        internal System.Windows.Forms.Label label57;
        private System.Windows.Forms.BindingSource BSUnitSysDDBeams;
        private System.Windows.Forms.BindingSource zonesBindingSource;
        private GARDENIA.UnitSystems.UnitSystem PrevUnitSystem;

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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(DuctileDetailing));
            this.txtSeismicZone = new System.Windows.Forms.TextBox();
            this.bindDDColumns = new System.Windows.Forms.BindingSource(this.components);
            this.dBOptions = new MelnoNix.DBOptions();
            this.Label1 = new System.Windows.Forms.Label();
            this.cmbSeismicZone = new System.Windows.Forms.ComboBox();
            this.zonesBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.GroupBox5 = new System.Windows.Forms.GroupBox();
            this.cmbC_LeastDim1 = new System.Windows.Forms.ComboBox();
            this.BSUnitSysDDColumns = new System.Windows.Forms.BindingSource(this.components);
            this.cmbC_Hoopleg = new System.Windows.Forms.ComboBox();
            this.Label66 = new System.Windows.Forms.Label();
            this.Label65 = new System.Windows.Forms.Label();
            this.Label64 = new System.Windows.Forms.Label();
            this.txtCL_Hoopleg = new System.Windows.Forms.TextBox();
            this.txtC_Hoopleg = new System.Windows.Forms.TextBox();
            this.label7 = new System.Windows.Forms.Label();
            this.cmbC_MinFootingConf = new System.Windows.Forms.ComboBox();
            this.txtC_MinFootingConf = new System.Windows.Forms.TextBox();
            this.Label86 = new System.Windows.Forms.Label();
            this.TextBox72 = new System.Windows.Forms.TextBox();
            this.label6 = new System.Windows.Forms.Label();
            this.Label69 = new System.Windows.Forms.Label();
            this.Label70 = new System.Windows.Forms.Label();
            this.txtCL_MaxHoopSpacing = new System.Windows.Forms.TextBox();
            this.txtC_MaxHoopSpace = new System.Windows.Forms.TextBox();
            this.label9 = new System.Windows.Forms.Label();
            this.label8 = new System.Windows.Forms.Label();
            this.cmbC_SpecialHoops2 = new System.Windows.Forms.ComboBox();
            this.cmbC_SpecialHoops1 = new System.Windows.Forms.ComboBox();
            this.cmbC_CriticalLength2 = new System.Windows.Forms.ComboBox();
            this.label5 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.cmbC_ArchPrjLmt = new System.Windows.Forms.ComboBox();
            this.cmbC_LeastDim = new System.Windows.Forms.ComboBox();
            this.Label75 = new System.Windows.Forms.Label();
            this.txtC_SpecialHoops2 = new System.Windows.Forms.TextBox();
            this.Label76 = new System.Windows.Forms.Label();
            this.txtC_SpecialHoops1 = new System.Windows.Forms.TextBox();
            this.Label78 = new System.Windows.Forms.Label();
            this.Label79 = new System.Windows.Forms.Label();
            this.Label80 = new System.Windows.Forms.Label();
            this.TextBox68 = new System.Windows.Forms.TextBox();
            this.txtC_SpecialHoops = new System.Windows.Forms.TextBox();
            this.Label73 = new System.Windows.Forms.Label();
            this.txtC_CriticalLength2 = new System.Windows.Forms.TextBox();
            this.Label74 = new System.Windows.Forms.Label();
            this.Label72 = new System.Windows.Forms.Label();
            this.txtC_CriticalLength1 = new System.Windows.Forms.TextBox();
            this.Label71 = new System.Windows.Forms.Label();
            this.Label67 = new System.Windows.Forms.Label();
            this.Label68 = new System.Windows.Forms.Label();
            this.TextBox62 = new System.Windows.Forms.TextBox();
            this.txtC_CriticalLength = new System.Windows.Forms.TextBox();
            this.Label62 = new System.Windows.Forms.Label();
            this.txtCL_ArchPrjLmt = new System.Windows.Forms.TextBox();
            this.txtC_ArchPrjLmt = new System.Windows.Forms.TextBox();
            this.Label61 = new System.Windows.Forms.Label();
            this.Label58 = new System.Windows.Forms.Label();
            this.txtCL_LapLocation = new System.Windows.Forms.TextBox();
            this.txtC_LapLocation = new System.Windows.Forms.TextBox();
            this.Label59 = new System.Windows.Forms.Label();
            this.txtCL_DimLmt = new System.Windows.Forms.TextBox();
            this.txtC_DimLimit = new System.Windows.Forms.TextBox();
            this.Label56 = new System.Windows.Forms.Label();
            this.txtC_LeastDim2 = new System.Windows.Forms.TextBox();
            this.txtC_LeastDim = new System.Windows.Forms.TextBox();
            this.Label55 = new System.Windows.Forms.Label();
            this.txtCL_LeastDim = new System.Windows.Forms.TextBox();
            this.txtC_LeastDim1 = new System.Windows.Forms.TextBox();
            this.Label54 = new System.Windows.Forms.Label();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.tabDDlimits = new System.Windows.Forms.TabControl();
            this.tabPage1 = new System.Windows.Forms.TabPage();
            this.tabPage2 = new System.Windows.Forms.TabPage();
            this.tabBeamLimits = new System.Windows.Forms.TabControl();
            this.LimitingValues = new System.Windows.Forms.TabPage();
            this.GroupBox2 = new System.Windows.Forms.GroupBox();
            this.label41 = new System.Windows.Forms.Label();
            this.label27 = new System.Windows.Forms.Label();
            this.cmbB_Lap = new System.Windows.Forms.ComboBox();
            this.BSUnitSysDDBeams = new System.Windows.Forms.BindingSource(this.components);
            this.label11 = new System.Windows.Forms.Label();
            this.cmbB_Firsthoop = new System.Windows.Forms.ComboBox();
            this.cmbB_MinWidth = new System.Windows.Forms.ComboBox();
            this.cmbB_ClearSpan = new System.Windows.Forms.ComboBox();
            this.label40 = new System.Windows.Forms.Label();
            this.label39 = new System.Windows.Forms.Label();
            this.label24 = new System.Windows.Forms.Label();
            this.label23 = new System.Windows.Forms.Label();
            this.label22 = new System.Windows.Forms.Label();
            this.label21 = new System.Windows.Forms.Label();
            this.label20 = new System.Windows.Forms.Label();
            this.label19 = new System.Windows.Forms.Label();
            this.label18 = new System.Windows.Forms.Label();
            this.label17 = new System.Windows.Forms.Label();
            this.label15 = new System.Windows.Forms.Label();
            this.label14 = new System.Windows.Forms.Label();
            this.Label51 = new System.Windows.Forms.Label();
            this.txtB_CriticalSection = new System.Windows.Forms.TextBox();
            this.bndDDBeams = new System.Windows.Forms.BindingSource(this.components);
            this.Label52 = new System.Windows.Forms.Label();
            this.txtCL_CriticalSection = new System.Windows.Forms.TextBox();
            this.txtB_Lap = new System.Windows.Forms.TextBox();
            this.Label50 = new System.Windows.Forms.Label();
            this.txtCL_Lap = new System.Windows.Forms.TextBox();
            this.Label47 = new System.Windows.Forms.Label();
            this.txtB_HoopSpacingMax = new System.Windows.Forms.TextBox();
            this.Label48 = new System.Windows.Forms.Label();
            this.txtCL_HoopSpacingMax = new System.Windows.Forms.TextBox();
            this.txtB_Firsthoop = new System.Windows.Forms.TextBox();
            this.Label46 = new System.Windows.Forms.Label();
            this.txtCL_Firsthoop = new System.Windows.Forms.TextBox();
            this.Label38 = new System.Windows.Forms.Label();
            this.txtB_Ld = new System.Windows.Forms.TextBox();
            this.Label37 = new System.Windows.Forms.Label();
            this.txtCL_Ld = new System.Windows.Forms.TextBox();
            this.Label35 = new System.Windows.Forms.Label();
            this.txtCL_Steel = new System.Windows.Forms.TextBox();
            this.txtB_Steel = new System.Windows.Forms.TextBox();
            this.Label36 = new System.Windows.Forms.Label();
            this.txtCL_SteelRatio = new System.Windows.Forms.TextBox();
            this.txtB_SteelRatio = new System.Windows.Forms.TextBox();
            this.Label33 = new System.Windows.Forms.Label();
            this.Label34 = new System.Windows.Forms.Label();
            this.txtCL_MaxfaceSteel = new System.Windows.Forms.TextBox();
            this.txtB_MaxfaceSteel = new System.Windows.Forms.TextBox();
            this.Label32 = new System.Windows.Forms.Label();
            this.Label28 = new System.Windows.Forms.Label();
            this.txtCL_MinTensionSteel = new System.Windows.Forms.TextBox();
            this.txtB_MinTensionSteel = new System.Windows.Forms.TextBox();
            this.Label31 = new System.Windows.Forms.Label();
            this.txtCL_Minfacebars = new System.Windows.Forms.TextBox();
            this.txtB_Minfacebars = new System.Windows.Forms.TextBox();
            this.Label30 = new System.Windows.Forms.Label();
            this.Label29 = new System.Windows.Forms.Label();
            this.txtCL_MaxDepth = new System.Windows.Forms.TextBox();
            this.txtB_MaxDepth = new System.Windows.Forms.TextBox();
            this.Label25 = new System.Windows.Forms.Label();
            this.txtCL_MinWidth = new System.Windows.Forms.TextBox();
            this.txtB_MinWidth = new System.Windows.Forms.TextBox();
            this.txtCL_HookType = new System.Windows.Forms.TextBox();
            this.Label16 = new System.Windows.Forms.Label();
            this.Label26 = new System.Windows.Forms.Label();
            this.txtCL_ClearSpan = new System.Windows.Forms.TextBox();
            this.txtCL_DepthRatio = new System.Windows.Forms.TextBox();
            this.txtB_DepthRatio = new System.Windows.Forms.TextBox();
            this.txtCL_Storeys = new System.Windows.Forms.TextBox();
            this.label10 = new System.Windows.Forms.Label();
            this.txtB_ClearSpan = new System.Windows.Forms.TextBox();
            this.label12 = new System.Windows.Forms.Label();
            this.txtB_Storeys = new System.Windows.Forms.TextBox();
            this.label13 = new System.Windows.Forms.Label();
            this.MaxMin = new System.Windows.Forms.TabPage();
            this.GroupBox3 = new System.Windows.Forms.GroupBox();
            this.cmbB_Minof_HoopSpacing2 = new System.Windows.Forms.ComboBox();
            this.label57 = new System.Windows.Forms.Label();
            this.txtB_Minof_HoopSpacing2 = new System.Windows.Forms.TextBox();
            this.label42 = new System.Windows.Forms.Label();
            this.label45 = new System.Windows.Forms.Label();
            this.txtCl_Minof_HoopSpacing = new System.Windows.Forms.TextBox();
            this.label49 = new System.Windows.Forms.Label();
            this.txtB_Minof_HoopSpacing = new System.Windows.Forms.TextBox();
            this.txtB_Minof_HoopSpacing1 = new System.Windows.Forms.TextBox();
            this.label53 = new System.Windows.Forms.Label();
            this.groupBox4 = new System.Windows.Forms.GroupBox();
            this.cmbL_fy = new System.Windows.Forms.ComboBox();
            this.cmbF_fy = new System.Windows.Forms.ComboBox();
            this.cmbB_Maxof_HookValue1 = new System.Windows.Forms.ComboBox();
            this.cmbL_fck1 = new System.Windows.Forms.ComboBox();
            this.cmbF_fck1 = new System.Windows.Forms.ComboBox();
            this.cmbUS_fck1 = new System.Windows.Forms.ComboBox();
            this.cmbL_fck = new System.Windows.Forms.ComboBox();
            this.cmbF_fck = new System.Windows.Forms.ComboBox();
            this.cmbUS_fy = new System.Windows.Forms.ComboBox();
            this.cmbUS_fck = new System.Windows.Forms.ComboBox();
            this.label102 = new System.Windows.Forms.Label();
            this.label91 = new System.Windows.Forms.Label();
            this.cmbB_Maxof_HoopSpacing = new System.Windows.Forms.ComboBox();
            this.cmbB_Maxof_HoopDia1 = new System.Windows.Forms.ComboBox();
            this.cmbB_Maxof_HoopDia = new System.Windows.Forms.ComboBox();
            this.label101 = new System.Windows.Forms.Label();
            this.label100 = new System.Windows.Forms.Label();
            this.label99 = new System.Windows.Forms.Label();
            this.txtCl_fy = new System.Windows.Forms.TextBox();
            this.label77 = new System.Windows.Forms.Label();
            this.txt_fy = new System.Windows.Forms.TextBox();
            this.label85 = new System.Windows.Forms.Label();
            this.txtCl_fck = new System.Windows.Forms.TextBox();
            this.label87 = new System.Windows.Forms.Label();
            this.txt_fck = new System.Windows.Forms.TextBox();
            this.txt_fck1 = new System.Windows.Forms.TextBox();
            this.label90 = new System.Windows.Forms.Label();
            this.txtCl_Maxof_HoopSpacing = new System.Windows.Forms.TextBox();
            this.txtB_Maxof_HoopSpacing = new System.Windows.Forms.TextBox();
            this.label92 = new System.Windows.Forms.Label();
            this.txtCl_Maxof_HoopDia = new System.Windows.Forms.TextBox();
            this.label93 = new System.Windows.Forms.Label();
            this.txtB_Maxof_HoopDia = new System.Windows.Forms.TextBox();
            this.txtB_Maxof_HoopDia1 = new System.Windows.Forms.TextBox();
            this.label95 = new System.Windows.Forms.Label();
            this.label96 = new System.Windows.Forms.Label();
            this.txtCl_Maxof_HookValue = new System.Windows.Forms.TextBox();
            this.label97 = new System.Windows.Forms.Label();
            this.txtB_Maxof_HookValue = new System.Windows.Forms.TextBox();
            this.txtB_Maxof_HookValue1 = new System.Windows.Forms.TextBox();
            this.btnReset = new System.Windows.Forms.Button();
            this.btnSave = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)(this.bindDDColumns)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dBOptions)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.zonesBindingSource)).BeginInit();
            this.GroupBox5.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.BSUnitSysDDColumns)).BeginInit();
            this.groupBox1.SuspendLayout();
            this.tabDDlimits.SuspendLayout();
            this.tabPage1.SuspendLayout();
            this.tabPage2.SuspendLayout();
            this.tabBeamLimits.SuspendLayout();
            this.LimitingValues.SuspendLayout();
            this.GroupBox2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.BSUnitSysDDBeams)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.bndDDBeams)).BeginInit();
            this.MaxMin.SuspendLayout();
            this.GroupBox3.SuspendLayout();
            this.groupBox4.SuspendLayout();
            this.SuspendLayout();
            // 
            // txtSeismicZone
            // 
            this.txtSeismicZone.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bindDDColumns, "SeismicZone_CL", true));
            this.txtSeismicZone.Location = new System.Drawing.Point(640, 31);
            this.txtSeismicZone.Name = "txtSeismicZone";
            this.txtSeismicZone.Size = new System.Drawing.Size(129, 21);
            this.txtSeismicZone.TabIndex = 35;
            // 
            // bindDDColumns
            // 
            this.bindDDColumns.DataMember = "DuctileDetailingColumns";
            this.bindDDColumns.DataSource = this.dBOptions;
            // 
            // dBOptions
            // 
            this.dBOptions.DataSetName = "DBOptions";
            this.dBOptions.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema;

            // 
            // Label1
            // 
            this.Label1.AutoSize = true;
            this.Label1.ForeColor = System.Drawing.SystemColors.ControlText;
            this.Label1.Location = new System.Drawing.Point(14, 25);
            this.Label1.Name = "Label1";
            this.Label1.Size = new System.Drawing.Size(84, 13);
            this.Label1.TabIndex = 34;
            this.Label1.Text = "Seismic Zone";
            // 
            // cmbSeismicZone
            // 
            this.cmbSeismicZone.DataSource = this.zonesBindingSource;
            this.cmbSeismicZone.DisplayMember = "Zone";
            this.cmbSeismicZone.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbSeismicZone.FormattingEnabled = true;
            this.cmbSeismicZone.Location = new System.Drawing.Point(104, 22);
            this.cmbSeismicZone.Name = "cmbSeismicZone";
            this.cmbSeismicZone.Size = new System.Drawing.Size(61, 21);
            this.cmbSeismicZone.TabIndex = 33;
            this.cmbSeismicZone.ValueMember = "ID";
            // 
            // zonesBindingSource
            // 
            this.zonesBindingSource.DataMember = "Zones";
            this.zonesBindingSource.DataSource = this.dBOptions;
            // 
            // GroupBox5
            // 
            this.GroupBox5.BackColor = System.Drawing.SystemColors.ControlLightLight;
            this.GroupBox5.Controls.Add(this.cmbC_LeastDim1);
            this.GroupBox5.Controls.Add(this.cmbC_Hoopleg);
            this.GroupBox5.Controls.Add(this.Label66);
            this.GroupBox5.Controls.Add(this.Label65);
            this.GroupBox5.Controls.Add(this.Label64);
            this.GroupBox5.Controls.Add(this.txtCL_Hoopleg);
            this.GroupBox5.Controls.Add(this.txtC_Hoopleg);
            this.GroupBox5.Controls.Add(this.label7);
            this.GroupBox5.Controls.Add(this.cmbC_MinFootingConf);
            this.GroupBox5.Controls.Add(this.txtC_MinFootingConf);
            this.GroupBox5.Controls.Add(this.Label86);
            this.GroupBox5.Controls.Add(this.TextBox72);
            this.GroupBox5.Controls.Add(this.label6);
            this.GroupBox5.Controls.Add(this.Label69);
            this.GroupBox5.Controls.Add(this.Label70);
            this.GroupBox5.Controls.Add(this.txtCL_MaxHoopSpacing);
            this.GroupBox5.Controls.Add(this.txtC_MaxHoopSpace);
            this.GroupBox5.Controls.Add(this.label9);
            this.GroupBox5.Controls.Add(this.label8);
            this.GroupBox5.Controls.Add(this.cmbC_SpecialHoops2);
            this.GroupBox5.Controls.Add(this.cmbC_SpecialHoops1);
            this.GroupBox5.Controls.Add(this.cmbC_CriticalLength2);
            this.GroupBox5.Controls.Add(this.label5);
            this.GroupBox5.Controls.Add(this.label4);
            this.GroupBox5.Controls.Add(this.label3);
            this.GroupBox5.Controls.Add(this.label2);
            this.GroupBox5.Controls.Add(this.cmbC_ArchPrjLmt);
            this.GroupBox5.Controls.Add(this.cmbC_LeastDim);
            this.GroupBox5.Controls.Add(this.Label75);
            this.GroupBox5.Controls.Add(this.txtC_SpecialHoops2);
            this.GroupBox5.Controls.Add(this.Label76);
            this.GroupBox5.Controls.Add(this.txtC_SpecialHoops1);
            this.GroupBox5.Controls.Add(this.Label78);
            this.GroupBox5.Controls.Add(this.Label79);
            this.GroupBox5.Controls.Add(this.Label80);
            this.GroupBox5.Controls.Add(this.TextBox68);
            this.GroupBox5.Controls.Add(this.txtC_SpecialHoops);
            this.GroupBox5.Controls.Add(this.Label73);
            this.GroupBox5.Controls.Add(this.txtC_CriticalLength2);
            this.GroupBox5.Controls.Add(this.Label74);
            this.GroupBox5.Controls.Add(this.Label72);
            this.GroupBox5.Controls.Add(this.txtC_CriticalLength1);
            this.GroupBox5.Controls.Add(this.Label71);
            this.GroupBox5.Controls.Add(this.Label67);
            this.GroupBox5.Controls.Add(this.Label68);
            this.GroupBox5.Controls.Add(this.TextBox62);
            this.GroupBox5.Controls.Add(this.txtC_CriticalLength);
            this.GroupBox5.Controls.Add(this.Label62);
            this.GroupBox5.Controls.Add(this.txtCL_ArchPrjLmt);
            this.GroupBox5.Controls.Add(this.txtC_ArchPrjLmt);
            this.GroupBox5.Controls.Add(this.Label61);
            this.GroupBox5.Controls.Add(this.Label58);
            this.GroupBox5.Controls.Add(this.txtCL_LapLocation);
            this.GroupBox5.Controls.Add(this.txtC_LapLocation);
            this.GroupBox5.Controls.Add(this.Label59);
            this.GroupBox5.Controls.Add(this.txtCL_DimLmt);
            this.GroupBox5.Controls.Add(this.txtC_DimLimit);
            this.GroupBox5.Controls.Add(this.Label56);
            this.GroupBox5.Controls.Add(this.txtC_LeastDim2);
            this.GroupBox5.Controls.Add(this.txtC_LeastDim);
            this.GroupBox5.Controls.Add(this.Label55);
            this.GroupBox5.Controls.Add(this.txtCL_LeastDim);
            this.GroupBox5.Controls.Add(this.txtC_LeastDim1);
            this.GroupBox5.Controls.Add(this.Label54);
            this.GroupBox5.ForeColor = System.Drawing.SystemColors.Highlight;
            this.GroupBox5.Location = new System.Drawing.Point(9, 54);
            this.GroupBox5.Name = "GroupBox5";
            this.GroupBox5.Size = new System.Drawing.Size(770, 291);
            this.GroupBox5.TabIndex = 32;
            this.GroupBox5.TabStop = false;
            this.GroupBox5.Text = "Conditional Values";
            // 
            // cmbC_LeastDim1
            // 
            this.cmbC_LeastDim1.DataBindings.Add(new System.Windows.Forms.Binding("SelectedValue", this.BSUnitSysDDColumns, "L_LD1", true));
            this.cmbC_LeastDim1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbC_LeastDim1.FormattingEnabled = true;
            this.cmbC_LeastDim1.Location = new System.Drawing.Point(508, 26);
            this.cmbC_LeastDim1.Name = "cmbC_LeastDim1";
            this.cmbC_LeastDim1.Size = new System.Drawing.Size(46, 21);
            this.cmbC_LeastDim1.TabIndex = 124;
            this.cmbC_LeastDim1.SelectedIndexChanged += new System.EventHandler(this.cmblengthUnits_SelectedIndexChanged);
            this.cmbC_LeastDim1.Enter += new System.EventHandler(this.cmbLengthUnits_Enter);
            // 
            // BSUnitSysDDColumns
            // 
            this.BSUnitSysDDColumns.DataMember = "UnitSystemDD";
            this.BSUnitSysDDColumns.DataSource = this.dBOptions;
            // 
            // cmbC_Hoopleg
            // 
            this.cmbC_Hoopleg.DataBindings.Add(new System.Windows.Forms.Binding("SelectedValue", this.BSUnitSysDDColumns, "L_HoopLeg", true));
            this.cmbC_Hoopleg.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbC_Hoopleg.FormattingEnabled = true;
            this.cmbC_Hoopleg.Location = new System.Drawing.Point(314, 257);
            this.cmbC_Hoopleg.Name = "cmbC_Hoopleg";
            this.cmbC_Hoopleg.Size = new System.Drawing.Size(65, 21);
            this.cmbC_Hoopleg.TabIndex = 123;
            this.cmbC_Hoopleg.SelectedIndexChanged += new System.EventHandler(this.cmblengthUnits_SelectedIndexChanged);
            this.cmbC_Hoopleg.Enter += new System.EventHandler(this.cmbLengthUnits_Enter);
            // 
            // Label66
            // 
            this.Label66.AutoSize = true;
            this.Label66.ForeColor = System.Drawing.Color.Black;
            this.Label66.Location = new System.Drawing.Point(175, 258);
            this.Label66.Name = "Label66";
            this.Label66.Size = new System.Drawing.Size(70, 13);
            this.Label66.TabIndex = 122;
            this.Label66.Text = "Hoop leg >";
            // 
            // Label65
            // 
            this.Label65.AutoSize = true;
            this.Label65.ForeColor = System.Drawing.Color.Black;
            this.Label65.Location = new System.Drawing.Point(137, 258);
            this.Label65.Name = "Label65";
            this.Label65.Size = new System.Drawing.Size(41, 13);
            this.Label65.TabIndex = 121;
            this.Label65.Text = "WHEN";
            // 
            // Label64
            // 
            this.Label64.AutoSize = true;
            this.Label64.ForeColor = System.Drawing.Color.Black;
            this.Label64.Location = new System.Drawing.Point(9, 257);
            this.Label64.Name = "Label64";
            this.Label64.Size = new System.Drawing.Size(131, 13);
            this.Label64.TabIndex = 119;
            this.Label64.Text = "Crosstie Requirement";
            // 
            // txtCL_Hoopleg
            // 
            this.txtCL_Hoopleg.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bindDDColumns, "Hoopleg_CL", true));
            this.txtCL_Hoopleg.Location = new System.Drawing.Point(631, 255);
            this.txtCL_Hoopleg.Name = "txtCL_Hoopleg";
            this.txtCL_Hoopleg.Size = new System.Drawing.Size(128, 21);
            this.txtCL_Hoopleg.TabIndex = 118;
            this.txtCL_Hoopleg.Text = "Cl: 7.2.3 of IS 13920";
            // 
            // txtC_Hoopleg
            // 
            this.txtC_Hoopleg.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bindDDColumns, "Hoopleg", true));
            this.txtC_Hoopleg.Location = new System.Drawing.Point(247, 258);
            this.txtC_Hoopleg.Name = "txtC_Hoopleg";
            this.txtC_Hoopleg.Size = new System.Drawing.Size(62, 21);
            this.txtC_Hoopleg.TabIndex = 117;
            this.txtC_Hoopleg.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // label7
            // 
            this.label7.AutoSize = true;
            this.label7.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label7.ForeColor = System.Drawing.Color.Black;
            this.label7.Location = new System.Drawing.Point(171, 167);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(11, 13);
            this.label7.TabIndex = 116;
            this.label7.Text = ":";
            // 
            // cmbC_MinFootingConf
            // 
            this.cmbC_MinFootingConf.DataBindings.Add(new System.Windows.Forms.Binding("SelectedValue", this.BSUnitSysDDColumns, "L_MinFootingConf", true));
            this.cmbC_MinFootingConf.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbC_MinFootingConf.FormattingEnabled = true;
            this.cmbC_MinFootingConf.Location = new System.Drawing.Point(257, 166);
            this.cmbC_MinFootingConf.Name = "cmbC_MinFootingConf";
            this.cmbC_MinFootingConf.Size = new System.Drawing.Size(65, 21);
            this.cmbC_MinFootingConf.TabIndex = 115;
            this.cmbC_MinFootingConf.SelectedIndexChanged += new System.EventHandler(this.cmblengthUnits_SelectedIndexChanged);
            this.cmbC_MinFootingConf.Enter += new System.EventHandler(this.cmbLengthUnits_Enter);
            // 
            // txtC_MinFootingConf
            // 
            this.txtC_MinFootingConf.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bindDDColumns, "MinFootingConfig", true));
            this.txtC_MinFootingConf.Location = new System.Drawing.Point(187, 167);
            this.txtC_MinFootingConf.Name = "txtC_MinFootingConf";
            this.txtC_MinFootingConf.Size = new System.Drawing.Size(65, 21);
            this.txtC_MinFootingConf.TabIndex = 113;
            this.txtC_MinFootingConf.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // Label86
            // 
            this.Label86.AutoSize = true;
            this.Label86.ForeColor = System.Drawing.Color.Black;
            this.Label86.Location = new System.Drawing.Point(26, 167);
            this.Label86.Name = "Label86";
            this.Label86.Size = new System.Drawing.Size(143, 13);
            this.Label86.TabIndex = 112;
            this.Label86.Text = "Min footing confinement";
            // 
            // TextBox72
            // 
            this.TextBox72.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bindDDColumns, "MinFootingConfig_CL", true));
            this.TextBox72.Location = new System.Drawing.Point(631, 163);
            this.TextBox72.Name = "TextBox72";
            this.TextBox72.Size = new System.Drawing.Size(127, 21);
            this.TextBox72.TabIndex = 111;
            this.TextBox72.Text = "Cl: 7.4.2 of IS 13920";
            // 
            // label6
            // 
            this.label6.AutoSize = true;
            this.label6.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label6.ForeColor = System.Drawing.Color.Black;
            this.label6.Location = new System.Drawing.Point(172, 140);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(11, 13);
            this.label6.TabIndex = 109;
            this.label6.Text = ":";
            // 
            // Label69
            // 
            this.Label69.AutoSize = true;
            this.Label69.ForeColor = System.Drawing.Color.Black;
            this.Label69.Location = new System.Drawing.Point(254, 142);
            this.Label69.Name = "Label69";
            this.Label69.Size = new System.Drawing.Size(77, 13);
            this.Label69.TabIndex = 108;
            this.Label69.Text = "* Least Side";
            // 
            // Label70
            // 
            this.Label70.AutoSize = true;
            this.Label70.ForeColor = System.Drawing.Color.Black;
            this.Label70.Location = new System.Drawing.Point(57, 139);
            this.Label70.Name = "Label70";
            this.Label70.Size = new System.Drawing.Size(109, 13);
            this.Label70.TabIndex = 107;
            this.Label70.Text = "Max hoop spacing";
            // 
            // txtCL_MaxHoopSpacing
            // 
            this.txtCL_MaxHoopSpacing.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bindDDColumns, "MaxHoopSpace_CL", true));
            this.txtCL_MaxHoopSpacing.Location = new System.Drawing.Point(631, 136);
            this.txtCL_MaxHoopSpacing.Name = "txtCL_MaxHoopSpacing";
            this.txtCL_MaxHoopSpacing.Size = new System.Drawing.Size(128, 21);
            this.txtCL_MaxHoopSpacing.TabIndex = 106;
            this.txtCL_MaxHoopSpacing.Text = "Cl: 7.3.3 of IS 13920";
            // 
            // txtC_MaxHoopSpace
            // 
            this.txtC_MaxHoopSpace.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bindDDColumns, "MaxHoopSpace", true));
            this.txtC_MaxHoopSpace.Location = new System.Drawing.Point(187, 136);
            this.txtC_MaxHoopSpace.Name = "txtC_MaxHoopSpace";
            this.txtC_MaxHoopSpace.Size = new System.Drawing.Size(66, 21);
            this.txtC_MaxHoopSpace.TabIndex = 105;
            this.txtC_MaxHoopSpace.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // label9
            // 
            this.label9.AutoSize = true;
            this.label9.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label9.ForeColor = System.Drawing.Color.Black;
            this.label9.Location = new System.Drawing.Point(172, 227);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(11, 13);
            this.label9.TabIndex = 104;
            this.label9.Text = ":";
            // 
            // label8
            // 
            this.label8.AutoSize = true;
            this.label8.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label8.ForeColor = System.Drawing.Color.Black;
            this.label8.Location = new System.Drawing.Point(172, 195);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(11, 13);
            this.label8.TabIndex = 103;
            this.label8.Text = ":";
            // 
            // cmbC_SpecialHoops2
            // 
            this.cmbC_SpecialHoops2.DataBindings.Add(new System.Windows.Forms.Binding("SelectedValue", this.BSUnitSysDDColumns, "L_SH2", true));
            this.cmbC_SpecialHoops2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbC_SpecialHoops2.FormattingEnabled = true;
            this.cmbC_SpecialHoops2.Location = new System.Drawing.Point(551, 225);
            this.cmbC_SpecialHoops2.Name = "cmbC_SpecialHoops2";
            this.cmbC_SpecialHoops2.Size = new System.Drawing.Size(65, 21);
            this.cmbC_SpecialHoops2.TabIndex = 100;
            this.cmbC_SpecialHoops2.SelectedIndexChanged += new System.EventHandler(this.cmblengthUnits_SelectedIndexChanged);
            this.cmbC_SpecialHoops2.Enter += new System.EventHandler(this.cmbLengthUnits_Enter);
            // 
            // cmbC_SpecialHoops1
            // 
            this.cmbC_SpecialHoops1.DataBindings.Add(new System.Windows.Forms.Binding("SelectedValue", this.BSUnitSysDDColumns, "L_SH1", true));
            this.cmbC_SpecialHoops1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbC_SpecialHoops1.FormattingEnabled = true;
            this.cmbC_SpecialHoops1.Location = new System.Drawing.Point(372, 225);
            this.cmbC_SpecialHoops1.Name = "cmbC_SpecialHoops1";
            this.cmbC_SpecialHoops1.Size = new System.Drawing.Size(59, 21);
            this.cmbC_SpecialHoops1.TabIndex = 99;
            this.cmbC_SpecialHoops1.SelectedIndexChanged += new System.EventHandler(this.cmblengthUnits_SelectedIndexChanged);
            this.cmbC_SpecialHoops1.Enter += new System.EventHandler(this.cmbLengthUnits_Enter);
            // 
            // cmbC_CriticalLength2
            // 
            this.cmbC_CriticalLength2.DataBindings.Add(new System.Windows.Forms.Binding("SelectedValue", this.BSUnitSysDDColumns, "L_CL2", true));
            this.cmbC_CriticalLength2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbC_CriticalLength2.FormattingEnabled = true;
            this.cmbC_CriticalLength2.Location = new System.Drawing.Point(551, 195);
            this.cmbC_CriticalLength2.Name = "cmbC_CriticalLength2";
            this.cmbC_CriticalLength2.Size = new System.Drawing.Size(65, 21);
            this.cmbC_CriticalLength2.TabIndex = 98;
            this.cmbC_CriticalLength2.SelectedIndexChanged += new System.EventHandler(this.cmblengthUnits_SelectedIndexChanged);
            this.cmbC_CriticalLength2.Enter += new System.EventHandler(this.cmbLengthUnits_Enter);
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label5.ForeColor = System.Drawing.Color.Black;
            this.label5.Location = new System.Drawing.Point(172, 114);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(11, 13);
            this.label5.TabIndex = 96;
            this.label5.Text = ":";
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label4.ForeColor = System.Drawing.Color.Black;
            this.label4.Location = new System.Drawing.Point(172, 84);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(11, 13);
            this.label4.TabIndex = 95;
            this.label4.Text = ":";
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label3.ForeColor = System.Drawing.Color.Black;
            this.label3.Location = new System.Drawing.Point(172, 57);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(11, 13);
            this.label3.TabIndex = 94;
            this.label3.Text = ":";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label2.ForeColor = System.Drawing.Color.Black;
            this.label2.Location = new System.Drawing.Point(172, 27);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(11, 13);
            this.label2.TabIndex = 93;
            this.label2.Text = ":";
            // 
            // cmbC_ArchPrjLmt
            // 
            this.cmbC_ArchPrjLmt.DataBindings.Add(new System.Windows.Forms.Binding("SelectedValue", this.BSUnitSysDDColumns, "L_ArchPrjLmt", true));
            this.cmbC_ArchPrjLmt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbC_ArchPrjLmt.FormattingEnabled = true;
            this.cmbC_ArchPrjLmt.Location = new System.Drawing.Point(259, 110);
            this.cmbC_ArchPrjLmt.Name = "cmbC_ArchPrjLmt";
            this.cmbC_ArchPrjLmt.Size = new System.Drawing.Size(65, 21);
            this.cmbC_ArchPrjLmt.TabIndex = 91;
            this.cmbC_ArchPrjLmt.SelectedIndexChanged += new System.EventHandler(this.cmblengthUnits_SelectedIndexChanged);
            this.cmbC_ArchPrjLmt.Enter += new System.EventHandler(this.cmbLengthUnits_Enter);
            // 
            // cmbC_LeastDim
            // 
            this.cmbC_LeastDim.DataBindings.Add(new System.Windows.Forms.Binding("SelectedValue", this.BSUnitSysDDColumns, "L_LeastDim", true));
            this.cmbC_LeastDim.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbC_LeastDim.FormattingEnabled = true;
            this.cmbC_LeastDim.Location = new System.Drawing.Point(255, 25);
            this.cmbC_LeastDim.Name = "cmbC_LeastDim";
            this.cmbC_LeastDim.Size = new System.Drawing.Size(65, 21);
            this.cmbC_LeastDim.TabIndex = 90;
            this.cmbC_LeastDim.SelectedIndexChanged += new System.EventHandler(this.cmblengthUnits_SelectedIndexChanged);
            this.cmbC_LeastDim.Enter += new System.EventHandler(this.cmbLengthUnits_Enter);
            // 
            // Label75
            // 
            this.Label75.AutoSize = true;
            this.Label75.ForeColor = System.Drawing.Color.Black;
            this.Label75.Location = new System.Drawing.Point(624, 228);
            this.Label75.Name = "Label75";
            this.Label75.Size = new System.Drawing.Size(0, 13);
            this.Label75.TabIndex = 82;
            // 
            // txtC_SpecialHoops2
            // 
            this.txtC_SpecialHoops2.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bindDDColumns, "SH2", true));
            this.txtC_SpecialHoops2.Location = new System.Drawing.Point(490, 225);
            this.txtC_SpecialHoops2.Name = "txtC_SpecialHoops2";
            this.txtC_SpecialHoops2.Size = new System.Drawing.Size(55, 21);
            this.txtC_SpecialHoops2.TabIndex = 81;
            this.txtC_SpecialHoops2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // Label76
            // 
            this.Label76.AutoSize = true;
            this.Label76.ForeColor = System.Drawing.Color.Black;
            this.Label76.Location = new System.Drawing.Point(431, 229);
            this.Label76.Name = "Label76";
            this.Label76.Size = new System.Drawing.Size(60, 13);
            this.Label76.TabIndex = 80;
            this.Label76.Text = "limited to";
            // 
            // txtC_SpecialHoops1
            // 
            this.txtC_SpecialHoops1.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bindDDColumns, "SH1", true));
            this.txtC_SpecialHoops1.Location = new System.Drawing.Point(329, 225);
            this.txtC_SpecialHoops1.Name = "txtC_SpecialHoops1";
            this.txtC_SpecialHoops1.Size = new System.Drawing.Size(39, 21);
            this.txtC_SpecialHoops1.TabIndex = 78;
            this.txtC_SpecialHoops1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // Label78
            // 
            this.Label78.AutoSize = true;
            this.Label78.ForeColor = System.Drawing.Color.Black;
            this.Label78.Location = new System.Drawing.Point(302, 228);
            this.Label78.Name = "Label78";
            this.Label78.Size = new System.Drawing.Size(24, 13);
            this.Label78.TabIndex = 77;
            this.Label78.Text = "OR";
            // 
            // Label79
            // 
            this.Label79.AutoSize = true;
            this.Label79.ForeColor = System.Drawing.Color.Black;
            this.Label79.Location = new System.Drawing.Point(230, 228);
            this.Label79.Name = "Label79";
            this.Label79.Size = new System.Drawing.Size(77, 13);
            this.Label79.TabIndex = 76;
            this.Label79.Text = "* Least Side";
            // 
            // Label80
            // 
            this.Label80.AutoSize = true;
            this.Label80.ForeColor = System.Drawing.Color.Black;
            this.Label80.Location = new System.Drawing.Point(78, 227);
            this.Label80.Name = "Label80";
            this.Label80.Size = new System.Drawing.Size(86, 13);
            this.Label80.TabIndex = 75;
            this.Label80.Text = "Special hoops";
            // 
            // TextBox68
            // 
            this.TextBox68.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bindDDColumns, "SpecialHoops_CL", true));
            this.TextBox68.Location = new System.Drawing.Point(630, 223);
            this.TextBox68.Name = "TextBox68";
            this.TextBox68.Size = new System.Drawing.Size(129, 21);
            this.TextBox68.TabIndex = 74;
            this.TextBox68.Text = "Cl: 7.4.6 of IS 13920";
            // 
            // txtC_SpecialHoops
            // 
            this.txtC_SpecialHoops.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bindDDColumns, "SpecialHoops", true));
            this.txtC_SpecialHoops.Location = new System.Drawing.Point(188, 224);
            this.txtC_SpecialHoops.Name = "txtC_SpecialHoops";
            this.txtC_SpecialHoops.Size = new System.Drawing.Size(39, 21);
            this.txtC_SpecialHoops.TabIndex = 73;
            this.txtC_SpecialHoops.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // Label73
            // 
            this.Label73.AutoSize = true;
            this.Label73.ForeColor = System.Drawing.Color.Black;
            this.Label73.Location = new System.Drawing.Point(624, 199);
            this.Label73.Name = "Label73";
            this.Label73.Size = new System.Drawing.Size(0, 13);
            this.Label73.TabIndex = 72;
            // 
            // txtC_CriticalLength2
            // 
            this.txtC_CriticalLength2.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bindDDColumns, "CL2", true));
            this.txtC_CriticalLength2.Location = new System.Drawing.Point(490, 195);
            this.txtC_CriticalLength2.Name = "txtC_CriticalLength2";
            this.txtC_CriticalLength2.Size = new System.Drawing.Size(55, 21);
            this.txtC_CriticalLength2.TabIndex = 71;
            this.txtC_CriticalLength2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // Label74
            // 
            this.Label74.AutoSize = true;
            this.Label74.ForeColor = System.Drawing.Color.Black;
            this.Label74.Location = new System.Drawing.Point(453, 200);
            this.Label74.Name = "Label74";
            this.Label74.Size = new System.Drawing.Size(24, 13);
            this.Label74.TabIndex = 70;
            this.Label74.Text = "OR";
            // 
            // Label72
            // 
            this.Label72.AutoSize = true;
            this.Label72.ForeColor = System.Drawing.Color.Black;
            this.Label72.Location = new System.Drawing.Point(372, 199);
            this.Label72.Name = "Label72";
            this.Label72.Size = new System.Drawing.Size(82, 13);
            this.Label72.TabIndex = 69;
            this.Label72.Text = "* Clear Span";
            // 
            // txtC_CriticalLength1
            // 
            this.txtC_CriticalLength1.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bindDDColumns, "CL1", true));
            this.txtC_CriticalLength1.Location = new System.Drawing.Point(329, 195);
            this.txtC_CriticalLength1.Name = "txtC_CriticalLength1";
            this.txtC_CriticalLength1.Size = new System.Drawing.Size(39, 21);
            this.txtC_CriticalLength1.TabIndex = 68;
            this.txtC_CriticalLength1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // Label71
            // 
            this.Label71.AutoSize = true;
            this.Label71.ForeColor = System.Drawing.Color.Black;
            this.Label71.Location = new System.Drawing.Point(301, 198);
            this.Label71.Name = "Label71";
            this.Label71.Size = new System.Drawing.Size(24, 13);
            this.Label71.TabIndex = 67;
            this.Label71.Text = "OR";
            // 
            // Label67
            // 
            this.Label67.AutoSize = true;
            this.Label67.ForeColor = System.Drawing.Color.Black;
            this.Label67.Location = new System.Drawing.Point(229, 198);
            this.Label67.Name = "Label67";
            this.Label67.Size = new System.Drawing.Size(77, 13);
            this.Label67.TabIndex = 66;
            this.Label67.Text = "* Least Side";
            // 
            // Label68
            // 
            this.Label68.AutoSize = true;
            this.Label68.ForeColor = System.Drawing.Color.Black;
            this.Label68.Location = new System.Drawing.Point(84, 196);
            this.Label68.Name = "Label68";
            this.Label68.Size = new System.Drawing.Size(86, 13);
            this.Label68.TabIndex = 65;
            this.Label68.Text = "Critical length";
            // 
            // TextBox62
            // 
            this.TextBox62.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bindDDColumns, "CriticalLength_CL", true));
            this.TextBox62.Location = new System.Drawing.Point(630, 193);
            this.TextBox62.Name = "TextBox62";
            this.TextBox62.Size = new System.Drawing.Size(129, 21);
            this.TextBox62.TabIndex = 64;
            this.TextBox62.Text = "Cl: 7.4.1 of IS 13920";
            // 
            // txtC_CriticalLength
            // 
            this.txtC_CriticalLength.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bindDDColumns, "CriticalLength", true));
            this.txtC_CriticalLength.Location = new System.Drawing.Point(188, 194);
            this.txtC_CriticalLength.Name = "txtC_CriticalLength";
            this.txtC_CriticalLength.Size = new System.Drawing.Size(39, 21);
            this.txtC_CriticalLength.TabIndex = 63;
            this.txtC_CriticalLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // Label62
            // 
            this.Label62.AutoSize = true;
            this.Label62.ForeColor = System.Drawing.Color.Black;
            this.Label62.Location = new System.Drawing.Point(7, 113);
            this.Label62.Name = "Label62";
            this.Label62.Size = new System.Drawing.Size(168, 13);
            this.Label62.TabIndex = 51;
            this.Label62.Text = "Architectural Projection limit";
            // 
            // txtCL_ArchPrjLmt
            // 
            this.txtCL_ArchPrjLmt.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bindDDColumns, "ArchPrjLmt_CL", true));
            this.txtCL_ArchPrjLmt.Location = new System.Drawing.Point(630, 109);
            this.txtCL_ArchPrjLmt.Name = "txtCL_ArchPrjLmt";
            this.txtCL_ArchPrjLmt.Size = new System.Drawing.Size(129, 21);
            this.txtCL_ArchPrjLmt.TabIndex = 50;
            this.txtCL_ArchPrjLmt.Text = "Cl: 7.2.2 of IS 13920";
            // 
            // txtC_ArchPrjLmt
            // 
            this.txtC_ArchPrjLmt.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bindDDColumns, "ArchPrjLmt", true));
            this.txtC_ArchPrjLmt.Location = new System.Drawing.Point(187, 110);
            this.txtC_ArchPrjLmt.Name = "txtC_ArchPrjLmt";
            this.txtC_ArchPrjLmt.Size = new System.Drawing.Size(66, 21);
            this.txtC_ArchPrjLmt.TabIndex = 49;
            this.txtC_ArchPrjLmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // Label61
            // 
            this.Label61.AutoSize = true;
            this.Label61.ForeColor = System.Drawing.Color.Black;
            this.Label61.Location = new System.Drawing.Point(256, 84);
            this.Label61.Name = "Label61";
            this.Label61.Size = new System.Drawing.Size(132, 13);
            this.Label61.TabIndex = 48;
            this.Label61.Text = "* Unsupported Length";
            // 
            // Label58
            // 
            this.Label58.AutoSize = true;
            this.Label58.ForeColor = System.Drawing.Color.Black;
            this.Label58.Location = new System.Drawing.Point(88, 84);
            this.Label58.Name = "Label58";
            this.Label58.Size = new System.Drawing.Size(78, 13);
            this.Label58.TabIndex = 46;
            this.Label58.Text = "Lap Location";
            // 
            // txtCL_LapLocation
            // 
            this.txtCL_LapLocation.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bindDDColumns, "LapLocation_CL", true));
            this.txtCL_LapLocation.Location = new System.Drawing.Point(631, 79);
            this.txtCL_LapLocation.Name = "txtCL_LapLocation";
            this.txtCL_LapLocation.Size = new System.Drawing.Size(128, 21);
            this.txtCL_LapLocation.TabIndex = 45;
            this.txtCL_LapLocation.Text = "Cl: 7.2.1 of IS 13920";
            // 
            // txtC_LapLocation
            // 
            this.txtC_LapLocation.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bindDDColumns, "LapLocation", true));
            this.txtC_LapLocation.Location = new System.Drawing.Point(187, 81);
            this.txtC_LapLocation.Name = "txtC_LapLocation";
            this.txtC_LapLocation.Size = new System.Drawing.Size(66, 21);
            this.txtC_LapLocation.TabIndex = 44;
            this.txtC_LapLocation.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // Label59
            // 
            this.Label59.AutoSize = true;
            this.Label59.ForeColor = System.Drawing.Color.Black;
            this.Label59.Location = new System.Drawing.Point(17, 54);
            this.Label59.Name = "Label59";
            this.Label59.Size = new System.Drawing.Size(149, 13);
            this.Label59.TabIndex = 43;
            this.Label59.Text = "Max/Min Dimension Limit";
            // 
            // txtCL_DimLmt
            // 
            this.txtCL_DimLmt.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bindDDColumns, "DimLmt_CL", true));
            this.txtCL_DimLmt.Location = new System.Drawing.Point(631, 51);
            this.txtCL_DimLmt.Name = "txtCL_DimLmt";
            this.txtCL_DimLmt.Size = new System.Drawing.Size(128, 21);
            this.txtCL_DimLmt.TabIndex = 39;
            // 
            // txtC_DimLimit
            // 
            this.txtC_DimLimit.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bindDDColumns, "DimLmt", true));
            this.txtC_DimLimit.Location = new System.Drawing.Point(187, 54);
            this.txtC_DimLimit.Name = "txtC_DimLimit";
            this.txtC_DimLimit.Size = new System.Drawing.Size(66, 21);
            this.txtC_DimLimit.TabIndex = 36;
            this.txtC_DimLimit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // Label56
            // 
            this.Label56.AutoSize = true;
            this.Label56.ForeColor = System.Drawing.Color.Black;
            this.Label56.Location = new System.Drawing.Point(67, 26);
            this.Label56.Name = "Label56";
            this.Label56.Size = new System.Drawing.Size(101, 13);
            this.Label56.TabIndex = 34;
            this.Label56.Text = "Least Dimension";
            // 
            // txtC_LeastDim2
            // 
            this.txtC_LeastDim2.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bindDDColumns, "LD2", true));
            this.txtC_LeastDim2.Location = new System.Drawing.Point(586, 26);
            this.txtC_LeastDim2.Name = "txtC_LeastDim2";
            this.txtC_LeastDim2.Size = new System.Drawing.Size(39, 21);
            this.txtC_LeastDim2.TabIndex = 33;
            this.txtC_LeastDim2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // txtC_LeastDim
            // 
            this.txtC_LeastDim.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bindDDColumns, "LeastDim", true));
            this.txtC_LeastDim.ForeColor = System.Drawing.Color.Black;
            this.txtC_LeastDim.Location = new System.Drawing.Point(187, 26);
            this.txtC_LeastDim.Name = "txtC_LeastDim";
            this.txtC_LeastDim.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.txtC_LeastDim.Size = new System.Drawing.Size(65, 21);
            this.txtC_LeastDim.TabIndex = 32;
            this.txtC_LeastDim.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // Label55
            // 
            this.Label55.AutoSize = true;
            this.Label55.ForeColor = System.Drawing.Color.Black;
            this.Label55.Location = new System.Drawing.Point(553, 29);
            this.Label55.Name = "Label55";
            this.Label55.Size = new System.Drawing.Size(35, 13);
            this.Label55.TabIndex = 31;
            this.Label55.Text = "ELSE";
            // 
            // txtCL_LeastDim
            // 
            this.txtCL_LeastDim.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bindDDColumns, "LeastDim_CL", true));
            this.txtCL_LeastDim.ForeColor = System.Drawing.Color.Black;
            this.txtCL_LeastDim.Location = new System.Drawing.Point(631, 24);
            this.txtCL_LeastDim.Name = "txtCL_LeastDim";
            this.txtCL_LeastDim.Size = new System.Drawing.Size(128, 21);
            this.txtCL_LeastDim.TabIndex = 30;
            // 
            // txtC_LeastDim1
            // 
            this.txtC_LeastDim1.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bindDDColumns, "LD1", true));
            this.txtC_LeastDim1.ForeColor = System.Drawing.Color.Black;
            this.txtC_LeastDim1.Location = new System.Drawing.Point(459, 26);
            this.txtC_LeastDim1.Name = "txtC_LeastDim1";
            this.txtC_LeastDim1.Size = new System.Drawing.Size(45, 21);
            this.txtC_LeastDim1.TabIndex = 27;
            this.txtC_LeastDim1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // Label54
            // 
            this.Label54.AutoSize = true;
            this.Label54.ForeColor = System.Drawing.Color.Black;
            this.Label54.Location = new System.Drawing.Point(318, 28);
            this.Label54.Name = "Label54";
            this.Label54.Size = new System.Drawing.Size(145, 13);
            this.Label54.TabIndex = 28;
            this.Label54.Text = "if Unsupported Length <";
            // 
            // groupBox1
            // 
            this.groupBox1.BackColor = System.Drawing.SystemColors.ControlLightLight;
            this.groupBox1.Controls.Add(this.GroupBox5);
            this.groupBox1.Controls.Add(this.txtSeismicZone);
            this.groupBox1.Controls.Add(this.Label1);
            this.groupBox1.Controls.Add(this.cmbSeismicZone);
            this.groupBox1.Location = new System.Drawing.Point(8, 6);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(789, 351);
            this.groupBox1.TabIndex = 36;
            this.groupBox1.TabStop = false;
            // 
            // tabDDlimits
            // 
            this.tabDDlimits.Controls.Add(this.tabPage1);
            this.tabDDlimits.Controls.Add(this.tabPage2);
            this.tabDDlimits.Location = new System.Drawing.Point(8, 7);
            this.tabDDlimits.Name = "tabDDlimits";
            this.tabDDlimits.SelectedIndex = 0;
            this.tabDDlimits.Size = new System.Drawing.Size(817, 403);
            this.tabDDlimits.TabIndex = 37;
            // 
            // tabPage1
            // 
            this.tabPage1.BackColor = System.Drawing.SystemColors.ControlLightLight;
            this.tabPage1.Controls.Add(this.groupBox1);
            this.tabPage1.Location = new System.Drawing.Point(4, 22);
            this.tabPage1.Name = "tabPage1";
            this.tabPage1.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage1.Size = new System.Drawing.Size(809, 377);
            this.tabPage1.TabIndex = 0;
            this.tabPage1.Text = "Columns";
            // 
            // tabPage2
            // 
            this.tabPage2.BackColor = System.Drawing.SystemColors.ControlLightLight;
            this.tabPage2.Controls.Add(this.tabBeamLimits);
            this.tabPage2.Location = new System.Drawing.Point(4, 22);
            this.tabPage2.Name = "tabPage2";
            this.tabPage2.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage2.Size = new System.Drawing.Size(809, 377);
            this.tabPage2.TabIndex = 1;
            this.tabPage2.Text = "Beams";
            // 
            // tabBeamLimits
            // 
            this.tabBeamLimits.Controls.Add(this.LimitingValues);
            this.tabBeamLimits.Controls.Add(this.MaxMin);
            this.tabBeamLimits.Location = new System.Drawing.Point(6, 3);
            this.tabBeamLimits.Name = "tabBeamLimits";
            this.tabBeamLimits.SelectedIndex = 0;
            this.tabBeamLimits.Size = new System.Drawing.Size(797, 368);
            this.tabBeamLimits.TabIndex = 14;
            // 
            // LimitingValues
            // 
            this.LimitingValues.BackColor = System.Drawing.SystemColors.ControlLightLight;
            this.LimitingValues.Controls.Add(this.GroupBox2);
            this.LimitingValues.Location = new System.Drawing.Point(4, 22);
            this.LimitingValues.Name = "LimitingValues";
            this.LimitingValues.Padding = new System.Windows.Forms.Padding(3);
            this.LimitingValues.Size = new System.Drawing.Size(789, 342);
            this.LimitingValues.TabIndex = 0;
            this.LimitingValues.Text = "Limiting Values";
            // 
            // GroupBox2
            // 
            this.GroupBox2.BackColor = System.Drawing.SystemColors.ControlLightLight;
            this.GroupBox2.Controls.Add(this.label41);
            this.GroupBox2.Controls.Add(this.label27);
            this.GroupBox2.Controls.Add(this.cmbB_Lap);
            this.GroupBox2.Controls.Add(this.label11);
            this.GroupBox2.Controls.Add(this.cmbB_Firsthoop);
            this.GroupBox2.Controls.Add(this.cmbB_MinWidth);
            this.GroupBox2.Controls.Add(this.cmbB_ClearSpan);
            this.GroupBox2.Controls.Add(this.label40);
            this.GroupBox2.Controls.Add(this.label39);
            this.GroupBox2.Controls.Add(this.label24);
            this.GroupBox2.Controls.Add(this.label23);
            this.GroupBox2.Controls.Add(this.label22);
            this.GroupBox2.Controls.Add(this.label21);
            this.GroupBox2.Controls.Add(this.label20);
            this.GroupBox2.Controls.Add(this.label19);
            this.GroupBox2.Controls.Add(this.label18);
            this.GroupBox2.Controls.Add(this.label17);
            this.GroupBox2.Controls.Add(this.label15);
            this.GroupBox2.Controls.Add(this.label14);
            this.GroupBox2.Controls.Add(this.Label51);
            this.GroupBox2.Controls.Add(this.txtB_CriticalSection);
            this.GroupBox2.Controls.Add(this.Label52);
            this.GroupBox2.Controls.Add(this.txtCL_CriticalSection);
            this.GroupBox2.Controls.Add(this.txtB_Lap);
            this.GroupBox2.Controls.Add(this.Label50);
            this.GroupBox2.Controls.Add(this.txtCL_Lap);
            this.GroupBox2.Controls.Add(this.Label47);
            this.GroupBox2.Controls.Add(this.txtB_HoopSpacingMax);
            this.GroupBox2.Controls.Add(this.Label48);
            this.GroupBox2.Controls.Add(this.txtCL_HoopSpacingMax);
            this.GroupBox2.Controls.Add(this.txtB_Firsthoop);
            this.GroupBox2.Controls.Add(this.Label46);
            this.GroupBox2.Controls.Add(this.txtCL_Firsthoop);
            this.GroupBox2.Controls.Add(this.Label38);
            this.GroupBox2.Controls.Add(this.txtB_Ld);
            this.GroupBox2.Controls.Add(this.Label37);
            this.GroupBox2.Controls.Add(this.txtCL_Ld);
            this.GroupBox2.Controls.Add(this.Label35);
            this.GroupBox2.Controls.Add(this.txtCL_Steel);
            this.GroupBox2.Controls.Add(this.txtB_Steel);
            this.GroupBox2.Controls.Add(this.Label36);
            this.GroupBox2.Controls.Add(this.txtCL_SteelRatio);
            this.GroupBox2.Controls.Add(this.txtB_SteelRatio);
            this.GroupBox2.Controls.Add(this.Label33);
            this.GroupBox2.Controls.Add(this.Label34);
            this.GroupBox2.Controls.Add(this.txtCL_MaxfaceSteel);
            this.GroupBox2.Controls.Add(this.txtB_MaxfaceSteel);
            this.GroupBox2.Controls.Add(this.Label32);
            this.GroupBox2.Controls.Add(this.Label28);
            this.GroupBox2.Controls.Add(this.txtCL_MinTensionSteel);
            this.GroupBox2.Controls.Add(this.txtB_MinTensionSteel);
            this.GroupBox2.Controls.Add(this.Label31);
            this.GroupBox2.Controls.Add(this.txtCL_Minfacebars);
            this.GroupBox2.Controls.Add(this.txtB_Minfacebars);
            this.GroupBox2.Controls.Add(this.Label30);
            this.GroupBox2.Controls.Add(this.Label29);
            this.GroupBox2.Controls.Add(this.txtCL_MaxDepth);
            this.GroupBox2.Controls.Add(this.txtB_MaxDepth);
            this.GroupBox2.Controls.Add(this.Label25);
            this.GroupBox2.Controls.Add(this.txtCL_MinWidth);
            this.GroupBox2.Controls.Add(this.txtB_MinWidth);
            this.GroupBox2.Controls.Add(this.txtCL_HookType);
            this.GroupBox2.Controls.Add(this.Label16);
            this.GroupBox2.Controls.Add(this.Label26);
            this.GroupBox2.Controls.Add(this.txtCL_ClearSpan);
            this.GroupBox2.Controls.Add(this.txtCL_DepthRatio);
            this.GroupBox2.Controls.Add(this.txtB_DepthRatio);
            this.GroupBox2.Controls.Add(this.txtCL_Storeys);
            this.GroupBox2.Controls.Add(this.label10);
            this.GroupBox2.Controls.Add(this.txtB_ClearSpan);
            this.GroupBox2.Controls.Add(this.label12);
            this.GroupBox2.Controls.Add(this.txtB_Storeys);
            this.GroupBox2.Controls.Add(this.label13);
            this.GroupBox2.ForeColor = System.Drawing.SystemColors.Highlight;
            this.GroupBox2.Location = new System.Drawing.Point(7, 3);
            this.GroupBox2.Name = "GroupBox2";
            this.GroupBox2.Size = new System.Drawing.Size(775, 331);
            this.GroupBox2.TabIndex = 13;
            this.GroupBox2.TabStop = false;
            this.GroupBox2.Text = "Limiting Values";
            // 
            // label41
            // 
            this.label41.AutoSize = true;
            this.label41.ForeColor = System.Drawing.Color.Black;
            this.label41.Location = new System.Drawing.Point(492, 143);
            this.label41.Name = "label41";
            this.label41.Size = new System.Drawing.Size(12, 13);
            this.label41.TabIndex = 124;
            this.label41.Text = ":";
            // 
            // label27
            // 
            this.label27.AutoSize = true;
            this.label27.ForeColor = System.Drawing.Color.Black;
            this.label27.Location = new System.Drawing.Point(492, 116);
            this.label27.Name = "label27";
            this.label27.Size = new System.Drawing.Size(12, 13);
            this.label27.TabIndex = 123;
            this.label27.Text = ":";
            // 
            // cmbB_Lap
            // 
            this.cmbB_Lap.DataBindings.Add(new System.Windows.Forms.Binding("SelectedValue", this.BSUnitSysDDBeams, "L_LV_Lap", true));
            this.cmbB_Lap.FormattingEnabled = true;
            this.cmbB_Lap.Location = new System.Drawing.Point(567, 113);
            this.cmbB_Lap.Name = "cmbB_Lap";
            this.cmbB_Lap.Size = new System.Drawing.Size(57, 21);
            this.cmbB_Lap.TabIndex = 122;
            this.cmbB_Lap.SelectedIndexChanged += new System.EventHandler(this.cmblengthUnits_SelectedIndexChanged);
            this.cmbB_Lap.Enter += new System.EventHandler(this.cmbLengthUnits_Enter);
            // 
            // BSUnitSysDDBeams
            // 
            this.BSUnitSysDDBeams.DataMember = "UnitSysDDBeams";
            this.BSUnitSysDDBeams.DataSource = this.dBOptions;
            // 
            // label11
            // 
            this.label11.AutoSize = true;
            this.label11.ForeColor = System.Drawing.Color.Black;
            this.label11.Location = new System.Drawing.Point(120, 309);
            this.label11.Name = "label11";
            this.label11.Size = new System.Drawing.Size(12, 13);
            this.label11.TabIndex = 121;
            this.label11.Text = ":";
            // 
            // cmbB_Firsthoop
            // 
            this.cmbB_Firsthoop.DataBindings.Add(new System.Windows.Forms.Binding("SelectedValue", this.BSUnitSysDDBeams, "L_LV_FirstHoop", true));
            this.cmbB_Firsthoop.FormattingEnabled = true;
            this.cmbB_Firsthoop.Location = new System.Drawing.Point(567, 85);
            this.cmbB_Firsthoop.Name = "cmbB_Firsthoop";
            this.cmbB_Firsthoop.Size = new System.Drawing.Size(57, 21);
            this.cmbB_Firsthoop.TabIndex = 120;
            this.cmbB_Firsthoop.SelectedIndexChanged += new System.EventHandler(this.cmblengthUnits_SelectedIndexChanged);
            this.cmbB_Firsthoop.Enter += new System.EventHandler(this.cmbLengthUnits_Enter);
            // 
            // cmbB_MinWidth
            // 
            this.cmbB_MinWidth.DataBindings.Add(new System.Windows.Forms.Binding("SelectedValue", this.BSUnitSysDDBeams, "L_LV_MinWidth", true));
            this.cmbB_MinWidth.FormattingEnabled = true;
            this.cmbB_MinWidth.Location = new System.Drawing.Point(567, 53);
            this.cmbB_MinWidth.Name = "cmbB_MinWidth";
            this.cmbB_MinWidth.Size = new System.Drawing.Size(57, 21);
            this.cmbB_MinWidth.TabIndex = 119;
            this.cmbB_MinWidth.SelectedIndexChanged += new System.EventHandler(this.cmblengthUnits_SelectedIndexChanged);
            this.cmbB_MinWidth.Enter += new System.EventHandler(this.cmbLengthUnits_Enter);
            // 
            // cmbB_ClearSpan
            // 
            this.cmbB_ClearSpan.DataBindings.Add(new System.Windows.Forms.Binding("SelectedValue", this.BSUnitSysDDBeams, "L_LV_ClearSpan", true));
            this.cmbB_ClearSpan.FormattingEnabled = true;
            this.cmbB_ClearSpan.Location = new System.Drawing.Point(567, 21);
            this.cmbB_ClearSpan.Name = "cmbB_ClearSpan";
            this.cmbB_ClearSpan.Size = new System.Drawing.Size(57, 21);
            this.cmbB_ClearSpan.TabIndex = 118;
            this.cmbB_ClearSpan.SelectedIndexChanged += new System.EventHandler(this.cmblengthUnits_SelectedIndexChanged);
            this.cmbB_ClearSpan.Enter += new System.EventHandler(this.cmbLengthUnits_Enter);
            // 
            // label40
            // 
            this.label40.AutoSize = true;
            this.label40.ForeColor = System.Drawing.Color.Black;
            this.label40.Location = new System.Drawing.Point(492, 85);
            this.label40.Name = "label40";
            this.label40.Size = new System.Drawing.Size(12, 13);
            this.label40.TabIndex = 117;
            this.label40.Text = ":";
            // 
            // label39
            // 
            this.label39.AutoSize = true;
            this.label39.ForeColor = System.Drawing.Color.Black;
            this.label39.Location = new System.Drawing.Point(121, 279);
            this.label39.Name = "label39";
            this.label39.Size = new System.Drawing.Size(12, 13);
            this.label39.TabIndex = 116;
            this.label39.Text = ":";
            // 
            // label24
            // 
            this.label24.AutoSize = true;
            this.label24.ForeColor = System.Drawing.Color.Black;
            this.label24.Location = new System.Drawing.Point(123, 159);
            this.label24.Name = "label24";
            this.label24.Size = new System.Drawing.Size(12, 13);
            this.label24.TabIndex = 115;
            this.label24.Text = ":";
            // 
            // label23
            // 
            this.label23.AutoSize = true;
            this.label23.ForeColor = System.Drawing.Color.Black;
            this.label23.Location = new System.Drawing.Point(123, 130);
            this.label23.Name = "label23";
            this.label23.Size = new System.Drawing.Size(12, 13);
            this.label23.TabIndex = 114;
            this.label23.Text = ":";
            // 
            // label22
            // 
            this.label22.AutoSize = true;
            this.label22.ForeColor = System.Drawing.Color.Black;
            this.label22.Location = new System.Drawing.Point(123, 104);
            this.label22.Name = "label22";
            this.label22.Size = new System.Drawing.Size(12, 13);
            this.label22.TabIndex = 113;
            this.label22.Text = ":";
            // 
            // label21
            // 
            this.label21.AutoSize = true;
            this.label21.ForeColor = System.Drawing.Color.Black;
            this.label21.Location = new System.Drawing.Point(123, 223);
            this.label21.Name = "label21";
            this.label21.Size = new System.Drawing.Size(12, 13);
            this.label21.TabIndex = 112;
            this.label21.Text = ":";
            // 
            // label20
            // 
            this.label20.AutoSize = true;
            this.label20.ForeColor = System.Drawing.Color.Black;
            this.label20.Location = new System.Drawing.Point(123, 191);
            this.label20.Name = "label20";
            this.label20.Size = new System.Drawing.Size(12, 13);
            this.label20.TabIndex = 111;
            this.label20.Text = ":";
            // 
            // label19
            // 
            this.label19.AutoSize = true;
            this.label19.ForeColor = System.Drawing.Color.Black;
            this.label19.Location = new System.Drawing.Point(492, 51);
            this.label19.Name = "label19";
            this.label19.Size = new System.Drawing.Size(12, 13);
            this.label19.TabIndex = 110;
            this.label19.Text = ":";
            // 
            // label18
            // 
            this.label18.AutoSize = true;
            this.label18.ForeColor = System.Drawing.Color.Black;
            this.label18.Location = new System.Drawing.Point(123, 77);
            this.label18.Name = "label18";
            this.label18.Size = new System.Drawing.Size(12, 13);
            this.label18.TabIndex = 109;
            this.label18.Text = ":";
            // 
            // label17
            // 
            this.label17.AutoSize = true;
            this.label17.ForeColor = System.Drawing.Color.Black;
            this.label17.Location = new System.Drawing.Point(123, 50);
            this.label17.Name = "label17";
            this.label17.Size = new System.Drawing.Size(12, 13);
            this.label17.TabIndex = 108;
            this.label17.Text = ":";
            // 
            // label15
            // 
            this.label15.AutoSize = true;
            this.label15.ForeColor = System.Drawing.Color.Black;
            this.label15.Location = new System.Drawing.Point(492, 24);
            this.label15.Name = "label15";
            this.label15.Size = new System.Drawing.Size(12, 13);
            this.label15.TabIndex = 107;
            this.label15.Text = ":";
            // 
            // label14
            // 
            this.label14.AutoSize = true;
            this.label14.ForeColor = System.Drawing.Color.Black;
            this.label14.Location = new System.Drawing.Point(123, 21);
            this.label14.Name = "label14";
            this.label14.Size = new System.Drawing.Size(12, 13);
            this.label14.TabIndex = 106;
            this.label14.Text = ":";
            // 
            // Label51
            // 
            this.Label51.AutoSize = true;
            this.Label51.ForeColor = System.Drawing.SystemColors.ControlText;
            this.Label51.Location = new System.Drawing.Point(564, 144);
            this.Label51.Name = "Label51";
            this.Label51.Size = new System.Drawing.Size(69, 13);
            this.Label51.TabIndex = 103;
            this.Label51.Text = "* eff depth";
            // 
            // txtB_CriticalSection
            // 
            this.txtB_CriticalSection.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "CriticalSection", true));
            this.txtB_CriticalSection.Location = new System.Drawing.Point(507, 141);
            this.txtB_CriticalSection.Name = "txtB_CriticalSection";
            this.txtB_CriticalSection.Size = new System.Drawing.Size(54, 21);
            this.txtB_CriticalSection.TabIndex = 104;
            this.txtB_CriticalSection.Text = "2";
            this.txtB_CriticalSection.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // bndDDBeams
            // 
            this.bndDDBeams.DataMember = "DuctileDetailingBeams";
            this.bndDDBeams.DataSource = this.dBOptions;
            // 
            // Label52
            // 
            this.Label52.AutoSize = true;
            this.Label52.ForeColor = System.Drawing.SystemColors.ControlText;
            this.Label52.Location = new System.Drawing.Point(399, 141);
            this.Label52.Name = "Label52";
            this.Label52.Size = new System.Drawing.Size(93, 13);
            this.Label52.TabIndex = 102;
            this.Label52.Text = "Critical Section";
            // 
            // txtCL_CriticalSection
            // 
            this.txtCL_CriticalSection.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "CriticalSection_CL", true));
            this.txtCL_CriticalSection.Location = new System.Drawing.Point(634, 141);
            this.txtCL_CriticalSection.Name = "txtCL_CriticalSection";
            this.txtCL_CriticalSection.Size = new System.Drawing.Size(134, 21);
            this.txtCL_CriticalSection.TabIndex = 101;
            this.txtCL_CriticalSection.Text = "Cl: 6.3.5 of IS 13920";
            // 
            // txtB_Lap
            // 
            this.txtB_Lap.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "Lap", true));
            this.txtB_Lap.Location = new System.Drawing.Point(508, 113);
            this.txtB_Lap.Name = "txtB_Lap";
            this.txtB_Lap.Size = new System.Drawing.Size(53, 21);
            this.txtB_Lap.TabIndex = 100;
            this.txtB_Lap.Text = "150";
            this.txtB_Lap.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // Label50
            // 
            this.Label50.AutoSize = true;
            this.Label50.ForeColor = System.Drawing.SystemColors.ControlText;
            this.Label50.Location = new System.Drawing.Point(375, 113);
            this.Label50.Name = "Label50";
            this.Label50.Size = new System.Drawing.Size(125, 13);
            this.Label50.TabIndex = 98;
            this.Label50.Text = "Hoop spacing at laps";
            // 
            // txtCL_Lap
            // 
            this.txtCL_Lap.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "Lap_CL", true));
            this.txtCL_Lap.Location = new System.Drawing.Point(634, 113);
            this.txtCL_Lap.Name = "txtCL_Lap";
            this.txtCL_Lap.Size = new System.Drawing.Size(134, 21);
            this.txtCL_Lap.TabIndex = 97;
            this.txtCL_Lap.Text = "Cl: 6.3.5 of IS 13920";
            // 
            // Label47
            // 
            this.Label47.AutoSize = true;
            this.Label47.ForeColor = System.Drawing.SystemColors.ControlText;
            this.Label47.Location = new System.Drawing.Point(198, 309);
            this.Label47.Name = "Label47";
            this.Label47.Size = new System.Drawing.Size(69, 13);
            this.Label47.TabIndex = 95;
            this.Label47.Text = "* eff depth";
            // 
            // txtB_HoopSpacingMax
            // 
            this.txtB_HoopSpacingMax.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "MaxHoopSpacing", true));
            this.txtB_HoopSpacingMax.Location = new System.Drawing.Point(138, 306);
            this.txtB_HoopSpacingMax.Name = "txtB_HoopSpacingMax";
            this.txtB_HoopSpacingMax.Size = new System.Drawing.Size(41, 21);
            this.txtB_HoopSpacingMax.TabIndex = 96;
            this.txtB_HoopSpacingMax.Text = "0.5";
            this.txtB_HoopSpacingMax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // Label48
            // 
            this.Label48.AutoSize = true;
            this.Label48.ForeColor = System.Drawing.SystemColors.ControlText;
            this.Label48.Location = new System.Drawing.Point(3, 312);
            this.Label48.Name = "Label48";
            this.Label48.Size = new System.Drawing.Size(112, 13);
            this.Label48.TabIndex = 94;
            this.Label48.Text = "Hoop spacing max";
            // 
            // txtCL_HoopSpacingMax
            // 
            this.txtCL_HoopSpacingMax.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "MaxHoopSpacing_CL", true));
            this.txtCL_HoopSpacingMax.Location = new System.Drawing.Point(305, 308);
            this.txtCL_HoopSpacingMax.Name = "txtCL_HoopSpacingMax";
            this.txtCL_HoopSpacingMax.Size = new System.Drawing.Size(135, 21);
            this.txtCL_HoopSpacingMax.TabIndex = 93;
            this.txtCL_HoopSpacingMax.Text = "Cl: 6.3.5 of IS 13920";
            // 
            // txtB_Firsthoop
            // 
            this.txtB_Firsthoop.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "Firsthoop", true));
            this.txtB_Firsthoop.Location = new System.Drawing.Point(507, 85);
            this.txtB_Firsthoop.Name = "txtB_Firsthoop";
            this.txtB_Firsthoop.Size = new System.Drawing.Size(54, 21);
            this.txtB_Firsthoop.TabIndex = 92;
            this.txtB_Firsthoop.Text = "50";
            this.txtB_Firsthoop.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // Label46
            // 
            this.Label46.AutoSize = true;
            this.Label46.ForeColor = System.Drawing.SystemColors.ControlText;
            this.Label46.Location = new System.Drawing.Point(396, 85);
            this.Label46.Name = "Label46";
            this.Label46.Size = new System.Drawing.Size(96, 13);
            this.Label46.TabIndex = 90;
            this.Label46.Text = "First hoop loc <";
            // 
            // txtCL_Firsthoop
            // 
            this.txtCL_Firsthoop.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "Firsthoop_CL", true));
            this.txtCL_Firsthoop.Location = new System.Drawing.Point(634, 85);
            this.txtCL_Firsthoop.Name = "txtCL_Firsthoop";
            this.txtCL_Firsthoop.Size = new System.Drawing.Size(134, 21);
            this.txtCL_Firsthoop.TabIndex = 89;
            this.txtCL_Firsthoop.Text = "Cl: 6.3.5 of IS 13920";
            // 
            // Label38
            // 
            this.Label38.AutoSize = true;
            this.Label38.ForeColor = System.Drawing.SystemColors.ControlText;
            this.Label38.Location = new System.Drawing.Point(182, 284);
            this.Label38.Name = "Label38";
            this.Label38.Size = new System.Drawing.Size(123, 13);
            this.Label38.TabIndex = 87;
            this.Label38.Text = "* Hoop Dia + Min Ld";
            // 
            // txtB_Ld
            // 
            this.txtB_Ld.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "Ld", true));
            this.txtB_Ld.Location = new System.Drawing.Point(139, 279);
            this.txtB_Ld.Name = "txtB_Ld";
            this.txtB_Ld.Size = new System.Drawing.Size(40, 21);
            this.txtB_Ld.TabIndex = 88;
            this.txtB_Ld.Text = "10";
            this.txtB_Ld.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // Label37
            // 
            this.Label37.AutoSize = true;
            this.Label37.ForeColor = System.Drawing.SystemColors.ControlText;
            this.Label37.Location = new System.Drawing.Point(16, 278);
            this.Label37.Name = "Label37";
            this.Label37.Size = new System.Drawing.Size(103, 13);
            this.Label37.TabIndex = 86;
            this.Label37.Text = "Ld Compression ";
            // 
            // txtCL_Ld
            // 
            this.txtCL_Ld.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "Ld_CL", true));
            this.txtCL_Ld.Location = new System.Drawing.Point(307, 281);
            this.txtCL_Ld.Name = "txtCL_Ld";
            this.txtCL_Ld.Size = new System.Drawing.Size(133, 21);
            this.txtCL_Ld.TabIndex = 85;
            this.txtCL_Ld.Text = "Cl: 6.2.5 of IS 13920";
            // 
            // Label35
            // 
            this.Label35.AutoSize = true;
            this.Label35.ForeColor = System.Drawing.SystemColors.ControlText;
            this.Label35.Location = new System.Drawing.Point(195, 255);
            this.Label35.Name = "Label35";
            this.Label35.Size = new System.Drawing.Size(95, 13);
            this.Label35.TabIndex = 83;
            this.Label35.Text = "* Max -ve steel";
            // 
            // txtCL_Steel
            // 
            this.txtCL_Steel.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "Steel_CL", true));
            this.txtCL_Steel.Location = new System.Drawing.Point(306, 250);
            this.txtCL_Steel.Name = "txtCL_Steel";
            this.txtCL_Steel.Size = new System.Drawing.Size(134, 21);
            this.txtCL_Steel.TabIndex = 82;
            this.txtCL_Steel.Text = "Cl: 6.2.4 of IS 13920";
            // 
            // txtB_Steel
            // 
            this.txtB_Steel.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "Steel", true));
            this.txtB_Steel.Location = new System.Drawing.Point(138, 247);
            this.txtB_Steel.Name = "txtB_Steel";
            this.txtB_Steel.Size = new System.Drawing.Size(53, 21);
            this.txtB_Steel.TabIndex = 81;
            this.txtB_Steel.Text = "0.25";
            this.txtB_Steel.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // Label36
            // 
            this.Label36.AutoSize = true;
            this.Label36.ForeColor = System.Drawing.SystemColors.ControlText;
            this.Label36.Location = new System.Drawing.Point(4, 159);
            this.Label36.Name = "Label36";
            this.Label36.Size = new System.Drawing.Size(115, 13);
            this.Label36.TabIndex = 76;
            this.Label36.Text = "+ve/-ve steel ratio";
            // 
            // txtCL_SteelRatio
            // 
            this.txtCL_SteelRatio.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "SteelRatio_CL", true));
            this.txtCL_SteelRatio.Location = new System.Drawing.Point(226, 161);
            this.txtCL_SteelRatio.Name = "txtCL_SteelRatio";
            this.txtCL_SteelRatio.Size = new System.Drawing.Size(134, 21);
            this.txtCL_SteelRatio.TabIndex = 75;
            this.txtCL_SteelRatio.Text = "Cl: 6.2.3 of IS 13920";
            // 
            // txtB_SteelRatio
            // 
            this.txtB_SteelRatio.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "SteelRatio", true));
            this.txtB_SteelRatio.Location = new System.Drawing.Point(138, 157);
            this.txtB_SteelRatio.Name = "txtB_SteelRatio";
            this.txtB_SteelRatio.Size = new System.Drawing.Size(54, 21);
            this.txtB_SteelRatio.TabIndex = 74;
            this.txtB_SteelRatio.Text = "0.5";
            this.txtB_SteelRatio.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // Label33
            // 
            this.Label33.AutoSize = true;
            this.Label33.ForeColor = System.Drawing.SystemColors.ControlText;
            this.Label33.Location = new System.Drawing.Point(197, 132);
            this.Label33.Name = "Label33";
            this.Label33.Size = new System.Drawing.Size(19, 13);
            this.Label33.TabIndex = 73;
            this.Label33.Text = "%";
            // 
            // Label34
            // 
            this.Label34.AutoSize = true;
            this.Label34.ForeColor = System.Drawing.SystemColors.ControlText;
            this.Label34.Location = new System.Drawing.Point(30, 133);
            this.Label34.Name = "Label34";
            this.Label34.Size = new System.Drawing.Size(89, 13);
            this.Label34.TabIndex = 72;
            this.Label34.Text = "Max face steel";
            // 
            // txtCL_MaxfaceSteel
            // 
            this.txtCL_MaxfaceSteel.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "MaxfaceSteel_CL", true));
            this.txtCL_MaxfaceSteel.Location = new System.Drawing.Point(226, 133);
            this.txtCL_MaxfaceSteel.Name = "txtCL_MaxfaceSteel";
            this.txtCL_MaxfaceSteel.Size = new System.Drawing.Size(134, 21);
            this.txtCL_MaxfaceSteel.TabIndex = 71;
            this.txtCL_MaxfaceSteel.Text = "Cl: 6.2.2 of IS 13920";
            // 
            // txtB_MaxfaceSteel
            // 
            this.txtB_MaxfaceSteel.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "MaxfaceSteel", true));
            this.txtB_MaxfaceSteel.Location = new System.Drawing.Point(139, 129);
            this.txtB_MaxfaceSteel.Name = "txtB_MaxfaceSteel";
            this.txtB_MaxfaceSteel.Size = new System.Drawing.Size(53, 21);
            this.txtB_MaxfaceSteel.TabIndex = 70;
            this.txtB_MaxfaceSteel.Text = "2.5";
            this.txtB_MaxfaceSteel.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // Label32
            // 
            this.Label32.AutoSize = true;
            this.Label32.ForeColor = System.Drawing.SystemColors.ControlText;
            this.Label32.Location = new System.Drawing.Point(197, 107);
            this.Label32.Name = "Label32";
            this.Label32.Size = new System.Drawing.Size(19, 13);
            this.Label32.TabIndex = 69;
            this.Label32.Text = "%";
            // 
            // Label28
            // 
            this.Label28.AutoSize = true;
            this.Label28.ForeColor = System.Drawing.SystemColors.ControlText;
            this.Label28.Location = new System.Drawing.Point(17, 104);
            this.Label28.Name = "Label28";
            this.Label28.Size = new System.Drawing.Size(102, 13);
            this.Label28.TabIndex = 68;
            this.Label28.Text = "Min tension steel";
            // 
            // txtCL_MinTensionSteel
            // 
            this.txtCL_MinTensionSteel.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "MinTensionSteel_CL", true));
            this.txtCL_MinTensionSteel.Location = new System.Drawing.Point(226, 105);
            this.txtCL_MinTensionSteel.Name = "txtCL_MinTensionSteel";
            this.txtCL_MinTensionSteel.Size = new System.Drawing.Size(134, 21);
            this.txtCL_MinTensionSteel.TabIndex = 67;
            this.txtCL_MinTensionSteel.Text = "Cl: 6.2.1b of IS 13920";
            // 
            // txtB_MinTensionSteel
            // 
            this.txtB_MinTensionSteel.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "MinTensionSteel", true));
            this.txtB_MinTensionSteel.Location = new System.Drawing.Point(138, 103);
            this.txtB_MinTensionSteel.Name = "txtB_MinTensionSteel";
            this.txtB_MinTensionSteel.Size = new System.Drawing.Size(54, 21);
            this.txtB_MinTensionSteel.TabIndex = 66;
            this.txtB_MinTensionSteel.Text = "0.24";
            this.txtB_MinTensionSteel.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // Label31
            // 
            this.Label31.AutoSize = true;
            this.Label31.ForeColor = System.Drawing.SystemColors.ControlText;
            this.Label31.Location = new System.Drawing.Point(36, 223);
            this.Label31.Name = "Label31";
            this.Label31.Size = new System.Drawing.Size(83, 13);
            this.Label31.TabIndex = 65;
            this.Label31.Text = "Min face bars";
            // 
            // txtCL_Minfacebars
            // 
            this.txtCL_Minfacebars.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "Minfacebars_CL", true));
            this.txtCL_Minfacebars.Location = new System.Drawing.Point(306, 220);
            this.txtCL_Minfacebars.Name = "txtCL_Minfacebars";
            this.txtCL_Minfacebars.Size = new System.Drawing.Size(134, 21);
            this.txtCL_Minfacebars.TabIndex = 64;
            this.txtCL_Minfacebars.Text = "Cl: 6.2.1a of IS 13920";
            // 
            // txtB_Minfacebars
            // 
            this.txtB_Minfacebars.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "Minfacebars", true));
            this.txtB_Minfacebars.Location = new System.Drawing.Point(138, 220);
            this.txtB_Minfacebars.Name = "txtB_Minfacebars";
            this.txtB_Minfacebars.Size = new System.Drawing.Size(54, 21);
            this.txtB_Minfacebars.TabIndex = 63;
            this.txtB_Minfacebars.Text = "2";
            this.txtB_Minfacebars.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // Label30
            // 
            this.Label30.AutoSize = true;
            this.Label30.ForeColor = System.Drawing.SystemColors.ControlText;
            this.Label30.Location = new System.Drawing.Point(197, 194);
            this.Label30.Name = "Label30";
            this.Label30.Size = new System.Drawing.Size(82, 13);
            this.Label30.TabIndex = 62;
            this.Label30.Text = "* Clear Span";
            // 
            // Label29
            // 
            this.Label29.AutoSize = true;
            this.Label29.ForeColor = System.Drawing.SystemColors.ControlText;
            this.Label29.Location = new System.Drawing.Point(51, 189);
            this.Label29.Name = "Label29";
            this.Label29.Size = new System.Drawing.Size(68, 13);
            this.Label29.TabIndex = 60;
            this.Label29.Text = "Max Depth";
            // 
            // txtCL_MaxDepth
            // 
            this.txtCL_MaxDepth.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "MaxDepth_CL", true));
            this.txtCL_MaxDepth.Location = new System.Drawing.Point(305, 191);
            this.txtCL_MaxDepth.Name = "txtCL_MaxDepth";
            this.txtCL_MaxDepth.Size = new System.Drawing.Size(134, 21);
            this.txtCL_MaxDepth.TabIndex = 59;
            this.txtCL_MaxDepth.Text = "Cl: 6.1.4 of IS 13920";
            // 
            // txtB_MaxDepth
            // 
            this.txtB_MaxDepth.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "MaxDepth", true));
            this.txtB_MaxDepth.Location = new System.Drawing.Point(138, 188);
            this.txtB_MaxDepth.Name = "txtB_MaxDepth";
            this.txtB_MaxDepth.Size = new System.Drawing.Size(54, 21);
            this.txtB_MaxDepth.TabIndex = 58;
            this.txtB_MaxDepth.Text = "0.25";
            this.txtB_MaxDepth.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // Label25
            // 
            this.Label25.AutoSize = true;
            this.Label25.ForeColor = System.Drawing.SystemColors.ControlText;
            this.Label25.Location = new System.Drawing.Point(427, 53);
            this.Label25.Name = "Label25";
            this.Label25.Size = new System.Drawing.Size(62, 13);
            this.Label25.TabIndex = 56;
            this.Label25.Text = "Min Width";
            // 
            // txtCL_MinWidth
            // 
            this.txtCL_MinWidth.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "MinWidth_CL", true));
            this.txtCL_MinWidth.Location = new System.Drawing.Point(634, 53);
            this.txtCL_MinWidth.Name = "txtCL_MinWidth";
            this.txtCL_MinWidth.Size = new System.Drawing.Size(134, 21);
            this.txtCL_MinWidth.TabIndex = 55;
            this.txtCL_MinWidth.Text = "Cl: 6.1.3 of IS 13920";
            // 
            // txtB_MinWidth
            // 
            this.txtB_MinWidth.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "MinWidth", true));
            this.txtB_MinWidth.Location = new System.Drawing.Point(507, 53);
            this.txtB_MinWidth.Name = "txtB_MinWidth";
            this.txtB_MinWidth.Size = new System.Drawing.Size(54, 21);
            this.txtB_MinWidth.TabIndex = 54;
            this.txtB_MinWidth.Text = "200";
            this.txtB_MinWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // txtCL_HookType
            // 
            this.txtCL_HookType.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "HookType_CL", true));
            this.txtCL_HookType.Location = new System.Drawing.Point(226, 48);
            this.txtCL_HookType.Name = "txtCL_HookType";
            this.txtCL_HookType.Size = new System.Drawing.Size(134, 21);
            this.txtCL_HookType.TabIndex = 53;
            this.txtCL_HookType.Text = "Cl: 3.4 of IS 13920";
            // 
            // Label16
            // 
            this.Label16.AutoSize = true;
            this.Label16.ForeColor = System.Drawing.SystemColors.ControlText;
            this.Label16.Location = new System.Drawing.Point(138, 49);
            this.Label16.Name = "Label16";
            this.Label16.Size = new System.Drawing.Size(41, 13);
            this.Label16.TabIndex = 17;
            this.Label16.Text = "135 D";
            // 
            // Label26
            // 
            this.Label26.AutoSize = true;
            this.Label26.ForeColor = System.Drawing.SystemColors.ControlText;
            this.Label26.Location = new System.Drawing.Point(2, 76);
            this.Label26.Name = "Label26";
            this.Label26.Size = new System.Drawing.Size(125, 13);
            this.Label26.TabIndex = 51;
            this.Label26.Text = "Width to Depth Ratio";
            // 
            // txtCL_ClearSpan
            // 
            this.txtCL_ClearSpan.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "ClearSpan_CL", true));
            this.txtCL_ClearSpan.Location = new System.Drawing.Point(634, 21);
            this.txtCL_ClearSpan.Name = "txtCL_ClearSpan";
            this.txtCL_ClearSpan.Size = new System.Drawing.Size(134, 21);
            this.txtCL_ClearSpan.TabIndex = 22;
            this.txtCL_ClearSpan.Text = "Cl: 6.3.2 of IS 13920";
            // 
            // txtCL_DepthRatio
            // 
            this.txtCL_DepthRatio.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "DepthRatio_CL", true));
            this.txtCL_DepthRatio.Location = new System.Drawing.Point(226, 77);
            this.txtCL_DepthRatio.Name = "txtCL_DepthRatio";
            this.txtCL_DepthRatio.Size = new System.Drawing.Size(134, 21);
            this.txtCL_DepthRatio.TabIndex = 50;
            this.txtCL_DepthRatio.Text = "Cl: 6.1.2 of IS 13920";
            // 
            // txtB_DepthRatio
            // 
            this.txtB_DepthRatio.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "DepthRatio", true));
            this.txtB_DepthRatio.Location = new System.Drawing.Point(138, 72);
            this.txtB_DepthRatio.Name = "txtB_DepthRatio";
            this.txtB_DepthRatio.Size = new System.Drawing.Size(54, 21);
            this.txtB_DepthRatio.TabIndex = 49;
            this.txtB_DepthRatio.Text = "0.3";
            this.txtB_DepthRatio.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // txtCL_Storeys
            // 
            this.txtCL_Storeys.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "Storeys_CL", true));
            this.txtCL_Storeys.Location = new System.Drawing.Point(226, 19);
            this.txtCL_Storeys.Name = "txtCL_Storeys";
            this.txtCL_Storeys.Size = new System.Drawing.Size(134, 21);
            this.txtCL_Storeys.TabIndex = 14;
            this.txtCL_Storeys.Text = "Cl: 5.2 of IS 13920";
            // 
            // label10
            // 
            this.label10.AutoSize = true;
            this.label10.ForeColor = System.Drawing.SystemColors.ControlText;
            this.label10.Location = new System.Drawing.Point(55, 50);
            this.label10.Name = "label10";
            this.label10.Size = new System.Drawing.Size(68, 13);
            this.label10.TabIndex = 16;
            this.label10.Text = "Hook Type";
            // 
            // txtB_ClearSpan
            // 
            this.txtB_ClearSpan.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "ClearSpan", true));
            this.txtB_ClearSpan.Location = new System.Drawing.Point(508, 21);
            this.txtB_ClearSpan.Name = "txtB_ClearSpan";
            this.txtB_ClearSpan.Size = new System.Drawing.Size(53, 21);
            this.txtB_ClearSpan.TabIndex = 14;
            this.txtB_ClearSpan.Text = "5000";
            this.txtB_ClearSpan.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // label12
            // 
            this.label12.AutoSize = true;
            this.label12.ForeColor = System.Drawing.SystemColors.ControlText;
            this.label12.Location = new System.Drawing.Point(421, 21);
            this.label12.Name = "label12";
            this.label12.Size = new System.Drawing.Size(71, 13);
            this.label12.TabIndex = 15;
            this.label12.Text = "Clear Span";
            // 
            // txtB_Storeys
            // 
            this.txtB_Storeys.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "Storeys", true));
            this.txtB_Storeys.Location = new System.Drawing.Point(139, 20);
            this.txtB_Storeys.Name = "txtB_Storeys";
            this.txtB_Storeys.Size = new System.Drawing.Size(53, 21);
            this.txtB_Storeys.TabIndex = 11;
            this.txtB_Storeys.Text = "3";
            this.txtB_Storeys.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // label13
            // 
            this.label13.AutoSize = true;
            this.label13.ForeColor = System.Drawing.SystemColors.ControlText;
            this.label13.Location = new System.Drawing.Point(40, 20);
            this.label13.Name = "label13";
            this.label13.Size = new System.Drawing.Size(83, 13);
            this.label13.TabIndex = 13;
            this.label13.Text = "Nr of Storeys";
            // 
            // MaxMin
            // 
            this.MaxMin.BackColor = System.Drawing.SystemColors.ControlLightLight;
            this.MaxMin.Controls.Add(this.GroupBox3);
            this.MaxMin.Controls.Add(this.groupBox4);
            this.MaxMin.Location = new System.Drawing.Point(4, 22);
            this.MaxMin.Name = "MaxMin";
            this.MaxMin.Padding = new System.Windows.Forms.Padding(3);
            this.MaxMin.Size = new System.Drawing.Size(789, 342);
            this.MaxMin.TabIndex = 1;
            this.MaxMin.Text = "Max/Min";
            // 
            // GroupBox3
            // 
            this.GroupBox3.Controls.Add(this.cmbB_Minof_HoopSpacing2);
            this.GroupBox3.Controls.Add(this.label57);
            this.GroupBox3.Controls.Add(this.txtB_Minof_HoopSpacing2);
            this.GroupBox3.Controls.Add(this.label42);
            this.GroupBox3.Controls.Add(this.label45);
            this.GroupBox3.Controls.Add(this.txtCl_Minof_HoopSpacing);
            this.GroupBox3.Controls.Add(this.label49);
            this.GroupBox3.Controls.Add(this.txtB_Minof_HoopSpacing);
            this.GroupBox3.Controls.Add(this.txtB_Minof_HoopSpacing1);
            this.GroupBox3.Controls.Add(this.label53);
            this.GroupBox3.ForeColor = System.Drawing.SystemColors.Highlight;
            this.GroupBox3.Location = new System.Drawing.Point(10, 207);
            this.GroupBox3.Name = "GroupBox3";
            this.GroupBox3.Size = new System.Drawing.Size(768, 81);
            this.GroupBox3.TabIndex = 16;
            this.GroupBox3.TabStop = false;
            this.GroupBox3.Text = "Minimum of ";
            // 
            // cmbB_Minof_HoopSpacing2
            // 
            this.cmbB_Minof_HoopSpacing2.DataBindings.Add(new System.Windows.Forms.Binding("SelectedValue", this.BSUnitSysDDBeams, "L_Minof_HoopSpace", true));
            this.cmbB_Minof_HoopSpacing2.FormattingEnabled = true;
            this.cmbB_Minof_HoopSpacing2.Location = new System.Drawing.Point(342, 46);
            this.cmbB_Minof_HoopSpacing2.Name = "cmbB_Minof_HoopSpacing2";
            this.cmbB_Minof_HoopSpacing2.Size = new System.Drawing.Size(57, 21);
            this.cmbB_Minof_HoopSpacing2.TabIndex = 64;
            this.cmbB_Minof_HoopSpacing2.SelectedIndexChanged += new System.EventHandler(this.cmblengthUnits_SelectedIndexChanged);
            this.cmbB_Minof_HoopSpacing2.Enter += new System.EventHandler(this.cmbLengthUnits_Enter);
            // 
            // label57
            // 
            this.label57.AutoSize = true;
            this.label57.ForeColor = System.Drawing.SystemColors.ControlText;
            this.label57.Location = new System.Drawing.Point(110, 23);
            this.label57.Name = "label57";
            this.label57.Size = new System.Drawing.Size(12, 13);
            this.label57.TabIndex = 63;
            this.label57.Text = ":";
            // 
            // txtB_Minof_HoopSpacing2
            // 
            this.txtB_Minof_HoopSpacing2.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "MinofHs2", true));
            this.txtB_Minof_HoopSpacing2.Location = new System.Drawing.Point(282, 47);
            this.txtB_Minof_HoopSpacing2.Name = "txtB_Minof_HoopSpacing2";
            this.txtB_Minof_HoopSpacing2.Size = new System.Drawing.Size(54, 21);
            this.txtB_Minof_HoopSpacing2.TabIndex = 61;
            this.txtB_Minof_HoopSpacing2.Text = "100";
            this.txtB_Minof_HoopSpacing2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // label42
            // 
            this.label42.AutoSize = true;
            this.label42.ForeColor = System.Drawing.SystemColors.ControlText;
            this.label42.Location = new System.Drawing.Point(215, 49);
            this.label42.Name = "label42";
            this.label42.Size = new System.Drawing.Size(63, 13);
            this.label42.TabIndex = 60;
            this.label42.Text = "Limited to";
            // 
            // label45
            // 
            this.label45.AutoSize = true;
            this.label45.ForeColor = System.Drawing.SystemColors.ControlText;
            this.label45.Location = new System.Drawing.Point(26, 23);
            this.label45.Name = "label45";
            this.label45.Size = new System.Drawing.Size(85, 13);
            this.label45.TabIndex = 58;
            this.label45.Text = "Hoop Spacing";
            // 
            // txtCl_Minof_HoopSpacing
            // 
            this.txtCl_Minof_HoopSpacing.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "MinofHoopSpacing_Cl", true));
            this.txtCl_Minof_HoopSpacing.Location = new System.Drawing.Point(427, 23);
            this.txtCl_Minof_HoopSpacing.Name = "txtCl_Minof_HoopSpacing";
            this.txtCl_Minof_HoopSpacing.Size = new System.Drawing.Size(145, 21);
            this.txtCl_Minof_HoopSpacing.TabIndex = 57;
            this.txtCl_Minof_HoopSpacing.Text = "Cl: 6.3.5 of IS 13920";
            // 
            // label49
            // 
            this.label49.AutoSize = true;
            this.label49.ForeColor = System.Drawing.SystemColors.ControlText;
            this.label49.Location = new System.Drawing.Point(179, 23);
            this.label49.Name = "label49";
            this.label49.Size = new System.Drawing.Size(99, 13);
            this.label49.TabIndex = 53;
            this.label49.Text = "OR * minBarDia";
            // 
            // txtB_Minof_HoopSpacing
            // 
            this.txtB_Minof_HoopSpacing.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "MinofHoopSpacing", true));
            this.txtB_Minof_HoopSpacing.Location = new System.Drawing.Point(124, 20);
            this.txtB_Minof_HoopSpacing.Name = "txtB_Minof_HoopSpacing";
            this.txtB_Minof_HoopSpacing.Size = new System.Drawing.Size(49, 21);
            this.txtB_Minof_HoopSpacing.TabIndex = 56;
            this.txtB_Minof_HoopSpacing.Text = "8";
            this.txtB_Minof_HoopSpacing.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // txtB_Minof_HoopSpacing1
            // 
            this.txtB_Minof_HoopSpacing1.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "MinofHS1", true));
            this.txtB_Minof_HoopSpacing1.Location = new System.Drawing.Point(282, 20);
            this.txtB_Minof_HoopSpacing1.Name = "txtB_Minof_HoopSpacing1";
            this.txtB_Minof_HoopSpacing1.Size = new System.Drawing.Size(54, 21);
            this.txtB_Minof_HoopSpacing1.TabIndex = 55;
            this.txtB_Minof_HoopSpacing1.Text = "0.25";
            this.txtB_Minof_HoopSpacing1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // label53
            // 
            this.label53.AutoSize = true;
            this.label53.ForeColor = System.Drawing.SystemColors.ControlText;
            this.label53.Location = new System.Drawing.Point(342, 23);
            this.label53.Name = "label53";
            this.label53.Size = new System.Drawing.Size(42, 13);
            this.label53.TabIndex = 54;
            this.label53.Text = "* effD";
            // 
            // groupBox4
            // 
            this.groupBox4.BackColor = System.Drawing.SystemColors.ControlLightLight;
            this.groupBox4.Controls.Add(this.cmbL_fy);
            this.groupBox4.Controls.Add(this.cmbF_fy);
            this.groupBox4.Controls.Add(this.cmbB_Maxof_HookValue1);
            this.groupBox4.Controls.Add(this.cmbL_fck1);
            this.groupBox4.Controls.Add(this.cmbF_fck1);
            this.groupBox4.Controls.Add(this.cmbUS_fck1);
            this.groupBox4.Controls.Add(this.cmbL_fck);
            this.groupBox4.Controls.Add(this.cmbF_fck);
            this.groupBox4.Controls.Add(this.cmbUS_fy);
            this.groupBox4.Controls.Add(this.cmbUS_fck);
            this.groupBox4.Controls.Add(this.label102);
            this.groupBox4.Controls.Add(this.label91);
            this.groupBox4.Controls.Add(this.cmbB_Maxof_HoopSpacing);
            this.groupBox4.Controls.Add(this.cmbB_Maxof_HoopDia1);
            this.groupBox4.Controls.Add(this.cmbB_Maxof_HoopDia);
            this.groupBox4.Controls.Add(this.label101);
            this.groupBox4.Controls.Add(this.label100);
            this.groupBox4.Controls.Add(this.label99);
            this.groupBox4.Controls.Add(this.txtCl_fy);
            this.groupBox4.Controls.Add(this.label77);
            this.groupBox4.Controls.Add(this.txt_fy);
            this.groupBox4.Controls.Add(this.label85);
            this.groupBox4.Controls.Add(this.txtCl_fck);
            this.groupBox4.Controls.Add(this.label87);
            this.groupBox4.Controls.Add(this.txt_fck);
            this.groupBox4.Controls.Add(this.txt_fck1);
            this.groupBox4.Controls.Add(this.label90);
            this.groupBox4.Controls.Add(this.txtCl_Maxof_HoopSpacing);
            this.groupBox4.Controls.Add(this.txtB_Maxof_HoopSpacing);
            this.groupBox4.Controls.Add(this.label92);
            this.groupBox4.Controls.Add(this.txtCl_Maxof_HoopDia);
            this.groupBox4.Controls.Add(this.label93);
            this.groupBox4.Controls.Add(this.txtB_Maxof_HoopDia);
            this.groupBox4.Controls.Add(this.txtB_Maxof_HoopDia1);
            this.groupBox4.Controls.Add(this.label95);
            this.groupBox4.Controls.Add(this.label96);
            this.groupBox4.Controls.Add(this.txtCl_Maxof_HookValue);
            this.groupBox4.Controls.Add(this.label97);
            this.groupBox4.Controls.Add(this.txtB_Maxof_HookValue);
            this.groupBox4.Controls.Add(this.txtB_Maxof_HookValue1);
            this.groupBox4.ForeColor = System.Drawing.SystemColors.MenuHighlight;
            this.groupBox4.Location = new System.Drawing.Point(10, 10);
            this.groupBox4.Name = "groupBox4";
            this.groupBox4.Size = new System.Drawing.Size(768, 191);
            this.groupBox4.TabIndex = 15;
            this.groupBox4.TabStop = false;
            this.groupBox4.Text = "Maximum of";
            // 
            // cmbL_fy
            // 
            this.cmbL_fy.FormattingEnabled = true;
            this.cmbL_fy.Location = new System.Drawing.Point(242, 155);
            this.cmbL_fy.Name = "cmbL_fy";
            this.cmbL_fy.Size = new System.Drawing.Size(57, 21);
            this.cmbL_fy.TabIndex = 63;
            this.cmbL_fy.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged);
            this.cmbL_fy.Enter += new System.EventHandler(this.cmbUnits_Enter);
            // 
            // cmbF_fy
            // 
            this.cmbF_fy.DataBindings.Add(new System.Windows.Forms.Binding("SelectedValue", this.BSUnitSysDDBeams, "F_fy", true));
            this.cmbF_fy.FormattingEnabled = true;
            this.cmbF_fy.Location = new System.Drawing.Point(179, 156);
            this.cmbF_fy.Name = "cmbF_fy";
            this.cmbF_fy.Size = new System.Drawing.Size(57, 21);
            this.cmbF_fy.TabIndex = 62;
            this.cmbF_fy.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged);
            this.cmbF_fy.Enter += new System.EventHandler(this.cmbUnits_Enter);
            // 
            // cmbB_Maxof_HookValue1
            // 
            this.cmbB_Maxof_HookValue1.DataBindings.Add(new System.Windows.Forms.Binding("SelectedValue", this.BSUnitSysDDBeams, "L_Maxof_HookValue", true));
            this.cmbB_Maxof_HookValue1.FormattingEnabled = true;
            this.cmbB_Maxof_HookValue1.Location = new System.Drawing.Point(353, 21);
            this.cmbB_Maxof_HookValue1.Name = "cmbB_Maxof_HookValue1";
            this.cmbB_Maxof_HookValue1.Size = new System.Drawing.Size(57, 21);
            this.cmbB_Maxof_HookValue1.TabIndex = 61;
            this.cmbB_Maxof_HookValue1.SelectedIndexChanged += new System.EventHandler(this.cmblengthUnits_SelectedIndexChanged);
            this.cmbB_Maxof_HookValue1.Enter += new System.EventHandler(this.cmbLengthUnits_Enter);
            // 
            // cmbL_fck1
            // 
            this.cmbL_fck1.DataBindings.Add(new System.Windows.Forms.Binding("SelectedValue", this.BSUnitSysDDBeams, "L_fck1", true));
            this.cmbL_fck1.FormattingEnabled = true;
            this.cmbL_fck1.Location = new System.Drawing.Point(624, 105);
            this.cmbL_fck1.Name = "cmbL_fck1";
            this.cmbL_fck1.Size = new System.Drawing.Size(57, 21);
            this.cmbL_fck1.TabIndex = 60;
            this.cmbL_fck1.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged);
            this.cmbL_fck1.Enter += new System.EventHandler(this.cmbUnits_Enter);
            // 
            // cmbF_fck1
            // 
            this.cmbF_fck1.DataBindings.Add(new System.Windows.Forms.Binding("SelectedValue", this.BSUnitSysDDBeams, "F_fck1", true));
            this.cmbF_fck1.FormattingEnabled = true;
            this.cmbF_fck1.Location = new System.Drawing.Point(563, 105);
            this.cmbF_fck1.Name = "cmbF_fck1";
            this.cmbF_fck1.Size = new System.Drawing.Size(57, 21);
            this.cmbF_fck1.TabIndex = 59;
            this.cmbF_fck1.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged);
            this.cmbF_fck1.Enter += new System.EventHandler(this.cmbUnits_Enter);
            // 
            // cmbUS_fck1
            // 
            this.cmbUS_fck1.DataBindings.Add(new System.Windows.Forms.Binding("SelectedValue", this.BSUnitSysDDBeams, "US_fck1", true));
            this.cmbUS_fck1.FormattingEnabled = true;
            this.cmbUS_fck1.Location = new System.Drawing.Point(446, 105);
            this.cmbUS_fck1.Name = "cmbUS_fck1";
            this.cmbUS_fck1.Size = new System.Drawing.Size(57, 21);
            this.cmbUS_fck1.TabIndex = 58;
            this.cmbUS_fck1.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged);
            this.cmbUS_fck1.Enter += new System.EventHandler(this.cmbUnits_Enter);
            // 
            // cmbL_fck
            // 
            this.cmbL_fck.DataBindings.Add(new System.Windows.Forms.Binding("SelectedValue", this.BSUnitSysDDBeams, "L_fck", true));
            this.cmbL_fck.FormattingEnabled = true;
            this.cmbL_fck.Location = new System.Drawing.Point(242, 105);
            this.cmbL_fck.Name = "cmbL_fck";
            this.cmbL_fck.Size = new System.Drawing.Size(57, 21);
            this.cmbL_fck.TabIndex = 57;
            this.cmbL_fck.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged);
            this.cmbL_fck.Enter += new System.EventHandler(this.cmbUnits_Enter);
            // 
            // cmbF_fck
            // 
            this.cmbF_fck.DataBindings.Add(new System.Windows.Forms.Binding("SelectedValue", this.BSUnitSysDDBeams, "F_fck", true));
            this.cmbF_fck.FormattingEnabled = true;
            this.cmbF_fck.Location = new System.Drawing.Point(179, 106);
            this.cmbF_fck.Name = "cmbF_fck";
            this.cmbF_fck.Size = new System.Drawing.Size(57, 21);
            this.cmbF_fck.TabIndex = 56;
            this.cmbF_fck.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged);
            this.cmbF_fck.Enter += new System.EventHandler(this.cmbUnits_Enter);
            // 
            // cmbUS_fy
            // 
            this.cmbUS_fy.DataBindings.Add(new System.Windows.Forms.Binding("SelectedValue", this.BSUnitSysDDBeams, "US_fy", true));
            this.cmbUS_fy.FormattingEnabled = true;
            this.cmbUS_fy.Location = new System.Drawing.Point(67, 157);
            this.cmbUS_fy.Name = "cmbUS_fy";
            this.cmbUS_fy.Size = new System.Drawing.Size(57, 21);
            this.cmbUS_fy.TabIndex = 55;
            this.cmbUS_fy.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged);
            this.cmbUS_fy.Enter += new System.EventHandler(this.cmbUnits_Enter);
            // 
            // cmbUS_fck
            // 
            this.cmbUS_fck.DataBindings.Add(new System.Windows.Forms.Binding("SelectedValue", this.BSUnitSysDDBeams, "US_fck", true));
            this.cmbUS_fck.FormattingEnabled = true;
            this.cmbUS_fck.Location = new System.Drawing.Point(63, 109);
            this.cmbUS_fck.Name = "cmbUS_fck";
            this.cmbUS_fck.Size = new System.Drawing.Size(57, 21);
            this.cmbUS_fck.TabIndex = 54;
            this.cmbUS_fck.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged);
            this.cmbUS_fck.Enter += new System.EventHandler(this.cmbUnits_Enter);
            // 
            // label102
            // 
            this.label102.AutoSize = true;
            this.label102.ForeColor = System.Drawing.SystemColors.ControlText;
            this.label102.Location = new System.Drawing.Point(49, 163);
            this.label102.Name = "label102";
            this.label102.Size = new System.Drawing.Size(12, 13);
            this.label102.TabIndex = 53;
            this.label102.Text = ":";
            // 
            // label91
            // 
            this.label91.AutoSize = true;
            this.label91.ForeColor = System.Drawing.SystemColors.ControlText;
            this.label91.Location = new System.Drawing.Point(48, 111);
            this.label91.Name = "label91";
            this.label91.Size = new System.Drawing.Size(12, 13);
            this.label91.TabIndex = 52;
            this.label91.Text = ":";
            // 
            // cmbB_Maxof_HoopSpacing
            // 
            this.cmbB_Maxof_HoopSpacing.DataBindings.Add(new System.Windows.Forms.Binding("SelectedValue", this.BSUnitSysDDBeams, "L_Maxof_HoopSpacing", true));
            this.cmbB_Maxof_HoopSpacing.FormattingEnabled = true;
            this.cmbB_Maxof_HoopSpacing.Location = new System.Drawing.Point(179, 77);
            this.cmbB_Maxof_HoopSpacing.Name = "cmbB_Maxof_HoopSpacing";
            this.cmbB_Maxof_HoopSpacing.Size = new System.Drawing.Size(57, 21);
            this.cmbB_Maxof_HoopSpacing.TabIndex = 51;
            this.cmbB_Maxof_HoopSpacing.SelectedIndexChanged += new System.EventHandler(this.cmblengthUnits_SelectedIndexChanged);
            this.cmbB_Maxof_HoopSpacing.Enter += new System.EventHandler(this.cmbLengthUnits_Enter);
            // 
            // cmbB_Maxof_HoopDia1
            // 
            this.cmbB_Maxof_HoopDia1.DataBindings.Add(new System.Windows.Forms.Binding("SelectedValue", this.BSUnitSysDDBeams, "L_Maxof_HD1", true));
            this.cmbB_Maxof_HoopDia1.FormattingEnabled = true;
            this.cmbB_Maxof_HoopDia1.Location = new System.Drawing.Point(429, 47);
            this.cmbB_Maxof_HoopDia1.Name = "cmbB_Maxof_HoopDia1";
            this.cmbB_Maxof_HoopDia1.Size = new System.Drawing.Size(57, 21);
            this.cmbB_Maxof_HoopDia1.TabIndex = 50;
            this.cmbB_Maxof_HoopDia1.SelectedIndexChanged += new System.EventHandler(this.cmblengthUnits_SelectedIndexChanged);
            this.cmbB_Maxof_HoopDia1.Enter += new System.EventHandler(this.cmbLengthUnits_Enter);
            // 
            // cmbB_Maxof_HoopDia
            // 
            this.cmbB_Maxof_HoopDia.DataBindings.Add(new System.Windows.Forms.Binding("SelectedValue", this.BSUnitSysDDBeams, "L_Maxof_HoopDia", true));
            this.cmbB_Maxof_HoopDia.FormattingEnabled = true;
            this.cmbB_Maxof_HoopDia.Location = new System.Drawing.Point(179, 48);
            this.cmbB_Maxof_HoopDia.Name = "cmbB_Maxof_HoopDia";
            this.cmbB_Maxof_HoopDia.Size = new System.Drawing.Size(57, 21);
            this.cmbB_Maxof_HoopDia.TabIndex = 49;
            this.cmbB_Maxof_HoopDia.SelectedIndexChanged += new System.EventHandler(this.cmblengthUnits_SelectedIndexChanged);
            this.cmbB_Maxof_HoopDia.Enter += new System.EventHandler(this.cmbLengthUnits_Enter);
            // 
            // label101
            // 
            this.label101.AutoSize = true;
            this.label101.ForeColor = System.Drawing.SystemColors.ControlText;
            this.label101.Location = new System.Drawing.Point(112, 78);
            this.label101.Name = "label101";
            this.label101.Size = new System.Drawing.Size(12, 13);
            this.label101.TabIndex = 48;
            this.label101.Text = ":";
            // 
            // label100
            // 
            this.label100.AutoSize = true;
            this.label100.ForeColor = System.Drawing.SystemColors.ControlText;
            this.label100.Location = new System.Drawing.Point(112, 50);
            this.label100.Name = "label100";
            this.label100.Size = new System.Drawing.Size(12, 13);
            this.label100.TabIndex = 47;
            this.label100.Text = ":";
            // 
            // label99
            // 
            this.label99.AutoSize = true;
            this.label99.ForeColor = System.Drawing.SystemColors.ControlText;
            this.label99.Location = new System.Drawing.Point(112, 24);
            this.label99.Name = "label99";
            this.label99.Size = new System.Drawing.Size(12, 13);
            this.label99.TabIndex = 46;
            this.label99.Text = ":";
            // 
            // txtCl_fy
            // 
            this.txtCl_fy.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "fy_Cl", true));
            this.txtCl_fy.Location = new System.Drawing.Point(563, 159);
            this.txtCl_fy.Name = "txtCl_fy";
            this.txtCl_fy.Size = new System.Drawing.Size(145, 21);
            this.txtCl_fy.TabIndex = 45;
            this.txtCl_fy.Text = "Cl: 5.3 of IS 13920";
            // 
            // label77
            // 
            this.label77.AutoSize = true;
            this.label77.ForeColor = System.Drawing.SystemColors.ControlText;
            this.label77.Location = new System.Drawing.Point(30, 163);
            this.label77.Name = "label77";
            this.label77.Size = new System.Drawing.Size(18, 13);
            this.label77.TabIndex = 43;
            this.label77.Text = "fy";
            // 
            // txt_fy
            // 
            this.txt_fy.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "fy", true));
            this.txt_fy.Location = new System.Drawing.Point(129, 157);
            this.txt_fy.Name = "txt_fy";
            this.txt_fy.Size = new System.Drawing.Size(46, 21);
            this.txt_fy.TabIndex = 42;
            this.txt_fy.Text = "415";
            this.txt_fy.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // label85
            // 
            this.label85.AutoSize = true;
            this.label85.ForeColor = System.Drawing.SystemColors.ControlText;
            this.label85.Location = new System.Drawing.Point(23, 112);
            this.label85.Name = "label85";
            this.label85.Size = new System.Drawing.Size(28, 13);
            this.label85.TabIndex = 38;
            this.label85.Text = "fck ";
            // 
            // txtCl_fck
            // 
            this.txtCl_fck.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "fck_Cl", true));
            this.txtCl_fck.Location = new System.Drawing.Point(563, 132);
            this.txtCl_fck.Name = "txtCl_fck";
            this.txtCl_fck.Size = new System.Drawing.Size(145, 21);
            this.txtCl_fck.TabIndex = 37;
            this.txtCl_fck.Text = "Cl: 5.2 of IS 13920";
            // 
            // label87
            // 
            this.label87.AutoSize = true;
            this.label87.ForeColor = System.Drawing.SystemColors.ControlText;
            this.label87.Location = new System.Drawing.Point(305, 109);
            this.label87.Name = "label87";
            this.label87.Size = new System.Drawing.Size(141, 13);
            this.label87.TabIndex = 33;
            this.label87.Text = "If > Nr of Storeys ELSE";
            // 
            // txt_fck
            // 
            this.txt_fck.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "fck", true));
            this.txt_fck.Location = new System.Drawing.Point(126, 108);
            this.txt_fck.Name = "txt_fck";
            this.txt_fck.Size = new System.Drawing.Size(49, 21);
            this.txt_fck.TabIndex = 36;
            this.txt_fck.Text = "20";
            this.txt_fck.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // txt_fck1
            // 
            this.txt_fck1.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "fck1", true));
            this.txt_fck1.Location = new System.Drawing.Point(509, 105);
            this.txt_fck1.Name = "txt_fck1";
            this.txt_fck1.Size = new System.Drawing.Size(48, 21);
            this.txt_fck1.TabIndex = 35;
            this.txt_fck1.Text = "15";
            this.txt_fck1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // label90
            // 
            this.label90.AutoSize = true;
            this.label90.ForeColor = System.Drawing.SystemColors.ControlText;
            this.label90.Location = new System.Drawing.Point(-1, 78);
            this.label90.Name = "label90";
            this.label90.Size = new System.Drawing.Size(112, 13);
            this.label90.TabIndex = 29;
            this.label90.Text = "Max Hoop Spacing";
            // 
            // txtCl_Maxof_HoopSpacing
            // 
            this.txtCl_Maxof_HoopSpacing.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "MaxofHoopSpacing_Cl", true));
            this.txtCl_Maxof_HoopSpacing.Location = new System.Drawing.Point(563, 78);
            this.txtCl_Maxof_HoopSpacing.Name = "txtCl_Maxof_HoopSpacing";
            this.txtCl_Maxof_HoopSpacing.Size = new System.Drawing.Size(145, 21);
            this.txtCl_Maxof_HoopSpacing.TabIndex = 28;
            this.txtCl_Maxof_HoopSpacing.Text = "Cl: 6.2.6 of IS 13920";
            // 
            // txtB_Maxof_HoopSpacing
            // 
            this.txtB_Maxof_HoopSpacing.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "MaxofHoopSpacing", true));
            this.txtB_Maxof_HoopSpacing.Location = new System.Drawing.Point(127, 77);
            this.txtB_Maxof_HoopSpacing.Name = "txtB_Maxof_HoopSpacing";
            this.txtB_Maxof_HoopSpacing.Size = new System.Drawing.Size(48, 21);
            this.txtB_Maxof_HoopSpacing.TabIndex = 27;
            this.txtB_Maxof_HoopSpacing.Text = "150";
            this.txtB_Maxof_HoopSpacing.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // label92
            // 
            this.label92.AutoSize = true;
            this.label92.ForeColor = System.Drawing.SystemColors.ControlText;
            this.label92.Location = new System.Drawing.Point(52, 51);
            this.label92.Name = "label92";
            this.label92.Size = new System.Drawing.Size(59, 13);
            this.label92.TabIndex = 22;
            this.label92.Text = "Hoop Dia";
            // 
            // txtCl_Maxof_HoopDia
            // 
            this.txtCl_Maxof_HoopDia.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "MaxofHoopDia_Cl", true));
            this.txtCl_Maxof_HoopDia.Location = new System.Drawing.Point(563, 48);
            this.txtCl_Maxof_HoopDia.Name = "txtCl_Maxof_HoopDia";
            this.txtCl_Maxof_HoopDia.Size = new System.Drawing.Size(145, 21);
            this.txtCl_Maxof_HoopDia.TabIndex = 21;
            this.txtCl_Maxof_HoopDia.Text = "Cl: 6.3.2 of IS 13920";
            // 
            // label93
            // 
            this.label93.AutoSize = true;
            this.label93.ForeColor = System.Drawing.SystemColors.ControlText;
            this.label93.Location = new System.Drawing.Point(242, 51);
            this.label93.Name = "label93";
            this.label93.Size = new System.Drawing.Size(129, 13);
            this.label93.TabIndex = 17;
            this.label93.Text = "If > Clear Span ELSE";
            // 
            // txtB_Maxof_HoopDia
            // 
            this.txtB_Maxof_HoopDia.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "MaxofHoopDia", true));
            this.txtB_Maxof_HoopDia.Location = new System.Drawing.Point(126, 47);
            this.txtB_Maxof_HoopDia.Name = "txtB_Maxof_HoopDia";
            this.txtB_Maxof_HoopDia.Size = new System.Drawing.Size(49, 21);
            this.txtB_Maxof_HoopDia.TabIndex = 20;
            this.txtB_Maxof_HoopDia.Text = "8";
            this.txtB_Maxof_HoopDia.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // txtB_Maxof_HoopDia1
            // 
            this.txtB_Maxof_HoopDia1.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "MaxofHD", true));
            this.txtB_Maxof_HoopDia1.Location = new System.Drawing.Point(377, 47);
            this.txtB_Maxof_HoopDia1.Name = "txtB_Maxof_HoopDia1";
            this.txtB_Maxof_HoopDia1.Size = new System.Drawing.Size(46, 21);
            this.txtB_Maxof_HoopDia1.TabIndex = 19;
            this.txtB_Maxof_HoopDia1.Text = "6";
            this.txtB_Maxof_HoopDia1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // label95
            // 
            this.label95.AutoSize = true;
            this.label95.ForeColor = System.Drawing.SystemColors.ControlText;
            this.label95.Location = new System.Drawing.Point(256, 25);
            this.label95.Name = "label95";
            this.label95.Size = new System.Drawing.Size(24, 13);
            this.label95.TabIndex = 16;
            this.label95.Text = "OR";
            // 
            // label96
            // 
            this.label96.AutoSize = true;
            this.label96.ForeColor = System.Drawing.SystemColors.ControlText;
            this.label96.Location = new System.Drawing.Point(44, 24);
            this.label96.Name = "label96";
            this.label96.Size = new System.Drawing.Size(72, 13);
            this.label96.TabIndex = 15;
            this.label96.Text = "Hook Value";
            // 
            // txtCl_Maxof_HookValue
            // 
            this.txtCl_Maxof_HookValue.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "MaxofHookValue_Cl", true));
            this.txtCl_Maxof_HookValue.Location = new System.Drawing.Point(563, 20);
            this.txtCl_Maxof_HookValue.Name = "txtCl_Maxof_HookValue";
            this.txtCl_Maxof_HookValue.Size = new System.Drawing.Size(145, 21);
            this.txtCl_Maxof_HookValue.TabIndex = 14;
            this.txtCl_Maxof_HookValue.Text = "Cl: 3.4 of IS 13920";
            // 
            // label97
            // 
            this.label97.AutoSize = true;
            this.label97.ForeColor = System.Drawing.SystemColors.ControlText;
            this.label97.Location = new System.Drawing.Point(178, 25);
            this.label97.Name = "label97";
            this.label97.Size = new System.Drawing.Size(70, 13);
            this.label97.TabIndex = 6;
            this.label97.Text = "* Hoop Dia";
            // 
            // txtB_Maxof_HookValue
            // 
            this.txtB_Maxof_HookValue.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "MaxofHookValue", true));
            this.txtB_Maxof_HookValue.Location = new System.Drawing.Point(126, 20);
            this.txtB_Maxof_HookValue.Name = "txtB_Maxof_HookValue";
            this.txtB_Maxof_HookValue.Size = new System.Drawing.Size(49, 21);
            this.txtB_Maxof_HookValue.TabIndex = 10;
            this.txtB_Maxof_HookValue.Text = "10";
            this.txtB_Maxof_HookValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // txtB_Maxof_HookValue1
            // 
            this.txtB_Maxof_HookValue1.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.bndDDBeams, "MaxofHV", true));
            this.txtB_Maxof_HookValue1.Location = new System.Drawing.Point(291, 22);
            this.txtB_Maxof_HookValue1.Name = "txtB_Maxof_HookValue1";
            this.txtB_Maxof_HookValue1.Size = new System.Drawing.Size(56, 21);
            this.txtB_Maxof_HookValue1.TabIndex = 9;
            this.txtB_Maxof_HookValue1.Text = "75";
            this.txtB_Maxof_HookValue1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // btnReset
            // 
            this.btnReset.Font = new System.Drawing.Font("Calibri", 9F, System.Drawing.FontStyle.Bold);
            this.btnReset.ForeColor = System.Drawing.SystemColors.ControlText;
            this.btnReset.Location = new System.Drawing.Point(13, 423);
            this.btnReset.Name = "btnReset";
            this.btnReset.Size = new System.Drawing.Size(69, 23);
            this.btnReset.TabIndex = 38;
            this.btnReset.Text = "&Reset";
            this.btnReset.UseVisualStyleBackColor = true;
            this.btnReset.Click += new System.EventHandler(this.btnReset_Click);
            // 
            // btnSave
            // 
            this.btnSave.Font = new System.Drawing.Font("Calibri", 9F, System.Drawing.FontStyle.Bold);
            this.btnSave.ForeColor = System.Drawing.SystemColors.ControlText;
            this.btnSave.Location = new System.Drawing.Point(679, 423);
            this.btnSave.Name = "btnSave";
            this.btnSave.Size = new System.Drawing.Size(69, 23);
            this.btnSave.TabIndex = 39;
            this.btnSave.Text = "&Save";
            this.btnSave.UseVisualStyleBackColor = true;
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.Font = new System.Drawing.Font("Calibri", 9F, System.Drawing.FontStyle.Bold);
            this.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText;
            this.btnCancel.Location = new System.Drawing.Point(754, 423);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(69, 23);
            this.btnCancel.TabIndex = 40;
            this.btnCancel.Text = "&Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // DuctileDetailing
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.SystemColors.ControlLightLight;
            this.ClientSize = new System.Drawing.Size(835, 458);
            this.Controls.Add(this.tabDDlimits);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnSave);
            this.Controls.Add(this.btnReset);
            this.Font = new System.Drawing.Font("Verdana", 8.25F);
            this.ForeColor = System.Drawing.SystemColors.ControlLightLight;
            this.HelpButton = true;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "DuctileDetailing";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Ductile Detailing";
            this.Load += new System.EventHandler(this.DuctileDetailing_Load);
            ((System.ComponentModel.ISupportInitialize)(this.bindDDColumns)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dBOptions)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.zonesBindingSource)).EndInit();
            this.GroupBox5.ResumeLayout(false);
            this.GroupBox5.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.BSUnitSysDDColumns)).EndInit();
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.tabDDlimits.ResumeLayout(false);
            this.tabPage1.ResumeLayout(false);
            this.tabPage2.ResumeLayout(false);
            this.tabBeamLimits.ResumeLayout(false);
            this.LimitingValues.ResumeLayout(false);
            this.GroupBox2.ResumeLayout(false);
            this.GroupBox2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.BSUnitSysDDBeams)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.bndDDBeams)).EndInit();
            this.MaxMin.ResumeLayout(false);
            this.GroupBox3.ResumeLayout(false);
            this.GroupBox3.PerformLayout();
            this.groupBox4.ResumeLayout(false);
            this.groupBox4.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private System.ComponentModel.IContainer components = null;
        private bool isDataBinding = false;
        private DBOptions.UnitSystemDDRow drUnitsDD = (DBOptions.UnitSystemDDRow)ProESTMDI.ME.dsReBarOptions.UnitSystemDD.Rows[0];
        private DBOptions.DuctileDetailingColumnsRow drDD = (DBOptions.DuctileDetailingColumnsRow)ProESTMDI.ME.dsReBarOptions.DuctileDetailingColumns.Rows[0];
        private DBOptions.DuctileDetailingBeamsRow drBeams = (DBOptions.DuctileDetailingBeamsRow)ProESTMDI.ME.dsReBarOptions.DuctileDetailingBeams.Rows[0];
        private DBOptions.UnitSysDDBeamsRow drBeamUnits = (DBOptions.UnitSysDDBeamsRow)ProESTMDI.ME.dsReBarOptions.UnitSysDDBeams.Rows[0];
        private int PrevLUnitID = 0;
        private int PrevLengthUnitID = 0;
        private int PrevForceUnitID = 0;
        private GARDENIA.UnitSystems.Stress Stressfck = new GARDENIA.UnitSystems.Stress();
        private GARDENIA.UnitSystems.Stress Stressfck1 = new GARDENIA.UnitSystems.Stress();
        private GARDENIA.UnitSystems.Stress Stressfy = new GARDENIA.UnitSystems.Stress();
        #region Constructor
        public DuctileDetailing()
        {
            InitializeComponent();
            ProESTMDI.ME.dsReBarOptions.AcceptChanges();
        } 
        #endregion
        #region Events Handling
        private void DuctileDetailing_Load(object sender, System.EventArgs e)
        {
            isDataBinding = true;
            System.Windows.Forms.ComboBox[] lengthCombos =
            {
                cmbC_LeastDim, cmbC_LeastDim1, cmbC_ArchPrjLmt, cmbC_MinFootingConf,
                cmbC_CriticalLength2, cmbC_SpecialHoops1, cmbC_SpecialHoops2, cmbC_Hoopleg,
                cmbB_ClearSpan, cmbB_MinWidth, cmbB_Firsthoop, cmbB_Lap,
                cmbB_Maxof_HookValue1, cmbB_Maxof_HoopDia, cmbB_Maxof_HoopDia1,
                cmbB_Maxof_HoopSpacing, cmbB_Minof_HoopSpacing2
            };
            foreach (System.Windows.Forms.ComboBox lengthCombo in lengthCombos)
            {
                UnitSystemClass.BindLenghtUnits(lengthCombo);
                lengthCombo.SelectedIndex = 1;
            }

            BindUnitSystem(cmbUS_fck, cmbUS_fck);
            BindForceUnits(cmbF_fck, cmbUS_fck);
            BindLenghtUnits(cmbL_fck, cmbUS_fck);
            BindUnitSystem(cmbUS_fck1, cmbUS_fck1);
            BindForceUnits(cmbF_fck1, cmbUS_fck1);
            BindLenghtUnits(cmbL_fck1, cmbUS_fck1);
            BindUnitSystem(cmbUS_fy, cmbUS_fy);
            BindForceUnits(cmbF_fy, cmbUS_fy);
            BindLenghtUnits(cmbL_fy, cmbUS_fy);
            isDataBinding = false;
            LoadData();
        }
        private void LoadData()
        {
            bindDDColumns.DataSource = ProESTMDI.ME.dsReBarOptions.DuctileDetailingColumns;
            zonesBindingSource.DataSource = ProESTMDI.ME.dsReBarOptions.Zones;
            bndDDBeams.DataSource = ProESTMDI.ME.dsReBarOptions.DuctileDetailingBeams;
            BindCmbUnits();
            cmbSeismicZone.SelectedIndex = 0;
        }
        private void btnReset_Click(object sender, System.EventArgs e)
        {
            try
            {
                if (PEWizard.cMsgBox("Do you want to Reset?") == System.Windows.Forms.DialogResult.Yes)
                {
                    ProESTMDI.ME.dsReBarOptions.DuctileDetailingBeams.Rows.Clear();
                    ProESTMDI.ME.dsReBarOptions.DuctileDetailingColumns.Rows.Clear();

                    ProESTMDI.ME.dsReBarOptions.DuctileDetailingColumns.AddDuctileDetailingColumnsRow(200, "Cl: 7.1.2 of IS 13920", 0.4, "Cl:7.1.3 of IS 13920", 0.5, "Cl: 7.2.1 of IS 13920", 100, "Cl: 7.2.2 of IS 13920", 300, "Cl: 7.2.3 of IS 13920", 0.5, "Cl: 7.3.3 of IS 13920"
                , 1, "Cl: 7.4.1 of IS 13920", 0.25, "Cl: 7.4.6 of IS 13920", 300, "Cl: 7.4.2 of IS 13920", 4000, 300, 0.167, 450, 100, 75, "Cl: 1.1.1 of IS 13920");
                    ProESTMDI.ME.dsReBarOptions.DuctileDetailingBeams.AddDuctileDetailingBeamsRow(3, "Cl: 5.2 of IS 13920", "Cl: 3.4 of IS 13920", 0.3, "Cl: 6.1.2 of IS 13920", 0.24, "Cl: 6.2.1b of IS 13920", 2.5, "Cl: 6.2.2 of IS 13920", 0.5, "Cl: 6.2.3 of IS 13920", 0.25, "Cl: 6.1.4 of IS 13920"
                    , 2, "Cl: 6.2.1a of IS 13920", 0.25, "Cl: 6.2.4 of IS 13920", 10, "Cl: 6.2.5 of IS 13920", 0.5, "Cl: 6.3.5 of IS 13920", 5000, "Cl: 6.3.2 of IS 13920", 200, "Cl: 6.1.3 of IS 13920", 50, "Cl: 6.3.5 of IS 13920", 150, "Cl: 6.3.5 of IS13920"
                    , 2, "Cl: 6.3.5 of IS 13920", 10, 75, "Cl: 3.4 of IS 13920", 8, 6, "Cl: 6.3.2 of IS 13920", 150, "Cl: 6.2.6 of IS 13920", 20, 15, "Cl: 5.2 of IS 13920", 415, "Cl: 5.3 of IS 13920"
                    , 8, 0.25, 100, "Cl: 6.3.5 of IS 13920");
                    ProESTMDI.ME.dsReBarOptions.UnitSystemDD.Rows.Clear();
                    ProESTMDI.ME.dsReBarOptions.UnitSysDDBeams.Rows.Clear();
                    ProESTMDI.ME.dsReBarOptions.UnitSystemDD.AddUnitSystemDDRow(2, 2, 2, 2, 2, 2, 2, 2);
                    ProESTMDI.ME.dsReBarOptions.UnitSysDDBeams.AddUnitSysDDBeamsRow(2, 2, 2, 2, 2, 2, 2, 2, 1, 1, 2, 1, 1, 2, 1, 1, 2, 2);
                    ProESTMDI.ME.dsReBarOptions.AcceptChanges();
                    drUnitsDD = (DBOptions.UnitSystemDDRow)ProESTMDI.ME.dsReBarOptions.UnitSystemDD.Rows[0];
                    drDD = (DBOptions.DuctileDetailingColumnsRow)ProESTMDI.ME.dsReBarOptions.DuctileDetailingColumns.Rows[0];
                    drBeams = (DBOptions.DuctileDetailingBeamsRow)ProESTMDI.ME.dsReBarOptions.DuctileDetailingBeams.Rows[0];
                    drBeamUnits = (DBOptions.UnitSysDDBeamsRow)ProESTMDI.ME.dsReBarOptions.UnitSysDDBeams.Rows[0];
                    isDataBinding = true;
                    BSUnitSysDDColumns.DataSource = ProESTMDI.ME.dsReBarOptions.UnitSystemDD.Rows;
                    bindDDColumns.DataSource = ProESTMDI.ME.dsReBarOptions.DuctileDetailingColumns;
                    BSUnitSysDDBeams.DataSource = ProESTMDI.ME.dsReBarOptions.UnitSysDDBeams.Rows;
                    bndDDBeams.DataSource = ProESTMDI.ME.dsReBarOptions.DuctileDetailingBeams;
                    isDataBinding = false;
                }
            }
            catch (System.Exception)
            {
                return;
            }
        }
        private void btnSave_Click(object sender, System.EventArgs e)
        {
            try
            {
                BindValues();
                ProESTMDI.ME.dsReBarOptions.AcceptChanges();
                string AppPath = ProESTMDI.strApplicationPath.Substring(0, ProESTMDI.strApplicationPath.LastIndexOf(@"\") + 1);
                MelnoNix.ProESTMDI.PERSerialize(AppPath + "PERDefaults.dat", ProESTMDI.ME.dsReBarOptions);
                ProESTMDI.ME.dsReBarOptions.AcceptChanges();
                this.Close();
            }
            catch (System.Exception)
            {
                return;
            }
        }
        private void btnCancel_Click(object sender, System.EventArgs e)
        {
            try
            {
                ProESTMDI.ME.dsReBarOptions.RejectChanges();
                this.Close();
            }
            catch (System.Exception)
            {
                return;
            }
        }
        #endregion
        #region Boxes Binding
        private void BindForceUnits(System.Windows.Forms.ComboBox DestComboBox, System.Windows.Forms.ComboBox UnitSysComboBox)
        {
            UnitSystemClass.BindUnits(DestComboBox, UnitSysComboBox, "Force");
        }
        private void BindLenghtUnits(System.Windows.Forms.ComboBox DestComboBox, System.Windows.Forms.ComboBox UnitSysComboBox)
        {
            try
            {
                UnitSystemClass.BindUnits(DestComboBox, UnitSysComboBox, "Length");
            }
            catch (System.Exception)
            {
                return;
            }
        }
        private void BindUnitSystem(System.Windows.Forms.ComboBox DestComboBox, System.Windows.Forms.ComboBox UnitSysComboBox)
        {
            try
            {
                UnitSystemClass.BindUnits(DestComboBox, UnitSysComboBox, "System");
            }
            catch { }
        }
        private void cmbLengthUnits_Enter(object sender, System.EventArgs e)
        {
            try
            {
                PrevLUnitID = UnitSystemClass.cmbUnits_Enter(sender, e);
            }
            catch { }
        }
        private void cmblengthUnits_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            if (isDataBinding == false)
            {
                System.Windows.Forms.ComboBox cmbUnits = (System.Windows.Forms.ComboBox)sender;
                GARDENIA.UnitSystems.Length stLength = new GARDENIA.UnitSystems.Length();
                int LUnitID = 0;

                try
                {
                    LUnitID = System.Convert.ToInt32(cmbUnits.SelectedValue);
                    if (LUnitID != 0 & PrevLUnitID != 0)
                    {
                        System.Windows.Forms.Control[] ctrlTxt = tabDDlimits.Controls.Find(cmbUnits.Name.Replace("cmb", "txt"), true);

                        if (ctrlTxt.Length > 0)
                        {
                            System.Windows.Forms.TextBox txtUnits = (System.Windows.Forms.TextBox)ctrlTxt[0];
                            double lengthValue = System.Convert.ToDouble(txtUnits.Text);
                            stLength = GARDENIA.UnitSystems.ConvertLength(lengthValue, (GARDENIA.UnitSystems.LengthUnits)PrevLUnitID, (GARDENIA.UnitSystems.LengthUnits)LUnitID);
                            txtUnits.Text = stLength.value.ToString();
                        }
                        txtC_LeastDim.Focus();
                        txtC_LeastDim1.Focus();
                        txtC_LeastDim2.Focus();
                        txtC_DimLimit.Focus();
                        txtC_LapLocation.Focus();
                        txtC_ArchPrjLmt.Focus();
                        txtC_MaxHoopSpace.Focus();
                        txtC_MinFootingConf.Focus();
                        txtC_CriticalLength.Focus();
                        txtC_CriticalLength1.Focus();
                        txtC_CriticalLength2.Focus();
                        txtC_SpecialHoops.Focus();
                        txtC_SpecialHoops1.Focus();
                        txtC_SpecialHoops2.Focus();
                        txtC_Hoopleg.Focus();
                    }
                    PrevLUnitID = LUnitID;
                }
                catch { }
            }
        }
        private void cmbUnits_Enter(object sender, System.EventArgs e)
        {
            try
            {
                System.Windows.Forms.ComboBox cmbUnits = (System.Windows.Forms.ComboBox)sender;
                GetControlUnits_Values(cmbUnits, ref PrevUnitSystem, ref PrevLengthUnitID, ref PrevForceUnitID);
            }
            catch { }
        }
        private System.Windows.Forms.TextBox GetControlUnits_Values(System.Windows.Forms.ComboBox cmbUnits, ref GARDENIA.UnitSystems.UnitSystem UnitSystem, ref int LengthUnit, ref int ForceUnit)
        {
            System.Windows.Forms.Control[] ctrl = null;
            System.Windows.Forms.TextBox txt = null;

            switch (cmbUnits.Name.Substring(3, 1))
            {
                case ("F"):
                    ForceUnit = System.Convert.ToInt32(cmbUnits.SelectedValue);
                    ctrl = this.Controls.Find(cmbUnits.Name.Replace("cmbF", "cmbL"), true);
                    if (ctrl.Length > 0)
                    {
                        LengthUnit = System.Convert.ToInt32(((System.Windows.Forms.ComboBox)ctrl[0]).SelectedValue);
                    }
                    ctrl = this.Controls.Find(cmbUnits.Name.Replace("cmbF", "cmbUS"), true);
                    if (ctrl.Length > 0)
                    {
                        if (((System.Windows.Forms.ComboBox)ctrl[0]).Text == "SI")
                        {
                            UnitSystem = GARDENIA.UnitSystems.DefineSystemSI();
                        }
                        else if (((System.Windows.Forms.ComboBox)ctrl[0]).Text == "FPS")
                        {
                            UnitSystem = GARDENIA.UnitSystems.DefineSystemFPS();
                        }
                    }
                    ctrl = this.Controls.Find(cmbUnits.Name.Replace("cmbF", "txt"), true);
                    if (ctrl.Length > 0)
                    {
                        txt = (System.Windows.Forms.TextBox)ctrl[0];
                    }
                    break;
                case ("L"):
                    LengthUnit = System.Convert.ToInt32(cmbUnits.SelectedValue);
                    ctrl = this.Controls.Find(cmbUnits.Name.Replace("cmbL", "cmbF"), true);
                    if (ctrl.Length > 0)
                    {
                        ForceUnit = System.Convert.ToInt32(((System.Windows.Forms.ComboBox)ctrl[0]).SelectedValue);
                    }
                    ctrl = this.Controls.Find(cmbUnits.Name.Replace("cmbL", "cmbUS"), true);
                    if (ctrl.Length > 0)
                    {
                        if (((System.Windows.Forms.ComboBox)ctrl[0]).Text == "SI")
                        {
                            UnitSystem = GARDENIA.UnitSystems.DefineSystemSI();
                        }
                        else if (((System.Windows.Forms.ComboBox)ctrl[0]).Text == "FPS")
                        {
                            UnitSystem = GARDENIA.UnitSystems.DefineSystemFPS();
                        }
                    }
                    ctrl = this.Controls.Find(cmbUnits.Name.Replace("cmbL", "txt"), true);
                    if (ctrl.Length > 0)
                    {
                        txt = (System.Windows.Forms.TextBox)ctrl[0];
                    }
                    break;
                case ("U"):
                    if ((int)cmbUnits.SelectedValue == 1)
                    {
                        UnitSystem = GARDENIA.UnitSystems.DefineSystemSI();
                    }
                    else
                    {
                        UnitSystem = GARDENIA.UnitSystems.DefineSystemFPS();
                    }
                    if ((UnitSystem.uSysID != PrevUnitSystem.uSysID))
                    {
                        isDataBinding = true;
                        switch (cmbUnits.Name.Split('_')[1])
                        {
                            case ("fck"):
                                BindForceUnits(cmbF_fck, cmbUS_fck);
                                BindLenghtUnits(cmbL_fck, cmbUS_fck);
                                break;
                            case ("fck1"):
                                BindForceUnits(cmbF_fck1, cmbUS_fck1);
                                BindLenghtUnits(cmbL_fck1, cmbUS_fck1);
                                break;
                            case ("fy"):
                                BindForceUnits(cmbF_fy, cmbUS_fy);
                                BindLenghtUnits(cmbL_fy, cmbUS_fy);
                                break;
                        }
                        isDataBinding = false;
                    }
                    ctrl = this.Controls.Find(cmbUnits.Name.Replace("cmbUS", "cmbF"), true);
                    if (ctrl.Length > 0)
                    {
                        ForceUnit = System.Convert.ToInt32(((System.Windows.Forms.ComboBox)ctrl[0]).SelectedValue);
                    }
                    ctrl = this.Controls.Find(cmbUnits.Name.Replace("cmbUS", "cmbL"), true);
                    if (ctrl.Length > 0)
                    {
                        LengthUnit = System.Convert.ToInt32(((System.Windows.Forms.ComboBox)ctrl[0]).SelectedValue);
                    }
                    ctrl = this.Controls.Find(cmbUnits.Name.Replace("cmbUS", "txt"), true);
                    if (ctrl.Length > 0)
                    {
                        txt = (System.Windows.Forms.TextBox)ctrl[0];
                    }
                    break;
            }
            return txt;
        }
        private void cmbUnits_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            if (isDataBinding == false)
            {
                System.Windows.Forms.ComboBox cmbUnits = (System.Windows.Forms.ComboBox)sender;
                System.Windows.Forms.TextBox FTXT = null;
                int LengthUnit = 0;
                int ForceUnit = 0;
                GARDENIA.UnitSystems.UnitSystem UnitSystem = new GARDENIA.UnitSystems.UnitSystem();
                FTXT = GetControlUnits_Values(cmbUnits, ref UnitSystem, ref LengthUnit, ref ForceUnit);
                double stressValue = 0;
                bool hasValue = double.TryParse(FTXT.Text, out stressValue);
                switch (hasValue ? cmbUnits.Name.Split('_')[1] : string.Empty)
                {
                    case ("fck"):
                        Stressfck = GARDENIA.UnitSystems.ConvertStress(stressValue, (GARDENIA.UnitSystems.ForceUnits)PrevForceUnitID, (GARDENIA.UnitSystems.LengthUnits)PrevLengthUnitID, (GARDENIA.UnitSystems.ForceUnits)ForceUnit, (GARDENIA.UnitSystems.LengthUnits)LengthUnit, PrevUnitSystem, UnitSystem);
                        txt_fck.Text = Stressfck.value.ToString();
                        break;
                    case ("fck1"):
                        Stressfck1 = GARDENIA.UnitSystems.ConvertStress(stressValue, (GARDENIA.UnitSystems.ForceUnits)PrevForceUnitID, (GARDENIA.UnitSystems.LengthUnits)PrevLengthUnitID, (GARDENIA.UnitSystems.ForceUnits)ForceUnit, (GARDENIA.UnitSystems.LengthUnits)LengthUnit, PrevUnitSystem, UnitSystem);
                        txt_fck1.Text = Stressfck1.value.ToString();
                        break;
                    case ("fy"):
                        Stressfy = GARDENIA.UnitSystems.ConvertStress(stressValue, (GARDENIA.UnitSystems.ForceUnits)PrevForceUnitID, (GARDENIA.UnitSystems.LengthUnits)PrevLengthUnitID, (GARDENIA.UnitSystems.ForceUnits)ForceUnit, (GARDENIA.UnitSystems.LengthUnits)LengthUnit, PrevUnitSystem, UnitSystem);
                        txt_fy.Text = Stressfy.value.ToString();
                        break;
                }
                PrevForceUnitID = ForceUnit;
                PrevLengthUnitID = LengthUnit;
                PrevUnitSystem = UnitSystem;
            }
        } 
        #endregion
        #region Selecting from Database
        private void BindCmbUnits()
        {
            try
            {
                cmbC_LeastDim.SelectedValue = drUnitsDD.L_LeastDim;
                cmbC_LeastDim1.SelectedValue = drUnitsDD.L_LD1;
                cmbC_ArchPrjLmt.SelectedValue = drUnitsDD.L_ArchPrjLmt;
                cmbC_MinFootingConf.SelectedValue = drUnitsDD.L_MinFootingConf;
                cmbC_CriticalLength2.SelectedValue = drUnitsDD.L_CL2;
                cmbC_SpecialHoops1.SelectedValue = drUnitsDD.L_SH1;
                cmbC_SpecialHoops2.SelectedValue = drUnitsDD.L_SH2;
                cmbC_Hoopleg.SelectedValue = drUnitsDD.L_HoopLeg;
                cmbB_ClearSpan.SelectedValue = drBeamUnits.L_LV_ClearSpan;
                cmbB_MinWidth.SelectedValue = drBeamUnits.L_LV_MinWidth;
                cmbB_Firsthoop.SelectedValue = drBeamUnits.L_LV_FirstHoop;
                cmbB_Lap.SelectedValue = drBeamUnits.L_LV_Lap;
                cmbB_Maxof_HookValue1.SelectedValue = drBeamUnits.L_Maxof_HookValue;
                cmbB_Maxof_HoopDia.SelectedValue = drBeamUnits.L_Maxof_HoopDia;
                cmbB_Maxof_HoopDia1.SelectedValue = drBeamUnits.L_Maxof_HD1;
                cmbB_Maxof_HoopSpacing.SelectedValue = drBeamUnits.L_Maxof_HoopSpacing;
                cmbB_Minof_HoopSpacing2.SelectedValue = drBeamUnits.L_Minof_HoopSpace;
                isDataBinding = true;
                cmbUS_fck.SelectedValue = drBeamUnits.US_fck;
                BindForceUnits(cmbF_fck, cmbUS_fck);
                cmbF_fck.SelectedValue = drBeamUnits.F_fck;
                BindLenghtUnits(cmbL_fck, cmbUS_fck);
                cmbL_fck.SelectedValue = drBeamUnits.L_fck;
                cmbUS_fck1.SelectedValue = drBeamUnits.US_fck1;
                BindForceUnits(cmbF_fck1, cmbUS_fck1);
                cmbF_fck1.SelectedValue = drBeamUnits.F_fck1;
                BindLenghtUnits(cmbL_fck1, cmbUS_fck1);
                cmbL_fck1.SelectedValue = drBeamUnits.L_fck1;
                cmbUS_fy.SelectedValue = drBeamUnits.US_fy;
                BindForceUnits(cmbF_fy, cmbUS_fy);
                cmbF_fy.SelectedValue = drBeamUnits.F_fy;
                BindLenghtUnits(cmbL_fy, cmbUS_fy);
                cmbL_fy.SelectedValue = drBeamUnits.L_fy;
                isDataBinding = false;
                txtC_LeastDim.Text = drDD.LeastDim.ToString();
                txtC_LeastDim1.Text = drDD.LD1.ToString();
                txtC_ArchPrjLmt.Text = drDD.ArchPrjLmt.ToString();
                txtC_MinFootingConf.Text = drDD.MinFootingConfig.ToString();
                txtC_CriticalLength2.Text = drDD.CL2.ToString();
                txtC_SpecialHoops1.Text = drDD.SH1.ToString();
                txtC_SpecialHoops2.Text = drDD.SH2.ToString();
                txtC_Hoopleg.Text = drDD.Hoopleg.ToString();
                txtB_ClearSpan.Text = drBeams.ClearSpan.ToString();
                txtB_MinWidth.Text = drBeams.MinWidth.ToString();
                txtB_Firsthoop.Text = drBeams.Firsthoop.ToString();
                txtB_Lap.Text = drBeams.Lap.ToString();
                txtB_Maxof_HookValue1.Text = drBeams.MaxofHV.ToString();
                txtB_Maxof_HoopDia.Text = drBeams.MaxofHoopDia.ToString();
                txtB_Maxof_HoopDia1.Text = drBeams.MaxofHD.ToString();
                txtB_Maxof_HoopSpacing.Text = drBeams.MaxofHoopSpacing.ToString();
                txtB_Minof_HoopSpacing.Text = drBeams.MinofHoopSpacing.ToString();
                txt_fck.Text = drBeams.fck.ToString();
                txt_fck1.Text = drBeams.fck1.ToString();
                txt_fy.Text = drBeams.fy.ToString();
            }
            catch (System.Exception)
            {
                return;
            }
        } 
        #endregion
        #region Selecting from Screen & Saving to Database
        private void BindValues()
        {
            try
            {
                drUnitsDD.L_LeastDim = System.Convert.ToInt32(cmbC_LeastDim.SelectedValue);
                drUnitsDD.L_LD1 = System.Convert.ToInt32(cmbC_LeastDim1.SelectedValue);
                drUnitsDD.L_ArchPrjLmt = System.Convert.ToInt32(cmbC_ArchPrjLmt.SelectedValue);
                drUnitsDD.L_MinFootingConf = System.Convert.ToInt32(cmbC_MinFootingConf.SelectedValue);
                drUnitsDD.L_CL2 = System.Convert.ToInt32(cmbC_CriticalLength2.SelectedValue);
                drUnitsDD.L_SH1 = System.Convert.ToInt32(cmbC_SpecialHoops1.SelectedValue);
                drUnitsDD.L_SH2 = System.Convert.ToInt32(cmbC_SpecialHoops2.SelectedValue);
                drUnitsDD.L_HoopLeg = System.Convert.ToInt32(cmbC_Hoopleg.SelectedValue);
                drBeamUnits.L_LV_ClearSpan = System.Convert.ToInt32(cmbB_ClearSpan.SelectedValue);
                drBeamUnits.L_LV_MinWidth = System.Convert.ToInt32(cmbB_MinWidth.SelectedValue);
                drBeamUnits.L_LV_FirstHoop = System.Convert.ToInt32(cmbB_Firsthoop.SelectedValue);
                drBeamUnits.L_LV_Lap = System.Convert.ToInt32(cmbB_Lap.SelectedValue);
                drBeamUnits.L_Maxof_HookValue = System.Convert.ToInt32(cmbB_Maxof_HookValue1.SelectedValue);
                drBeamUnits.L_Maxof_HoopDia = System.Convert.ToInt32(cmbB_Maxof_HoopDia.SelectedValue);
                drBeamUnits.L_Maxof_HD1 = System.Convert.ToInt32(cmbB_Maxof_HoopDia1.SelectedValue);
                drBeamUnits.L_Maxof_HoopSpacing = System.Convert.ToInt32(cmbB_Maxof_HoopSpacing.SelectedValue);
                drBeamUnits.L_Minof_HoopSpace = System.Convert.ToInt32(cmbB_Minof_HoopSpacing2.SelectedValue);
                drBeamUnits.US_fck = System.Convert.ToInt32(cmbUS_fck.SelectedValue);
                drBeamUnits.F_fck = System.Convert.ToInt32(cmbF_fck.SelectedValue);
                drBeamUnits.L_fck = System.Convert.ToInt32(cmbL_fck.SelectedValue);
                drBeamUnits.US_fck1 = System.Convert.ToInt32(cmbUS_fck1.SelectedValue);
                drBeamUnits.F_fck1 = System.Convert.ToInt32(cmbF_fck1.SelectedValue);
                drBeamUnits.L_fck1 = System.Convert.ToInt32(cmbL_fck1.SelectedValue);
                drBeamUnits.US_fy = System.Convert.ToInt32(cmbUS_fy.SelectedValue);
                drBeamUnits.F_fy = System.Convert.ToInt32(cmbF_fy.SelectedValue);
                drBeamUnits.L_fy = System.Convert.ToInt32(cmbL_fy.SelectedValue);
                drDD.LeastDim = System.Convert.ToDouble(txtC_LeastDim.Text);
                drDD.LD1 = System.Convert.ToDouble(txtC_LeastDim1.Text);
                drDD.ArchPrjLmt = System.Convert.ToDouble(txtC_ArchPrjLmt.Text);
                drDD.MinFootingConfig = System.Convert.ToDouble(txtC_MinFootingConf.Text);
                drDD.CL2 = System.Convert.ToDouble(txtC_CriticalLength2.Text);
                drDD.SH1 = System.Convert.ToDouble(txtC_SpecialHoops1.Text);
                drDD.SH2 = System.Convert.ToDouble(txtC_SpecialHoops2.Text);
                drDD.Hoopleg = System.Convert.ToDouble(txtC_Hoopleg.Text);
                drBeams.ClearSpan = System.Convert.ToDouble(txtB_ClearSpan.Text);
                drBeams.MinWidth = System.Convert.ToDouble(txtB_MinWidth.Text);
                drBeams.Firsthoop = System.Convert.ToDouble(txtB_Firsthoop.Text);
                drBeams.Lap = System.Convert.ToDouble(txtB_Lap.Text);
                drBeams.MaxofHV = System.Convert.ToDouble(txtB_Maxof_HookValue1.Text);
                drBeams.MaxofHoopDia = System.Convert.ToDouble(txtB_Maxof_HoopDia.Text);
                drBeams.MaxofHD = System.Convert.ToDouble(txtB_Maxof_HoopDia1.Text);
                drBeams.MaxofHoopSpacing = System.Convert.ToDouble(txtB_Maxof_HoopSpacing.Text);
                drBeams.MinofHoopSpacing = System.Convert.ToDouble(txtB_Minof_HoopSpacing.Text);
                drBeams.fck = System.Convert.ToDouble(txt_fck.Text);
                drBeams.fck1 = System.Convert.ToDouble(txt_fck1.Text);
                drBeams.fy = System.Convert.ToDouble(txt_fy.Text);
            }
            catch (System.Exception)
            {
                throw;
            }
        }
        #endregion
    }
}
