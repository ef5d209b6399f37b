/*
 * Drives the STAAD export and import dialog: it copies option values from the combo boxes and text
 * boxes into data rows, runs the export and import on two BackgroundWorkers, and reports the
 * outcome from their completion handlers. Each DoWork handler stores its outcome in the shared
 * Result field, and the matching RunWorkerCompleted handler reads it on the form's thread to pick
 * the message and decide whether to close the form. The unit helpers fill a force, length or
 * unit-system combo from GARDENIA.UnitSystems. They also find the sibling combos and the value
 * text box of a property by rewriting the control name, so a new property must follow the
 * cmbF_/cmbL_/cmbUS_/txt naming pattern.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;


namespace MelnoNix
{
    public partial class STAADexport : Form
    {
        #region Data Binding
        /// <summary>
        /// This copies the combo unit IDs and textbox values into the option rows. The first
        /// unparsable or null value stops the copy, and its error goes to the caller.
        /// </summary>
        private void BindValues()
        {
            // catch { throw; } rethrows the same exception with its stack intact, so the caller
            // sees the original conversion error.
            try
            {
                // Convert.ToInt32 on a null SelectedValue returns 0 instead of throwing, so a
                // combo with no selection stores unit ID 0.
                drUnitsDD.L_LeastDim = Convert.ToInt32(cmbC_LeastDim.SelectedValue);
                drUnitsDD.L_LD1 = Convert.ToInt32(cmbC_LeastDim1.SelectedValue);
                drUnitsDD.L_ArchPrjLmt = Convert.ToInt32(cmbC_ArchPrjLmt.SelectedValue);
                drUnitsDD.L_MinFootingConf = Convert.ToInt32(cmbC_MinFootingConf.SelectedValue);
                drUnitsDD.L_CL2 = Convert.ToInt32(cmbC_CriticalLength2.SelectedValue);
                drUnitsDD.L_SH1 = Convert.ToInt32(cmbC_SpecialHoops1.SelectedValue);
                drUnitsDD.L_SH2 = Convert.ToInt32(cmbC_SpecialHoops2.SelectedValue);
                drUnitsDD.L_HoopLeg = Convert.ToInt32(cmbC_Hoopleg.SelectedValue);

                drBeamUnits.L_LV_ClearSpan = Convert.ToInt32(cmbB_ClearSpan.SelectedValue);
                drBeamUnits.L_LV_MinWidth = Convert.ToInt32(cmbB_MinWidth.SelectedValue);
                drBeamUnits.L_LV_FirstHoop = Convert.ToInt32(cmbB_Firsthoop.SelectedValue);
                drBeamUnits.L_LV_Lap = Convert.ToInt32(cmbB_Lap.SelectedValue);
                drBeamUnits.L_Maxof_HookValue = Convert.ToInt32(cmbB_Maxof_HookValue1.SelectedValue);
                drBeamUnits.L_Maxof_HoopDia = Convert.ToInt32(cmbB_Maxof_HoopDia.SelectedValue);
                drBeamUnits.L_Maxof_HD1 = Convert.ToInt32(cmbB_Maxof_HoopDia1.SelectedValue);
                drBeamUnits.L_Maxof_HoopSpacing = Convert.ToInt32(cmbB_Maxof_HoopSpacing.SelectedValue);
                drBeamUnits.L_Minof_HoopSpace = Convert.ToInt32(cmbB_Minof_HoopSpacing2.SelectedValue);
                
                drBeamUnits.US_fck = Convert.ToInt32(cmbUS_fck.SelectedValue);
                drBeamUnits.F_fck = Convert.ToInt32(cmbF_fck.SelectedValue);
                drBeamUnits.L_fck = Convert.ToInt32(cmbL_fck.SelectedValue);
                drBeamUnits.US_fck1 = Convert.ToInt32(cmbUS_fck1.SelectedValue);
                drBeamUnits.F_fck1 = Convert.ToInt32(cmbF_fck1.SelectedValue);
                drBeamUnits.L_fck1 = Convert.ToInt32(cmbL_fck1.SelectedValue);
                drBeamUnits.US_fy = Convert.ToInt32(cmbUS_fy.SelectedValue);
                drBeamUnits.F_fy = Convert.ToInt32(cmbF_fy.SelectedValue);
                drBeamUnits.L_fy = Convert.ToInt32(cmbL_fy.SelectedValue);

                drDD.LeastDim = Convert.ToDouble(txtC_LeastDim.Text);
                drDD.LD1 = Convert.ToDouble(txtC_LeastDim1.Text);
                drDD.ArchPrjLmt = Convert.ToDouble(txtC_ArchPrjLmt.Text);
                drDD.MinFootingConfig = Convert.ToDouble(txtC_MinFootingConf.Text);
                drDD.CL2 = Convert.ToDouble(txtC_CriticalLength2.Text);
                drDD.SH1 = Convert.ToDouble(txtC_SpecialHoops1.Text);
                drDD.SH2 = Convert.ToDouble(txtC_SpecialHoops2.Text);
                drDD.Hoopleg = Convert.ToDouble(txtC_Hoopleg.Text);


                drBeams.ClearSpan = Convert.ToDouble(txtB_ClearSpan.Text);
                drBeams.MinWidth = Convert.ToDouble(txtB_MinWidth.Text);
                drBeams.Firsthoop = Convert.ToDouble(txtB_Firsthoop.Text);
                drBeams.Lap = Convert.ToDouble(txtB_Lap.Text);
                drBeams.MaxofHV = Convert.ToDouble(txtB_Maxof_HookValue1.Text);
                drBeams.MaxofHoopDia = Convert.ToDouble(txtB_Maxof_HoopDia.Text);
                drBeams.MaxofHD = Convert.ToDouble(txtB_Maxof_HoopDia1.Text);
                drBeams.MaxofHoopSpacing = Convert.ToDouble(txtB_Maxof_HoopSpacing.Text);
                drBeams.MinofHoopSpacing = Convert.ToDouble(txtB_Minof_HoopSpacing.Text);


                // The stress value goes through its string form and is parsed back with the
                // current culture.
                drBeams.fck = Convert.ToDouble(Stressfck.value.ToString());
                drBeams.fck1 = Convert.ToDouble(Stressfck1.value.ToString());
                drBeams.fy = Convert.ToDouble(Stressfy.value.ToString());
            }
            catch { throw; }
        }

        /// <summary>
        /// Binds a copy of the table rather than the shared table, so each combo gets its own
        /// binding position and choosing a category in one combo does not move the others.
        /// </summary>
        private void BindTerrainCategories(ComboBox cmbName)
        {
            cmbName.DataSource = ProESTMDI.ME.dsReBarOptions.TerrainCategory.Copy();
            cmbName.DisplayMember = "Category";
            cmbName.ValueMember = "ID";
        }

        /// <summary>
        /// Gives each zone combo its own copy of the Zones table, for the same reason as the
        /// terrain binding above.
        /// </summary>
        private void BindZones(ComboBox cmb)
        {
            cmb.DataSource = ProESTMDI.ME.dsReBarOptions.Zones.Copy();
            cmb.DisplayMember = "Zone";
            cmb.ValueMember = "ID";
        }

      
        /// <summary>
        /// Binds a private copy of the Fetch table, showing the Fetch column and returning the ID
        /// column as SelectedValue.
        /// </summary>
        private void BindFetch(ComboBox cmb)
        {
            cmb.DataSource = ProESTMDI.ME.dsReBarOptions.Fetch.Copy();
            cmb.DisplayMember = "Fetch";
            cmb.ValueMember = "ID";
        }

        #endregion
        #region All
        /// <summary>
        /// The click does nothing while bgwExport is still running, so the form stays open until
        /// the export finishes.
        /// </summary>
        private void btnClose_Click(object sender, EventArgs e)
        {
            bool bWorkerBusy = bgwExport.IsBusy;
            if (!bWorkerBusy)
                Close();
        }

        /// <summary>
        /// Only stores the chosen path in txtReadText; the import itself starts from the OK button.
        /// </summary>
        private void btnOpen_Click(object sender, EventArgs e)
        {
            OpenFileDialog FSave = new OpenFileDialog();
            FSave.Filter = "STAAD Pro ANL File|*.ANL";

            if (FSave.ShowDialog(this) == (DialogResult.OK))
            {
                txtReadText.Text = FSave.FileName;
            }
        }

        /// <summary>
        /// Starts the import on bgwImport with a marquee progress bar. RunWorkerAsync throws
        /// InvalidOperationException if bgwImport is already running, and the catch below turns
        /// that into the failure message.
        /// </summary>
        private void btnReadOK_Click(object sender, EventArgs e)
        {
            try
            {
                bool bWorkerBusy = bgwExport.IsBusy;
                if (!bWorkerBusy)
                {
                    // An empty path shows a warning and moves focus to the browse button instead
                    // of starting the worker.
                    if (txtReadText.Text != "")
                    {
                        lblExport.ForeColor = Color.BlueViolet;
                        lblExport.Text = "Data Importing...";
                        tspbExport.Visible = true;
                        tspbExport.Style = ProgressBarStyle.Marquee;
                        bgwImport.RunWorkerAsync();
                    }
                    else
                    {
                        MessageBox.Show(this, "Browse the ANL File & Click OK", Properties.Settings.Default.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1);
                        btnOpen.Focus();
                    }
                }
            }
            catch
            {
                MessageBox.Show(this, "File Importing Failed...", Properties.Settings.Default.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1);
            }
        }

        /// <summary>
        /// Sets both tooltips to the current text on every hover, so they always show the latest
        /// full path.
        /// </summary>
        private void txtFileName_MouseHover(object sender, EventArgs e)
        {
            tp.SetToolTip(txtFileName, txtFileName.Text.ToString());
            tp.SetToolTip(txtReadText, txtReadText.Text.ToString());
        }
        #endregion

        #region Export
        /// <summary>
        /// Runs on the worker thread. Exceptions are logged and not rethrown, so e.Error in the
        /// completion handler stays null and the outcome reaches it only through Result.
        /// </summary>
        private void bgwExport_DoWork(object sender, DoWorkEventArgs e)
        {
            try
            {
                using (ReadNodesMembers RNM = new ReadNodesMembers())
                {
                    List<object> lstGenWindPrs;
                    // Export needs at least one row in SlabPits. Without one, a message is shown
                    // and Result is set to false before the STAAD file is written.
                    if (ProESTMDI.ME.dsbuildingDBase.SlabPits.Rows.Count > 0)
                    {
                        lstGenWindPrs = null;
                        // The wind pressures are computed from drk1's k1_Id and k4_Id and passed
                        // to WriteSTAADFile as one list.
                        using (WindLoad WL = new WindLoad())
                        { lstGenWindPrs = WL.WindLoadCalculation("Wind Pressure Calculations", drk1.k1_Id, drk1.k4_Id); }

                        // Writes the STAAD file from the material text boxes, the unit IDs for
                        // each property, the wind pressure list, the section count and the four
                        // result check boxes. Its bool return becomes Result.
                        Result = RNM.WriteSTAADFile(txtFileName.Text, txtIsotropic.Text, txt_YoungModulus.Text, txtPoisson.Text, txt_Density.Text, txtAlpha.Text, txtDamp.Text, txt_fyPri.Text, txt_fySec.Text, txt_fck.Text,
                                           E_US, E_LU, E_FU,
                                           D_US, D_LU, D_FU,
                                           fck_US, fck_LU, fck_FU,
                                           fy_US, fy_LU, fy_FU,
                                           fy2_US, fy2_LU, fy2_FU, lstGenWindPrs,
                                           nudNsec.Value.ToString(), chkColumnForces.Checked, chkBeamForces.Checked, chkDeflection.Checked, chkDD.Checked);
                    }
                    else
                    {
                        PEWizard.wMsgBox("Program Requires generation of Slab panels for all floors before Export to STAAD Pro");
                        Result = false;
                    }
                }
            }
            catch (Exception Ex)
            {
                ErrorSystem.TraceService("Error Message : " + Ex.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        /// <summary>
        /// Runs after DoWork ends, whatever the outcome. Both success paths close the form: one
        /// opens the written file, the other shows it in Explorer.
        /// </summary>
        private void bgwExport_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            try
            {
                tspbExport.Visible = false;
                if (Result)
                {
                    lblExport.Text = "Ready";
                    // Answering Yes opens the file with its associated program if it exists. If
                    // the file is missing, a warning is shown and Explorer opens at the path
                    // instead.
                    if (PEWizard.cMsgBox("Data Exported Successfully!" + Environment.NewLine + "Do you want to Open STAAD Pro file?") == System.Windows.Forms.DialogResult.Yes)
                    {
                        if (System.IO.File.Exists(txtFileName.Text))
                            System.Diagnostics.Process.Start(txtFileName.Text);
                        else
                        {
                            PEWizard.wMsgBox("File Opening is Failed!");
                            OpenSystemFolder(txtFileName.Text);
                        }
                        Close();
                    }
                    else
                    {
                        OpenSystemFolder(txtFileName.Text);
                        Close();
                    }
                }
                else
                {
                    lblExport.Text = "Failed";
                    // The failure box appears only when slab rows exist, because DoWork has
                    // already shown the slab-panel message in the empty case and a second box
                    // would repeat it.
                    if (ProESTMDI.ME.dsbuildingDBase.SlabPits.Rows.Count > 0)
                        PEWizard.wMsgBox("Data Exporting is Failed!");
                }
            }
            catch (Exception Ex)
            {
                ErrorSystem.TraceService("Error Message : " + Ex.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        /// <summary>
        /// Opens an Explorer window with the given file selected. The quotes around the path keep a
        /// path with spaces as one argument, e.g. a file under "My Jobs" becomes /e, /select,
        /// "...\My Jobs\out.std".
        /// </summary>
        private void OpenSystemFolder(string Path)
        {
            System.Diagnostics.ProcessStartInfo psi = new System.Diagnostics.ProcessStartInfo();
            psi.FileName = "explorer";
            psi.Arguments = string.Format("/e, /select, \"{0}\"", Path);
            System.Diagnostics.Process.Start(psi);
        }
        #endregion
     
        #region Import
        /// <summary>
        /// Result is reset to false before ReadData, so if ReadData throws, the completion handler
        /// still sees a failure. Save runs whenever ReadData returns, including when it returns
        /// false.
        /// </summary>
        private void bgwImport_DoWork(object sender, DoWorkEventArgs e)
        {
            try
            {
                using (ReadDesignedResults RDR = new ReadDesignedResults())
                {
                    Result = false;
                    Result = RDR.ReadData(txtReadText.Text, chkColumnForces.Checked, chkBeamForces.Checked, chkDeflection.Checked);
                }
                ProESTMDI.ME.Save();
            }
            catch (Exception Ex)
            {
                ErrorSystem.TraceService("Error Message : " + Ex.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }

        }

        /// <summary>
        /// On both outcomes all nine 2D detailing, 3D detailing and BBS menu items are enabled.
        /// Only success closes the form; a failure leaves it open with a red Failed label.
        /// </summary>
        private void bgwImport_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            try
            {
                tspbExport.Visible = false;
                if (Result)
                {
                    lblExport.ForeColor = Color.Green;
                    lblExport.Text = "Ready";
                    PEWizard.iMsgBox("File is Imported Successfully!");
                    // The chained assignment passes true down the chain, so every item in the
                    // expression ends up enabled.
                    ProESTMDI.ME.tsm2DDetailingBeams.Enabled = ProESTMDI.ME.tsm2DDetailingColumns.Enabled = ProESTMDI.ME.tsm2DDetailingFootings.Enabled = ProESTMDI.ME.tsm3DDetailingBeams.Enabled = ProESTMDI.ME.tsm3DDetailingColumns.Enabled = ProESTMDI.ME.tsm3DDetailingFootings.Enabled = ProESTMDI.ME.tsmBBSBeams.Enabled = ProESTMDI.ME.tsmBBSColumns.Enabled = ProESTMDI.ME.tsmBBSFootings.Enabled = true;
                    Close();
                }
                else
                {
                    lblExport.ForeColor = Color.Red;
                    lblExport.Text = "Failed";
                    ProESTMDI.ME.tsm2DDetailingBeams.Enabled = ProESTMDI.ME.tsm2DDetailingColumns.Enabled = ProESTMDI.ME.tsm2DDetailingFootings.Enabled = ProESTMDI.ME.tsm3DDetailingBeams.Enabled = ProESTMDI.ME.tsm3DDetailingColumns.Enabled = ProESTMDI.ME.tsm3DDetailingFootings.Enabled = ProESTMDI.ME.tsmBBSBeams.Enabled = ProESTMDI.ME.tsmBBSColumns.Enabled = ProESTMDI.ME.tsmBBSFootings.Enabled = true;
                    PEWizard.iMsgBox("File is Imported Failed!");
                }
            }
            catch (Exception Ex)
            {
                // Hides the progress bar on error too, so it does not stay visible after a logged
                // exception.
                tspbExport.Visible = false;
                ErrorSystem.TraceService("Error Message : " + Ex.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }
        #endregion

        #region DataSave

        /// <summary>
        /// Copies the check-box states into the option rows and writes the whole dsReBarOptions set
        /// to PERDefaults.dat in the application folder. Any error is swallowed, so the caller gets
        /// no sign of failure.
        /// </summary>
        public void SaveData()
        {
            try
            {
                // The inner catch keeps a failed check-box copy from stopping the file write
                // below.
                try
                {
                    // The ternary round trip gives the same value as Checked itself: true when
                    // checked, false otherwise.
                    drk1.IsCircular = (chkIsCircular.Checked == true ? 1 : 0) != 0;
                    drk1.IsCycloneAffected = (chkIsCycloneAffected.Checked == true ? 1 : 0) != 0;
                    drk1.IsFrameStructure = (chkFramedStructure.Checked == true ? 1 : 0) != 0;
                    drk2.IsMultiTerrain = (chkMultiTerrain.Checked == true ? 1 : 0) != 0;
                    drk3.IsTopoEffect = (chkTopoEffect.Checked == true ? 1 : 0) != 0;
                    drk1.Visiable = (chkWind.Checked == true ? 1 : 0) != 0;
                    drEarthQuake.Visiable = (chkEarthquake.Checked == true ? 1 : 0) != 0;
                }
                catch { }

                ProESTMDI.ME.dsReBarOptions.AcceptChanges();
                // Keeps the folder part of the application path, including the trailing backslash.
                // For example, "C:\App\Pro.exe" has its last backslash at index 6, so Substring(0,
                // 7) gives "C:\App\". With no backslash, LastIndexOf returns -1, the length is 0,
                // and the file name is used alone.
                string file = ProESTMDI.strApplicationPath.Substring(0, ProESTMDI.strApplicationPath.LastIndexOf("\\") + 1);

                ProESTMDI.PERSerialize(file + "PERDefaults.dat", ProESTMDI.ME.dsReBarOptions);

                ProESTMDI.ME.dsReBarOptions.AcceptChanges();
            }
            catch { }
        }
        #endregion

        #region UnitSystem Related

        /// <summary>
        /// Errors here reach the caller through BindUnits, unlike the length and system wrappers,
        /// which log them.
        /// </summary>
        private void BindForceUnits(ComboBox DestComboBox, ComboBox UnitSysComboBox)
        {
            BindUnits(DestComboBox, UnitSysComboBox, "Force");
        }

        /// <summary>
        /// The SelectedIndex of UnitSysComboBox picks the unit system whose force or length list is
        /// bound. isDataBinding is true while the DataSource is replaced, so other members of the
        /// form can tell a rebind from a user change. An unknown FundUnitType leaves the DataSource
        /// unchanged but still resets the display and value members.
        /// </summary>
        private void BindUnits(ComboBox DestComboBox, ComboBox UnitSysComboBox, string FundUnitType)
        {
            try
            {
                isDataBinding = true;

                switch (FundUnitType.ToString())
                {
                    case "Force":
                        DestComboBox.DataSource = GARDENIA.UnitSystems.GetForceUnitsBySystem(UnitSysComboBox.SelectedIndex);
                        break;
                    case "Length":
                        DestComboBox.DataSource = GARDENIA.UnitSystems.GetLengthUnitsBySystem(UnitSysComboBox.SelectedIndex);
                        break;
                    case "System":
                        DestComboBox.DataSource = GARDENIA.UnitSystems.GetUnitSystem();
                        break;
                }
                DestComboBox.DisplayMember = "Symbol";
                DestComboBox.ValueMember = "Value";

                isDataBinding = false;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Binds the length units for the selected system and logs any error instead of passing it
        /// on.
        /// </summary>
        private void BindLenghtUnits(ComboBox DestComboBox, ComboBox UnitSysComboBox)
        {
            try
            {
                BindUnits(DestComboBox, UnitSysComboBox, "Length");
            }
            catch (Exception Ex)
            {
                ErrorSystem.TraceService("Error Message : " + Ex.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        /// <summary>
        /// Binds the list of unit systems. UnitSysComboBox is passed along but is not read in the
        /// "System" case.
        /// </summary>
        private void BindUnitSystem(ComboBox DestComboBox, ComboBox UnitSysComboBox)
        {
            try
            {
                BindUnits(DestComboBox, UnitSysComboBox, "System");
            }
            catch (Exception Ex)
            {
                ErrorSystem.TraceService("Error Message : " + Ex.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        /// <summary>
        /// Runs when a unit combo gains focus, before the user can change it. It records the
        /// current unit system and the length and force IDs into the Prev fields, and discards the
        /// text box that is returned.
        /// </summary>
        private void cmbUnits_Enter(object sender, EventArgs e)
        {
            try
            {
                ComboBox CmbUnit = (ComboBox)sender;
                GetControlUnits_Values(CmbUnit, ref PrevUnitSystem, ref PrevLengthUnitID, ref PrevForceUnitID);
            }
            catch (Exception Ex)
            {
                ErrorSystem.TraceService("Error Message : " + Ex.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        /// <summary>
        /// The fourth character of the combo name picks its role: "cmbF_fck" gives F, "cmbL_fck"
        /// gives L and "cmbUS_fck" gives U. A name shorter than four characters makes Substring
        /// throw. Sibling controls are found across all nested containers by swapping the prefix,
        /// e.g. cmbF_fck gives cmbL_fck, cmbUS_fck and txt_fck. The method returns that value text
        /// box, or null when none exists.
        /// </summary>
        private TextBox GetControlUnits_Values(ComboBox cmbUnits, ref GARDENIA.UnitSystems.UnitSystem UnitSystem, ref int LengthUnit, ref int ForceUnit)
        {
            Control[] ctrls = null;
            TextBox txtValue = null;
            switch (cmbUnits.Name.Substring(3, 1))
            {
                case "F":
                    ForceUnit = Convert.ToInt32(cmbUnits.SelectedValue);
                    ctrls = this.Controls.Find(cmbUnits.Name.Replace("cmbF", "cmbL"), true);
                    if (ctrls.Length > 0)
                        LengthUnit = Convert.ToInt32(((ComboBox)ctrls[0]).SelectedValue);
                    ctrls = this.Controls.Find(cmbUnits.Name.Replace("cmbF", "cmbUS"), true);
                    if (ctrls.Length > 0)
                    {
                        // The unit system is changed only when the sibling's text is exactly "SI"
                        // or "FPS". Any other text leaves the caller's UnitSystem as it was.
                        if (((ComboBox)ctrls[0]).Text == "SI")
                            UnitSystem = GARDENIA.UnitSystems.DefineSystemSI();
                        else if (((ComboBox)ctrls[0]).Text == "FPS")
                            UnitSystem = GARDENIA.UnitSystems.DefineSystemFPS();
                    }
                    ctrls = this.Controls.Find(cmbUnits.Name.Replace("cmbF", "txt"), true);
                    if (ctrls.Length > 0)
                        txtValue = (TextBox)ctrls[0];
                    break;
                case "L":
                    LengthUnit = Convert.ToInt32(cmbUnits.SelectedValue);
                    ctrls = this.Controls.Find(cmbUnits.Name.Replace("cmbL", "cmbF"), true);
                    if (ctrls.Length > 0)
                        ForceUnit = Convert.ToInt32(((ComboBox)ctrls[0]).SelectedValue);
                    ctrls = this.Controls.Find(cmbUnits.Name.Replace("cmbL", "cmbUS"), true);
                    if (ctrls.Length > 0)
                    {
                        if (((ComboBox)ctrls[0]).Text == "SI")
                            UnitSystem = GARDENIA.UnitSystems.DefineSystemSI();
                        else if (((ComboBox)ctrls[0]).Text == "FPS")
                            UnitSystem = GARDENIA.UnitSystems.DefineSystemFPS();
                    }
                    ctrls = this.Controls.Find(cmbUnits.Name.Replace("cmbL", "txt"), true);
                    if (ctrls.Length > 0)
                        txtValue = (TextBox)ctrls[0];
                    break;
                case "U":
                    // Value 1 means SI and any other value means FPS. The unboxing cast throws if
                    // SelectedValue is null or not an int.
                    if ((int)cmbUnits.SelectedValue == 1)
                        UnitSystem = GARDENIA.UnitSystems.DefineSystemSI();
                    else
                        UnitSystem = GARDENIA.UnitSystems.DefineSystemFPS();

                    // The compare is made against the PrevUnitSystem field, so the force and
                    // length lists are rebound only when its uSysID differs from the newly chosen
                    // system.
                    if (UnitSystem.uSysID != PrevUnitSystem.uSysID)
                    {
                        isDataBinding = true;
                        // The part after the first underscore picks the property, e.g.
                        // "cmbUS_fyPri" gives "fyPri". Only these five suffixes rebind their
                        // lists, so cmbUS_fck1 or cmbUS_fy match no case, and a name without an
                        // underscore makes the index throw.
                        switch (cmbUnits.Name.Split('_')[1])
                        {
                            case "fck":
                                BindForceUnits(cmbF_fck, cmbUS_fck);
                                BindLenghtUnits(cmbL_fck, cmbUS_fck);
                                break;
                            case "YoungModulus":
                                BindForceUnits(cmbF_YoungModulus, cmbUS_YoungModulus);
                                BindLenghtUnits(cmbL_YoungModulus, cmbUS_YoungModulus);
                                break;
                            case "Density":
                                BindForceUnits(cmbF_Density, cmbUS_Density);
                                BindLenghtUnits(cmbL_Density, cmbUS_Density);
                                break;
                            case "fyPri":
                                BindForceUnits(cmbF_fyPri, cmbUS_fyPri);
                                BindLenghtUnits(cmbL_fyPri, cmbUS_fyPri);
                                break;
                            case "fySec":
                                BindForceUnits(cmbF_fySec, cmbUS_fySec);
                                BindLenghtUnits(cmbL_fySec, cmbUS_fySec);
                                break;
                        }
                        isDataBinding = false;
                    }
                    // These reads come after any rebinding, so ForceUnit and LengthUnit take the
                    // selections from the newly bound lists.
                    ctrls = this.Controls.Find(cmbUnits.Name.Replace("cmbUS", "cmbF"), true);
                    if (ctrls.Length > 0)
                        ForceUnit = Convert.ToInt32(((ComboBox)ctrls[0]).SelectedValue);

                    ctrls = this.Controls.Find(cmbUnits.Name.Replace("cmbUS", "cmbL"), true);
                    if (ctrls.Length > 0)
                        LengthUnit = Convert.ToInt32(((ComboBox)ctrls[0]).SelectedValue);

                    ctrls = this.Controls.Find(cmbUnits.Name.Replace("cmbUS", "txt"), true);
                    if (ctrls.Length > 0)
                        txtValue = (TextBox)ctrls[0];
                    break;
            }

            return txtValue;
        }
        #endregion
    }

}
