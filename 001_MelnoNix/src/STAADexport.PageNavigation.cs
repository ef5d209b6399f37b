/*
 * Drives the STAAD Pro export form as a step-by-step wizard and keeps its unit-bearing text boxes
 * in step with their unit combo boxes. Next and Back move between the tabs tpExport, tpEarthquake,
 * tpWind, tpk2, tpk3 and tpDectDetail, skipping pages whose check box (earthquake, wind,
 * topographic effect, ductile detailing) is unticked. Both buttons also set the window title, lock
 * the check box of the page being shown, and save the data. The unit handlers pair an Enter event,
 * which records the previously selected units, with a SelectedIndexChanged event, which converts
 * the matching text box from those units to the new ones. Controls are linked by name, for example
 * cmbL_fck, cmbF_fck, cmbUS_fck and txt_fck. isDataBinding is set while combos are rebound so that
 * conversions are skipped.
 */
using System;
using System.Windows.Forms;
using Autodesk.AutoCAD.Interop;
using Microsoft.SqlServer.Server;
using Autodesk.AutoCAD.Interop.Common;
using System.Reflection;
using static GARDENIA.UnitSystems;
using static MelnoNix.ProESTMDI;

namespace MelnoNix
{
  public partial class STAADexport : Form
  {
    #region EM

    /// <summary>
    /// Advances one page forward, choosing the next tab from the check boxes. For example, with
    /// earthquake and ductile detailing ticked but wind not, the path is tpExport, then
    /// tpEarthquake, then tpDectDetail, where Next is hidden because no page follows.
    /// </summary>
    private void btnNext_Click(object sender, EventArgs e)
    {
      try
      {
        // Clicks are ignored while the background export worker is running, so the page cannot
        // change during an export.
        if (!bgwExport.IsBusy)
        {
          // The tab name is lower-cased so that the case labels below match whatever casing the
          // control names use.
          TabName = tabData.SelectedTab.Name.ToLower();
          btnBack.Enabled = true;
          // The visibility flags on the earthquake and wind data rows are refreshed from the check
          // boxes on every step, before the page changes.
          if (chkEarthquake.Checked)
            drEarthQuake.Visiable = true;
          else
            drEarthQuake.Visiable = false;
          if (chkWind.Checked)
            drk1.Visiable = true;
          else
            drk1.Visiable = false;
          switch (TabName)
          {
            case ("tpexport"):
              {
                // Disabling the check box of the page now shown stops the user from unticking the
                // step they are on.
                if (chkEarthquake.Checked)
                {
                  tabData.SelectedTab = this.tpEarthquake;
                  chkEarthquake.Enabled = false;
                  this.Text = "Export to STAAD Pro - EarthQuake Coefficients";
                }
                else if (chkWind.Checked)
                {
                  tabData.SelectedTab = this.tpWind;
                  this.Text = "Export to STAAD Pro - Wind Load";
                  chkWind.Enabled = false;
                }
                else if (chkDD.Checked)
                {
                  tabData.SelectedTab = this.tpDectDetail;
                  this.Text = "Export to STAAD Pro - Dectile Detailing";
                  chkWind.Enabled = chkEarthquake.Enabled = true;
                  btnNext.Visible = false;
                }
                else
                {
                  // With no optional page ticked, there is nothing after the first tab, so Next is
                  // hidden and both check boxes are unlocked again.
                  chkWind.Enabled = chkEarthquake.Enabled = true;
                  btnNext.Visible = false;
                }

                break;
              }
            case ("tpearthquake"):
              {
                if (chkWind.Checked)
                {
                  tabData.SelectedTab = this.tpWind;
                  this.Text = "Export to STAAD Pro - Wind Load";
                  chkWind.Enabled = false;
                  chkEarthquake.Enabled = true;
                }
                else if (chkDD.Checked)
                {
                  tabData.SelectedTab = this.tpDectDetail;
                  this.Text = "Export to STAAD Pro - Dectile Detailing";
                  chkWind.Enabled = chkEarthquake.Enabled = true;
                  btnNext.Visible = false;
                }
                else
                {
                  chkWind.Enabled = chkEarthquake.Enabled = true;
                  btnNext.Visible = false;
                }
                break;
              }
            // The wind page is always followed by the terrain factor page, with no check box test.
            case ("tpwind"):
              {
                tabData.SelectedTab = this.tpk2;
                this.Text = "Export to STAAD Pro - Terrain Factor";
                break;
              }
            case ("tpk2"):
              {
                // When the topographic effect is ticked, the k3 page opens in its hill layout: the
                // hill picture is shown, the cliff pictures are hidden and the feature type resets
                // to the first entry. Next stays visible only if the ductile detailing page still
                // follows.
                if (chkTopoEffect.Checked)
                {
                  gbSlope.Visible = true;
                  gbTopoFactor.Visible = true;
                  tabData.SelectedTab = this.tpk3;
                  this.Text = "Export to STAAD Pro - Topographical Effect (k3)";
                  pbHillFactor.Show();
                  pbK3.Visible = false;
                  pbCliff.Visible = false;
                  pbCliffFactor.Visible = false;
                  cmbFeatureType.SelectedIndex = 0;
                  btnNext.Visible = chkDD.Checked ? true : false;
                }
                else
                {
                  // Without the topographic effect the k3 page is skipped, and its pictures and
                  // group boxes are hidden before moving on to ductile detailing.
                  if (chkDD.Checked)
                  {
                    gbSlope.Visible = false;
                    gbTopoFactor.Visible = false;
                    pbCliff.Visible = false;
                    pbCliffFactor.Visible = false;
                    pbHill.Visible = false;
                    pbHillFactor.Visible = false;
                    pbK3.Visible = false;
                    tabData.SelectedTab = this.tpDectDetail;
                    this.Text = "Export to STAAD Pro - Dectile Detailing";
                    chkWind.Enabled = chkEarthquake.Enabled = true;
                    btnNext.Visible = false;
                  }
                  else
                  {
                    chkWind.Enabled = chkEarthquake.Enabled = true;
                    btnNext.Visible = false;
                  }
                }
                break;
              }
            case ("tpk3"):
              {
                if (chkDD.Checked)
                {
                  tabData.SelectedTab = this.tpDectDetail;
                  this.Text = "Export to STAAD Pro - Dectile Detailing";
                  chkWind.Enabled = chkEarthquake.Enabled = true;
                  btnNext.Visible = false;
                }
                else
                {
                  chkWind.Enabled = chkEarthquake.Enabled = true;
                  btnNext.Visible = false;
                }
                break;
              }
          }
          // AcceptChanges on the rebar options DataSet commits its pending row edits before
          // SaveData persists the form's data.
          ME.dsReBarOptions.AcceptChanges();
          this.SaveData();
        }
      }
      catch (Exception ex)
      {
        // Any failure is logged with its message, the method name and the current time; the page
        // may then have been only partly updated.
        ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
      }
    }

    /// <summary>
    /// Walks one page back, undoing btnNext_Click. Each case picks the nearest earlier page whose
    /// check box is ticked and falls back to tpExport, where Back is disabled. Leaving any later
    /// page shows Next again, since a forward step then exists. Unlike Next, it only calls SaveData
    /// and does not accept dataset changes.
    /// </summary>
    private void btnBack_Click(object sender, EventArgs e)
    {
      try
      {
        if (!bgwExport.IsBusy)
        {
          TabName = tabData.SelectedTab.Name.ToLower();

          if (chkEarthquake.Checked)
            drEarthQuake.Visiable = true;
          else
            drEarthQuake.Visiable = false;
          if (chkWind.Checked)
            drk1.Visiable = true;
          else
            drk1.Visiable = false;
          switch (TabName)
          {
            // From the earthquake page the only earlier page is the first tab, so both check boxes
            // are unlocked and Back is disabled.
            case ("tpearthquake"):
              {
                tabData.SelectedTab = this.tpExport;
                this.Text = "Export to STAAD Pro - Material Properties";
                chkWind.Enabled = chkEarthquake.Enabled = true;
                btnBack.Enabled = false;
                break;
              }
            case ("tpwind"):
              {
                if (chkEarthquake.Checked)
                {
                  tabData.SelectedTab = this.tpEarthquake;
                  this.Text = "Export to STAAD Pro - EarthQuake Coefficients";
                  chkEarthquake.Enabled = false;
                  chkWind.Enabled = true;
                }
                else
                {
                  tabData.SelectedTab = this.tpExport;
                  this.Text = "Export to STAAD Pro - Material Properties";
                  chkWind.Enabled = chkEarthquake.Enabled = true;
                  btnBack.Enabled = false;
                }
                btnNext.Visible = true;
                break;
              }
            case ("tpk2"):
              {
                if (chkWind.Checked)
                {
                  tabData.SelectedTab = this.tpWind;
                  this.Text = "Export to STAAD Pro - Wind Load";
                  chkWind.Enabled = false;
                }
                else
                  if (chkEarthquake.Checked)
                  {
                    tabData.SelectedTab = this.tpEarthquake;
                    this.Text = "Export to STAAD Pro - EarthQuake Coefficients";
                    chkEarthquake.Enabled = false;
                  }
                  else
                  {
                    tabData.SelectedTab = this.tpExport;
                    this.Text = "Export to STAAD Pro - Material Properties";
                    chkWind.Enabled = chkEarthquake.Enabled = true;
                    btnBack.Enabled = false;
                  }
                btnNext.Visible = true;
                break;
              }
            case ("tpk3"):
              {
                if (chkWind.Checked)
                {
                  tabData.SelectedTab = this.tpk2;
                  this.Text = "Export to STAAD Pro - Topographical Effect (k3)";
                  chkWind.Enabled = false;
                }
                else
                  if (chkEarthquake.Checked)
                  {
                    tabData.SelectedTab = this.tpEarthquake;
                    this.Text = "Export to STAAD Pro - EarthQuake Coefficients";
                    chkEarthquake.Enabled = false;
                  }
                  else
                  {
                    tabData.SelectedTab = this.tpExport;
                    this.Text = "Export to STAAD Pro - Material Properties";
                    chkWind.Enabled = chkEarthquake.Enabled = true;
                    btnBack.Enabled = false;
                  }
                btnNext.Visible = true;
                break;
              }
            // From ductile detailing, the checks run in reverse wizard order: k3 if both
            // topographic effect and wind are ticked, then k2 if only wind is ticked, then the
            // earthquake page, and otherwise the first tab.
            case ("tpdectdetail"):
              {
                if (chkTopoEffect.Checked == true && chkWind.Checked)
                {
                  tabData.SelectedTab = this.tpk3;
                  this.Text = "Export to STAAD Pro - Topographical Effect (k3)";
                  chkWind.Enabled = false;
                }
                else
                  if (chkWind.Checked)
                  {
                    tabData.SelectedTab = this.tpk2;
                    this.Text = "Export to STAAD Pro - Wind Load";
                    chkWind.Enabled = false;
                  }
                  else
                    if (chkEarthquake.Checked)
                    {
                      tabData.SelectedTab = this.tpEarthquake;
                      this.Text = "Export to STAAD Pro - EarthQuake Coefficients";
                      chkEarthquake.Enabled = false;
                    }
                    else
                    {
                      tabData.SelectedTab = this.tpExport;
                      this.Text = "Export to STAAD Pro - Material Properties";
                      chkWind.Enabled = chkEarthquake.Enabled = true;
                      btnBack.Enabled = false;
                    }
                btnNext.Visible = true;
                break;
              }
          }
          this.SaveData();
        }
      }
      catch (Exception ex)
      {
        ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
      }
    }

    /// <summary>
    /// Records the length unit selected before the user changes it, so
    /// cmblengthUnits_SelectedIndexChanged knows which unit to convert from.
    /// </summary>
    private void cmbLengthUnits_Enter(object sender, EventArgs e)
    {
      try
      {
        this.PrevLUnitID = UnitSystemClass.cmbUnits_Enter(sender, e);
      }
      catch
      {
      }
    }

    /// <summary>
    /// Converts the ductile detailing limit that belongs to this length combo from the previous
    /// unit to the newly selected one. The text box is found by renaming the combo, so a combo
    /// named cmbC_DimLimit would update txtC_DimLimit.
    /// </summary>
    private void cmblengthUnits_SelectedIndexChanged(object sender, EventArgs e)
    {
      // Skipped while combos are being rebound, so a programmatic reselection does not convert the
      // value a second time.
      if (!isDataBinding)
      {
        ComboBox cmbLength = (ComboBox)sender;
        Length Val = new Length();
        int LUnitID = 0;

        try
        {
          LUnitID = Convert.ToInt32(cmbLength.SelectedValue);
          // A zero unit id on either side means no usable selection, so no conversion is made,
          // although the new id is still stored as the previous one below.
          if (LUnitID != 0 & this.PrevLUnitID != 0)
          {
            Control[] controls;
            controls = tabDDlimits.Controls.Find(cmbLength.Name.Replace("cmb", "txt"), true);
            if (controls.Length > 0)
            {
              TextBox txt = (TextBox)controls[0];
              double Value = Convert.ToDouble(txt.Text);
              Val = UnitSystemClass.ConvertLength(Value, (LengthUnits)PrevLUnitID, (LengthUnits)LUnitID);
              txt.Text = Val.value.ToString();
            }
            // Focus moves through each listed ductile detailing text box in turn and ends on
            // txtC_Hoopleg.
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
          // Storing the new id makes it the source unit for the next change on this combo.
          PrevLUnitID = LUnitID;
        }
        catch
        {
        }
      }
    }
    /// <summary>
    /// Captures the current unit system, length unit and force unit of a material stress group
    /// before the user picks a new one. The values are written straight into the PrevUnitSystem,
    /// PrevLengthUnitID and PrevForceUnitID fields through the ref arguments.
    /// </summary>
    private void cmbUnits_Enter2(object sender, EventArgs e)
    {
      try
      {
        ComboBox cmbUnits = (ComboBox)sender;
        GetControlUnits_Values2(cmbUnits, ref PrevUnitSystem, ref PrevLengthUnitID, ref PrevForceUnitID);
      }
      catch
      {
      }
    }

    /// <summary>
    /// Reads the unit settings of the group that owns cmbUnits and returns that group's value text
    /// box, or null if none is found. The fourth character of the name picks the role: for
    /// cmbF_fck, Substring(3, 1) is "F", so the length unit is read from cmbL_fck, the unit system
    /// from cmbUS_fck, and the text box is txt_fck.
    /// </summary>
    private TextBox GetControlUnits_Values2(ComboBox cmbUnits, ref UnitSystem UnitSystem, ref int LengthUnit, ref int ForceUnit)
    {
      Control[] cntrls = null; ;
      TextBox txt = null;
      switch (cmbUnits.Name.Substring(3, 1))
      {
        case ("F"):
          {
            ForceUnit = Convert.ToInt32(cmbUnits.SelectedValue);
            cntrls = this.Controls.Find(cmbUnits.Name.Replace("cmbF", "cmbL"), true);
            if (cntrls.Length > 0)
            {
              LengthUnit = Convert.ToInt32(((ComboBox)cntrls[0]).SelectedValue);
            }

            cntrls = this.Controls.Find(cmbUnits.Name.Replace("cmbF", "cmbUS"), true);
            if (cntrls.Length > 0)
            {
              // Only the texts "SI" and "FPS" set the unit system; any other text leaves the ref
              // value unchanged.
              if (((ComboBox)cntrls[0]).Text == "SI")
              {
                UnitSystem = UnitSystemClass.DefineSystemSI();
              }
              else if (((ComboBox)cntrls[0]).Text == "FPS")
                UnitSystem = UnitSystemClass.DefineSystemFPS();
            }

            cntrls = this.Controls.Find(cmbUnits.Name.Replace("cmbF", "txt"), true);
            if (cntrls.Length > 0)
              txt = (TextBox)cntrls[0];

            break;
          }
        case ("L"):
          {
            LengthUnit = Convert.ToInt32(cmbUnits.SelectedValue);
            cntrls = this.Controls.Find(cmbUnits.Name.Replace("cmbL", "cmbF"), true);
            if (cntrls.Length > 0)
            {
              ForceUnit = Convert.ToInt32(((ComboBox)cntrls[0]).SelectedValue);
            }

            cntrls = this.Controls.Find(cmbUnits.Name.Replace("cmbL", "cmbUS"), true);
            if (cntrls.Length > 0)
            {
              if (((ComboBox)cntrls[0]).Text == "SI")
              {
                UnitSystem = UnitSystemClass.DefineSystemSI();
              }
              else if (((ComboBox)cntrls[0]).Text == "FPS")
                UnitSystem = UnitSystemClass.DefineSystemFPS();
            }

            cntrls = this.Controls.Find(cmbUnits.Name.Replace("cmbL", "txt"), true);
            if (cntrls.Length > 0)
              txt = (TextBox)cntrls[0];

            break;
          }
        // A unit system combo's value of 1 selects SI, and any other value selects FPS.
        case ("U"):
          {
            if ((int)cmbUnits.SelectedValue == 1)
            {
              UnitSystem = UnitSystemClass.DefineSystemSI();

            }
            else
              UnitSystem = UnitSystemClass.DefineSystemFPS();

            // When the system really changes, the force and length combos of the group are
            // refilled for the new system. isDataBinding is held true during the refill so their
            // own change handlers do not convert the value.
            if (UnitSystem.uSysID != PrevUnitSystem.uSysID)
            {
              isDataBinding = true;

              // The part after the underscore names the group, for example "fy" from cmbUS_fy;
              // other groups are not rebound.
              switch (cmbUnits.Name.Split('_')[1])
              {
                case ("fck"):
                  {
                    BindForceUnits(cmbF_fck, cmbUS_fck);
                    BindLenghtUnits(cmbL_fck, cmbUS_fck);
                    break;
                  }
                case ("fck1"):
                  {
                    BindForceUnits(cmbF_fck1, cmbUS_fck1);
                    BindLenghtUnits(cmbL_fck1, cmbUS_fck1);
                    break;
                  }
                case ("fy"):
                  {
                    BindForceUnits(cmbF_fy, cmbUS_fy);
                    BindLenghtUnits(cmbL_fy, cmbUS_fy);
                    break;
                  }
              }
              isDataBinding = false;
            }

            // The force and length units are read after any rebinding, so they reflect the
            // refilled combos.
            cntrls = this.Controls.Find(cmbUnits.Name.Replace("cmbUS", "cmbF"), true);
            if (cntrls.Length > 0)
            {
              ForceUnit = Convert.ToInt32(((ComboBox)cntrls[0]).SelectedValue);
            }

            cntrls = this.Controls.Find(cmbUnits.Name.Replace("cmbUS", "cmbL"), true);
            if (cntrls.Length > 0)
            {
              LengthUnit = Convert.ToInt32(((ComboBox)cntrls[0]).SelectedValue);
            }

            cntrls = this.Controls.Find(cmbUnits.Name.Replace("cmbUS", "txt"), true);
            if (cntrls.Length > 0)
              txt = (TextBox)cntrls[0];

            break;
          }
      }
      return (TextBox)txt;
    }

    /// <summary>
    /// Converts a stress value in the group's text box from the previous force, length and unit
    /// system to the newly selected ones. The new result is kept in the matching Stress field and
    /// written back as text. The new units then become the previous ones for the next change.
    /// </summary>
    private void cmbUnits_SelectedIndexChanged2(object sender, EventArgs e)
    {
      try
      {
        if (!isDataBinding)
        {
          ComboBox cmbSender = (ComboBox)sender;
          TextBox txtSender = null;
          int LengthUnit = 0, ForceUnit = 0;
          UnitSystem UnitSystem = new UnitSystem();
          double Value;

          txtSender = GetControlUnits_Values(cmbSender, ref UnitSystem, ref LengthUnit, ref ForceUnit);
          // If no text box was found, or its text is not a number, this line throws and the empty
          // catch leaves the Prev fields unchanged.
          Value = Convert.ToDouble(txtSender.Text);

          // Only the groups named fck2, fck1 and fy are converted; for any other name the Prev
          // fields are still updated below.
          switch (cmbSender.Name.Split('_')[1])
          {
            case ("fck2"):
              {
                Stressfck = UnitSystemClass.ConvertStress(Value, (ForceUnits)PrevForceUnitID, (LengthUnits)PrevLengthUnitID, (ForceUnits)ForceUnit, (LengthUnits)LengthUnit, PrevUnitSystem, UnitSystem);
                txt_fck2.Text = Stressfck.value.ToString();
                break;
              }
            case ("fck1"):
              {
                Stressfck1 = UnitSystemClass.ConvertStress(Value, (ForceUnits)PrevForceUnitID, (LengthUnits)PrevLengthUnitID, (ForceUnits)ForceUnit, (LengthUnits)LengthUnit, PrevUnitSystem, UnitSystem);
                txt_fck1.Text = Stressfck1.value.ToString();
                break;
              }
            case ("fy"):
              {
                Stressfy = UnitSystemClass.ConvertStress(Value, (ForceUnits)PrevForceUnitID, (LengthUnits)PrevLengthUnitID, (ForceUnits)ForceUnit, (LengthUnits)LengthUnit, PrevUnitSystem, UnitSystem);
                txt_fy.Text = Stressfy.value.ToString();
                break;
              }
          }
          PrevForceUnitID = ForceUnit;
          PrevLengthUnitID = LengthUnit;
          PrevUnitSystem = UnitSystem;
        }
      }
      catch
      {
      }
    }

    /// <summary>
    /// Keeps the shown live load reduction factor and the earthquake row's value in step: the first
    /// list entry gives 0.25 and any other entry gives 0.5.
    /// </summary>
    private void cmbLLRedFactor_SelectedIndexChanged(object sender, EventArgs e)
    {
      if (cmbLLRedFactor.SelectedIndex == 0)
      {
        this.txtLLRedFactor.Text = "0.25";
        drEarthQuake.LLRedFactor = 0.25;
      }
      else
      {
        txtLLRedFactor.Text = "0.5";
        drEarthQuake.LLRedFactor = 0.5;
      }
    }

    /// <summary>
    /// Keeps the earthquake row flag in step with the check box. Next is shown only while at least
    /// one of the earthquake, wind or ductile detailing options is ticked, and Back is enabled
    /// everywhere except on the first tab.
    /// </summary>
    private void chkEarthquake_Click(object sender, EventArgs e)
    {
      if (chkEarthquake.Checked)
      {
        drEarthQuake.Visiable = true;
      }
      else
      {
        drEarthQuake.Visiable = false;
      }

      // The non-short-circuit & evaluates all three Checked properties; the result is the same as
      // with &&.
      if (!(chkEarthquake.Checked) & !(chkWind.Checked) & !(chkDD.Checked))
      {
        btnNext.Visible = false;
      }
      else
        btnNext.Visible = true;

      if (tabData.SelectedTab.Name.ToLower() == "tpexport")
      {
        btnBack.Enabled = false;
      }
      else
        btnBack.Enabled = true;
    }

    /// <summary>
    /// Handles the wind check box the same way as chkEarthquake_Click, but toggles the wind row
    /// flag drk1.
    /// </summary>
    private void chkWind_Click(object sender, EventArgs e)
    {
      if (chkWind.Checked)
      {
        drk1.Visiable = true;
      }
      else
      {
        drk1.Visiable = false;
      }

      if (!(chkEarthquake.Checked) & !(chkWind.Checked) & !(chkDD.Checked))
      {
        btnNext.Visible = false;
      }
      else
        btnNext.Visible = true;

      if (tabData.SelectedTab.Name.ToLower() == "tpexport")
      {
        btnBack.Enabled = false;
      }
      else
        btnBack.Enabled = true;
    }

    private void STAADexport_Click(object sender, EventArgs e)
    {

    }
    #endregion

    /// <summary>
    /// Re-applies the same Next and Back rules as the other check box handlers; ductile detailing
    /// has no data row flag to toggle.
    /// </summary>
    private void chkDD_Click(object sender, EventArgs e)
    {
      if (!(chkEarthquake.Checked) & !(chkWind.Checked) & !(chkDD.Checked))
         btnNext.Visible = false;
      else
       btnNext.Visible = true;
      if (tabData.SelectedTab.Name.ToLower() == "tpexport")
        btnBack.Enabled = false;
      else
        btnBack.Enabled = true;
    }
  }
}
