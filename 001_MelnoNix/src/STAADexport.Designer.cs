namespace MelnoNix
{
    /// <summary>Direction of the STAAD Pro exchange that the dialog opens for.</summary>
    public enum Data { Export, Import }

    partial class STAADexport
    {
        /// <summary>Releases the components; the container is declared in STAADexport.cs.</summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
                components.Dispose();
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.tabData = new System.Windows.Forms.TabControl();
            this.tpExport = new System.Windows.Forms.TabPage();
            this.tpImport = new System.Windows.Forms.TabPage();
            this.tpEarthquake = new System.Windows.Forms.TabPage();
            this.tpWind = new System.Windows.Forms.TabPage();
            this.tpk2 = new System.Windows.Forms.TabPage();
            this.tpk3 = new System.Windows.Forms.TabPage();
            this.tpDectDetail = new System.Windows.Forms.TabPage();
            this.pnlCovering = new System.Windows.Forms.Panel();
            this.lblCaption1 = new System.Windows.Forms.Label();
            this.txtFileName = new System.Windows.Forms.TextBox();
            this.btnBrowse = new System.Windows.Forms.Button();
            this.lblCaption2 = new System.Windows.Forms.Label();
            this.txtIsotropic = new System.Windows.Forms.TextBox();
            this.lblCaption3 = new System.Windows.Forms.Label();
            this.lblCaption4 = new System.Windows.Forms.Label();
            this.lblCaption5 = new System.Windows.Forms.Label();
            this.lblCaption6 = new System.Windows.Forms.Label();
            this.txt_YoungModulus = new System.Windows.Forms.TextBox();
            this.cmbUS_YoungModulus = new System.Windows.Forms.ComboBox();
            this.cmbF_YoungModulus = new System.Windows.Forms.ComboBox();
            this.cmbL_YoungModulus = new System.Windows.Forms.ComboBox();
            this.lblCaption7 = new System.Windows.Forms.Label();
            this.txt_Density = new System.Windows.Forms.TextBox();
            this.cmbUS_Density = new System.Windows.Forms.ComboBox();
            this.cmbF_Density = new System.Windows.Forms.ComboBox();
            this.cmbL_Density = new System.Windows.Forms.ComboBox();
            this.lblCaption8 = new System.Windows.Forms.Label();
            this.txt_fck = new System.Windows.Forms.TextBox();
            this.cmbUS_fck = new System.Windows.Forms.ComboBox();
            this.cmbF_fck = new System.Windows.Forms.ComboBox();
            this.cmbL_fck = new System.Windows.Forms.ComboBox();
            this.lblCaption9 = new System.Windows.Forms.Label();
            this.txt_fyPri = new System.Windows.Forms.TextBox();
            this.cmbUS_fyPri = new System.Windows.Forms.ComboBox();
            this.cmbF_fyPri = new System.Windows.Forms.ComboBox();
            this.cmbL_fyPri = new System.Windows.Forms.ComboBox();
            this.lblCaption10 = new System.Windows.Forms.Label();
            this.txt_fySec = new System.Windows.Forms.TextBox();
            this.cmbUS_fySec = new System.Windows.Forms.ComboBox();
            this.cmbF_fySec = new System.Windows.Forms.ComboBox();
            this.cmbL_fySec = new System.Windows.Forms.ComboBox();
            this.lblCaption11 = new System.Windows.Forms.Label();
            this.txtPoisson = new System.Windows.Forms.TextBox();
            this.lblCaption12 = new System.Windows.Forms.Label();
            this.txtAlpha = new System.Windows.Forms.TextBox();
            this.lblCaption13 = new System.Windows.Forms.Label();
            this.txtDamp = new System.Windows.Forms.TextBox();
            this.chkEarthquake = new System.Windows.Forms.CheckBox();
            this.chkWind = new System.Windows.Forms.CheckBox();
            this.chkDD = new System.Windows.Forms.CheckBox();
            this.lblCaption14 = new System.Windows.Forms.Label();
            this.txtReadText = new System.Windows.Forms.TextBox();
            this.btnOpen = new System.Windows.Forms.Button();
            this.lblCaption15 = new System.Windows.Forms.Label();
            this.cmbSeismicZone = new System.Windows.Forms.ComboBox();
            this.lblCaption16 = new System.Windows.Forms.Label();
            this.cmbZone = new System.Windows.Forms.ComboBox();
            this.lblCaption17 = new System.Windows.Forms.Label();
            this.cmbSS = new System.Windows.Forms.ComboBox();
            this.lblCaption18 = new System.Windows.Forms.Label();
            this.cmbST = new System.Windows.Forms.ComboBox();
            this.lblCaption19 = new System.Windows.Forms.Label();
            this.cmbDM = new System.Windows.Forms.ComboBox();
            this.lblCaption20 = new System.Windows.Forms.Label();
            this.cmbLLRedFactor = new System.Windows.Forms.ComboBox();
            this.lblCaption21 = new System.Windows.Forms.Label();
            this.txtLLRedFactor = new System.Windows.Forms.TextBox();
            this.lnkCode = new System.Windows.Forms.LinkLabel();
            this.lnkRefExs = new System.Windows.Forms.LinkLabel();
            this.lblCaption22 = new System.Windows.Forms.Label();
            this.cmbWindZone = new System.Windows.Forms.ComboBox();
            this.lblCaption23 = new System.Windows.Forms.Label();
            this.cmbClassOfStr = new System.Windows.Forms.ComboBox();
            this.lblCaption24 = new System.Windows.Forms.Label();
            this.cmbCyclonicImpFactor = new System.Windows.Forms.ComboBox();
            this.lblCaption25 = new System.Windows.Forms.Label();
            this.cmbDTUnit = new System.Windows.Forms.ComboBox();
            this.chkIsCircular = new System.Windows.Forms.CheckBox();
            this.chkIsCycloneAffected = new System.Windows.Forms.CheckBox();
            this.chkFramedStructure = new System.Windows.Forms.CheckBox();
            this.chkMultiTerrain = new System.Windows.Forms.CheckBox();
            this.chkTopoEffect = new System.Windows.Forms.CheckBox();
            this.lblCaption26 = new System.Windows.Forms.Label();
            this.lblCaption27 = new System.Windows.Forms.Label();
            this.lblCaption28 = new System.Windows.Forms.Label();
            this.cmbTerrian_pr_LS1 = new System.Windows.Forms.ComboBox();
            this.cmbTerrian_Sec_LS1 = new System.Windows.Forms.ComboBox();
            this.lblCaption29 = new System.Windows.Forms.Label();
            this.cmbTerrian_pr_LS2 = new System.Windows.Forms.ComboBox();
            this.cmbTerrian_Sec_LS2 = new System.Windows.Forms.ComboBox();
            this.lblCaption30 = new System.Windows.Forms.Label();
            this.cmbTerrian_pr_SS1 = new System.Windows.Forms.ComboBox();
            this.cmbTerrian_Sec_SS1 = new System.Windows.Forms.ComboBox();
            this.lblCaption31 = new System.Windows.Forms.Label();
            this.cmbTerrian_pr_SS2 = new System.Windows.Forms.ComboBox();
            this.cmbTerrian_Sec_SS2 = new System.Windows.Forms.ComboBox();
            this.lblCaption32 = new System.Windows.Forms.Label();
            this.cmbFetch_Terrain1 = new System.Windows.Forms.ComboBox();
            this.cmbFetch_Terrain2 = new System.Windows.Forms.ComboBox();
            this.cmbFetch_Terrain3 = new System.Windows.Forms.ComboBox();
            this.cmbFetch_Terrain4 = new System.Windows.Forms.ComboBox();
            this.lblCaption33 = new System.Windows.Forms.Label();
            this.cmbFeatureType = new System.Windows.Forms.ComboBox();
            this.lblCaption34 = new System.Windows.Forms.Label();
            this.txtZ = new System.Windows.Forms.TextBox();
            this.gbSlope = new System.Windows.Forms.GroupBox();
            this.lblCaption35 = new System.Windows.Forms.Label();
            this.lblCaption36 = new System.Windows.Forms.Label();
            this.lblCaption37 = new System.Windows.Forms.Label();
            this.lblCaption38 = new System.Windows.Forms.Label();
            this.txtThetaUp = new System.Windows.Forms.TextBox();
            this.txtThetadown = new System.Windows.Forms.TextBox();
            this.lblCaption39 = new System.Windows.Forms.Label();
            this.txtLu = new System.Windows.Forms.TextBox();
            this.txtLd = new System.Windows.Forms.TextBox();
            this.lblCaption40 = new System.Windows.Forms.Label();
            this.lblLeu = new System.Windows.Forms.Label();
            this.lblLed = new System.Windows.Forms.Label();
            this.lblCaption41 = new System.Windows.Forms.Label();
            this.lblXLeu = new System.Windows.Forms.Label();
            this.lblHLeu = new System.Windows.Forms.Label();
            this.lblXLed = new System.Windows.Forms.Label();
            this.lblHLed = new System.Windows.Forms.Label();
            this.gbTopoFactor = new System.Windows.Forms.GroupBox();
            this.txtC_up = new System.Windows.Forms.TextBox();
            this.txtC_down = new System.Windows.Forms.TextBox();
            this.pbHill = new System.Windows.Forms.PictureBox();
            this.pbHillFactor = new System.Windows.Forms.PictureBox();
            this.pbCliff = new System.Windows.Forms.PictureBox();
            this.pbCliffFactor = new System.Windows.Forms.PictureBox();
            this.pbK3 = new System.Windows.Forms.PictureBox();
            this.tabDDlimits = new System.Windows.Forms.TabControl();
            this.tpDDColumns = new System.Windows.Forms.TabPage();
            this.tpDDBeams = new System.Windows.Forms.TabPage();
            this.lblCaption42 = new System.Windows.Forms.Label();
            this.txtC_LeastDim = new System.Windows.Forms.TextBox();
            this.cmbC_LeastDim = new System.Windows.Forms.ComboBox();
            this.lblCaption43 = new System.Windows.Forms.Label();
            this.txtC_LeastDim1 = new System.Windows.Forms.TextBox();
            this.cmbC_LeastDim1 = new System.Windows.Forms.ComboBox();
            this.lblCaption44 = new System.Windows.Forms.Label();
            this.txtC_LeastDim2 = new System.Windows.Forms.TextBox();
            this.lblCaption45 = new System.Windows.Forms.Label();
            this.txtC_DimLimit = new System.Windows.Forms.TextBox();
            this.lblCaption46 = new System.Windows.Forms.Label();
            this.txtC_LapLocation = new System.Windows.Forms.TextBox();
            this.lblCaption47 = new System.Windows.Forms.Label();
            this.txtC_ArchPrjLmt = new System.Windows.Forms.TextBox();
            this.cmbC_ArchPrjLmt = new System.Windows.Forms.ComboBox();
            this.lblCaption48 = new System.Windows.Forms.Label();
            this.txtC_MaxHoopSpace = new System.Windows.Forms.TextBox();
            this.lblCaption49 = new System.Windows.Forms.Label();
            this.txtC_MinFootingConf = new System.Windows.Forms.TextBox();
            this.cmbC_MinFootingConf = new System.Windows.Forms.ComboBox();
            this.lblCaption50 = new System.Windows.Forms.Label();
            this.txtC_CriticalLength = new System.Windows.Forms.TextBox();
            this.lblCaption51 = new System.Windows.Forms.Label();
            this.txtC_CriticalLength1 = new System.Windows.Forms.TextBox();
            this.lblCaption52 = new System.Windows.Forms.Label();
            this.txtC_CriticalLength2 = new System.Windows.Forms.TextBox();
            this.cmbC_CriticalLength2 = new System.Windows.Forms.ComboBox();
            this.lblCaption53 = new System.Windows.Forms.Label();
            this.txtC_SpecialHoops = new System.Windows.Forms.TextBox();
            this.lblCaption54 = new System.Windows.Forms.Label();
            this.txtC_SpecialHoops1 = new System.Windows.Forms.TextBox();
            this.cmbC_SpecialHoops1 = new System.Windows.Forms.ComboBox();
            this.lblCaption55 = new System.Windows.Forms.Label();
            this.txtC_SpecialHoops2 = new System.Windows.Forms.TextBox();
            this.cmbC_SpecialHoops2 = new System.Windows.Forms.ComboBox();
            this.lblCaption56 = new System.Windows.Forms.Label();
            this.txtC_Hoopleg = new System.Windows.Forms.TextBox();
            this.cmbC_Hoopleg = new System.Windows.Forms.ComboBox();
            this.lblCaption57 = new System.Windows.Forms.Label();
            this.txtB_ClearSpan = new System.Windows.Forms.TextBox();
            this.cmbB_ClearSpan = new System.Windows.Forms.ComboBox();
            this.lblCaption58 = new System.Windows.Forms.Label();
            this.txtB_MinWidth = new System.Windows.Forms.TextBox();
            this.cmbB_MinWidth = new System.Windows.Forms.ComboBox();
            this.lblCaption59 = new System.Windows.Forms.Label();
            this.txtB_Firsthoop = new System.Windows.Forms.TextBox();
            this.cmbB_Firsthoop = new System.Windows.Forms.ComboBox();
            this.lblCaption60 = new System.Windows.Forms.Label();
            this.txtB_Lap = new System.Windows.Forms.TextBox();
            this.cmbB_Lap = new System.Windows.Forms.ComboBox();
            this.lblCaption61 = new System.Windows.Forms.Label();
            this.txtB_Maxof_HookValue1 = new System.Windows.Forms.TextBox();
            this.cmbB_Maxof_HookValue1 = new System.Windows.Forms.ComboBox();
            this.lblCaption62 = new System.Windows.Forms.Label();
            this.txtB_Maxof_HoopDia = new System.Windows.Forms.TextBox();
            this.cmbB_Maxof_HoopDia = new System.Windows.Forms.ComboBox();
            this.lblCaption63 = new System.Windows.Forms.Label();
            this.txtB_Maxof_HoopDia1 = new System.Windows.Forms.TextBox();
            this.cmbB_Maxof_HoopDia1 = new System.Windows.Forms.ComboBox();
            this.lblCaption64 = new System.Windows.Forms.Label();
            this.txtB_Maxof_HoopSpacing = new System.Windows.Forms.TextBox();
            this.cmbB_Maxof_HoopSpacing = new System.Windows.Forms.ComboBox();
            this.lblCaption65 = new System.Windows.Forms.Label();
            this.txtB_Minof_HoopSpacing = new System.Windows.Forms.TextBox();
            this.cmbB_Minof_HoopSpacing2 = new System.Windows.Forms.ComboBox();
            this.lblCaption66 = new System.Windows.Forms.Label();
            this.txt_fck2 = new System.Windows.Forms.TextBox();
            this.cmbUS_fck2 = new System.Windows.Forms.ComboBox();
            this.cmbF_fck2 = new System.Windows.Forms.ComboBox();
            this.cmbL_fck2 = new System.Windows.Forms.ComboBox();
            this.lblCaption67 = new System.Windows.Forms.Label();
            this.txt_fck1 = new System.Windows.Forms.TextBox();
            this.cmbUS_fck1 = new System.Windows.Forms.ComboBox();
            this.cmbF_fck1 = new System.Windows.Forms.ComboBox();
            this.cmbL_fck1 = new System.Windows.Forms.ComboBox();
            this.lblCaption68 = new System.Windows.Forms.Label();
            this.txt_fy = new System.Windows.Forms.TextBox();
            this.cmbUS_fy = new System.Windows.Forms.ComboBox();
            this.cmbF_fy = new System.Windows.Forms.ComboBox();
            this.cmbL_fy = new System.Windows.Forms.ComboBox();
            this.gbResults = new System.Windows.Forms.GroupBox();
            this.chkColumnForces = new System.Windows.Forms.CheckBox();
            this.chkBeamForces = new System.Windows.Forms.CheckBox();
            this.chkDeflection = new System.Windows.Forms.CheckBox();
            this.lblCaption69 = new System.Windows.Forms.Label();
            this.nudNsec = new System.Windows.Forms.NumericUpDown();
            this.btnBack = new System.Windows.Forms.Button();
            this.btnNext = new System.Windows.Forms.Button();
            this.btnFinish = new System.Windows.Forms.Button();
            this.btnClose = new System.Windows.Forms.Button();
            this.btnReadOK = new System.Windows.Forms.Button();
            this.btnReadClose = new System.Windows.Forms.Button();
            this.ssExport = new System.Windows.Forms.StatusStrip();
            this.lblExport = new System.Windows.Forms.ToolStripStatusLabel();
            this.tspbExport = new System.Windows.Forms.ToolStripProgressBar();
            this.sfdStaadFile = new System.Windows.Forms.SaveFileDialog();
            this.bgwExport = new System.ComponentModel.BackgroundWorker();
            this.bgwImport = new System.ComponentModel.BackgroundWorker();
            this.materialsBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.bindEQDetails = new System.Windows.Forms.BindingSource(this.components);
            this.bindDDColumns = new System.Windows.Forms.BindingSource(this.components);
            this.zonesBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.bndDDBeams = new System.Windows.Forms.BindingSource(this.components);
            this.bsk2 = new System.Windows.Forms.BindingSource(this.components);
            this.tabData.SuspendLayout();
            this.tpExport.SuspendLayout();
            this.tpImport.SuspendLayout();
            this.tpEarthquake.SuspendLayout();
            this.tpWind.SuspendLayout();
            this.tpk2.SuspendLayout();
            this.tpk3.SuspendLayout();
            this.tpDectDetail.SuspendLayout();
            this.pnlCovering.SuspendLayout();
            this.gbSlope.SuspendLayout();
            this.gbTopoFactor.SuspendLayout();
            this.tabDDlimits.SuspendLayout();
            this.tpDDColumns.SuspendLayout();
            this.tpDDBeams.SuspendLayout();
            this.gbResults.SuspendLayout();
            this.ssExport.SuspendLayout();
            this.SuspendLayout();
            // tabData
            this.tabData.Location = new System.Drawing.Point(0, 0);
            this.tabData.Name = "tabData";
            this.tabData.Size = new System.Drawing.Size(640, 400);
            // tpExport
            this.tpExport.Location = new System.Drawing.Point(4, 22);
            this.tpExport.Name = "tpExport";
            this.tpExport.Size = new System.Drawing.Size(632, 374);
            this.tpExport.Text = "Material Properties";
            // tpImport
            this.tpImport.Location = new System.Drawing.Point(4, 22);
            this.tpImport.Name = "tpImport";
            this.tpImport.Size = new System.Drawing.Size(632, 374);
            this.tpImport.Text = "Import";
            // tpEarthquake
            this.tpEarthquake.Location = new System.Drawing.Point(4, 22);
            this.tpEarthquake.Name = "tpEarthquake";
            this.tpEarthquake.Size = new System.Drawing.Size(632, 374);
            this.tpEarthquake.Text = "Earthquake";
            // tpWind
            this.tpWind.Location = new System.Drawing.Point(4, 22);
            this.tpWind.Name = "tpWind";
            this.tpWind.Size = new System.Drawing.Size(632, 374);
            this.tpWind.Text = "Wind Load";
            // tpk2
            this.tpk2.Location = new System.Drawing.Point(4, 22);
            this.tpk2.Name = "tpk2";
            this.tpk2.Size = new System.Drawing.Size(632, 374);
            this.tpk2.Text = "Terrain Factor";
            // tpk3
            this.tpk3.Location = new System.Drawing.Point(4, 22);
            this.tpk3.Name = "tpk3";
            this.tpk3.Size = new System.Drawing.Size(632, 374);
            this.tpk3.Text = "Topography";
            // tpDectDetail
            this.tpDectDetail.Location = new System.Drawing.Point(4, 22);
            this.tpDectDetail.Name = "tpDectDetail";
            this.tpDectDetail.Size = new System.Drawing.Size(632, 374);
            this.tpDectDetail.Text = "Ductile Detailing";
            // pnlCovering
            this.pnlCovering.Location = new System.Drawing.Point(0, 0);
            this.pnlCovering.Name = "pnlCovering";
            this.pnlCovering.Size = new System.Drawing.Size(640, 24);
            // lblCaption1
            this.lblCaption1.Location = new System.Drawing.Point(10, 12);
            this.lblCaption1.Name = "lblCaption1";
            this.lblCaption1.Size = new System.Drawing.Size(150, 20);
            this.lblCaption1.Text = "STAAD Pro file";
            // txtFileName
            this.txtFileName.Location = new System.Drawing.Point(160, 10);
            this.txtFileName.Name = "txtFileName";
            this.txtFileName.Size = new System.Drawing.Size(380, 20);
            // btnBrowse
            this.btnBrowse.Location = new System.Drawing.Point(548, 8);
            this.btnBrowse.Name = "btnBrowse";
            this.btnBrowse.Size = new System.Drawing.Size(70, 24);
            this.btnBrowse.Text = "Browse...";
            // lblCaption2
            this.lblCaption2.Location = new System.Drawing.Point(10, 42);
            this.lblCaption2.Name = "lblCaption2";
            this.lblCaption2.Size = new System.Drawing.Size(150, 20);
            this.lblCaption2.Text = "Isotropic material";
            // txtIsotropic
            this.txtIsotropic.Location = new System.Drawing.Point(160, 40);
            this.txtIsotropic.Name = "txtIsotropic";
            this.txtIsotropic.Size = new System.Drawing.Size(120, 20);
            this.txtIsotropic.Text = "CONCRETE";
            // lblCaption3
            this.lblCaption3.Location = new System.Drawing.Point(340, 70);
            this.lblCaption3.Name = "lblCaption3";
            this.lblCaption3.Size = new System.Drawing.Size(60, 20);
            this.lblCaption3.Text = "System";
            // lblCaption4
            this.lblCaption4.Location = new System.Drawing.Point(410, 70);
            this.lblCaption4.Name = "lblCaption4";
            this.lblCaption4.Size = new System.Drawing.Size(60, 20);
            this.lblCaption4.Text = "Force";
            // lblCaption5
            this.lblCaption5.Location = new System.Drawing.Point(480, 70);
            this.lblCaption5.Name = "lblCaption5";
            this.lblCaption5.Size = new System.Drawing.Size(60, 20);
            this.lblCaption5.Text = "Length";
            // lblCaption6
            this.lblCaption6.Location = new System.Drawing.Point(10, 96);
            this.lblCaption6.Name = "lblCaption6";
            this.lblCaption6.Size = new System.Drawing.Size(150, 20);
            this.lblCaption6.Text = "Young's modulus (E)";
            // txt_YoungModulus
            this.txt_YoungModulus.Location = new System.Drawing.Point(160, 94);
            this.txt_YoungModulus.Name = "txt_YoungModulus";
            this.txt_YoungModulus.Size = new System.Drawing.Size(120, 20);
            this.txt_YoungModulus.Text = "21718.5";
            // cmbUS_YoungModulus
            this.cmbUS_YoungModulus.Location = new System.Drawing.Point(340, 94);
            this.cmbUS_YoungModulus.Name = "cmbUS_YoungModulus";
            this.cmbUS_YoungModulus.Size = new System.Drawing.Size(64, 21);
            this.cmbUS_YoungModulus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // cmbF_YoungModulus
            this.cmbF_YoungModulus.Location = new System.Drawing.Point(410, 94);
            this.cmbF_YoungModulus.Name = "cmbF_YoungModulus";
            this.cmbF_YoungModulus.Size = new System.Drawing.Size(64, 21);
            this.cmbF_YoungModulus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // cmbL_YoungModulus
            this.cmbL_YoungModulus.Location = new System.Drawing.Point(480, 94);
            this.cmbL_YoungModulus.Name = "cmbL_YoungModulus";
            this.cmbL_YoungModulus.Size = new System.Drawing.Size(64, 21);
            this.cmbL_YoungModulus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // lblCaption7
            this.lblCaption7.Location = new System.Drawing.Point(10, 124);
            this.lblCaption7.Name = "lblCaption7";
            this.lblCaption7.Size = new System.Drawing.Size(150, 20);
            this.lblCaption7.Text = "Density";
            // txt_Density
            this.txt_Density.Location = new System.Drawing.Point(160, 122);
            this.txt_Density.Name = "txt_Density";
            this.txt_Density.Size = new System.Drawing.Size(120, 20);
            this.txt_Density.Text = "24";
            // cmbUS_Density
            this.cmbUS_Density.Location = new System.Drawing.Point(340, 122);
            this.cmbUS_Density.Name = "cmbUS_Density";
            this.cmbUS_Density.Size = new System.Drawing.Size(64, 21);
            this.cmbUS_Density.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // cmbF_Density
            this.cmbF_Density.Location = new System.Drawing.Point(410, 122);
            this.cmbF_Density.Name = "cmbF_Density";
            this.cmbF_Density.Size = new System.Drawing.Size(64, 21);
            this.cmbF_Density.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // cmbL_Density
            this.cmbL_Density.Location = new System.Drawing.Point(480, 122);
            this.cmbL_Density.Name = "cmbL_Density";
            this.cmbL_Density.Size = new System.Drawing.Size(64, 21);
            this.cmbL_Density.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // lblCaption8
            this.lblCaption8.Location = new System.Drawing.Point(10, 152);
            this.lblCaption8.Name = "lblCaption8";
            this.lblCaption8.Size = new System.Drawing.Size(150, 20);
            this.lblCaption8.Text = "Concrete grade (fck)";
            // txt_fck
            this.txt_fck.Location = new System.Drawing.Point(160, 150);
            this.txt_fck.Name = "txt_fck";
            this.txt_fck.Size = new System.Drawing.Size(120, 20);
            this.txt_fck.Text = "20";
            // cmbUS_fck
            this.cmbUS_fck.Location = new System.Drawing.Point(340, 150);
            this.cmbUS_fck.Name = "cmbUS_fck";
            this.cmbUS_fck.Size = new System.Drawing.Size(64, 21);
            this.cmbUS_fck.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // cmbF_fck
            this.cmbF_fck.Location = new System.Drawing.Point(410, 150);
            this.cmbF_fck.Name = "cmbF_fck";
            this.cmbF_fck.Size = new System.Drawing.Size(64, 21);
            this.cmbF_fck.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // cmbL_fck
            this.cmbL_fck.Location = new System.Drawing.Point(480, 150);
            this.cmbL_fck.Name = "cmbL_fck";
            this.cmbL_fck.Size = new System.Drawing.Size(64, 21);
            this.cmbL_fck.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // lblCaption9
            this.lblCaption9.Location = new System.Drawing.Point(10, 180);
            this.lblCaption9.Name = "lblCaption9";
            this.lblCaption9.Size = new System.Drawing.Size(150, 20);
            this.lblCaption9.Text = "Main steel (fy)";
            // txt_fyPri
            this.txt_fyPri.Location = new System.Drawing.Point(160, 178);
            this.txt_fyPri.Name = "txt_fyPri";
            this.txt_fyPri.Size = new System.Drawing.Size(120, 20);
            this.txt_fyPri.Text = "415";
            // cmbUS_fyPri
            this.cmbUS_fyPri.Location = new System.Drawing.Point(340, 178);
            this.cmbUS_fyPri.Name = "cmbUS_fyPri";
            this.cmbUS_fyPri.Size = new System.Drawing.Size(64, 21);
            this.cmbUS_fyPri.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // cmbF_fyPri
            this.cmbF_fyPri.Location = new System.Drawing.Point(410, 178);
            this.cmbF_fyPri.Name = "cmbF_fyPri";
            this.cmbF_fyPri.Size = new System.Drawing.Size(64, 21);
            this.cmbF_fyPri.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // cmbL_fyPri
            this.cmbL_fyPri.Location = new System.Drawing.Point(480, 178);
            this.cmbL_fyPri.Name = "cmbL_fyPri";
            this.cmbL_fyPri.Size = new System.Drawing.Size(64, 21);
            this.cmbL_fyPri.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // lblCaption10
            this.lblCaption10.Location = new System.Drawing.Point(10, 208);
            this.lblCaption10.Name = "lblCaption10";
            this.lblCaption10.Size = new System.Drawing.Size(150, 20);
            this.lblCaption10.Text = "Secondary steel (fy)";
            // txt_fySec
            this.txt_fySec.Location = new System.Drawing.Point(160, 206);
            this.txt_fySec.Name = "txt_fySec";
            this.txt_fySec.Size = new System.Drawing.Size(120, 20);
            this.txt_fySec.Text = "415";
            // cmbUS_fySec
            this.cmbUS_fySec.Location = new System.Drawing.Point(340, 206);
            this.cmbUS_fySec.Name = "cmbUS_fySec";
            this.cmbUS_fySec.Size = new System.Drawing.Size(64, 21);
            this.cmbUS_fySec.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // cmbF_fySec
            this.cmbF_fySec.Location = new System.Drawing.Point(410, 206);
            this.cmbF_fySec.Name = "cmbF_fySec";
            this.cmbF_fySec.Size = new System.Drawing.Size(64, 21);
            this.cmbF_fySec.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // cmbL_fySec
            this.cmbL_fySec.Location = new System.Drawing.Point(480, 206);
            this.cmbL_fySec.Name = "cmbL_fySec";
            this.cmbL_fySec.Size = new System.Drawing.Size(64, 21);
            this.cmbL_fySec.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // lblCaption11
            this.lblCaption11.Location = new System.Drawing.Point(10, 236);
            this.lblCaption11.Name = "lblCaption11";
            this.lblCaption11.Size = new System.Drawing.Size(150, 20);
            this.lblCaption11.Text = "Poisson's ratio";
            // txtPoisson
            this.txtPoisson.Location = new System.Drawing.Point(160, 234);
            this.txtPoisson.Name = "txtPoisson";
            this.txtPoisson.Size = new System.Drawing.Size(120, 20);
            this.txtPoisson.Text = "0.17";
            // lblCaption12
            this.lblCaption12.Location = new System.Drawing.Point(10, 264);
            this.lblCaption12.Name = "lblCaption12";
            this.lblCaption12.Size = new System.Drawing.Size(150, 20);
            this.lblCaption12.Text = "Thermal coefficient (Alpha)";
            // txtAlpha
            this.txtAlpha.Location = new System.Drawing.Point(160, 262);
            this.txtAlpha.Name = "txtAlpha";
            this.txtAlpha.Size = new System.Drawing.Size(120, 20);
            this.txtAlpha.Text = "1E-05";
            // lblCaption13
            this.lblCaption13.Location = new System.Drawing.Point(10, 292);
            this.lblCaption13.Name = "lblCaption13";
            this.lblCaption13.Size = new System.Drawing.Size(150, 20);
            this.lblCaption13.Text = "Damping ratio";
            // txtDamp
            this.txtDamp.Location = new System.Drawing.Point(160, 290);
            this.txtDamp.Name = "txtDamp";
            this.txtDamp.Size = new System.Drawing.Size(120, 20);
            this.txtDamp.Text = "0.05";
            // chkEarthquake
            this.chkEarthquake.Location = new System.Drawing.Point(10, 326);
            this.chkEarthquake.Name = "chkEarthquake";
            this.chkEarthquake.Size = new System.Drawing.Size(180, 20);
            this.chkEarthquake.Text = "Earthquake loads";
            // chkWind
            this.chkWind.Location = new System.Drawing.Point(200, 326);
            this.chkWind.Name = "chkWind";
            this.chkWind.Size = new System.Drawing.Size(180, 20);
            this.chkWind.Text = "Wind loads";
            // chkDD
            this.chkDD.Location = new System.Drawing.Point(390, 326);
            this.chkDD.Name = "chkDD";
            this.chkDD.Size = new System.Drawing.Size(200, 20);
            this.chkDD.Text = "Ductile detailing (IS 13920)";
            // lblCaption14
            this.lblCaption14.Location = new System.Drawing.Point(10, 12);
            this.lblCaption14.Name = "lblCaption14";
            this.lblCaption14.Size = new System.Drawing.Size(150, 20);
            this.lblCaption14.Text = "STAAD Pro ANL file";
            // txtReadText
            this.txtReadText.Location = new System.Drawing.Point(160, 10);
            this.txtReadText.Name = "txtReadText";
            this.txtReadText.Size = new System.Drawing.Size(380, 20);
            // btnOpen
            this.btnOpen.Location = new System.Drawing.Point(548, 8);
            this.btnOpen.Name = "btnOpen";
            this.btnOpen.Size = new System.Drawing.Size(70, 24);
            this.btnOpen.Text = "Open...";
            // lblCaption15
            this.lblCaption15.Location = new System.Drawing.Point(10, 14);
            this.lblCaption15.Name = "lblCaption15";
            this.lblCaption15.Size = new System.Drawing.Size(150, 20);
            this.lblCaption15.Text = "Seismic zone";
            // cmbSeismicZone
            this.cmbSeismicZone.Location = new System.Drawing.Point(200, 12);
            this.cmbSeismicZone.Name = "cmbSeismicZone";
            this.cmbSeismicZone.Size = new System.Drawing.Size(200, 21);
            this.cmbSeismicZone.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // lblCaption16
            this.lblCaption16.Location = new System.Drawing.Point(10, 42);
            this.lblCaption16.Name = "lblCaption16";
            this.lblCaption16.Size = new System.Drawing.Size(150, 20);
            this.lblCaption16.Text = "Zone factor";
            // cmbZone
            this.cmbZone.Location = new System.Drawing.Point(200, 40);
            this.cmbZone.Name = "cmbZone";
            this.cmbZone.Size = new System.Drawing.Size(200, 21);
            this.cmbZone.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // lblCaption17
            this.lblCaption17.Location = new System.Drawing.Point(10, 70);
            this.lblCaption17.Name = "lblCaption17";
            this.lblCaption17.Size = new System.Drawing.Size(150, 20);
            this.lblCaption17.Text = "Soil type";
            // cmbSS
            this.cmbSS.Location = new System.Drawing.Point(200, 68);
            this.cmbSS.Name = "cmbSS";
            this.cmbSS.Size = new System.Drawing.Size(200, 21);
            this.cmbSS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // lblCaption18
            this.lblCaption18.Location = new System.Drawing.Point(10, 98);
            this.lblCaption18.Name = "lblCaption18";
            this.lblCaption18.Size = new System.Drawing.Size(150, 20);
            this.lblCaption18.Text = "Structure type";
            // cmbST
            this.cmbST.Location = new System.Drawing.Point(200, 96);
            this.cmbST.Name = "cmbST";
            this.cmbST.Size = new System.Drawing.Size(200, 21);
            this.cmbST.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // lblCaption19
            this.lblCaption19.Location = new System.Drawing.Point(10, 126);
            this.lblCaption19.Name = "lblCaption19";
            this.lblCaption19.Size = new System.Drawing.Size(150, 20);
            this.lblCaption19.Text = "Damping ratio";
            // cmbDM
            this.cmbDM.Location = new System.Drawing.Point(200, 124);
            this.cmbDM.Name = "cmbDM";
            this.cmbDM.Size = new System.Drawing.Size(200, 21);
            this.cmbDM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // lblCaption20
            this.lblCaption20.Location = new System.Drawing.Point(10, 154);
            this.lblCaption20.Name = "lblCaption20";
            this.lblCaption20.Size = new System.Drawing.Size(150, 20);
            this.lblCaption20.Text = "Live load reduction";
            // cmbLLRedFactor
            this.cmbLLRedFactor.Location = new System.Drawing.Point(200, 152);
            this.cmbLLRedFactor.Name = "cmbLLRedFactor";
            this.cmbLLRedFactor.Size = new System.Drawing.Size(200, 21);
            this.cmbLLRedFactor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbSeismicZone.Items.AddRange(new object[] { "II", "III", "IV", "V" });
            this.cmbLLRedFactor.Items.AddRange(new object[] { "Imposed load up to 3 kN/m^2", "Imposed load above 3 kN/m^2" });
            // lblCaption21
            this.lblCaption21.Location = new System.Drawing.Point(10, 182);
            this.lblCaption21.Name = "lblCaption21";
            this.lblCaption21.Size = new System.Drawing.Size(150, 20);
            this.lblCaption21.Text = "Live load factor";
            // txtLLRedFactor
            this.txtLLRedFactor.Location = new System.Drawing.Point(200, 180);
            this.txtLLRedFactor.Name = "txtLLRedFactor";
            this.txtLLRedFactor.Size = new System.Drawing.Size(80, 20);
            this.txtLLRedFactor.Text = "0.25";
            this.txtLLRedFactor.ReadOnly = true;
            // lnkCode
            this.lnkCode.Location = new System.Drawing.Point(10, 220);
            this.lnkCode.Name = "lnkCode";
            this.lnkCode.Size = new System.Drawing.Size(200, 20);
            this.lnkCode.Text = "IS 1893 code commentary";
            // lnkRefExs
            this.lnkRefExs.Location = new System.Drawing.Point(220, 220);
            this.lnkRefExs.Name = "lnkRefExs";
            this.lnkRefExs.Size = new System.Drawing.Size(200, 20);
            this.lnkRefExs.Text = "Explanatory examples";
            // lblCaption22
            this.lblCaption22.Location = new System.Drawing.Point(10, 14);
            this.lblCaption22.Name = "lblCaption22";
            this.lblCaption22.Size = new System.Drawing.Size(150, 20);
            this.lblCaption22.Text = "Wind zone";
            // cmbWindZone
            this.cmbWindZone.Location = new System.Drawing.Point(200, 12);
            this.cmbWindZone.Name = "cmbWindZone";
            this.cmbWindZone.Size = new System.Drawing.Size(200, 21);
            this.cmbWindZone.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // lblCaption23
            this.lblCaption23.Location = new System.Drawing.Point(10, 42);
            this.lblCaption23.Name = "lblCaption23";
            this.lblCaption23.Size = new System.Drawing.Size(150, 20);
            this.lblCaption23.Text = "Class of structure";
            // cmbClassOfStr
            this.cmbClassOfStr.Location = new System.Drawing.Point(200, 40);
            this.cmbClassOfStr.Name = "cmbClassOfStr";
            this.cmbClassOfStr.Size = new System.Drawing.Size(200, 21);
            this.cmbClassOfStr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // lblCaption24
            this.lblCaption24.Location = new System.Drawing.Point(10, 70);
            this.lblCaption24.Name = "lblCaption24";
            this.lblCaption24.Size = new System.Drawing.Size(150, 20);
            this.lblCaption24.Text = "Importance (cyclonic)";
            // cmbCyclonicImpFactor
            this.cmbCyclonicImpFactor.Location = new System.Drawing.Point(200, 68);
            this.cmbCyclonicImpFactor.Name = "cmbCyclonicImpFactor";
            this.cmbCyclonicImpFactor.Size = new System.Drawing.Size(200, 21);
            this.cmbCyclonicImpFactor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // lblCaption25
            this.lblCaption25.Location = new System.Drawing.Point(10, 98);
            this.lblCaption25.Name = "lblCaption25";
            this.lblCaption25.Size = new System.Drawing.Size(150, 20);
            this.lblCaption25.Text = "Length unit";
            // cmbDTUnit
            this.cmbDTUnit.Location = new System.Drawing.Point(200, 96);
            this.cmbDTUnit.Name = "cmbDTUnit";
            this.cmbDTUnit.Size = new System.Drawing.Size(200, 21);
            this.cmbDTUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // chkIsCircular
            this.chkIsCircular.Location = new System.Drawing.Point(10, 124);
            this.chkIsCircular.Name = "chkIsCircular";
            this.chkIsCircular.Size = new System.Drawing.Size(300, 20);
            this.chkIsCircular.Text = "Circular structure";
            // chkIsCycloneAffected
            this.chkIsCycloneAffected.Location = new System.Drawing.Point(10, 148);
            this.chkIsCycloneAffected.Name = "chkIsCycloneAffected";
            this.chkIsCycloneAffected.Size = new System.Drawing.Size(300, 20);
            this.chkIsCycloneAffected.Text = "Cyclone affected region";
            // chkFramedStructure
            this.chkFramedStructure.Location = new System.Drawing.Point(10, 172);
            this.chkFramedStructure.Name = "chkFramedStructure";
            this.chkFramedStructure.Size = new System.Drawing.Size(300, 20);
            this.chkFramedStructure.Text = "Framed structure";
            // chkMultiTerrain
            this.chkMultiTerrain.Location = new System.Drawing.Point(10, 196);
            this.chkMultiTerrain.Name = "chkMultiTerrain";
            this.chkMultiTerrain.Size = new System.Drawing.Size(300, 20);
            this.chkMultiTerrain.Text = "Multiple terrain categories";
            // chkTopoEffect
            this.chkTopoEffect.Location = new System.Drawing.Point(10, 220);
            this.chkTopoEffect.Name = "chkTopoEffect";
            this.chkTopoEffect.Size = new System.Drawing.Size(300, 20);
            this.chkTopoEffect.Text = "Topographical effect (k3)";
            // lblCaption26
            this.lblCaption26.Location = new System.Drawing.Point(150, 8);
            this.lblCaption26.Name = "lblCaption26";
            this.lblCaption26.Size = new System.Drawing.Size(120, 20);
            this.lblCaption26.Text = "Primary";
            // lblCaption27
            this.lblCaption27.Location = new System.Drawing.Point(300, 8);
            this.lblCaption27.Name = "lblCaption27";
            this.lblCaption27.Size = new System.Drawing.Size(120, 20);
            this.lblCaption27.Text = "Secondary";
            // lblCaption28
            this.lblCaption28.Location = new System.Drawing.Point(10, 34);
            this.lblCaption28.Name = "lblCaption28";
            this.lblCaption28.Size = new System.Drawing.Size(130, 20);
            this.lblCaption28.Text = "Long side 1";
            // cmbTerrian_pr_LS1
            this.cmbTerrian_pr_LS1.Location = new System.Drawing.Point(150, 32);
            this.cmbTerrian_pr_LS1.Name = "cmbTerrian_pr_LS1";
            this.cmbTerrian_pr_LS1.Size = new System.Drawing.Size(140, 21);
            this.cmbTerrian_pr_LS1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // cmbTerrian_Sec_LS1
            this.cmbTerrian_Sec_LS1.Location = new System.Drawing.Point(300, 32);
            this.cmbTerrian_Sec_LS1.Name = "cmbTerrian_Sec_LS1";
            this.cmbTerrian_Sec_LS1.Size = new System.Drawing.Size(140, 21);
            this.cmbTerrian_Sec_LS1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // lblCaption29
            this.lblCaption29.Location = new System.Drawing.Point(10, 62);
            this.lblCaption29.Name = "lblCaption29";
            this.lblCaption29.Size = new System.Drawing.Size(130, 20);
            this.lblCaption29.Text = "Long side 2";
            // cmbTerrian_pr_LS2
            this.cmbTerrian_pr_LS2.Location = new System.Drawing.Point(150, 60);
            this.cmbTerrian_pr_LS2.Name = "cmbTerrian_pr_LS2";
            this.cmbTerrian_pr_LS2.Size = new System.Drawing.Size(140, 21);
            this.cmbTerrian_pr_LS2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // cmbTerrian_Sec_LS2
            this.cmbTerrian_Sec_LS2.Location = new System.Drawing.Point(300, 60);
            this.cmbTerrian_Sec_LS2.Name = "cmbTerrian_Sec_LS2";
            this.cmbTerrian_Sec_LS2.Size = new System.Drawing.Size(140, 21);
            this.cmbTerrian_Sec_LS2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // lblCaption30
            this.lblCaption30.Location = new System.Drawing.Point(10, 90);
            this.lblCaption30.Name = "lblCaption30";
            this.lblCaption30.Size = new System.Drawing.Size(130, 20);
            this.lblCaption30.Text = "Short side 1";
            // cmbTerrian_pr_SS1
            this.cmbTerrian_pr_SS1.Location = new System.Drawing.Point(150, 88);
            this.cmbTerrian_pr_SS1.Name = "cmbTerrian_pr_SS1";
            this.cmbTerrian_pr_SS1.Size = new System.Drawing.Size(140, 21);
            this.cmbTerrian_pr_SS1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // cmbTerrian_Sec_SS1
            this.cmbTerrian_Sec_SS1.Location = new System.Drawing.Point(300, 88);
            this.cmbTerrian_Sec_SS1.Name = "cmbTerrian_Sec_SS1";
            this.cmbTerrian_Sec_SS1.Size = new System.Drawing.Size(140, 21);
            this.cmbTerrian_Sec_SS1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // lblCaption31
            this.lblCaption31.Location = new System.Drawing.Point(10, 118);
            this.lblCaption31.Name = "lblCaption31";
            this.lblCaption31.Size = new System.Drawing.Size(130, 20);
            this.lblCaption31.Text = "Short side 2";
            // cmbTerrian_pr_SS2
            this.cmbTerrian_pr_SS2.Location = new System.Drawing.Point(150, 116);
            this.cmbTerrian_pr_SS2.Name = "cmbTerrian_pr_SS2";
            this.cmbTerrian_pr_SS2.Size = new System.Drawing.Size(140, 21);
            this.cmbTerrian_pr_SS2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // cmbTerrian_Sec_SS2
            this.cmbTerrian_Sec_SS2.Location = new System.Drawing.Point(300, 116);
            this.cmbTerrian_Sec_SS2.Name = "cmbTerrian_Sec_SS2";
            this.cmbTerrian_Sec_SS2.Size = new System.Drawing.Size(140, 21);
            this.cmbTerrian_Sec_SS2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // lblCaption32
            this.lblCaption32.Location = new System.Drawing.Point(10, 146);
            this.lblCaption32.Name = "lblCaption32";
            this.lblCaption32.Size = new System.Drawing.Size(130, 20);
            this.lblCaption32.Text = "Fetch (km)";
            // cmbFetch_Terrain1
            this.cmbFetch_Terrain1.Location = new System.Drawing.Point(150, 144);
            this.cmbFetch_Terrain1.Name = "cmbFetch_Terrain1";
            this.cmbFetch_Terrain1.Size = new System.Drawing.Size(70, 21);
            this.cmbFetch_Terrain1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // cmbFetch_Terrain2
            this.cmbFetch_Terrain2.Location = new System.Drawing.Point(225, 144);
            this.cmbFetch_Terrain2.Name = "cmbFetch_Terrain2";
            this.cmbFetch_Terrain2.Size = new System.Drawing.Size(70, 21);
            this.cmbFetch_Terrain2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // cmbFetch_Terrain3
            this.cmbFetch_Terrain3.Location = new System.Drawing.Point(300, 144);
            this.cmbFetch_Terrain3.Name = "cmbFetch_Terrain3";
            this.cmbFetch_Terrain3.Size = new System.Drawing.Size(70, 21);
            this.cmbFetch_Terrain3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // cmbFetch_Terrain4
            this.cmbFetch_Terrain4.Location = new System.Drawing.Point(375, 144);
            this.cmbFetch_Terrain4.Name = "cmbFetch_Terrain4";
            this.cmbFetch_Terrain4.Size = new System.Drawing.Size(70, 21);
            this.cmbFetch_Terrain4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // lblCaption33
            this.lblCaption33.Location = new System.Drawing.Point(10, 12);
            this.lblCaption33.Name = "lblCaption33";
            this.lblCaption33.Size = new System.Drawing.Size(100, 20);
            this.lblCaption33.Text = "Feature type";
            // cmbFeatureType
            this.cmbFeatureType.Location = new System.Drawing.Point(120, 10);
            this.cmbFeatureType.Name = "cmbFeatureType";
            this.cmbFeatureType.Size = new System.Drawing.Size(180, 21);
            this.cmbFeatureType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // lblCaption34
            this.lblCaption34.Location = new System.Drawing.Point(10, 42);
            this.lblCaption34.Name = "lblCaption34";
            this.lblCaption34.Size = new System.Drawing.Size(100, 20);
            this.lblCaption34.Text = "Height Z";
            // txtZ
            this.txtZ.Location = new System.Drawing.Point(120, 40);
            this.txtZ.Name = "txtZ";
            this.txtZ.Size = new System.Drawing.Size(80, 20);
            this.txtZ.Text = "50";
            // gbSlope
            this.gbSlope.Location = new System.Drawing.Point(10, 70);
            this.gbSlope.Name = "gbSlope";
            this.gbSlope.Size = new System.Drawing.Size(300, 150);
            this.gbSlope.Text = "Slope";
            // lblCaption35
            this.lblCaption35.Location = new System.Drawing.Point(10, 20);
            this.lblCaption35.Name = "lblCaption35";
            this.lblCaption35.Size = new System.Drawing.Size(80, 20);
            this.lblCaption35.Text = "";
            // lblCaption36
            this.lblCaption36.Location = new System.Drawing.Point(100, 20);
            this.lblCaption36.Name = "lblCaption36";
            this.lblCaption36.Size = new System.Drawing.Size(80, 20);
            this.lblCaption36.Text = "Upwind";
            // lblCaption37
            this.lblCaption37.Location = new System.Drawing.Point(200, 20);
            this.lblCaption37.Name = "lblCaption37";
            this.lblCaption37.Size = new System.Drawing.Size(80, 20);
            this.lblCaption37.Text = "Downwind";
            // lblCaption38
            this.lblCaption38.Location = new System.Drawing.Point(10, 46);
            this.lblCaption38.Name = "lblCaption38";
            this.lblCaption38.Size = new System.Drawing.Size(80, 20);
            this.lblCaption38.Text = "Theta (deg)";
            // txtThetaUp
            this.txtThetaUp.Location = new System.Drawing.Point(100, 44);
            this.txtThetaUp.Name = "txtThetaUp";
            this.txtThetaUp.Size = new System.Drawing.Size(80, 20);
            this.txtThetaUp.Text = "18";
            // txtThetadown
            this.txtThetadown.Location = new System.Drawing.Point(200, 44);
            this.txtThetadown.Name = "txtThetadown";
            this.txtThetadown.Size = new System.Drawing.Size(80, 20);
            this.txtThetadown.Text = "10";
            // lblCaption39
            this.lblCaption39.Location = new System.Drawing.Point(10, 72);
            this.lblCaption39.Name = "lblCaption39";
            this.lblCaption39.Size = new System.Drawing.Size(80, 20);
            this.lblCaption39.Text = "L";
            // txtLu
            this.txtLu.Location = new System.Drawing.Point(100, 70);
            this.txtLu.Name = "txtLu";
            this.txtLu.Size = new System.Drawing.Size(80, 20);
            this.txtLu.ReadOnly = true;
            // txtLd
            this.txtLd.Location = new System.Drawing.Point(200, 70);
            this.txtLd.Name = "txtLd";
            this.txtLd.Size = new System.Drawing.Size(80, 20);
            this.txtLd.ReadOnly = true;
            // lblCaption40
            this.lblCaption40.Location = new System.Drawing.Point(10, 96);
            this.lblCaption40.Name = "lblCaption40";
            this.lblCaption40.Size = new System.Drawing.Size(80, 20);
            this.lblCaption40.Text = "Le";
            // lblLeu
            this.lblLeu.Location = new System.Drawing.Point(100, 96);
            this.lblLeu.Name = "lblLeu";
            this.lblLeu.Size = new System.Drawing.Size(80, 20);
            this.lblLeu.Text = "";
            // lblLed
            this.lblLed.Location = new System.Drawing.Point(200, 96);
            this.lblLed.Name = "lblLed";
            this.lblLed.Size = new System.Drawing.Size(80, 20);
            this.lblLed.Text = "";
            // lblCaption41
            this.lblCaption41.Location = new System.Drawing.Point(10, 120);
            this.lblCaption41.Name = "lblCaption41";
            this.lblCaption41.Size = new System.Drawing.Size(80, 20);
            this.lblCaption41.Text = "X/Le, H/Le";
            // lblXLeu
            this.lblXLeu.Location = new System.Drawing.Point(100, 120);
            this.lblXLeu.Name = "lblXLeu";
            this.lblXLeu.Size = new System.Drawing.Size(40, 20);
            this.lblXLeu.Text = "";
            // lblHLeu
            this.lblHLeu.Location = new System.Drawing.Point(140, 120);
            this.lblHLeu.Name = "lblHLeu";
            this.lblHLeu.Size = new System.Drawing.Size(40, 20);
            this.lblHLeu.Text = "";
            // lblXLed
            this.lblXLed.Location = new System.Drawing.Point(200, 120);
            this.lblXLed.Name = "lblXLed";
            this.lblXLed.Size = new System.Drawing.Size(40, 20);
            this.lblXLed.Text = "";
            // lblHLed
            this.lblHLed.Location = new System.Drawing.Point(240, 120);
            this.lblHLed.Name = "lblHLed";
            this.lblHLed.Size = new System.Drawing.Size(40, 20);
            this.lblHLed.Text = "";
            // gbTopoFactor
            this.gbTopoFactor.Location = new System.Drawing.Point(10, 226);
            this.gbTopoFactor.Name = "gbTopoFactor";
            this.gbTopoFactor.Size = new System.Drawing.Size(300, 60);
            this.gbTopoFactor.Text = "Topography factor C";
            // txtC_up
            this.txtC_up.Location = new System.Drawing.Point(100, 24);
            this.txtC_up.Name = "txtC_up";
            this.txtC_up.Size = new System.Drawing.Size(80, 20);
            this.txtC_up.ReadOnly = true;
            // txtC_down
            this.txtC_down.Location = new System.Drawing.Point(200, 24);
            this.txtC_down.Name = "txtC_down";
            this.txtC_down.Size = new System.Drawing.Size(80, 20);
            this.txtC_down.ReadOnly = true;
            // pbHill
            this.pbHill.Location = new System.Drawing.Point(330, 10);
            this.pbHill.Name = "pbHill";
            this.pbHill.Size = new System.Drawing.Size(280, 64);
            // pbHillFactor
            this.pbHillFactor.Location = new System.Drawing.Point(330, 80);
            this.pbHillFactor.Name = "pbHillFactor";
            this.pbHillFactor.Size = new System.Drawing.Size(280, 64);
            // pbCliff
            this.pbCliff.Location = new System.Drawing.Point(330, 150);
            this.pbCliff.Name = "pbCliff";
            this.pbCliff.Size = new System.Drawing.Size(280, 64);
            // pbCliffFactor
            this.pbCliffFactor.Location = new System.Drawing.Point(330, 220);
            this.pbCliffFactor.Name = "pbCliffFactor";
            this.pbCliffFactor.Size = new System.Drawing.Size(280, 64);
            // pbK3
            this.pbK3.Location = new System.Drawing.Point(330, 290);
            this.pbK3.Name = "pbK3";
            this.pbK3.Size = new System.Drawing.Size(280, 64);
            // tabDDlimits
            this.tabDDlimits.Location = new System.Drawing.Point(4, 4);
            this.tabDDlimits.Name = "tabDDlimits";
            this.tabDDlimits.Size = new System.Drawing.Size(620, 362);
            // tpDDColumns
            this.tpDDColumns.Location = new System.Drawing.Point(4, 22);
            this.tpDDColumns.Name = "tpDDColumns";
            this.tpDDColumns.Size = new System.Drawing.Size(612, 336);
            this.tpDDColumns.Text = "Columns";
            // tpDDBeams
            this.tpDDBeams.Location = new System.Drawing.Point(4, 22);
            this.tpDDBeams.Name = "tpDDBeams";
            this.tpDDBeams.Size = new System.Drawing.Size(612, 336);
            this.tpDDBeams.Text = "Beams";
            // lblCaption42
            this.lblCaption42.Location = new System.Drawing.Point(6, 8);
            this.lblCaption42.Name = "lblCaption42";
            this.lblCaption42.Size = new System.Drawing.Size(140, 20);
            this.lblCaption42.Text = "Least dimension";
            // txtC_LeastDim
            this.txtC_LeastDim.Location = new System.Drawing.Point(148, 6);
            this.txtC_LeastDim.Name = "txtC_LeastDim";
            this.txtC_LeastDim.Size = new System.Drawing.Size(70, 20);
            // cmbC_LeastDim
            this.cmbC_LeastDim.Location = new System.Drawing.Point(222, 6);
            this.cmbC_LeastDim.Name = "cmbC_LeastDim";
            this.cmbC_LeastDim.Size = new System.Drawing.Size(60, 21);
            this.cmbC_LeastDim.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // lblCaption43
            this.lblCaption43.Location = new System.Drawing.Point(6, 34);
            this.lblCaption43.Name = "lblCaption43";
            this.lblCaption43.Size = new System.Drawing.Size(140, 20);
            this.lblCaption43.Text = "Least dimension (ratio)";
            // txtC_LeastDim1
            this.txtC_LeastDim1.Location = new System.Drawing.Point(148, 32);
            this.txtC_LeastDim1.Name = "txtC_LeastDim1";
            this.txtC_LeastDim1.Size = new System.Drawing.Size(70, 20);
            // cmbC_LeastDim1
            this.cmbC_LeastDim1.Location = new System.Drawing.Point(222, 32);
            this.cmbC_LeastDim1.Name = "cmbC_LeastDim1";
            this.cmbC_LeastDim1.Size = new System.Drawing.Size(60, 21);
            this.cmbC_LeastDim1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // lblCaption44
            this.lblCaption44.Location = new System.Drawing.Point(6, 60);
            this.lblCaption44.Name = "lblCaption44";
            this.lblCaption44.Size = new System.Drawing.Size(140, 20);
            this.lblCaption44.Text = "Least dimension 2";
            // txtC_LeastDim2
            this.txtC_LeastDim2.Location = new System.Drawing.Point(148, 58);
            this.txtC_LeastDim2.Name = "txtC_LeastDim2";
            this.txtC_LeastDim2.Size = new System.Drawing.Size(70, 20);
            // lblCaption45
            this.lblCaption45.Location = new System.Drawing.Point(6, 86);
            this.lblCaption45.Name = "lblCaption45";
            this.lblCaption45.Size = new System.Drawing.Size(140, 20);
            this.lblCaption45.Text = "Dimension limit";
            // txtC_DimLimit
            this.txtC_DimLimit.Location = new System.Drawing.Point(148, 84);
            this.txtC_DimLimit.Name = "txtC_DimLimit";
            this.txtC_DimLimit.Size = new System.Drawing.Size(70, 20);
            // lblCaption46
            this.lblCaption46.Location = new System.Drawing.Point(6, 112);
            this.lblCaption46.Name = "lblCaption46";
            this.lblCaption46.Size = new System.Drawing.Size(140, 20);
            this.lblCaption46.Text = "Lap location";
            // txtC_LapLocation
            this.txtC_LapLocation.Location = new System.Drawing.Point(148, 110);
            this.txtC_LapLocation.Name = "txtC_LapLocation";
            this.txtC_LapLocation.Size = new System.Drawing.Size(70, 20);
            // lblCaption47
            this.lblCaption47.Location = new System.Drawing.Point(6, 138);
            this.lblCaption47.Name = "lblCaption47";
            this.lblCaption47.Size = new System.Drawing.Size(140, 20);
            this.lblCaption47.Text = "Architectural projection";
            // txtC_ArchPrjLmt
            this.txtC_ArchPrjLmt.Location = new System.Drawing.Point(148, 136);
            this.txtC_ArchPrjLmt.Name = "txtC_ArchPrjLmt";
            this.txtC_ArchPrjLmt.Size = new System.Drawing.Size(70, 20);
            // cmbC_ArchPrjLmt
            this.cmbC_ArchPrjLmt.Location = new System.Drawing.Point(222, 136);
            this.cmbC_ArchPrjLmt.Name = "cmbC_ArchPrjLmt";
            this.cmbC_ArchPrjLmt.Size = new System.Drawing.Size(60, 21);
            this.cmbC_ArchPrjLmt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // lblCaption48
            this.lblCaption48.Location = new System.Drawing.Point(6, 164);
            this.lblCaption48.Name = "lblCaption48";
            this.lblCaption48.Size = new System.Drawing.Size(140, 20);
            this.lblCaption48.Text = "Max hoop spacing";
            // txtC_MaxHoopSpace
            this.txtC_MaxHoopSpace.Location = new System.Drawing.Point(148, 162);
            this.txtC_MaxHoopSpace.Name = "txtC_MaxHoopSpace";
            this.txtC_MaxHoopSpace.Size = new System.Drawing.Size(70, 20);
            // lblCaption49
            this.lblCaption49.Location = new System.Drawing.Point(6, 190);
            this.lblCaption49.Name = "lblCaption49";
            this.lblCaption49.Size = new System.Drawing.Size(140, 20);
            this.lblCaption49.Text = "Confinement into footing";
            // txtC_MinFootingConf
            this.txtC_MinFootingConf.Location = new System.Drawing.Point(148, 188);
            this.txtC_MinFootingConf.Name = "txtC_MinFootingConf";
            this.txtC_MinFootingConf.Size = new System.Drawing.Size(70, 20);
            // cmbC_MinFootingConf
            this.cmbC_MinFootingConf.Location = new System.Drawing.Point(222, 188);
            this.cmbC_MinFootingConf.Name = "cmbC_MinFootingConf";
            this.cmbC_MinFootingConf.Size = new System.Drawing.Size(60, 21);
            this.cmbC_MinFootingConf.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // lblCaption50
            this.lblCaption50.Location = new System.Drawing.Point(306, 8);
            this.lblCaption50.Name = "lblCaption50";
            this.lblCaption50.Size = new System.Drawing.Size(140, 20);
            this.lblCaption50.Text = "Critical length";
            // txtC_CriticalLength
            this.txtC_CriticalLength.Location = new System.Drawing.Point(448, 6);
            this.txtC_CriticalLength.Name = "txtC_CriticalLength";
            this.txtC_CriticalLength.Size = new System.Drawing.Size(70, 20);
            // lblCaption51
            this.lblCaption51.Location = new System.Drawing.Point(306, 34);
            this.lblCaption51.Name = "lblCaption51";
            this.lblCaption51.Size = new System.Drawing.Size(140, 20);
            this.lblCaption51.Text = "Critical length 1";
            // txtC_CriticalLength1
            this.txtC_CriticalLength1.Location = new System.Drawing.Point(448, 32);
            this.txtC_CriticalLength1.Name = "txtC_CriticalLength1";
            this.txtC_CriticalLength1.Size = new System.Drawing.Size(70, 20);
            // lblCaption52
            this.lblCaption52.Location = new System.Drawing.Point(306, 60);
            this.lblCaption52.Name = "lblCaption52";
            this.lblCaption52.Size = new System.Drawing.Size(140, 20);
            this.lblCaption52.Text = "Critical length 2";
            // txtC_CriticalLength2
            this.txtC_CriticalLength2.Location = new System.Drawing.Point(448, 58);
            this.txtC_CriticalLength2.Name = "txtC_CriticalLength2";
            this.txtC_CriticalLength2.Size = new System.Drawing.Size(70, 20);
            // cmbC_CriticalLength2
            this.cmbC_CriticalLength2.Location = new System.Drawing.Point(522, 58);
            this.cmbC_CriticalLength2.Name = "cmbC_CriticalLength2";
            this.cmbC_CriticalLength2.Size = new System.Drawing.Size(60, 21);
            this.cmbC_CriticalLength2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // lblCaption53
            this.lblCaption53.Location = new System.Drawing.Point(306, 86);
            this.lblCaption53.Name = "lblCaption53";
            this.lblCaption53.Size = new System.Drawing.Size(140, 20);
            this.lblCaption53.Text = "Special hoops";
            // txtC_SpecialHoops
            this.txtC_SpecialHoops.Location = new System.Drawing.Point(448, 84);
            this.txtC_SpecialHoops.Name = "txtC_SpecialHoops";
            this.txtC_SpecialHoops.Size = new System.Drawing.Size(70, 20);
            // lblCaption54
            this.lblCaption54.Location = new System.Drawing.Point(306, 112);
            this.lblCaption54.Name = "lblCaption54";
            this.lblCaption54.Size = new System.Drawing.Size(140, 20);
            this.lblCaption54.Text = "Special hoops 1";
            // txtC_SpecialHoops1
            this.txtC_SpecialHoops1.Location = new System.Drawing.Point(448, 110);
            this.txtC_SpecialHoops1.Name = "txtC_SpecialHoops1";
            this.txtC_SpecialHoops1.Size = new System.Drawing.Size(70, 20);
            // cmbC_SpecialHoops1
            this.cmbC_SpecialHoops1.Location = new System.Drawing.Point(522, 110);
            this.cmbC_SpecialHoops1.Name = "cmbC_SpecialHoops1";
            this.cmbC_SpecialHoops1.Size = new System.Drawing.Size(60, 21);
            this.cmbC_SpecialHoops1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // lblCaption55
            this.lblCaption55.Location = new System.Drawing.Point(306, 138);
            this.lblCaption55.Name = "lblCaption55";
            this.lblCaption55.Size = new System.Drawing.Size(140, 20);
            this.lblCaption55.Text = "Special hoops 2";
            // txtC_SpecialHoops2
            this.txtC_SpecialHoops2.Location = new System.Drawing.Point(448, 136);
            this.txtC_SpecialHoops2.Name = "txtC_SpecialHoops2";
            this.txtC_SpecialHoops2.Size = new System.Drawing.Size(70, 20);
            // cmbC_SpecialHoops2
            this.cmbC_SpecialHoops2.Location = new System.Drawing.Point(522, 136);
            this.cmbC_SpecialHoops2.Name = "cmbC_SpecialHoops2";
            this.cmbC_SpecialHoops2.Size = new System.Drawing.Size(60, 21);
            this.cmbC_SpecialHoops2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // lblCaption56
            this.lblCaption56.Location = new System.Drawing.Point(306, 164);
            this.lblCaption56.Name = "lblCaption56";
            this.lblCaption56.Size = new System.Drawing.Size(140, 20);
            this.lblCaption56.Text = "Hoop leg spacing";
            // txtC_Hoopleg
            this.txtC_Hoopleg.Location = new System.Drawing.Point(448, 162);
            this.txtC_Hoopleg.Name = "txtC_Hoopleg";
            this.txtC_Hoopleg.Size = new System.Drawing.Size(70, 20);
            // cmbC_Hoopleg
            this.cmbC_Hoopleg.Location = new System.Drawing.Point(522, 162);
            this.cmbC_Hoopleg.Name = "cmbC_Hoopleg";
            this.cmbC_Hoopleg.Size = new System.Drawing.Size(60, 21);
            this.cmbC_Hoopleg.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // lblCaption57
            this.lblCaption57.Location = new System.Drawing.Point(6, 8);
            this.lblCaption57.Name = "lblCaption57";
            this.lblCaption57.Size = new System.Drawing.Size(140, 20);
            this.lblCaption57.Text = "Clear span / depth";
            // txtB_ClearSpan
            this.txtB_ClearSpan.Location = new System.Drawing.Point(148, 6);
            this.txtB_ClearSpan.Name = "txtB_ClearSpan";
            this.txtB_ClearSpan.Size = new System.Drawing.Size(70, 20);
            // cmbB_ClearSpan
            this.cmbB_ClearSpan.Location = new System.Drawing.Point(222, 6);
            this.cmbB_ClearSpan.Name = "cmbB_ClearSpan";
            this.cmbB_ClearSpan.Size = new System.Drawing.Size(60, 21);
            this.cmbB_ClearSpan.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // lblCaption58
            this.lblCaption58.Location = new System.Drawing.Point(6, 34);
            this.lblCaption58.Name = "lblCaption58";
            this.lblCaption58.Size = new System.Drawing.Size(140, 20);
            this.lblCaption58.Text = "Minimum width";
            // txtB_MinWidth
            this.txtB_MinWidth.Location = new System.Drawing.Point(148, 32);
            this.txtB_MinWidth.Name = "txtB_MinWidth";
            this.txtB_MinWidth.Size = new System.Drawing.Size(70, 20);
            // cmbB_MinWidth
            this.cmbB_MinWidth.Location = new System.Drawing.Point(222, 32);
            this.cmbB_MinWidth.Name = "cmbB_MinWidth";
            this.cmbB_MinWidth.Size = new System.Drawing.Size(60, 21);
            this.cmbB_MinWidth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // lblCaption59
            this.lblCaption59.Location = new System.Drawing.Point(6, 60);
            this.lblCaption59.Name = "lblCaption59";
            this.lblCaption59.Size = new System.Drawing.Size(140, 20);
            this.lblCaption59.Text = "First hoop";
            // txtB_Firsthoop
            this.txtB_Firsthoop.Location = new System.Drawing.Point(148, 58);
            this.txtB_Firsthoop.Name = "txtB_Firsthoop";
            this.txtB_Firsthoop.Size = new System.Drawing.Size(70, 20);
            // cmbB_Firsthoop
            this.cmbB_Firsthoop.Location = new System.Drawing.Point(222, 58);
            this.cmbB_Firsthoop.Name = "cmbB_Firsthoop";
            this.cmbB_Firsthoop.Size = new System.Drawing.Size(60, 21);
            this.cmbB_Firsthoop.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // lblCaption60
            this.lblCaption60.Location = new System.Drawing.Point(6, 86);
            this.lblCaption60.Name = "lblCaption60";
            this.lblCaption60.Size = new System.Drawing.Size(140, 20);
            this.lblCaption60.Text = "Lap length";
            // txtB_Lap
            this.txtB_Lap.Location = new System.Drawing.Point(148, 84);
            this.txtB_Lap.Name = "txtB_Lap";
            this.txtB_Lap.Size = new System.Drawing.Size(70, 20);
            // cmbB_Lap
            this.cmbB_Lap.Location = new System.Drawing.Point(222, 84);
            this.cmbB_Lap.Name = "cmbB_Lap";
            this.cmbB_Lap.Size = new System.Drawing.Size(60, 21);
            this.cmbB_Lap.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // lblCaption61
            this.lblCaption61.Location = new System.Drawing.Point(6, 112);
            this.lblCaption61.Name = "lblCaption61";
            this.lblCaption61.Size = new System.Drawing.Size(140, 20);
            this.lblCaption61.Text = "Hook extension";
            // txtB_Maxof_HookValue1
            this.txtB_Maxof_HookValue1.Location = new System.Drawing.Point(148, 110);
            this.txtB_Maxof_HookValue1.Name = "txtB_Maxof_HookValue1";
            this.txtB_Maxof_HookValue1.Size = new System.Drawing.Size(70, 20);
            // cmbB_Maxof_HookValue1
            this.cmbB_Maxof_HookValue1.Location = new System.Drawing.Point(222, 110);
            this.cmbB_Maxof_HookValue1.Name = "cmbB_Maxof_HookValue1";
            this.cmbB_Maxof_HookValue1.Size = new System.Drawing.Size(60, 21);
            this.cmbB_Maxof_HookValue1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // lblCaption62
            this.lblCaption62.Location = new System.Drawing.Point(6, 138);
            this.lblCaption62.Name = "lblCaption62";
            this.lblCaption62.Size = new System.Drawing.Size(140, 20);
            this.lblCaption62.Text = "Hoop diameter";
            // txtB_Maxof_HoopDia
            this.txtB_Maxof_HoopDia.Location = new System.Drawing.Point(148, 136);
            this.txtB_Maxof_HoopDia.Name = "txtB_Maxof_HoopDia";
            this.txtB_Maxof_HoopDia.Size = new System.Drawing.Size(70, 20);
            // cmbB_Maxof_HoopDia
            this.cmbB_Maxof_HoopDia.Location = new System.Drawing.Point(222, 136);
            this.cmbB_Maxof_HoopDia.Name = "cmbB_Maxof_HoopDia";
            this.cmbB_Maxof_HoopDia.Size = new System.Drawing.Size(60, 21);
            this.cmbB_Maxof_HoopDia.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // lblCaption63
            this.lblCaption63.Location = new System.Drawing.Point(6, 164);
            this.lblCaption63.Name = "lblCaption63";
            this.lblCaption63.Size = new System.Drawing.Size(140, 20);
            this.lblCaption63.Text = "Hoop diameter 1";
            // txtB_Maxof_HoopDia1
            this.txtB_Maxof_HoopDia1.Location = new System.Drawing.Point(148, 162);
            this.txtB_Maxof_HoopDia1.Name = "txtB_Maxof_HoopDia1";
            this.txtB_Maxof_HoopDia1.Size = new System.Drawing.Size(70, 20);
            // cmbB_Maxof_HoopDia1
            this.cmbB_Maxof_HoopDia1.Location = new System.Drawing.Point(222, 162);
            this.cmbB_Maxof_HoopDia1.Name = "cmbB_Maxof_HoopDia1";
            this.cmbB_Maxof_HoopDia1.Size = new System.Drawing.Size(60, 21);
            this.cmbB_Maxof_HoopDia1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // lblCaption64
            this.lblCaption64.Location = new System.Drawing.Point(6, 190);
            this.lblCaption64.Name = "lblCaption64";
            this.lblCaption64.Size = new System.Drawing.Size(140, 20);
            this.lblCaption64.Text = "Max hoop spacing";
            // txtB_Maxof_HoopSpacing
            this.txtB_Maxof_HoopSpacing.Location = new System.Drawing.Point(148, 188);
            this.txtB_Maxof_HoopSpacing.Name = "txtB_Maxof_HoopSpacing";
            this.txtB_Maxof_HoopSpacing.Size = new System.Drawing.Size(70, 20);
            // cmbB_Maxof_HoopSpacing
            this.cmbB_Maxof_HoopSpacing.Location = new System.Drawing.Point(222, 188);
            this.cmbB_Maxof_HoopSpacing.Name = "cmbB_Maxof_HoopSpacing";
            this.cmbB_Maxof_HoopSpacing.Size = new System.Drawing.Size(60, 21);
            this.cmbB_Maxof_HoopSpacing.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // lblCaption65
            this.lblCaption65.Location = new System.Drawing.Point(6, 216);
            this.lblCaption65.Name = "lblCaption65";
            this.lblCaption65.Size = new System.Drawing.Size(140, 20);
            this.lblCaption65.Text = "Min hoop spacing";
            // txtB_Minof_HoopSpacing
            this.txtB_Minof_HoopSpacing.Location = new System.Drawing.Point(148, 214);
            this.txtB_Minof_HoopSpacing.Name = "txtB_Minof_HoopSpacing";
            this.txtB_Minof_HoopSpacing.Size = new System.Drawing.Size(70, 20);
            // cmbB_Minof_HoopSpacing2
            this.cmbB_Minof_HoopSpacing2.Location = new System.Drawing.Point(222, 214);
            this.cmbB_Minof_HoopSpacing2.Name = "cmbB_Minof_HoopSpacing2";
            this.cmbB_Minof_HoopSpacing2.Size = new System.Drawing.Size(60, 21);
            this.cmbB_Minof_HoopSpacing2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // lblCaption66
            this.lblCaption66.Location = new System.Drawing.Point(300, 8);
            this.lblCaption66.Name = "lblCaption66";
            this.lblCaption66.Size = new System.Drawing.Size(50, 20);
            this.lblCaption66.Text = "fck";
            // txt_fck2
            this.txt_fck2.Location = new System.Drawing.Point(352, 6);
            this.txt_fck2.Name = "txt_fck2";
            this.txt_fck2.Size = new System.Drawing.Size(60, 20);
            // cmbUS_fck2
            this.cmbUS_fck2.Location = new System.Drawing.Point(416, 6);
            this.cmbUS_fck2.Name = "cmbUS_fck2";
            this.cmbUS_fck2.Size = new System.Drawing.Size(58, 21);
            this.cmbUS_fck2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // cmbF_fck2
            this.cmbF_fck2.Location = new System.Drawing.Point(478, 6);
            this.cmbF_fck2.Name = "cmbF_fck2";
            this.cmbF_fck2.Size = new System.Drawing.Size(58, 21);
            this.cmbF_fck2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // cmbL_fck2
            this.cmbL_fck2.Location = new System.Drawing.Point(540, 6);
            this.cmbL_fck2.Name = "cmbL_fck2";
            this.cmbL_fck2.Size = new System.Drawing.Size(58, 21);
            this.cmbL_fck2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // lblCaption67
            this.lblCaption67.Location = new System.Drawing.Point(300, 34);
            this.lblCaption67.Name = "lblCaption67";
            this.lblCaption67.Size = new System.Drawing.Size(50, 20);
            this.lblCaption67.Text = "fck (1)";
            // txt_fck1
            this.txt_fck1.Location = new System.Drawing.Point(352, 32);
            this.txt_fck1.Name = "txt_fck1";
            this.txt_fck1.Size = new System.Drawing.Size(60, 20);
            // cmbUS_fck1
            this.cmbUS_fck1.Location = new System.Drawing.Point(416, 32);
            this.cmbUS_fck1.Name = "cmbUS_fck1";
            this.cmbUS_fck1.Size = new System.Drawing.Size(58, 21);
            this.cmbUS_fck1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // cmbF_fck1
            this.cmbF_fck1.Location = new System.Drawing.Point(478, 32);
            this.cmbF_fck1.Name = "cmbF_fck1";
            this.cmbF_fck1.Size = new System.Drawing.Size(58, 21);
            this.cmbF_fck1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // cmbL_fck1
            this.cmbL_fck1.Location = new System.Drawing.Point(540, 32);
            this.cmbL_fck1.Name = "cmbL_fck1";
            this.cmbL_fck1.Size = new System.Drawing.Size(58, 21);
            this.cmbL_fck1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // lblCaption68
            this.lblCaption68.Location = new System.Drawing.Point(300, 60);
            this.lblCaption68.Name = "lblCaption68";
            this.lblCaption68.Size = new System.Drawing.Size(50, 20);
            this.lblCaption68.Text = "fy";
            // txt_fy
            this.txt_fy.Location = new System.Drawing.Point(352, 58);
            this.txt_fy.Name = "txt_fy";
            this.txt_fy.Size = new System.Drawing.Size(60, 20);
            // cmbUS_fy
            this.cmbUS_fy.Location = new System.Drawing.Point(416, 58);
            this.cmbUS_fy.Name = "cmbUS_fy";
            this.cmbUS_fy.Size = new System.Drawing.Size(58, 21);
            this.cmbUS_fy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // cmbF_fy
            this.cmbF_fy.Location = new System.Drawing.Point(478, 58);
            this.cmbF_fy.Name = "cmbF_fy";
            this.cmbF_fy.Size = new System.Drawing.Size(58, 21);
            this.cmbF_fy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // cmbL_fy
            this.cmbL_fy.Location = new System.Drawing.Point(540, 58);
            this.cmbL_fy.Name = "cmbL_fy";
            this.cmbL_fy.Size = new System.Drawing.Size(58, 21);
            this.cmbL_fy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            // gbResults
            this.gbResults.Location = new System.Drawing.Point(8, 404);
            this.gbResults.Name = "gbResults";
            this.gbResults.Size = new System.Drawing.Size(440, 52);
            this.gbResults.Text = "Results";
            // chkColumnForces
            this.chkColumnForces.Location = new System.Drawing.Point(8, 20);
            this.chkColumnForces.Name = "chkColumnForces";
            this.chkColumnForces.Size = new System.Drawing.Size(110, 20);
            this.chkColumnForces.Text = "Column forces";
            this.chkColumnForces.Checked = true;
            this.chkColumnForces.CheckState = System.Windows.Forms.CheckState.Checked;
            // chkBeamForces
            this.chkBeamForces.Location = new System.Drawing.Point(120, 20);
            this.chkBeamForces.Name = "chkBeamForces";
            this.chkBeamForces.Size = new System.Drawing.Size(100, 20);
            this.chkBeamForces.Text = "Beam forces";
            this.chkBeamForces.Checked = true;
            this.chkBeamForces.CheckState = System.Windows.Forms.CheckState.Checked;
            // chkDeflection
            this.chkDeflection.Location = new System.Drawing.Point(222, 20);
            this.chkDeflection.Name = "chkDeflection";
            this.chkDeflection.Size = new System.Drawing.Size(90, 20);
            this.chkDeflection.Text = "Deflection";
            this.chkDeflection.Checked = true;
            this.chkDeflection.CheckState = System.Windows.Forms.CheckState.Checked;
            // lblCaption69
            this.lblCaption69.Location = new System.Drawing.Point(318, 22);
            this.lblCaption69.Name = "lblCaption69";
            this.lblCaption69.Size = new System.Drawing.Size(56, 20);
            this.lblCaption69.Text = "Sections";
            // nudNsec
            this.nudNsec.Location = new System.Drawing.Point(376, 19);
            this.nudNsec.Name = "nudNsec";
            this.nudNsec.Size = new System.Drawing.Size(50, 20);
            this.nudNsec.Minimum = new decimal(new int[] { 1, 0, 0, 0 });
            this.nudNsec.Maximum = new decimal(new int[] { 50, 0, 0, 0 });
            this.nudNsec.Value = new decimal(new int[] { 12, 0, 0, 0 });
            // btnBack
            this.btnBack.Location = new System.Drawing.Point(456, 430);
            this.btnBack.Name = "btnBack";
            this.btnBack.Size = new System.Drawing.Size(42, 24);
            this.btnBack.Text = "< Back";
            // btnNext
            this.btnNext.Location = new System.Drawing.Point(500, 430);
            this.btnNext.Name = "btnNext";
            this.btnNext.Size = new System.Drawing.Size(42, 24);
            this.btnNext.Text = "Next >";
            // btnFinish
            this.btnFinish.Location = new System.Drawing.Point(544, 430);
            this.btnFinish.Name = "btnFinish";
            this.btnFinish.Size = new System.Drawing.Size(42, 24);
            this.btnFinish.Text = "Finish";
            // btnClose
            this.btnClose.Location = new System.Drawing.Point(588, 430);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(42, 24);
            this.btnClose.Text = "Close";
            // btnReadOK
            this.btnReadOK.Location = new System.Drawing.Point(456, 430);
            this.btnReadOK.Name = "btnReadOK";
            this.btnReadOK.Size = new System.Drawing.Size(80, 24);
            this.btnReadOK.Text = "OK";
            // btnReadClose
            this.btnReadClose.Location = new System.Drawing.Point(540, 430);
            this.btnReadClose.Name = "btnReadClose";
            this.btnReadClose.Size = new System.Drawing.Size(80, 24);
            this.btnReadClose.Text = "Close";
            this.btnBrowse.Click += new System.EventHandler(this.btnBrowse_Click);
            this.btnFinish.Click += new System.EventHandler(this.btnOK_Click);
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            this.btnReadClose.Click += new System.EventHandler(this.btnClose_Click);
            this.btnReadOK.Click += new System.EventHandler(this.btnReadOK_Click);
            this.btnOpen.Click += new System.EventHandler(this.btnOpen_Click);
            this.btnNext.Click += new System.EventHandler(this.btnNext_Click);
            this.btnBack.Click += new System.EventHandler(this.btnBack_Click);
            this.txtFileName.MouseHover += new System.EventHandler(this.txtFileName_MouseHover);
            this.txtReadText.MouseHover += new System.EventHandler(this.txtFileName_MouseHover);
            this.chkEarthquake.Click += new System.EventHandler(this.chkEarthquake_Click);
            this.chkWind.Click += new System.EventHandler(this.chkWind_Click);
            this.chkDD.Click += new System.EventHandler(this.chkDD_Click);
            this.cmbLLRedFactor.SelectedIndexChanged += new System.EventHandler(this.cmbLLRedFactor_SelectedIndexChanged);
            this.cmbC_LeastDim.Enter += new System.EventHandler(this.cmbLengthUnits_Enter);
            this.cmbC_LeastDim.SelectedIndexChanged += new System.EventHandler(this.cmblengthUnits_SelectedIndexChanged);
            this.cmbC_LeastDim1.Enter += new System.EventHandler(this.cmbLengthUnits_Enter);
            this.cmbC_LeastDim1.SelectedIndexChanged += new System.EventHandler(this.cmblengthUnits_SelectedIndexChanged);
            this.cmbC_ArchPrjLmt.Enter += new System.EventHandler(this.cmbLengthUnits_Enter);
            this.cmbC_ArchPrjLmt.SelectedIndexChanged += new System.EventHandler(this.cmblengthUnits_SelectedIndexChanged);
            this.cmbC_MinFootingConf.Enter += new System.EventHandler(this.cmbLengthUnits_Enter);
            this.cmbC_MinFootingConf.SelectedIndexChanged += new System.EventHandler(this.cmblengthUnits_SelectedIndexChanged);
            this.cmbC_CriticalLength2.Enter += new System.EventHandler(this.cmbLengthUnits_Enter);
            this.cmbC_CriticalLength2.SelectedIndexChanged += new System.EventHandler(this.cmblengthUnits_SelectedIndexChanged);
            this.cmbC_SpecialHoops1.Enter += new System.EventHandler(this.cmbLengthUnits_Enter);
            this.cmbC_SpecialHoops1.SelectedIndexChanged += new System.EventHandler(this.cmblengthUnits_SelectedIndexChanged);
            this.cmbC_SpecialHoops2.Enter += new System.EventHandler(this.cmbLengthUnits_Enter);
            this.cmbC_SpecialHoops2.SelectedIndexChanged += new System.EventHandler(this.cmblengthUnits_SelectedIndexChanged);
            this.cmbC_Hoopleg.Enter += new System.EventHandler(this.cmbLengthUnits_Enter);
            this.cmbC_Hoopleg.SelectedIndexChanged += new System.EventHandler(this.cmblengthUnits_SelectedIndexChanged);
            this.cmbB_ClearSpan.Enter += new System.EventHandler(this.cmbLengthUnits_Enter);
            this.cmbB_ClearSpan.SelectedIndexChanged += new System.EventHandler(this.cmblengthUnits_SelectedIndexChanged);
            this.cmbB_MinWidth.Enter += new System.EventHandler(this.cmbLengthUnits_Enter);
            this.cmbB_MinWidth.SelectedIndexChanged += new System.EventHandler(this.cmblengthUnits_SelectedIndexChanged);
            this.cmbB_Firsthoop.Enter += new System.EventHandler(this.cmbLengthUnits_Enter);
            this.cmbB_Firsthoop.SelectedIndexChanged += new System.EventHandler(this.cmblengthUnits_SelectedIndexChanged);
            this.cmbB_Lap.Enter += new System.EventHandler(this.cmbLengthUnits_Enter);
            this.cmbB_Lap.SelectedIndexChanged += new System.EventHandler(this.cmblengthUnits_SelectedIndexChanged);
            this.cmbB_Maxof_HookValue1.Enter += new System.EventHandler(this.cmbLengthUnits_Enter);
            this.cmbB_Maxof_HookValue1.SelectedIndexChanged += new System.EventHandler(this.cmblengthUnits_SelectedIndexChanged);
            this.cmbB_Maxof_HoopDia.Enter += new System.EventHandler(this.cmbLengthUnits_Enter);
            this.cmbB_Maxof_HoopDia.SelectedIndexChanged += new System.EventHandler(this.cmblengthUnits_SelectedIndexChanged);
            this.cmbB_Maxof_HoopDia1.Enter += new System.EventHandler(this.cmbLengthUnits_Enter);
            this.cmbB_Maxof_HoopDia1.SelectedIndexChanged += new System.EventHandler(this.cmblengthUnits_SelectedIndexChanged);
            this.cmbB_Maxof_HoopSpacing.Enter += new System.EventHandler(this.cmbLengthUnits_Enter);
            this.cmbB_Maxof_HoopSpacing.SelectedIndexChanged += new System.EventHandler(this.cmblengthUnits_SelectedIndexChanged);
            this.cmbB_Minof_HoopSpacing2.Enter += new System.EventHandler(this.cmbLengthUnits_Enter);
            this.cmbB_Minof_HoopSpacing2.SelectedIndexChanged += new System.EventHandler(this.cmblengthUnits_SelectedIndexChanged);
            this.cmbUS_YoungModulus.Enter += new System.EventHandler(this.cmbUnits_Enter);
            this.cmbUS_YoungModulus.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged2);
            this.cmbF_YoungModulus.Enter += new System.EventHandler(this.cmbUnits_Enter);
            this.cmbF_YoungModulus.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged2);
            this.cmbL_YoungModulus.Enter += new System.EventHandler(this.cmbUnits_Enter);
            this.cmbL_YoungModulus.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged2);
            this.cmbUS_Density.Enter += new System.EventHandler(this.cmbUnits_Enter);
            this.cmbUS_Density.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged2);
            this.cmbF_Density.Enter += new System.EventHandler(this.cmbUnits_Enter);
            this.cmbF_Density.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged2);
            this.cmbL_Density.Enter += new System.EventHandler(this.cmbUnits_Enter);
            this.cmbL_Density.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged2);
            this.cmbUS_fck.Enter += new System.EventHandler(this.cmbUnits_Enter);
            this.cmbUS_fck.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged2);
            this.cmbF_fck.Enter += new System.EventHandler(this.cmbUnits_Enter);
            this.cmbF_fck.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged2);
            this.cmbL_fck.Enter += new System.EventHandler(this.cmbUnits_Enter);
            this.cmbL_fck.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged2);
            this.cmbUS_fyPri.Enter += new System.EventHandler(this.cmbUnits_Enter);
            this.cmbUS_fyPri.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged2);
            this.cmbF_fyPri.Enter += new System.EventHandler(this.cmbUnits_Enter);
            this.cmbF_fyPri.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged2);
            this.cmbL_fyPri.Enter += new System.EventHandler(this.cmbUnits_Enter);
            this.cmbL_fyPri.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged2);
            this.cmbUS_fySec.Enter += new System.EventHandler(this.cmbUnits_Enter);
            this.cmbUS_fySec.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged2);
            this.cmbF_fySec.Enter += new System.EventHandler(this.cmbUnits_Enter);
            this.cmbF_fySec.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged2);
            this.cmbL_fySec.Enter += new System.EventHandler(this.cmbUnits_Enter);
            this.cmbL_fySec.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged2);
            this.cmbUS_fck2.Enter += new System.EventHandler(this.cmbUnits_Enter);
            this.cmbUS_fck2.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged2);
            this.cmbF_fck2.Enter += new System.EventHandler(this.cmbUnits_Enter);
            this.cmbF_fck2.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged2);
            this.cmbL_fck2.Enter += new System.EventHandler(this.cmbUnits_Enter);
            this.cmbL_fck2.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged2);
            this.cmbUS_fck1.Enter += new System.EventHandler(this.cmbUnits_Enter);
            this.cmbUS_fck1.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged2);
            this.cmbF_fck1.Enter += new System.EventHandler(this.cmbUnits_Enter);
            this.cmbF_fck1.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged2);
            this.cmbL_fck1.Enter += new System.EventHandler(this.cmbUnits_Enter);
            this.cmbL_fck1.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged2);
            this.cmbUS_fy.Enter += new System.EventHandler(this.cmbUnits_Enter);
            this.cmbUS_fy.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged2);
            this.cmbF_fy.Enter += new System.EventHandler(this.cmbUnits_Enter);
            this.cmbF_fy.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged2);
            this.cmbL_fy.Enter += new System.EventHandler(this.cmbUnits_Enter);
            this.cmbL_fy.SelectedIndexChanged += new System.EventHandler(this.cmbUnits_SelectedIndexChanged2);
            this.tabData.Controls.Add(this.tpExport);
            this.tabData.Controls.Add(this.tpImport);
            this.tabData.Controls.Add(this.tpEarthquake);
            this.tabData.Controls.Add(this.tpWind);
            this.tabData.Controls.Add(this.tpk2);
            this.tabData.Controls.Add(this.tpk3);
            this.tabData.Controls.Add(this.tpDectDetail);
            this.tpExport.Controls.Add(this.lblCaption1);
            this.tpExport.Controls.Add(this.txtFileName);
            this.tpExport.Controls.Add(this.btnBrowse);
            this.tpExport.Controls.Add(this.lblCaption2);
            this.tpExport.Controls.Add(this.txtIsotropic);
            this.tpExport.Controls.Add(this.lblCaption3);
            this.tpExport.Controls.Add(this.lblCaption4);
            this.tpExport.Controls.Add(this.lblCaption5);
            this.tpExport.Controls.Add(this.lblCaption6);
            this.tpExport.Controls.Add(this.txt_YoungModulus);
            this.tpExport.Controls.Add(this.cmbUS_YoungModulus);
            this.tpExport.Controls.Add(this.cmbF_YoungModulus);
            this.tpExport.Controls.Add(this.cmbL_YoungModulus);
            this.tpExport.Controls.Add(this.lblCaption7);
            this.tpExport.Controls.Add(this.txt_Density);
            this.tpExport.Controls.Add(this.cmbUS_Density);
            this.tpExport.Controls.Add(this.cmbF_Density);
            this.tpExport.Controls.Add(this.cmbL_Density);
            this.tpExport.Controls.Add(this.lblCaption8);
            this.tpExport.Controls.Add(this.txt_fck);
            this.tpExport.Controls.Add(this.cmbUS_fck);
            this.tpExport.Controls.Add(this.cmbF_fck);
            this.tpExport.Controls.Add(this.cmbL_fck);
            this.tpExport.Controls.Add(this.lblCaption9);
            this.tpExport.Controls.Add(this.txt_fyPri);
            this.tpExport.Controls.Add(this.cmbUS_fyPri);
            this.tpExport.Controls.Add(this.cmbF_fyPri);
            this.tpExport.Controls.Add(this.cmbL_fyPri);
            this.tpExport.Controls.Add(this.lblCaption10);
            this.tpExport.Controls.Add(this.txt_fySec);
            this.tpExport.Controls.Add(this.cmbUS_fySec);
            this.tpExport.Controls.Add(this.cmbF_fySec);
            this.tpExport.Controls.Add(this.cmbL_fySec);
            this.tpExport.Controls.Add(this.lblCaption11);
            this.tpExport.Controls.Add(this.txtPoisson);
            this.tpExport.Controls.Add(this.lblCaption12);
            this.tpExport.Controls.Add(this.txtAlpha);
            this.tpExport.Controls.Add(this.lblCaption13);
            this.tpExport.Controls.Add(this.txtDamp);
            this.tpExport.Controls.Add(this.chkEarthquake);
            this.tpExport.Controls.Add(this.chkWind);
            this.tpExport.Controls.Add(this.chkDD);
            this.tpImport.Controls.Add(this.lblCaption14);
            this.tpImport.Controls.Add(this.txtReadText);
            this.tpImport.Controls.Add(this.btnOpen);
            this.tpEarthquake.Controls.Add(this.lblCaption15);
            this.tpEarthquake.Controls.Add(this.cmbSeismicZone);
            this.tpEarthquake.Controls.Add(this.lblCaption16);
            this.tpEarthquake.Controls.Add(this.cmbZone);
            this.tpEarthquake.Controls.Add(this.lblCaption17);
            this.tpEarthquake.Controls.Add(this.cmbSS);
            this.tpEarthquake.Controls.Add(this.lblCaption18);
            this.tpEarthquake.Controls.Add(this.cmbST);
            this.tpEarthquake.Controls.Add(this.lblCaption19);
            this.tpEarthquake.Controls.Add(this.cmbDM);
            this.tpEarthquake.Controls.Add(this.lblCaption20);
            this.tpEarthquake.Controls.Add(this.cmbLLRedFactor);
            this.tpEarthquake.Controls.Add(this.lblCaption21);
            this.tpEarthquake.Controls.Add(this.txtLLRedFactor);
            this.tpEarthquake.Controls.Add(this.lnkCode);
            this.tpEarthquake.Controls.Add(this.lnkRefExs);
            this.tpWind.Controls.Add(this.lblCaption22);
            this.tpWind.Controls.Add(this.cmbWindZone);
            this.tpWind.Controls.Add(this.lblCaption23);
            this.tpWind.Controls.Add(this.cmbClassOfStr);
            this.tpWind.Controls.Add(this.lblCaption24);
            this.tpWind.Controls.Add(this.cmbCyclonicImpFactor);
            this.tpWind.Controls.Add(this.lblCaption25);
            this.tpWind.Controls.Add(this.cmbDTUnit);
            this.tpWind.Controls.Add(this.chkIsCircular);
            this.tpWind.Controls.Add(this.chkIsCycloneAffected);
            this.tpWind.Controls.Add(this.chkFramedStructure);
            this.tpWind.Controls.Add(this.chkMultiTerrain);
            this.tpWind.Controls.Add(this.chkTopoEffect);
            this.tpk2.Controls.Add(this.lblCaption26);
            this.tpk2.Controls.Add(this.lblCaption27);
            this.tpk2.Controls.Add(this.lblCaption28);
            this.tpk2.Controls.Add(this.cmbTerrian_pr_LS1);
            this.tpk2.Controls.Add(this.cmbTerrian_Sec_LS1);
            this.tpk2.Controls.Add(this.lblCaption29);
            this.tpk2.Controls.Add(this.cmbTerrian_pr_LS2);
            this.tpk2.Controls.Add(this.cmbTerrian_Sec_LS2);
            this.tpk2.Controls.Add(this.lblCaption30);
            this.tpk2.Controls.Add(this.cmbTerrian_pr_SS1);
            this.tpk2.Controls.Add(this.cmbTerrian_Sec_SS1);
            this.tpk2.Controls.Add(this.lblCaption31);
            this.tpk2.Controls.Add(this.cmbTerrian_pr_SS2);
            this.tpk2.Controls.Add(this.cmbTerrian_Sec_SS2);
            this.tpk2.Controls.Add(this.lblCaption32);
            this.tpk2.Controls.Add(this.cmbFetch_Terrain1);
            this.tpk2.Controls.Add(this.cmbFetch_Terrain2);
            this.tpk2.Controls.Add(this.cmbFetch_Terrain3);
            this.tpk2.Controls.Add(this.cmbFetch_Terrain4);
            this.tpk3.Controls.Add(this.lblCaption33);
            this.tpk3.Controls.Add(this.cmbFeatureType);
            this.tpk3.Controls.Add(this.lblCaption34);
            this.tpk3.Controls.Add(this.txtZ);
            this.tpk3.Controls.Add(this.gbSlope);
            this.tpk3.Controls.Add(this.gbTopoFactor);
            this.tpk3.Controls.Add(this.pbHill);
            this.tpk3.Controls.Add(this.pbHillFactor);
            this.tpk3.Controls.Add(this.pbCliff);
            this.tpk3.Controls.Add(this.pbCliffFactor);
            this.tpk3.Controls.Add(this.pbK3);
            this.gbSlope.Controls.Add(this.lblCaption35);
            this.gbSlope.Controls.Add(this.lblCaption36);
            this.gbSlope.Controls.Add(this.lblCaption37);
            this.gbSlope.Controls.Add(this.lblCaption38);
            this.gbSlope.Controls.Add(this.txtThetaUp);
            this.gbSlope.Controls.Add(this.txtThetadown);
            this.gbSlope.Controls.Add(this.lblCaption39);
            this.gbSlope.Controls.Add(this.txtLu);
            this.gbSlope.Controls.Add(this.txtLd);
            this.gbSlope.Controls.Add(this.lblCaption40);
            this.gbSlope.Controls.Add(this.lblLeu);
            this.gbSlope.Controls.Add(this.lblLed);
            this.gbSlope.Controls.Add(this.lblCaption41);
            this.gbSlope.Controls.Add(this.lblXLeu);
            this.gbSlope.Controls.Add(this.lblHLeu);
            this.gbSlope.Controls.Add(this.lblXLed);
            this.gbSlope.Controls.Add(this.lblHLed);
            this.gbTopoFactor.Controls.Add(this.txtC_up);
            this.gbTopoFactor.Controls.Add(this.txtC_down);
            this.tpDectDetail.Controls.Add(this.tabDDlimits);
            this.tabDDlimits.Controls.Add(this.tpDDColumns);
            this.tabDDlimits.Controls.Add(this.tpDDBeams);
            this.tpDDColumns.Controls.Add(this.lblCaption42);
            this.tpDDColumns.Controls.Add(this.txtC_LeastDim);
            this.tpDDColumns.Controls.Add(this.cmbC_LeastDim);
            this.tpDDColumns.Controls.Add(this.lblCaption43);
            this.tpDDColumns.Controls.Add(this.txtC_LeastDim1);
            this.tpDDColumns.Controls.Add(this.cmbC_LeastDim1);
            this.tpDDColumns.Controls.Add(this.lblCaption44);
            this.tpDDColumns.Controls.Add(this.txtC_LeastDim2);
            this.tpDDColumns.Controls.Add(this.lblCaption45);
            this.tpDDColumns.Controls.Add(this.txtC_DimLimit);
            this.tpDDColumns.Controls.Add(this.lblCaption46);
            this.tpDDColumns.Controls.Add(this.txtC_LapLocation);
            this.tpDDColumns.Controls.Add(this.lblCaption47);
            this.tpDDColumns.Controls.Add(this.txtC_ArchPrjLmt);
            this.tpDDColumns.Controls.Add(this.cmbC_ArchPrjLmt);
            this.tpDDColumns.Controls.Add(this.lblCaption48);
            this.tpDDColumns.Controls.Add(this.txtC_MaxHoopSpace);
            this.tpDDColumns.Controls.Add(this.lblCaption49);
            this.tpDDColumns.Controls.Add(this.txtC_MinFootingConf);
            this.tpDDColumns.Controls.Add(this.cmbC_MinFootingConf);
            this.tpDDColumns.Controls.Add(this.lblCaption50);
            this.tpDDColumns.Controls.Add(this.txtC_CriticalLength);
            this.tpDDColumns.Controls.Add(this.lblCaption51);
            this.tpDDColumns.Controls.Add(this.txtC_CriticalLength1);
            this.tpDDColumns.Controls.Add(this.lblCaption52);
            this.tpDDColumns.Controls.Add(this.txtC_CriticalLength2);
            this.tpDDColumns.Controls.Add(this.cmbC_CriticalLength2);
            this.tpDDColumns.Controls.Add(this.lblCaption53);
            this.tpDDColumns.Controls.Add(this.txtC_SpecialHoops);
            this.tpDDColumns.Controls.Add(this.lblCaption54);
            this.tpDDColumns.Controls.Add(this.txtC_SpecialHoops1);
            this.tpDDColumns.Controls.Add(this.cmbC_SpecialHoops1);
            this.tpDDColumns.Controls.Add(this.lblCaption55);
            this.tpDDColumns.Controls.Add(this.txtC_SpecialHoops2);
            this.tpDDColumns.Controls.Add(this.cmbC_SpecialHoops2);
            this.tpDDColumns.Controls.Add(this.lblCaption56);
            this.tpDDColumns.Controls.Add(this.txtC_Hoopleg);
            this.tpDDColumns.Controls.Add(this.cmbC_Hoopleg);
            this.tpDDBeams.Controls.Add(this.lblCaption57);
            this.tpDDBeams.Controls.Add(this.txtB_ClearSpan);
            this.tpDDBeams.Controls.Add(this.cmbB_ClearSpan);
            this.tpDDBeams.Controls.Add(this.lblCaption58);
            this.tpDDBeams.Controls.Add(this.txtB_MinWidth);
            this.tpDDBeams.Controls.Add(this.cmbB_MinWidth);
            this.tpDDBeams.Controls.Add(this.lblCaption59);
            this.tpDDBeams.Controls.Add(this.txtB_Firsthoop);
            this.tpDDBeams.Controls.Add(this.cmbB_Firsthoop);
            this.tpDDBeams.Controls.Add(this.lblCaption60);
            this.tpDDBeams.Controls.Add(this.txtB_Lap);
            this.tpDDBeams.Controls.Add(this.cmbB_Lap);
            this.tpDDBeams.Controls.Add(this.lblCaption61);
            this.tpDDBeams.Controls.Add(this.txtB_Maxof_HookValue1);
            this.tpDDBeams.Controls.Add(this.cmbB_Maxof_HookValue1);
            this.tpDDBeams.Controls.Add(this.lblCaption62);
            this.tpDDBeams.Controls.Add(this.txtB_Maxof_HoopDia);
            this.tpDDBeams.Controls.Add(this.cmbB_Maxof_HoopDia);
            this.tpDDBeams.Controls.Add(this.lblCaption63);
            this.tpDDBeams.Controls.Add(this.txtB_Maxof_HoopDia1);
            this.tpDDBeams.Controls.Add(this.cmbB_Maxof_HoopDia1);
            this.tpDDBeams.Controls.Add(this.lblCaption64);
            this.tpDDBeams.Controls.Add(this.txtB_Maxof_HoopSpacing);
            this.tpDDBeams.Controls.Add(this.cmbB_Maxof_HoopSpacing);
            this.tpDDBeams.Controls.Add(this.lblCaption65);
            this.tpDDBeams.Controls.Add(this.txtB_Minof_HoopSpacing);
            this.tpDDBeams.Controls.Add(this.cmbB_Minof_HoopSpacing2);
            this.tpDDBeams.Controls.Add(this.lblCaption66);
            this.tpDDBeams.Controls.Add(this.txt_fck2);
            this.tpDDBeams.Controls.Add(this.cmbUS_fck2);
            this.tpDDBeams.Controls.Add(this.cmbF_fck2);
            this.tpDDBeams.Controls.Add(this.cmbL_fck2);
            this.tpDDBeams.Controls.Add(this.lblCaption67);
            this.tpDDBeams.Controls.Add(this.txt_fck1);
            this.tpDDBeams.Controls.Add(this.cmbUS_fck1);
            this.tpDDBeams.Controls.Add(this.cmbF_fck1);
            this.tpDDBeams.Controls.Add(this.cmbL_fck1);
            this.tpDDBeams.Controls.Add(this.lblCaption68);
            this.tpDDBeams.Controls.Add(this.txt_fy);
            this.tpDDBeams.Controls.Add(this.cmbUS_fy);
            this.tpDDBeams.Controls.Add(this.cmbF_fy);
            this.tpDDBeams.Controls.Add(this.cmbL_fy);
            this.gbResults.Controls.Add(this.chkColumnForces);
            this.gbResults.Controls.Add(this.chkBeamForces);
            this.gbResults.Controls.Add(this.chkDeflection);
            this.gbResults.Controls.Add(this.lblCaption69);
            this.gbResults.Controls.Add(this.nudNsec);
            // ssExport
            this.ssExport.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { this.lblExport, this.tspbExport });
            this.ssExport.Name = "ssExport";
            this.lblExport.Name = "lblExport";
            this.lblExport.Text = "Ready";
            this.tspbExport.Name = "tspbExport";
            this.tspbExport.Visible = false;
            // sfdStaadFile
            this.sfdStaadFile.DefaultExt = "std";
            // workers
            this.bgwExport.DoWork += new System.ComponentModel.DoWorkEventHandler(this.bgwExport_DoWork);
            this.bgwExport.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(this.bgwExport_RunWorkerCompleted);
            this.bgwImport.DoWork += new System.ComponentModel.DoWorkEventHandler(this.bgwImport_DoWork);
            this.bgwImport.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(this.bgwImport_RunWorkerCompleted);
            // STAADexport
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(640, 520);
            this.Controls.Add(this.ssExport);
            this.Controls.Add(this.btnReadClose);
            this.Controls.Add(this.btnReadOK);
            this.Controls.Add(this.btnClose);
            this.Controls.Add(this.btnFinish);
            this.Controls.Add(this.btnNext);
            this.Controls.Add(this.btnBack);
            this.Controls.Add(this.gbResults);
            this.Controls.Add(this.pnlCovering);
            this.Controls.Add(this.tabData);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "STAADexport";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Export to STAAD Pro";
            this.Load += new System.EventHandler(this.STAADexport_Load);
            this.Click += new System.EventHandler(this.STAADexport_Click);
            this.tabData.ResumeLayout(false);
            this.tpExport.ResumeLayout(false);
            this.tpImport.ResumeLayout(false);
            this.tpEarthquake.ResumeLayout(false);
            this.tpWind.ResumeLayout(false);
            this.tpk2.ResumeLayout(false);
            this.tpk3.ResumeLayout(false);
            this.tpDectDetail.ResumeLayout(false);
            this.pnlCovering.ResumeLayout(false);
            this.gbSlope.ResumeLayout(false);
            this.gbTopoFactor.ResumeLayout(false);
            this.tabDDlimits.ResumeLayout(false);
            this.tpDDColumns.ResumeLayout(false);
            this.tpDDBeams.ResumeLayout(false);
            this.gbResults.ResumeLayout(false);
            this.ssExport.ResumeLayout(false);
            this.ssExport.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
        #endregion

        private System.Windows.Forms.TabControl tabData;
        private System.Windows.Forms.TabPage tpExport;
        private System.Windows.Forms.TabPage tpImport;
        private System.Windows.Forms.TabPage tpEarthquake;
        private System.Windows.Forms.TabPage tpWind;
        private System.Windows.Forms.TabPage tpk2;
        private System.Windows.Forms.TabPage tpk3;
        private System.Windows.Forms.TabPage tpDectDetail;
        private System.Windows.Forms.Panel pnlCovering;
        private System.Windows.Forms.Label lblCaption1;
        private System.Windows.Forms.TextBox txtFileName;
        private System.Windows.Forms.Button btnBrowse;
        private System.Windows.Forms.Label lblCaption2;
        private System.Windows.Forms.TextBox txtIsotropic;
        private System.Windows.Forms.Label lblCaption3;
        private System.Windows.Forms.Label lblCaption4;
        private System.Windows.Forms.Label lblCaption5;
        private System.Windows.Forms.Label lblCaption6;
        private System.Windows.Forms.TextBox txt_YoungModulus;
        private System.Windows.Forms.ComboBox cmbUS_YoungModulus;
        private System.Windows.Forms.ComboBox cmbF_YoungModulus;
        private System.Windows.Forms.ComboBox cmbL_YoungModulus;
        private System.Windows.Forms.Label lblCaption7;
        private System.Windows.Forms.TextBox txt_Density;
        private System.Windows.Forms.ComboBox cmbUS_Density;
        private System.Windows.Forms.ComboBox cmbF_Density;
        private System.Windows.Forms.ComboBox cmbL_Density;
        private System.Windows.Forms.Label lblCaption8;
        private System.Windows.Forms.TextBox txt_fck;
        private System.Windows.Forms.ComboBox cmbUS_fck;
        private System.Windows.Forms.ComboBox cmbF_fck;
        private System.Windows.Forms.ComboBox cmbL_fck;
        private System.Windows.Forms.Label lblCaption9;
        private System.Windows.Forms.TextBox txt_fyPri;
        private System.Windows.Forms.ComboBox cmbUS_fyPri;
        private System.Windows.Forms.ComboBox cmbF_fyPri;
        private System.Windows.Forms.ComboBox cmbL_fyPri;
        private System.Windows.Forms.Label lblCaption10;
        private System.Windows.Forms.TextBox txt_fySec;
        private System.Windows.Forms.ComboBox cmbUS_fySec;
        private System.Windows.Forms.ComboBox cmbF_fySec;
        private System.Windows.Forms.ComboBox cmbL_fySec;
        private System.Windows.Forms.Label lblCaption11;
        private System.Windows.Forms.TextBox txtPoisson;
        private System.Windows.Forms.Label lblCaption12;
        private System.Windows.Forms.TextBox txtAlpha;
        private System.Windows.Forms.Label lblCaption13;
        private System.Windows.Forms.TextBox txtDamp;
        private System.Windows.Forms.CheckBox chkEarthquake;
        private System.Windows.Forms.CheckBox chkWind;
        private System.Windows.Forms.CheckBox chkDD;
        private System.Windows.Forms.Label lblCaption14;
        private System.Windows.Forms.TextBox txtReadText;
        private System.Windows.Forms.Button btnOpen;
        private System.Windows.Forms.Label lblCaption15;
        private System.Windows.Forms.ComboBox cmbSeismicZone;
        private System.Windows.Forms.Label lblCaption16;
        private System.Windows.Forms.ComboBox cmbZone;
        private System.Windows.Forms.Label lblCaption17;
        private System.Windows.Forms.ComboBox cmbSS;
        private System.Windows.Forms.Label lblCaption18;
        private System.Windows.Forms.ComboBox cmbST;
        private System.Windows.Forms.Label lblCaption19;
        private System.Windows.Forms.ComboBox cmbDM;
        private System.Windows.Forms.Label lblCaption20;
        private System.Windows.Forms.ComboBox cmbLLRedFactor;
        private System.Windows.Forms.Label lblCaption21;
        private System.Windows.Forms.TextBox txtLLRedFactor;
        private System.Windows.Forms.LinkLabel lnkCode;
        private System.Windows.Forms.LinkLabel lnkRefExs;
        private System.Windows.Forms.Label lblCaption22;
        private System.Windows.Forms.ComboBox cmbWindZone;
        private System.Windows.Forms.Label lblCaption23;
        private System.Windows.Forms.ComboBox cmbClassOfStr;
        private System.Windows.Forms.Label lblCaption24;
        private System.Windows.Forms.ComboBox cmbCyclonicImpFactor;
        private System.Windows.Forms.Label lblCaption25;
        private System.Windows.Forms.ComboBox cmbDTUnit;
        private System.Windows.Forms.CheckBox chkIsCircular;
        private System.Windows.Forms.CheckBox chkIsCycloneAffected;
        private System.Windows.Forms.CheckBox chkFramedStructure;
        private System.Windows.Forms.CheckBox chkMultiTerrain;
        private System.Windows.Forms.CheckBox chkTopoEffect;
        private System.Windows.Forms.Label lblCaption26;
        private System.Windows.Forms.Label lblCaption27;
        private System.Windows.Forms.Label lblCaption28;
        private System.Windows.Forms.ComboBox cmbTerrian_pr_LS1;
        private System.Windows.Forms.ComboBox cmbTerrian_Sec_LS1;
        private System.Windows.Forms.Label lblCaption29;
        private System.Windows.Forms.ComboBox cmbTerrian_pr_LS2;
        private System.Windows.Forms.ComboBox cmbTerrian_Sec_LS2;
        private System.Windows.Forms.Label lblCaption30;
        private System.Windows.Forms.ComboBox cmbTerrian_pr_SS1;
        private System.Windows.Forms.ComboBox cmbTerrian_Sec_SS1;
        private System.Windows.Forms.Label lblCaption31;
        private System.Windows.Forms.ComboBox cmbTerrian_pr_SS2;
        private System.Windows.Forms.ComboBox cmbTerrian_Sec_SS2;
        private System.Windows.Forms.Label lblCaption32;
        private System.Windows.Forms.ComboBox cmbFetch_Terrain1;
        private System.Windows.Forms.ComboBox cmbFetch_Terrain2;
        private System.Windows.Forms.ComboBox cmbFetch_Terrain3;
        private System.Windows.Forms.ComboBox cmbFetch_Terrain4;
        private System.Windows.Forms.Label lblCaption33;
        private System.Windows.Forms.ComboBox cmbFeatureType;
        private System.Windows.Forms.Label lblCaption34;
        private System.Windows.Forms.TextBox txtZ;
        private System.Windows.Forms.GroupBox gbSlope;
        private System.Windows.Forms.Label lblCaption35;
        private System.Windows.Forms.Label lblCaption36;
        private System.Windows.Forms.Label lblCaption37;
        private System.Windows.Forms.Label lblCaption38;
        private System.Windows.Forms.TextBox txtThetaUp;
        private System.Windows.Forms.TextBox txtThetadown;
        private System.Windows.Forms.Label lblCaption39;
        private System.Windows.Forms.TextBox txtLu;
        private System.Windows.Forms.TextBox txtLd;
        private System.Windows.Forms.Label lblCaption40;
        private System.Windows.Forms.Label lblLeu;
        private System.Windows.Forms.Label lblLed;
        private System.Windows.Forms.Label lblCaption41;
        private System.Windows.Forms.Label lblXLeu;
        private System.Windows.Forms.Label lblHLeu;
        private System.Windows.Forms.Label lblXLed;
        private System.Windows.Forms.Label lblHLed;
        private System.Windows.Forms.GroupBox gbTopoFactor;
        private System.Windows.Forms.TextBox txtC_up;
        private System.Windows.Forms.TextBox txtC_down;
        private System.Windows.Forms.PictureBox pbHill;
        private System.Windows.Forms.PictureBox pbHillFactor;
        private System.Windows.Forms.PictureBox pbCliff;
        private System.Windows.Forms.PictureBox pbCliffFactor;
        private System.Windows.Forms.PictureBox pbK3;
        private System.Windows.Forms.TabControl tabDDlimits;
        private System.Windows.Forms.TabPage tpDDColumns;
        private System.Windows.Forms.TabPage tpDDBeams;
        private System.Windows.Forms.Label lblCaption42;
        private System.Windows.Forms.TextBox txtC_LeastDim;
        private System.Windows.Forms.ComboBox cmbC_LeastDim;
        private System.Windows.Forms.Label lblCaption43;
        private System.Windows.Forms.TextBox txtC_LeastDim1;
        private System.Windows.Forms.ComboBox cmbC_LeastDim1;
        private System.Windows.Forms.Label lblCaption44;
        private System.Windows.Forms.TextBox txtC_LeastDim2;
        private System.Windows.Forms.Label lblCaption45;
        private System.Windows.Forms.TextBox txtC_DimLimit;
        private System.Windows.Forms.Label lblCaption46;
        private System.Windows.Forms.TextBox txtC_LapLocation;
        private System.Windows.Forms.Label lblCaption47;
        private System.Windows.Forms.TextBox txtC_ArchPrjLmt;
        private System.Windows.Forms.ComboBox cmbC_ArchPrjLmt;
        private System.Windows.Forms.Label lblCaption48;
        private System.Windows.Forms.TextBox txtC_MaxHoopSpace;
        private System.Windows.Forms.Label lblCaption49;
        private System.Windows.Forms.TextBox txtC_MinFootingConf;
        private System.Windows.Forms.ComboBox cmbC_MinFootingConf;
        private System.Windows.Forms.Label lblCaption50;
        private System.Windows.Forms.TextBox txtC_CriticalLength;
        private System.Windows.Forms.Label lblCaption51;
        private System.Windows.Forms.TextBox txtC_CriticalLength1;
        private System.Windows.Forms.Label lblCaption52;
        private System.Windows.Forms.TextBox txtC_CriticalLength2;
        private System.Windows.Forms.ComboBox cmbC_CriticalLength2;
        private System.Windows.Forms.Label lblCaption53;
        private System.Windows.Forms.TextBox txtC_SpecialHoops;
        private System.Windows.Forms.Label lblCaption54;
        private System.Windows.Forms.TextBox txtC_SpecialHoops1;
        private System.Windows.Forms.ComboBox cmbC_SpecialHoops1;
        private System.Windows.Forms.Label lblCaption55;
        private System.Windows.Forms.TextBox txtC_SpecialHoops2;
        private System.Windows.Forms.ComboBox cmbC_SpecialHoops2;
        private System.Windows.Forms.Label lblCaption56;
        private System.Windows.Forms.TextBox txtC_Hoopleg;
        private System.Windows.Forms.ComboBox cmbC_Hoopleg;
        private System.Windows.Forms.Label lblCaption57;
        private System.Windows.Forms.TextBox txtB_ClearSpan;
        private System.Windows.Forms.ComboBox cmbB_ClearSpan;
        private System.Windows.Forms.Label lblCaption58;
        private System.Windows.Forms.TextBox txtB_MinWidth;
        private System.Windows.Forms.ComboBox cmbB_MinWidth;
        private System.Windows.Forms.Label lblCaption59;
        private System.Windows.Forms.TextBox txtB_Firsthoop;
        private System.Windows.Forms.ComboBox cmbB_Firsthoop;
        private System.Windows.Forms.Label lblCaption60;
        private System.Windows.Forms.TextBox txtB_Lap;
        private System.Windows.Forms.ComboBox cmbB_Lap;
        private System.Windows.Forms.Label lblCaption61;
        private System.Windows.Forms.TextBox txtB_Maxof_HookValue1;
        private System.Windows.Forms.ComboBox cmbB_Maxof_HookValue1;
        private System.Windows.Forms.Label lblCaption62;
        private System.Windows.Forms.TextBox txtB_Maxof_HoopDia;
        private System.Windows.Forms.ComboBox cmbB_Maxof_HoopDia;
        private System.Windows.Forms.Label lblCaption63;
        private System.Windows.Forms.TextBox txtB_Maxof_HoopDia1;
        private System.Windows.Forms.ComboBox cmbB_Maxof_HoopDia1;
        private System.Windows.Forms.Label lblCaption64;
        private System.Windows.Forms.TextBox txtB_Maxof_HoopSpacing;
        private System.Windows.Forms.ComboBox cmbB_Maxof_HoopSpacing;
        private System.Windows.Forms.Label lblCaption65;
        private System.Windows.Forms.TextBox txtB_Minof_HoopSpacing;
        private System.Windows.Forms.ComboBox cmbB_Minof_HoopSpacing2;
        private System.Windows.Forms.Label lblCaption66;
        private System.Windows.Forms.TextBox txt_fck2;
        private System.Windows.Forms.ComboBox cmbUS_fck2;
        private System.Windows.Forms.ComboBox cmbF_fck2;
        private System.Windows.Forms.ComboBox cmbL_fck2;
        private System.Windows.Forms.Label lblCaption67;
        private System.Windows.Forms.TextBox txt_fck1;
        private System.Windows.Forms.ComboBox cmbUS_fck1;
        private System.Windows.Forms.ComboBox cmbF_fck1;
        private System.Windows.Forms.ComboBox cmbL_fck1;
        private System.Windows.Forms.Label lblCaption68;
        private System.Windows.Forms.TextBox txt_fy;
        private System.Windows.Forms.ComboBox cmbUS_fy;
        private System.Windows.Forms.ComboBox cmbF_fy;
        private System.Windows.Forms.ComboBox cmbL_fy;
        private System.Windows.Forms.GroupBox gbResults;
        private System.Windows.Forms.CheckBox chkColumnForces;
        private System.Windows.Forms.CheckBox chkBeamForces;
        private System.Windows.Forms.CheckBox chkDeflection;
        private System.Windows.Forms.Label lblCaption69;
        private System.Windows.Forms.NumericUpDown nudNsec;
        private System.Windows.Forms.Button btnBack;
        private System.Windows.Forms.Button btnNext;
        private System.Windows.Forms.Button btnFinish;
        private System.Windows.Forms.Button btnClose;
        private System.Windows.Forms.Button btnReadOK;
        private System.Windows.Forms.Button btnReadClose;
        private System.Windows.Forms.StatusStrip ssExport;
        private System.Windows.Forms.ToolStripStatusLabel lblExport;
        private System.Windows.Forms.ToolStripProgressBar tspbExport;
        private System.Windows.Forms.SaveFileDialog sfdStaadFile;
        private System.ComponentModel.BackgroundWorker bgwExport;
        private System.ComponentModel.BackgroundWorker bgwImport;
        private System.Windows.Forms.BindingSource materialsBindingSource;
        private System.Windows.Forms.BindingSource bindEQDetails;
        private System.Windows.Forms.BindingSource bindDDColumns;
        private System.Windows.Forms.BindingSource zonesBindingSource;
        private System.Windows.Forms.BindingSource bndDDBeams;
        private System.Windows.Forms.BindingSource bsk2;

        // Units of each material value, copied from the combos before the export worker starts.
        private GARDENIA.UnitSystems.UnitSystem E_US;
        private GARDENIA.UnitSystems.LengthUnits E_LU;
        private GARDENIA.UnitSystems.ForceUnits E_FU;
        private GARDENIA.UnitSystems.UnitSystem D_US;
        private GARDENIA.UnitSystems.LengthUnits D_LU;
        private GARDENIA.UnitSystems.ForceUnits D_FU;
        private GARDENIA.UnitSystems.UnitSystem fck_US;
        private GARDENIA.UnitSystems.LengthUnits fck_LU;
        private GARDENIA.UnitSystems.ForceUnits fck_FU;
        private GARDENIA.UnitSystems.UnitSystem fy_US;
        private GARDENIA.UnitSystems.LengthUnits fy_LU;
        private GARDENIA.UnitSystems.ForceUnits fy_FU;
        private GARDENIA.UnitSystems.UnitSystem fy2_US;
        private GARDENIA.UnitSystems.LengthUnits fy2_LU;
        private GARDENIA.UnitSystems.ForceUnits fy2_FU;
        // Unit system shown before the user changed a unit combo (set on Enter).
        private GARDENIA.UnitSystems.UnitSystem PrevUnitSystem;
    }
}
