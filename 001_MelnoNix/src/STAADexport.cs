/*
 * A Windows Forms dialog that sets up one of two jobs, chosen by the Data value given to the
 * constructor: exporting material, ductile-detailing, earthquake and wind options to a .std file,
 * or picking an .anl file to read back. The constructor shows one tab and its buttons. Load then
 * derives default file paths from the application's save path and binds the unit and lookup combo
 * boxes. It also calls LoadData, which points the binding sources at the shared options dataset
 * and restores stored units and values through BindCmbUnits. Browse places the chosen .std path
 * inside a companion folder. OK checks the yield-strength limit, copies the unit choices, saves
 * the options and starts the background export, and the isDataBinding flag is raised around
 * programmatic combo changes.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.IO;
using System.Data.SqlClient;
using Microsoft.VisualBasic;
using static GARDENIA.UnitSystems;
using System.Reflection;

namespace MelnoNix
{
    public partial class STAADexport : System.Windows.Forms.Form
    {
        //---Data Read & Write---//
        public STAADexport(Data Type)
        {
            // InitializeComponent must run first, because every control touched below is created
            // there.
            InitializeComponent();
            this.dsEarth = new EarthQuake();
            // The earthquake file is loaded with ReadXml, so it must contain XML whatever its
            // extension says. It sits in the source folder under the startup directory.
            this.dsEarth.ReadXml(Application.StartupPath + "\\source\\EarthQuake.DBF");
            // Export shows the wizard buttons and the earthquake, wind and ductile check boxes,
            // while Import shows only the read buttons. Any other Data value leaves the designer's
            // visibility and selected tab unchanged.
            switch (Type)
            {
                case Data.Export:
                    chkEarthquake.Visible = chkWind.Visible = chkDD.Visible = true;
                    tabData.SelectedTab = tpExport;
                    btnBack.Visible = btnNext.Visible= btnFinish.Visible = btnClose.Visible = true;
                    btnReadClose.Visible = btnReadOK.Visible = false;
                    break;
                case Data.Import:
                    chkEarthquake.Visible = chkWind.Visible = chkDD.Visible = false;
                    tabData.SelectedTab = tpImport;
                    btnBack.Visible = btnNext.Visible= btnFinish.Visible= btnClose.Visible= false;
                    btnReadClose.Visible = btnReadOK.Visible = true;
                    break;
            }
        }
        #region Data


        System.ComponentModel.IContainer components = null;
      
        /// <summary>
        /// These field initializers run before the constructor body, so each options table must
        /// hold at least one row when the form is created, or indexing row 0 throws. The rows are
        /// references into the shared dataset, so any assignment to them changes that dataset
        /// directly.
        /// </summary>
        DBOptions.EarthQuakeDetailsRow drEarthQuake = ProESTMDI.ME.dsReBarOptions.EarthQuakeDetails[0];
        DBOptions.Windk1Row drk1 = ProESTMDI.ME.dsReBarOptions.Windk1[0];
        DBOptions.WindK2Row drk2 = ProESTMDI.ME.dsReBarOptions.WindK2[0];
        DBOptions.WindK3Row drk3 = ProESTMDI.ME.dsReBarOptions.WindK3[0];
        DBOptions.UnitSystemDDRow drUnitsDD = (DBOptions.UnitSystemDDRow)ProESTMDI.ME.dsReBarOptions.UnitSystemDD.Rows[0];
        DBOptions.DuctileDetailingColumnsRow drDD = (DBOptions.DuctileDetailingColumnsRow)ProESTMDI.ME.dsReBarOptions.DuctileDetailingColumns.Rows[0];
        DBOptions.DuctileDetailingBeamsRow drBeams = (DBOptions.DuctileDetailingBeamsRow)ProESTMDI.ME.dsReBarOptions.DuctileDetailingBeams.Rows[0];
        DBOptions.UnitSysDDBeamsRow drBeamUnits = (DBOptions.UnitSysDDBeamsRow)ProESTMDI.ME.dsReBarOptions.UnitSysDDBeams.Rows[0];

        /// <summary>
        /// These Stress objects are created once per form instance.
        /// </summary>
        private Stress Stressfck = new Stress();
        private Stress Stressfck1 = new Stress();
        private Stress Stressfy = new Stress();
        private int PrevLUnitID = 0;
        ToolTip tp = new ToolTip();

        /// <summary>
        /// Filled in the constructor from the earthquake file, not from the shared options dataset.
        /// </summary>
        private EarthQuake dsEarth = null;

        /// <summary>
        /// True only while the code itself is changing combo selections or bindings; it is reset in
        /// Load's catch so a failure part way through cannot leave it raised.
        /// </summary>
        private bool isDataBinding = false;

        private bool Result = true;
        private string TabName = "";
        private int PrevLengthUnitID = 0;
        private int PrevForceUnitID = 0;

        #endregion

        #region Form Events

        private void btnBrowse_Click(object sender, EventArgs e)
        {
            try
            {
                // With no save path the browse dialog is never shown: the user is only asked to
                // save, and the click ends there.
                if (ProESTMDI.ME.SavePath != "")
                {
                    string Path = ProESTMDI.ME.SavePath;
                    // The base name is the text between the last slash or backslash and the last
                    // dot. For example, C:\Jobs\Tower.3rb gives a start of 8 and a length of 13 -
                    // 8 = 5, which is "Tower". Any exception here or below is swallowed by the
                    // empty catch at the end of the method.
                    string name = Path.Substring(Path.LastIndexOfAny(new char[] { '\\', '/' }) + 1, (Path.LastIndexOf('.')) - (Path.LastIndexOfAny(new char[] { '\\', '/' }) + 1));
                    sfdStaadFile.FileName = name;
                    sfdStaadFile.Filter = "STAAD Pro Files(.std)|*.std";
                    if (sfdStaadFile.ShowDialog(this) == DialogResult.OK)
                    {
                        string str1 = "";
                        string SelectedName = sfdStaadFile.FileName.Substring(sfdStaadFile.FileName.LastIndexOfAny(new char[] { '\\', '/' }) + 1, (sfdStaadFile.FileName.LastIndexOf('.')) - (sfdStaadFile.FileName.LastIndexOfAny(new char[] { '\\', '/' }) + 1));
                        // If the chosen path is not yet inside the "<name> …Files" folder, str1
                        // becomes that folder next to the chosen file. Otherwise the existing file
                        // is deleted and its own directory is used.
                        if (!sfdStaadFile.FileName.Contains(SelectedName + " STAAD Pro Files"))
                            str1 = sfdStaadFile.FileName.Replace(".std", "") + " STAAD Pro Files";
                        else
                        {
                            try
                            {
                                // If the delete fails, a message is shown and str1 stays empty.
                                // The DirectoryInfo call that follows then throws into the outer
                                // catch, so the text box keeps its old value.
                                FileInfo fi = new FileInfo(sfdStaadFile.FileName);
                                fi.Delete();
                                str1 = System.IO.Path.GetDirectoryName(sfdStaadFile.FileName);
                            }
                            catch
                            {
                                PEWizard.wMsgBox("STAAD Pro file is already Opened");    
                            }
                        }
                        // This decides the final text. When the folder is missing and its name
                        // appears at most once in the chosen path, the folder is created and the
                        // file is redirected into it. For example, picking D:\Out\Tower.std gives
                        // a folder name that does not occur in the path at all (IndexOf and
                        // LastIndexOf are both -1), so the result is D:\Out\Tower
                        // …Files\Tower.std.
                        DirectoryInfo di = new DirectoryInfo(str1);
                        if (!di.Exists)
                        {
                            if (sfdStaadFile.FileName.IndexOf(di.Name) == sfdStaadFile.FileName.LastIndexOf(di.Name))
                            {
                                try
                                {
                                    // A failure to create the folder is ignored; the redirected
                                    // path is still written to the text box.
                                    di.Create();
                                }
                                catch
                                {
                                }

                                txtFileName.Text = sfdStaadFile.FileName.Replace(".std", "") + " STAAD Pro Files\\" + SelectedName + ".std";
                            }
                            else
                                txtFileName.Text = sfdStaadFile.FileName;
                        }
                        else
                                txtFileName.Text = sfdStaadFile.FileName;
                    }
                }
                else
                {
                    if ((PEWizard.yncMsgBox("First save your application, " + Environment.NewLine + " Do you want save?")) == DialogResult.Yes)
                    {
                        ProESTMDI.ME.Save();
                    }
                }
            }

            catch { };
        }
        private void btnOK_Click(object sender, EventArgs e)
        {
            // chk is true only when ductile detailing is ticked and either yield strength is above
            // 415. For example, primary 500 with secondary 415 gives true and blocks the export.
            // Both text boxes are parsed only when the box is ticked.
            bool chk = false;
            if (chkDD.Checked == true)
            {
                if (Convert.ToDouble(txt_fyPri.Text) <= 415 && Convert.ToDouble(txt_fySec.Text) <= 415)
                    chk = false;
                else
                    chk = true;
            }
            else
                chk = false;
            // An empty file name shows a warning and moves focus to Browse instead of exporting.
            if (txtFileName.Text != "")
            {                
                if (chk == false)
                {
                    // While an export is already running, further clicks do nothing; they are not
                    // queued.
                    if (!bgwExport.IsBusy)
                    {
                        // The marquee bar shows activity without progress values, since no
                        // percentage is reported here.
                        lblExport.ForeColor = Color.BlueViolet;
                        lblExport.Text = "Data Exporting...";
                        tspbExport.Visible = true;
                        tspbExport.Style = ProgressBarStyle.Marquee;
                        #region US and Unit
	                    try
	                    {
	                        // Each material's unit system, length unit and force unit are copied
	                        // from its three combos into the E_, fck_, D_, fy_ and fy2_ settings.
	                        // These are set before RunWorkerAsync, so they hold the choices on
	                        // screen when the worker starts.
	                        E_US.uSysID = Convert.ToInt32(cmbUS_YoungModulus.SelectedValue);
	                        E_LU = (LengthUnits)cmbL_YoungModulus.SelectedValue;
	                        E_FU = (ForceUnits)cmbF_YoungModulus.SelectedValue;

	                        fck_US.uSysID = Convert.ToInt32(cmbUS_fck.SelectedValue);
	                        fck_LU = (LengthUnits)cmbL_fck.SelectedValue;
	                        fck_FU = (ForceUnits)cmbF_fck.SelectedValue;

	                        D_US.uSysID = Convert.ToInt32(cmbUS_Density.SelectedValue);
	                        D_LU = (LengthUnits)cmbL_Density.SelectedValue;
	                        D_FU = (ForceUnits)cmbF_Density.SelectedValue;

	                        fy_US.uSysID = Convert.ToInt32(cmbUS_fyPri.SelectedValue);
	                        fy_LU = (LengthUnits)cmbL_fyPri.SelectedValue;
	                        fy_FU = (ForceUnits)cmbF_fyPri.SelectedValue;

	                        fy2_US.uSysID = Convert.ToInt32(cmbUS_fySec.SelectedValue);
	                        fy2_LU = (LengthUnits)cmbL_fySec.SelectedValue;
	                        fy2_FU = (ForceUnits)cmbF_fySec.SelectedValue;

	                    }
	                    catch (Exception exp)
	                    {
	                        // Only a trace entry is written; the user sees no error.
	                        ErrorSystem.TraceService("Error Message : " + exp.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
	                    }
                        #endregion
                        // The worker starts even when the unit copy above failed, using whatever
                        // unit values the fields already held. As on Next and Back, the
                        // earthquake and wind loads are written as their boxes are ticked, and
                        // the options are kept.
                        drEarthQuake.Visiable = chkEarthquake.Checked;
                        drk1.Visiable = chkWind.Checked;
                        // SaveData runs before the worker starts, so the stored options already
                        // match the form when the export begins.
                        SaveData();
                        bgwExport.RunWorkerAsync();
                    }
                }
                else
                    PEWizard.wMsgBox("STAAD Pro does not allow grade more than 415 N/mm^2 for Ductile Detailing");

            }

            else
            {
                MessageBox.Show(this, "Browse the STAAD Pro File & Click OK", Properties.Settings.Default.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1);
                btnBrowse.Focus();
            }
        }

        private void STAADexport_Load(object sender, EventArgs e)
        {
            try
            {
                // Back starts disabled because the wizard opens on its first page.
                btnBack.Enabled = false;
                // The boxes start as the options were last kept.
                chkEarthquake.Checked = drEarthQuake.Visiable;
                chkWind.Checked = drk1.Visiable;
                pnlCovering.Location = new Point(0, 0);
                this.Text = "Export to STAAD Pro - Material Properties";
                // With a save path, the default file names come from it. Without one, the user is
                // asked to save and both path text boxes keep their designer values.
                if (ProESTMDI.ME.SavePath != "")
                {
                    txtFileName.Text = txtReadText.Text = "";
                    if (tabData.SelectedTab.Name == "tpExport")
                    {
                        this.AcceptButton = btnFinish;
                        string Path = ProESTMDI.ME.SavePath;
                        string name = Path.Substring(Path.LastIndexOfAny(new char[] { '\\', '/' }) + 1, (Path.LastIndexOf('.')) - (Path.LastIndexOfAny(new char[] { '\\', '/' }) + 1));
                        // The companion folder is the save path with ".3rb" removed plus the
                        // folder suffix. For example, C:\Jobs\Tower.3rb gives C:\Jobs\Tower
                        // …Files\Tower.std. Both branches below set the same name; only a missing
                        // folder is created first.
                        string FolderPath = Path.Replace(".3rb", "") + " STAAD Pro Files";
                        //Check and Create Directory for STAAD Pro files  ---------------------------
                        DirectoryInfo di = new DirectoryInfo(FolderPath);
                        if (!di.Exists)                        
                        {
                            di.Create();
                            txtFileName.Text = FolderPath + "\\" + name + ".std";
                        }
                        else
                            txtFileName.Text = FolderPath + "\\" + name + ".std";
                        //--------------------------------------------------------------------------
                    }
                    // In import mode the text box is filled only when name.anl already exists in
                    // the companion folder; otherwise it is cleared.
                    if (tabData.SelectedTab.Name == "tpImport")
                    {
                        this.Text = "Import from STAAD Pro";
                        this.AcceptButton = btnReadOK;
                        string Path = ProESTMDI.ME.SavePath;
                        string name = Path.Substring(Path.LastIndexOfAny(new char[] { '\\', '/' }) + 1, (Path.LastIndexOf('.')) - (Path.LastIndexOfAny(new char[] { '\\', '/' }) + 1));
                        string FolderPath = Path.Replace(".3rb", "") + " STAAD Pro Files";
                        FileInfo fi = new FileInfo(FolderPath + "\\" + name + ".anl");
                        if (fi.Exists)                        
                            txtReadText.Text = FolderPath + "\\" + name + ".anl";
                        else
                            txtReadText.Text = "";
                        //--------------------------------------------------------------------------
                    }
                }
                else
                {
                    if ((PEWizard.yncMsgBox("First save your application, " + Environment.NewLine + " Do you want save?")) == DialogResult.Yes)
                    {
                        ProESTMDI.ME.Save();
                    }
                }


                #region Format Options
                // Each length combo is bound and defaulted to index 1 before LoadData runs.
                // BindCmbUnits then overwrites these defaults with the stored units, so this order
                // must stay.
                UnitSystemClass.BindLenghtUnits(cmbC_LeastDim);
                cmbC_LeastDim.SelectedIndex = 1;

                UnitSystemClass.BindLenghtUnits(cmbC_LeastDim1);
                cmbC_LeastDim1.SelectedIndex = 1;

                UnitSystemClass.BindLenghtUnits(cmbC_ArchPrjLmt);
                cmbC_ArchPrjLmt.SelectedIndex = 1;

                UnitSystemClass.BindLenghtUnits(cmbC_MinFootingConf);
                cmbC_MinFootingConf.SelectedIndex = 1;

                UnitSystemClass.BindLenghtUnits(cmbC_CriticalLength2);
                cmbC_CriticalLength2.SelectedIndex = 1;

                UnitSystemClass.BindLenghtUnits(cmbC_SpecialHoops1);
                cmbC_SpecialHoops1.SelectedIndex = 1;

                UnitSystemClass.BindLenghtUnits(cmbC_SpecialHoops2);
                cmbC_SpecialHoops2.SelectedIndex = 1;

                UnitSystemClass.BindLenghtUnits(cmbC_Hoopleg);
                cmbC_Hoopleg.SelectedIndex = 1;
                #endregion
                #region Format Options
                UnitSystemClass.BindLenghtUnits(cmbB_ClearSpan);
                cmbB_ClearSpan.SelectedIndex = 1;

                UnitSystemClass.BindLenghtUnits(cmbB_MinWidth);
                cmbB_MinWidth.SelectedIndex = 1;

                UnitSystemClass.BindLenghtUnits(cmbB_Firsthoop);
                cmbB_Firsthoop.SelectedIndex = 1;

                UnitSystemClass.BindLenghtUnits(cmbB_Lap);
                cmbB_Lap.SelectedIndex = 1;

                UnitSystemClass.BindLenghtUnits(cmbB_Maxof_HookValue1);
                cmbB_Maxof_HookValue1.SelectedIndex = 1;

                UnitSystemClass.BindLenghtUnits(cmbB_Maxof_HoopDia);
                cmbB_Maxof_HoopDia.SelectedIndex = 1;

                UnitSystemClass.BindLenghtUnits(cmbB_Maxof_HoopDia1);
                cmbB_Maxof_HoopDia1.SelectedIndex = 1;

                UnitSystemClass.BindLenghtUnits(cmbB_Maxof_HoopSpacing);
                cmbB_Maxof_HoopSpacing.SelectedIndex = 1;

                UnitSystemClass.BindLenghtUnits(cmbB_Minof_HoopSpacing2);
                cmbB_Minof_HoopSpacing2.SelectedIndex = 1;

                #endregion
                #region Materials Properties

                // The unit-system combo is bound before the force and length combos, because both
                // of those lists take the unit system combo as their source. These three material
                // groups must be bound before LoadData, which sets their stored values.
                BindUnitSystem(cmbUS_fck2, cmbUS_fck2);
                BindForceUnits(cmbF_fck2, cmbUS_fck2);
                BindLenghtUnits(cmbL_fck2, cmbUS_fck2);

                BindUnitSystem(cmbUS_fck1, cmbUS_fck1);
                BindForceUnits(cmbF_fck1, cmbUS_fck1);
                BindLenghtUnits(cmbL_fck1, cmbUS_fck1);

                BindUnitSystem(cmbUS_fy, cmbUS_fy);
                BindForceUnits(cmbF_fy, cmbUS_fy);
                BindLenghtUnits(cmbL_fy, cmbUS_fy);

                LoadData();

                #endregion

                // The density, fck, Young's modulus and yield groups are bound after LoadData and
                // get a fixed default index. Each default is set while isDataBinding is raised, so
                // handlers that test the flag can tell it from a user change.
                BindUnitSystem(cmbUS_Density, cmbUS_Density);
                BindForceUnits(cmbF_Density, cmbUS_Density);
                BindLenghtUnits(cmbL_Density, cmbUS_Density);
                isDataBinding = true;
                cmbF_Density.SelectedIndex = 1;
                isDataBinding = false;
                //----------------------------
                BindUnitSystem(cmbUS_fck, cmbUS_fck);
                BindForceUnits(cmbF_fck, cmbUS_fck);
                BindLenghtUnits(cmbL_fck, cmbUS_fck);
                isDataBinding = true;
                cmbL_fck.SelectedIndex = 1;
                isDataBinding = false;

                BindUnitSystem(cmbUS_YoungModulus, cmbUS_YoungModulus);
                BindForceUnits(cmbF_YoungModulus, cmbUS_YoungModulus);
                BindLenghtUnits(cmbL_YoungModulus, cmbUS_YoungModulus);
                isDataBinding = true;
                cmbL_YoungModulus.SelectedIndex = 1;
                isDataBinding = false;

                //------------------------------
                BindUnitSystem(cmbUS_fyPri, cmbUS_fyPri);
                BindForceUnits(cmbF_fyPri, cmbUS_fyPri);
                BindLenghtUnits(cmbL_fyPri, cmbUS_fyPri);
                isDataBinding = true;
                cmbL_fyPri.SelectedIndex = 1;
                isDataBinding = false;

                //----------------------------
                BindUnitSystem(cmbUS_fySec, cmbUS_fySec);
                BindForceUnits(cmbF_fySec, cmbUS_fySec);
                BindLenghtUnits(cmbL_fySec, cmbUS_fySec);
                isDataBinding = true;
                cmbL_fySec.SelectedIndex = 1;
                isDataBinding = false;

                // The upwind slope length is Z divided by the tangent of the angle, converted from
                // degrees. For example, Z = 10 and 30° gives 10 / 0.5774 = 17.32. The rounded
                // text, not the raw value, is stored in Lup and used by the C formula below.
                txtLu.Text = Math.Round(Convert.ToDouble(txtZ.Text) / Math.Tan(Convert.ToDouble(txtThetaUp.Text) * Math.PI / 180), 2).ToString();
                drk3.Lup = Convert.ToDouble(txtLu.Text);
                // The effective length Le is Z / 0.3; for example, Z = 10 gives 33.33. The X ratio
                // for the upwind side is negated, and both ratios divide by the rounded Le read
                // back from the label.
                lblLeu.Text = Math.Round(drk3.Z / .3, 2).ToString();
                lblXLeu.Text = Math.Round(drk3.Xup / Convert.ToDouble(lblLeu.Text) * -1, 2).ToString();
                lblHLeu.Text = Math.Round(drk3.Hup / Convert.ToDouble(lblLeu.Text), 2).ToString();
                // For example, UpSlope = 10 falls in the middle band and gives 1.2 × 10 / 17.32 =
                // 0.693.
                double UpSlope = drk3.UpSlope;
                // C is 1 for a slope up to 3, 1.2·Z/L for a slope above 3 up to 17, and 0.36
                // above 17. In the middle band, L is the slope length shown in txtLu.
                txtC_up.Text = Math.Round(((UpSlope <= 3) ? 1 : ((UpSlope > 3 && UpSlope <= 17) ? (1.2 * Convert.ToDouble(drk3.Z) / drk3.Lup) : 0.36)), 3).ToString();

                // The downwind side repeats the upwind steps with the down angle, Ldown and the
                // down slope. Unlike the upwind X ratio, the downwind X ratio keeps its sign.
                txtLd.Text = Math.Round(Convert.ToDouble(txtZ.Text) / Math.Tan(Convert.ToDouble(txtThetadown.Text) * Math.PI / 180), 2).ToString();
                drk3.Ldown = Convert.ToDouble(txtLd.Text);
                lblLed.Text = Math.Round(drk3.Z / .3, 2).ToString();
                lblXLed.Text = Math.Round(drk3.Xdown / Convert.ToDouble(lblLed.Text), 2).ToString();
                lblHLed.Text = Math.Round(drk3.Hdown / Convert.ToDouble(lblLed.Text), 2).ToString();
                txtC_down.Text = Math.Round((drk3.DownSlope <= 3 ? 1 : (drk3.DownSlope > 3 && drk3.DownSlope <= 17 ? (1.2 * Convert.ToDouble(drk3.Z) / drk3.Ldown) : 0.36)), 3).ToString();
                //---- Weblnk Code ------//
                LinkLabel.Link lnk1 = new LinkLabel.Link();
                lnk1.LinkData = "http://www.iitk.ac.in/nicee/IITK-GSDMA/W02.pdf";
                lnkCode.Links.Add(lnk1);
                LinkLabel.Link lnk2 = new LinkLabel.Link();
                lnk2.LinkData = "http://www.iitk.ac.in/nicee/IITK-GSDMA/W06.pdf";
                lnkRefExs.Links.Add(lnk2);

                // The flag stays raised across all the lookup bindings below and is lowered at the
                // end of the try block.
                isDataBinding = true;
                // bsk2 points at the whole WindK2 table, whereas drk2 holds only its first row.
                bsk2.DataSource = ProESTMDI.ME.dsReBarOptions.WindK2;
                BindTerrainCategories(cmbTerrian_pr_LS1);
                BindTerrainCategories(cmbTerrian_pr_LS2);
                BindTerrainCategories(cmbTerrian_pr_SS1);
                BindTerrainCategories(cmbTerrian_pr_SS2);
                BindTerrainCategories(cmbTerrian_Sec_LS1);
                BindTerrainCategories(cmbTerrian_Sec_LS2);
                BindTerrainCategories(cmbTerrian_Sec_SS1);
                BindTerrainCategories(cmbTerrian_Sec_SS2);
                BindZones(cmbZone);
                BindZones(cmbWindZone);
                BindFetch(cmbFetch_Terrain1);
                BindFetch(cmbFetch_Terrain2);
                BindFetch(cmbFetch_Terrain3);
                BindFetch(cmbFetch_Terrain4);

                //Earthquake Details

                cmbSS.DataSource = ProESTMDI.ME.dsReBarOptions.SoilTypes;
                cmbSS.DisplayMember = "Type";
                cmbSS.ValueMember = "ID";

                cmbST.DataSource = ProESTMDI.ME.dsReBarOptions.StructureTypes;
                cmbST.DisplayMember = "Type";
                cmbST.ValueMember = "ID";

                cmbDM.DataSource = ProESTMDI.ME.dsReBarOptions.DampingRatios;
                cmbDM.DisplayMember = "Ratio";
                cmbDM.ValueMember = "ID";

                cmbFeatureType.DataSource = ProESTMDI.ME.dsReBarOptions.FeatureType;
                cmbFeatureType.DisplayMember = "Type";
                cmbFeatureType.ValueMember = "ID";

                cmbClassOfStr.DataSource = ProESTMDI.ME.dsReBarOptions.StructureClass;
                cmbClassOfStr.DisplayMember = "Class";
                cmbClassOfStr.ValueMember = "ID";

                cmbCyclonicImpFactor.DataSource = ProESTMDI.ME.dsReBarOptions.StructureNature;
                cmbCyclonicImpFactor.DisplayMember = "Nature";
                cmbCyclonicImpFactor.ValueMember = "ID";

                UnitSystemClass.BindLenghtUnits(cmbDTUnit);
                // The seismic zone and live-load reduction combos start on their first item.
                cmbSeismicZone.SelectedIndex = 0;
                cmbLLRedFactor.SelectedIndex = 0;
                isDataBinding = false;

            }
            catch
            {
                // Any failure during loading is swallowed. Controls not yet reached keep their
                // designer state, but the flag is still cleared.
                isDataBinding = false;
            }
        }

        /// <summary>
        /// Binding sources are pointed at the shared option tables first, so bound controls show
        /// the current rows before the stored unit selections are restored.
        /// </summary>
        private void LoadData()
        {

            materialsBindingSource.DataSource = ProESTMDI.ME.dsReBarOptions.Materials;
            bindEQDetails.DataSource = ProESTMDI.ME.dsReBarOptions.EarthQuakeDetails;
            bindDDColumns.DataSource = ProESTMDI.ME.dsReBarOptions.DuctileDetailingColumns;
            zonesBindingSource.DataSource = ProESTMDI.ME.dsReBarOptions.Zones;
            bndDDBeams.DataSource = ProESTMDI.ME.dsReBarOptions.DuctileDetailingBeams;
            BindCmbUnits();
        }

        #endregion

        #region Columns
        /// <summary>
        /// Stored units are restored by matching SelectedValue against the first rows of the unit
        /// tables. Each material first sets its unit system, then rebinds the force and length
        /// lists for that system with isDataBinding raised, and only then selects the stored unit.
        /// Setting the unit before the rebind would be lost, because the rebind replaces the list.
        /// The empty catch stops at the first failure, so every later control keeps its default.
        /// </summary>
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
                #region Materials

                cmbUS_fck2.SelectedValue = drBeamUnits.US_fck;

                isDataBinding = true;
                BindForceUnits(cmbF_fck2, cmbUS_fck2);
                isDataBinding = false;
                cmbF_fck2.SelectedValue = drBeamUnits.F_fck;

                isDataBinding = true;
                BindLenghtUnits(cmbL_fck2, cmbUS_fck2);
                isDataBinding = false;
                cmbL_fck2.SelectedValue = drBeamUnits.L_fck;
                //-----------------------------------------------------
                cmbUS_fck1.SelectedValue = drBeamUnits.US_fck1;

                isDataBinding = true;
                BindForceUnits(cmbF_fck1, cmbUS_fck1);
                isDataBinding = false;
                cmbF_fck1.SelectedValue = drBeamUnits.F_fck1;

                isDataBinding = true;
                BindLenghtUnits(cmbL_fck1, cmbUS_fck1);
                isDataBinding = false;
                cmbL_fck1.SelectedValue = drBeamUnits.L_fck1;
                //------------------------------------------------------
                cmbUS_fy.SelectedValue = drBeamUnits.US_fy;
                isDataBinding = true;
                BindForceUnits(cmbF_fy, cmbUS_fy);
                isDataBinding = false;
                cmbF_fy.SelectedValue = drBeamUnits.F_fy;

                isDataBinding = true;
                BindLenghtUnits(cmbL_fy, cmbUS_fy);
                isDataBinding = false;
                cmbL_fy.SelectedValue = drBeamUnits.L_fy;
                //-------------------------------------------------------
                #endregion
                #region Non Text Boxes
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

                // The beam row also supplies the three strengths whose units were restored in the
                // Materials region above.
                txt_fck2.Text = drBeams.fck.ToString();
                txt_fck1.Text = drBeams.fck1.ToString();
                txt_fy.Text = drBeams.fy.ToString();
                #endregion

            }
            catch
            {
            }
        }
        #endregion

    }
}
