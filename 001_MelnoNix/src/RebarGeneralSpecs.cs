/*
 * Lets the user view and edit general rebar settings kept in row 0 of the General, GeneralSpecs
 * and UnitSysGeneralSpecs tables of the shared options dataset ProESTMDI.ME.dsReBarOptions. On
 * load, the unit combo boxes get their lists, and LoadData copies the stored unit ids and values
 * into combo boxes and text boxes. When a length unit changes, the matching text box is converted
 * in place. Save writes every control back to the rows, serializes the whole dataset to
 * PERDefaults.dat and accepts the changes; Cancel rejects them; Reset replaces the rows with
 * defaults. The isDataBinding flag and the remembered previous unit ids tie the binding code and
 * the unit-change handlers together.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Xml.Serialization;
using Microsoft.VisualBasic;


namespace MelnoNix
{
    public partial class RebarGeneralSpecs : Form
    {
        private System.ComponentModel.IContainer components = null;
        /// <summary>
        /// While true, cmbLengthUnits_SelectedIndexChanged converts nothing, so
        /// SelectedIndexChanged events raised by filling lists or setting SelectedValue in code do
        /// not rewrite the text boxes.
        /// </summary>
        private bool isDataBinding = false;
        /// <summary>
        /// Row 0 of each table is cached here and fetched again in LoadData, because Reset clears
        /// the tables and adds new rows, which would leave these references pointing at removed
        /// rows.
        /// </summary>
        private DBOptions.UnitSysGeneralSpecsRow drGenUnits = (DBOptions.UnitSysGeneralSpecsRow)ProESTMDI.ME.dsReBarOptions.UnitSysGeneralSpecs.Rows[0];
        private DBOptions.GeneralRow drGeneral = (DBOptions.GeneralRow)ProESTMDI.ME.dsReBarOptions.General.Rows[0];
        private DBOptions.GeneralSpecsRow drGenSpec = (DBOptions.GeneralSpecsRow)ProESTMDI.ME.dsReBarOptions.GeneralSpecs.Rows[0];
        /// <summary>
        /// The unit a length value is converted from on the next length-unit change; it is set on
        /// load, on entering a length combo, and after each change.
        /// </summary>
        private int PrevLUnitID = 0;
        /// <summary>
        /// These two, with PrevUnitSystem, are passed by reference to GetControlUnits_Values when a
        /// unit combo box is entered.
        /// </summary>
        private int PrevLengthUnitID = 0;
        private int PrevForceUnitID = 0;
        private GARDENIA.UnitSystems.Stress BasicStress;
        private GARDENIA.UnitSystems.Stress StressBSlmt;
        private GARDENIA.UnitSystems.Stress StressTensile;
        private GARDENIA.UnitSystems.Stress ShearStress;
        private GARDENIA.UnitSystems.Stress ShearStressLmt;

        public RebarGeneralSpecs()
        {
            InitializeComponent();
            // Commits any pending edits in the shared dataset, so that RejectChanges in Cancel
            // rolls back only to the state the form opened with.
            ProESTMDI.ME.dsReBarOptions.AcceptChanges();

        }

        private void Options_Load(object sender, System.EventArgs e)
        {
            try
            {
                // BindUnits also sets and clears this flag on every call, so it is already false
                // again after the first call below returns.
                isDataBinding = true;

                UnitSystemClass.BindLenghtUnits(cmbL_BarDia);
                UnitSystemClass.BindLenghtUnits(cmbL_TieBarDia);
                UnitSystemClass.BindLenghtUnits(cmbL_MaxSizeAgg);
                UnitSystemClass.BindLenghtUnits(cmb_SpanLimit);
                UnitSystemClass.BindLenghtUnits(cmbCrackWidth_normal);
                UnitSystemClass.BindLenghtUnits(cmbCrackWidth_harmful);
                UnitSystemClass.BindLenghtUnits(cmbCrackWidth_Agg);
                // For each stress, the unit-system combo is filled first because the force and
                // length lists are chosen by its SelectedIndex. In the System case, the second
                // argument is not read.
                BindUnitSystem(cmbUS_BasicStress, cmbUS_BasicStress);
                BindForceUnits(cmbF_BasicStress, cmbUS_BasicStress);
                BindLenghtUnits(cmbL_BasicStress, cmbUS_BasicStress);
                BindUnitSystem(cmbUS_BSlmt, cmbUS_BSlmt);
                BindForceUnits(cmbF_BSlmt, cmbUS_BSlmt);
                BindLenghtUnits(cmbL_BSlmt, cmbUS_BSlmt);
                BindUnitSystem(cmbUS_Tensile, cmbUS_Tensile);
                BindForceUnits(cmbF_Tensile, cmbUS_Tensile);
                BindLenghtUnits(cmbL_Tensile, cmbUS_Tensile);
                BindUnitSystem(cmbUS_ShearStress, cmbUS_ShearStress);
                BindForceUnits(cmbF_ShearStress, cmbUS_ShearStress);
                BindLenghtUnits(cmbL_ShearStress, cmbUS_ShearStress);
                BindUnitSystem(cmbUS_ShearStressLmt, cmbUS_ShearStressLmt);
                BindForceUnits(cmbF_ShearStressLmt, cmbUS_ShearStressLmt);
                BindLenghtUnits(cmbL_ShearStressLmt, cmbUS_ShearStressLmt);
                isDataBinding = false;

                // Runs only if every binding above succeeded; an exception skips it and is only
                // logged.
                LoadData();

            }
            catch (System.Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Form Name : " + this.Name.ToString() + " Method Name : " + System.Reflection.MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);

            }
        }

        /// <summary>
        /// Returns 0.75 × effDepth, or 300.0 when that is below TTMSL in BeamSpec row 0. Example:
        /// effDepth 600 gives 450, which is kept if TTMSL is 300; effDepth 300 gives 225, which
        /// becomes 300 if TTMSL is 250.
        /// </summary>
        double MinimumStirrupDiaAndSpacing(double effDepth)
        {
            DBOptions.BeamSpecRow drBeamSpecRow = (DBOptions.BeamSpecRow)ProESTMDI.ME.dsReBarOptions.BeamSpec.Rows[0];

            double SP;
            SP = 0.75 * effDepth;

            if (SP < drBeamSpecRow.TTMSL)
            {
                SP = 300.0;
            }

            return SP;
        }
        private void LoadData()
        {
            // General specification Settings

            bndGenralSpecs.DataSource = ProESTMDI.ME.dsReBarOptions.General;
            // slabSpecBindingSource is assigned the same table twice in this block.
            slabSpecBindingSource.DataSource = ProESTMDI.ME.dsReBarOptions.SlabSpec;
            colorsBindingSource1.DataSource = ProESTMDI.ME.dsReBarOptions.Colors;
            slabSpecBindingSource.DataSource = ProESTMDI.ME.dsReBarOptions.SlabSpec;
            scaleFactor2DBindingSource.DataSource = ProESTMDI.ME.dsReBarOptions.ScaleFactor2D;
            textHeight2DBindingSource.DataSource = ProESTMDI.ME.dsReBarOptions.TextHeight2D;


            BSGeneralSpec.DataSource = ProESTMDI.ME.dsReBarOptions.GeneralSpecs;

            // Fetches row 0 again so the cached rows match the tables after Reset has replaced
            // them.
            drGenUnits = (DBOptions.UnitSysGeneralSpecsRow)ProESTMDI.ME.dsReBarOptions.UnitSysGeneralSpecs.Rows[0];
            drGeneral = (DBOptions.GeneralRow)ProESTMDI.ME.dsReBarOptions.General.Rows[0];
            drGenSpec = (DBOptions.GeneralSpecsRow)ProESTMDI.ME.dsReBarOptions.GeneralSpecs.Rows[0];



            // Seeds the conversion source with the bar-diameter unit, so a change before any
            // length combo is entered converts from that unit.
            PrevLUnitID = drGenUnits.BarDia;

            cmbL_BarDia.SelectedValue = drGenUnits.BarDia;
            cmbL_TieBarDia.SelectedValue = drGenUnits.TieBarDia;
            cmbL_MaxSizeAgg.SelectedValue = drGenUnits.MaxSizeAgg;
            cmb_SpanLimit.SelectedValue = drGenUnits.SpanLimit;
            cmbCrackWidth_normal.SelectedValue = drGenUnits.Normal;
            cmbCrackWidth_harmful.SelectedValue = drGenUnits.Harmful;
            cmbCrackWidth_Agg.SelectedValue = drGenUnits.Aggressive;
            // For each stress, the order is: select the unit system, rebuild the force and length
            // lists for it, then select the stored unit. Setting SelectedValue before the lists
            // are rebuilt would look it up in the previous system's list.
            cmbUS_BasicStress.SelectedValue = drGenUnits.US_BasicStress;
            BindForceUnits(cmbF_BasicStress, cmbUS_BasicStress);
            cmbF_BasicStress.SelectedValue = drGenUnits.F_BasicStress;
            BindLenghtUnits(cmbL_BasicStress, cmbUS_BasicStress);
            cmbL_BasicStress.SelectedValue = drGenUnits.L_BasicStress;
            cmbUS_BSlmt.SelectedValue = drGenUnits.US_BasicStressLmt;
            BindForceUnits(cmbF_BSlmt, cmbUS_BSlmt);
            cmbF_BSlmt.SelectedValue = drGenUnits.F_BasicStressLmt;
            BindLenghtUnits(cmbL_BSlmt, cmbUS_BSlmt);
            cmbL_BSlmt.SelectedValue = drGenUnits.L_BasicStressLmt;
            cmbUS_Tensile.SelectedValue = drGenUnits.US_Tensile;
            BindForceUnits(cmbF_Tensile, cmbUS_Tensile);
            cmbF_Tensile.SelectedValue = drGenUnits.F_Tensile;
            BindLenghtUnits(cmbL_Tensile, cmbUS_Tensile);
            cmbL_Tensile.SelectedValue = drGenUnits.L_Tensile;
            cmbUS_ShearStress.SelectedValue = drGenUnits.US_ShearStressMax;
            BindForceUnits(cmbF_ShearStress, cmbUS_ShearStress);
            cmbF_ShearStress.SelectedValue = drGenUnits.F_ShearStressMax;
            BindLenghtUnits(cmbL_ShearStress, cmbUS_ShearStress);
            cmbL_ShearStress.SelectedValue = drGenUnits.L_ShearStressMax;
            cmbUS_ShearStressLmt.SelectedValue = drGenUnits.US_ShearStressLmt;
            BindForceUnits(cmbF_ShearStressLmt, cmbUS_ShearStressLmt);
            cmbF_ShearStressLmt.SelectedValue = drGenUnits.F_ShearStressLmt;
            BindLenghtUnits(cmbL_ShearStressLmt, cmbUS_ShearStressLmt);
            cmbL_ShearStressLmt.SelectedValue = drGenUnits.L_ShearStressLmt;

            txtL_BarDia.Text = drGeneral.LdDia.ToString();
            txtL_TieBarDia.Text = drGeneral.TieDia.ToString();
            txtL_MaxSizeAgg.Text = drGeneral.MxAgg.ToString();
            txt_SpanLimit.Text = drGenSpec.DC_SpanLmt.ToString();
            txtCrackWidth_normal.Text = drGenSpec.SC_normal.ToString();
            txtCrackWidth_harmful.Text = drGenSpec.SC_harmful.ToString();
            txtCrackWidth_Agg.Text = drGenSpec.SC_Agg.ToString();
            txt_BasicStress.Text = drGenSpec.BasicStress.ToString();
            txt_BSlmt.Text = drGenSpec.BasicStressLmt.ToString();
            txt_Tensile.Text = drGenSpec.Tensile.ToString();
            txt_ShearStress.Text = drGenSpec.ShearStressMax.ToString();
            txt_ShearStressLmt.Text = drGenSpec.ShearStressLmt.ToString();
            chkDraw3D.Checked = Convert.ToBoolean(drGeneral.DrawRefOn3D);


        }

        private void btnCalLD_Click(object sender, EventArgs e)
        {
            CalculateLD();
        }

        /// <summary>
        /// Ld = dia × 0.87 × bar stress / 4 / bond stress, then rounded. The second result also
        /// divides by drop (1.6), and the third by drop × Tor (1.6 × 1.25). Example: dia 20, stress
        /// 415, bond 1.2 gives 1504.375 → 1504, then 940.23 → 940, then 752.19 → 752. Math.Round
        /// rounds midpoints to even. Text that is not a number throws out of the click handler,
        /// because there is no try block here. A bond stress of 0 yields infinity. The labels
        /// always say mm, whatever unit is selected for the diameter.
        /// </summary>
        private void CalculateLD()
        {
            double drop = 1.6;
            double Tor = 1.25;
            double Ld = Math.Round((Convert.ToDouble(txtL_BarDia.Text) * 0.87 * Convert.ToDouble(txtLdBarStress.Text) / 4 / Convert.ToDouble(txtLdBondStress.Text)), 0);
            lblLd1.Text = "=  " + Ld.ToString() + " mm";
            lblLd1.ForeColor = System.Drawing.Color.Red;
            double LdTension = Math.Round(Convert.ToDouble(txtL_BarDia.Text) * 0.87 * Convert.ToDouble(txtLdBarStress.Text) / 4 / (Convert.ToDouble(txtLdBondStress.Text) * drop), 0);
            lblLdTorTension.Text = "=  " + LdTension.ToString() + " mm";
            lblLdTorTension.ForeColor = System.Drawing.Color.Red;
            double LdCompression = Math.Round(Convert.ToDouble(txtL_BarDia.Text) * 0.87 * Convert.ToDouble(txtLdBarStress.Text) / 4 / (Convert.ToDouble(txtLdBondStress.Text) * drop * Tor), 0);
            lblLdTorCompression.Text = "=  " + LdCompression.ToString() + " mm";
            lblLdTorCompression.ForeColor = System.Drawing.Color.Red;
        }

        private void RebarSpecs_KeyDown(object sender, KeyEventArgs e)
        {
            // Escape closes the form without Save's write-back and without RejectChanges, so
            // dataset rows already edited elsewhere keep their pending state.
            if (e.KeyValue == ((char)Keys.Escape))
            {
                this.Close();
            }
        }
        private void btnSave_Click(object sender, EventArgs e)
        {
            try
            {
                // A null SelectedValue converts to 0, and that is stored as the unit id.
                drGenUnits.BarDia = Convert.ToInt32(cmbL_BarDia.SelectedValue);
                drGenUnits.TieBarDia = Convert.ToInt32(cmbL_TieBarDia.SelectedValue);
                drGenUnits.MaxSizeAgg = Convert.ToInt32(cmbL_MaxSizeAgg.SelectedValue);
                drGenUnits.SpanLimit = Convert.ToInt32(cmb_SpanLimit.SelectedValue);
                drGenUnits.Normal = Convert.ToInt32(cmbCrackWidth_normal.SelectedValue);
                drGenUnits.Harmful = Convert.ToInt32(cmbCrackWidth_harmful.SelectedValue);
                drGenUnits.Aggressive = Convert.ToInt32(cmbCrackWidth_Agg.SelectedValue);

                drGenUnits.US_BasicStress = Convert.ToInt32(cmbUS_BasicStress.SelectedValue);
                drGenUnits.F_BasicStress = Convert.ToInt32(cmbF_BasicStress.SelectedValue);
                drGenUnits.L_BasicStress = Convert.ToInt32(cmbL_BasicStress.SelectedValue);


                drGenUnits.US_BasicStressLmt = Convert.ToInt32(cmbUS_BSlmt.SelectedValue);
                drGenUnits.F_BasicStressLmt = Convert.ToInt32(cmbF_BSlmt.SelectedValue);
                drGenUnits.L_BasicStressLmt = Convert.ToInt32(cmbL_BSlmt.SelectedValue);


                drGenUnits.US_Tensile = Convert.ToInt32(cmbUS_Tensile.SelectedValue);
                drGenUnits.F_Tensile = Convert.ToInt32(cmbF_Tensile.SelectedValue);
                drGenUnits.L_Tensile = Convert.ToInt32(cmbL_Tensile.SelectedValue);


                drGenUnits.US_ShearStressMax = Convert.ToInt32(cmbUS_ShearStress.SelectedValue);
                drGenUnits.F_ShearStressMax = Convert.ToInt32(cmbF_ShearStress.SelectedValue);
                drGenUnits.L_ShearStressMax = Convert.ToInt32(cmbL_ShearStress.SelectedValue);


                drGenUnits.US_ShearStressLmt = Convert.ToInt32(cmbUS_ShearStressLmt.SelectedValue);
                drGenUnits.F_ShearStressLmt = Convert.ToInt32(cmbF_ShearStressLmt.SelectedValue);
                drGenUnits.L_ShearStressLmt = Convert.ToInt32(cmbL_ShearStressLmt.SelectedValue);


                drGeneral.LdDia = Convert.ToDouble(txtL_BarDia.Text);
                drGeneral.TieDia = Convert.ToDouble(txtL_TieBarDia.Text);
                drGeneral.MxAgg = Convert.ToDouble(txtL_MaxSizeAgg.Text);
                drGenSpec.DC_SpanLmt = Convert.ToDouble(txt_SpanLimit.Text);
                drGenSpec.SC_normal = Convert.ToDouble(txtCrackWidth_normal.Text);
                drGenSpec.SC_harmful = Convert.ToDouble(txtCrackWidth_harmful.Text);
                drGenSpec.SC_Agg = Convert.ToDouble(txtCrackWidth_Agg.Text);

                // The five stresses are saved from their textboxes, which hold the loaded value or,
                // after a unit change, the converted one.
                drGenSpec.BasicStress = Convert.ToDouble(this.txt_BasicStress.Text);
                drGenSpec.BasicStressLmt = Convert.ToDouble(this.txt_BSlmt.Text);
                drGenSpec.Tensile = Convert.ToDouble(this.txt_Tensile.Text);
                drGenSpec.ShearStressMax = Convert.ToDouble(this.txt_ShearStress.Text);
                drGenSpec.ShearStressLmt = Convert.ToDouble(this.txt_ShearStressLmt.Text);
                drGeneral.DrawRefOn3D = chkDraw3D.Checked == true ? true : false;

                // Keeps everything up to and including the last backslash of the application path.
                // With no backslash, LastIndexOf returns -1, the prefix is empty, and the file
                // name is relative to the working directory.
                string strAppPath = ProESTMDI.strApplicationPath.Substring(0, ProESTMDI.strApplicationPath.LastIndexOf("\\") + 1);

                // Serializes the whole dataset, not just the three rows edited here.
                ProESTMDI.PERSerialize(strAppPath + "PERDefaults.dat", ProESTMDI.ME.dsReBarOptions);



                // Accepting only after serialization succeeds means a failed write leaves the
                // edits pending, and Cancel can still undo them.
                ProESTMDI.ME.dsReBarOptions.AcceptChanges();

                this.Close();

            }
            catch (System.Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Form Name : " + this.Name.ToString() + " Method Name : " + System.Reflection.MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
                PEWizard.wMsgBox("Settings could not be saved. Please check that every value is a valid number.\n" + ex.Message);

            }
        }



        private void btnCancel_Click(object sender, EventArgs e)
        {
            try
            {
                // Rolls back every table in the shared dataset to its last accepted state. That is
                // the state at construction, unless Reset has run since.
                ProESTMDI.ME.dsReBarOptions.RejectChanges();
                this.Close();
            }
            catch (System.Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Form Name : " + this.Name.ToString() + " Method Name : " + System.Reflection.MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);

            }
        }

        private void btnReset_Click(object sender, EventArgs e)
        {
            try
            {

                DialogResult dlgResLdg;
                // Only a Yes answer changes anything; any other result leaves the tables as they
                // are.
                dlgResLdg = PEWizard.cMsgBox("Do you want to Reset?");

                if (dlgResLdg == DialogResult.Yes)
                {
                    // Each table is cleared and then given exactly one new row, so row 0, which
                    // this form and others read, holds the defaults.
                    ProESTMDI.ME.dsReBarOptions.General.Rows.Clear();

                    ProESTMDI.ME.dsReBarOptions.General.AddGeneralRow(8, 6, 4, 40.0, 25.0, 15.0, 50.0, 75.0, 25.0, 415.0, 250.0, 25000.0, 0.05, 0.17, 0.00001, 8.0, 20.0, 12.0, 415.0, 1.4, 2.0, 4.0, 22.5, 1.5, 25.0, 1.15, 200000.0, 40.0, 23.0, 4.0, 1.5, 1.5, 1.5, 12, 50, 0.1, 1, 19.0, true);

                    ProESTMDI.ME.dsReBarOptions.UnitSysGeneralSpecs.Rows.Clear();

                    ProESTMDI.ME.dsReBarOptions.UnitSysGeneralSpecs.AddUnitSysGeneralSpecsRow(2, 2, 2, 1, 2, 2, 2, 1, 1, 2, 1, 1, 2, 1, 1, 2, 1, 1, 2, 1, 1, 2);
                    ProESTMDI.ME.dsReBarOptions.GeneralSpecs.Rows.Clear();
                    ProESTMDI.ME.dsReBarOptions.GeneralSpecs.AddGeneralSpecsRow(250, "Cl: 23.2(a) of IS 456", 7, 20, 26, "Cl: 42 &23.2.1 of IS 456", 10, 0.58, "Cl: 42 &23.2.1 of IS 456", 0.0003, "Cl: 6.2.4 .1 of IS 456", 1.6, "Cl: 6.2.5.1 of IS 456", 0.3, 0.2, 0.1, "Cl: 35.3.2 of IS 456", 0.28, 1.9, 60, 25, "Cl: 26.2.1.1 of IS 456", "Cl: 26.2.1.1 of IS 456", 0.7, "Cl: 6.2.2 of IS 456", 0.63, 4, "Table 20 of IS 456");


                    // Set around LoadData so that setting SelectedValue on the length combos does
                    // not convert the text boxes being refilled.
                    isDataBinding = true;
                    LoadData();

                    isDataBinding = false;

                    // Commits the defaults in memory, so a later Cancel cannot bring back the
                    // earlier values. They reach PERDefaults.dat only if Save is clicked.
                    ProESTMDI.ME.dsReBarOptions.AcceptChanges();

                }                   
            }
            catch (System.Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Form Name : " + this.Name.ToString() + " Method Name : " + System.Reflection.MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);

            }
        }



        private void cmbLengthUnits_Enter(object sender, System.EventArgs e)
        {
            try
            {
                // Records the unit id returned by UnitSystemClass.cmbUnits_Enter as the unit to
                // convert from, before the user picks a new one.
                PrevLUnitID = UnitSystemClass.cmbUnits_Enter(sender, e);
            }
            catch (System.Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Form Name : " + this.Name.ToString() + " Method Name : " + System.Reflection.MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);

            }

        }
        private void cmbLengthUnits_SelectedIndexChanged(System.Object sender, System.EventArgs e)
        {
            try
            {
                // Events raised by code while binding are ignored entirely, including the update
                // of PrevLUnitID.
                if (isDataBinding != true)
                {
                    System.Windows.Forms.ComboBox cbox = (System.Windows.Forms.ComboBox)sender;


                    GARDENIA.UnitSystems.Length dest = new GARDENIA.UnitSystems.Length();

                    int intSelctedUnits = 0;
                    intSelctedUnits = Convert.ToInt32(cbox.SelectedValue);

                    // An id of 0 on either side means no conversion is done, but PrevLUnitID still
                    // takes the new id below.
                    if (intSelctedUnits != 0 && PrevLUnitID != 0)
                    {
                        // Getting textbox control for the selected combo box
                        Control[] ctnts = tabGenLimits.Controls.Find(cbox.Name.Replace("cmb", "txt"), true);

                        if (ctnts.Length > 0)
                        {
                            TextBox txt = (TextBox)ctnts[0];
                            double val = Convert.ToDouble(txt.Text);
                            dest = GARDENIA.UnitSystems.ConvertLength(val, (GARDENIA.UnitSystems.LengthUnits)PrevLUnitID, (GARDENIA.UnitSystems.LengthUnits)intSelctedUnits);
                            txt.Text = dest.value.ToString();
                        }
                    }

                    // Making the new unit the source lets successive changes chain. For example, a
                    // change from mm to cm and then to m converts from cm the second time.
                    PrevLUnitID = intSelctedUnits;
                }
            }
            catch (System.Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Form Name : " + this.Name.ToString() + " Method Name : " + System.Reflection.MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);

            }
        }

        private void BindForceUnits(System.Windows.Forms.ComboBox DestComboBox, System.Windows.Forms.ComboBox UnitSysComboBox)
        {
            try
            {
                BindUnits(DestComboBox, UnitSysComboBox, "Force");
            }
            catch (System.Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Form Name : " + this.Name.ToString() + " Method Name : " + System.Reflection.MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);

            }
        }

        /// <summary>
        /// Fills DestComboBox with force or length units for the unit system at
        /// UnitSysComboBox.SelectedIndex, or with the list of unit systems. Items show their
        /// Symbol, and SelectedValue returns their Value, which is the unit id stored in
        /// UnitSysGeneralSpecs. Another type string leaves the DataSource unchanged but still sets
        /// the members. If the list call throws, the flag stays true.
        /// </summary>
        private void BindUnits(System.Windows.Forms.ComboBox DestComboBox, System.Windows.Forms.ComboBox UnitSysComboBox, string FundUnitType)
        {
            try
            {
                isDataBinding = true;
                switch (FundUnitType.ToString())
                {
                    case "Force":
                        // Uses the system combo's position, not its SelectedValue, so the lists
                        // depend on the order GetUnitSystem returns.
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
            catch (System.Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Form Name : " + this.Name.ToString() + " Method Name : " + System.Reflection.MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);

            }

        }
        private void BindLenghtUnits(System.Windows.Forms.ComboBox DestComboBox, System.Windows.Forms.ComboBox UnitSysComboBox)
        {
            try
            {
                BindUnits(DestComboBox, UnitSysComboBox, "Length");
            }
            catch (System.Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Form Name : " + this.Name.ToString() + " Method Name : " + System.Reflection.MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);

            }
        }

        private void BindUnitSystem(System.Windows.Forms.ComboBox DestComboBox, System.Windows.Forms.ComboBox UnitSysComboBox)
        {
            try
            {
                BindUnits(DestComboBox, UnitSysComboBox, "System");
            }
            catch (System.Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Form Name : " + this.Name.ToString() + " Method Name : " + System.Reflection.MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);

            }
        }

        /// <summary>
        /// Passes the entered combo and three previous-unit variables by reference, so
        /// GetControlUnits_Values can store the units in effect before the user changes them.
        /// </summary>
        private void cmbUnits_Enter(object sender, EventArgs e)
        {
            try
            {
                System.Windows.Forms.ComboBox cbox = (System.Windows.Forms.ComboBox)sender;
                GetControlUnits_Values(cbox, ref PrevUnitSystem, ref PrevLengthUnitID, ref PrevForceUnitID);
            }
            catch (System.Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Form Name : " + this.Name.ToString() + " Method Name : " + System.Reflection.MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);

            }
        }
    }
}
