/*
 * Keeps each stress value on the general-limits tab in step with its unit combo boxes. When the
 * force, length or unit-system combo for one quantity changes, the quantity's text box value is
 * converted from the previously selected units to the new ones and written back. The change
 * handler asks GetControlUnits_Values to read the sibling combos and find the text box, which it
 * does only by rewriting the sender's name prefix. The form fields PrevForceUnitID,
 * PrevLengthUnitID and PrevUnitSystem hold the units the current text is in, and they are replaced
 * after each conversion, while isDataBinding mutes the handler during rebinding.
 */
using System; 
using System.Windows.Forms;

namespace MelnoNix
{
	/// <summary>
	/// Windows form class containing controls for setting general properties 
	/// </summary>
	public partial class RebarGeneralSpecs : System.Windows.Forms.Form
	{
		// Finds the unit settings and the text box that belong to a unit combo box.
        private TextBox GetControlUnits_Values(ComboBox cmbUnits, ref GARDENIA.UnitSystems.UnitSystem UnitSystem, ref int LengthUnit, ref int ForceUnit)
        {
            // Stays null when no text box matches the combo's name or an exception occurs before
            // it is found.
            TextBox txtBox = null;
            try
            {
                Control[] Cntrls = null;
                // The fourth character of the name picks the role: "cmbF_Tensile" gives "F",
                // "cmbL_Tensile" gives "L" and "cmbUS_Tensile" gives "U". Any other name leaves
                // every ref value untouched, and a name shorter than four characters throws and is
                // logged.
                switch (cmbUnits.Name.Substring(3, 1))
                {
                    case "F":
                        ForceUnit = Convert.ToInt32(cmbUnits.SelectedValue);
                        // Sibling controls share the suffix, so "cmbF_Tensile" becomes
                        // "cmbL_Tensile" here and "cmbUS_Tensile" and "txt_Tensile" below. Find
                        // with true also searches containers nested inside the tab.
                        Cntrls = tabGenLimits.Controls.Find(cmbUnits.Name.Replace("cmbF", "cmbL"), true);
                        if (Cntrls.Length > 0)
                            LengthUnit = Convert.ToInt32(((System.Windows.Forms.ComboBox)Cntrls[0]).SelectedValue);
                        {
                            // This block runs whether or not a length combo was found. UnitSystem
                            // is set only when the system combo's text is exactly "SI" or "FPS";
                            // otherwise the caller's value is kept.
                            Cntrls = tabGenLimits.Controls.Find(cmbUnits.Name.Replace("cmbF", "cmbUS"), true);
                            if (Cntrls.Length > 0)
                            
                                if (((System.Windows.Forms.ComboBox)Cntrls[0]).Text == "SI")
                                    UnitSystem = GARDENIA.UnitSystems.DefineSystemSI();
                                else if (((System.Windows.Forms.ComboBox)Cntrls[0]).Text == "FPS")
                                    UnitSystem = GARDENIA.UnitSystems.DefineSystemFPS();
                        }
                        Cntrls = tabGenLimits.Controls.Find(cmbUnits.Name.Replace("cmbF", "txt"), true);
                        if (Cntrls.Length > 0)
                            txtBox = (System.Windows.Forms.TextBox)Cntrls[0];
                        break;
                    case "L":
                        // Same lookup as the force case, with the force and length roles swapped.
                        LengthUnit = Convert.ToInt32(cmbUnits.SelectedValue);
                        Cntrls = tabGenLimits.Controls.Find(cmbUnits.Name.Replace("cmbL", "cmbF"), true);
                        if (Cntrls.Length > 0)
                            ForceUnit = Convert.ToInt32(((System.Windows.Forms.ComboBox)Cntrls[0]).SelectedValue);
                        {
                            Cntrls = tabGenLimits.Controls.Find(cmbUnits.Name.Replace("cmbL", "cmbUS"), true);
                            if (Cntrls.Length > 0)
                                if (((System.Windows.Forms.ComboBox)Cntrls[0]).Text == "SI")
                                    UnitSystem = GARDENIA.UnitSystems.DefineSystemSI();
                                else if (((System.Windows.Forms.ComboBox)Cntrls[0]).Text == "FPS")
                                    UnitSystem = GARDENIA.UnitSystems.DefineSystemFPS();
                        }
                        Cntrls = tabGenLimits.Controls.Find(cmbUnits.Name.Replace("cmbL", "txt"), true);
                        if (Cntrls.Length > 0)
                            txtBox = (System.Windows.Forms.TextBox)Cntrls[0];
                        break;
                    case "U":
                        // A SelectedValue of 1 selects SI and every other value selects FPS. The
                        // cast throws if the value is not a boxed int, and the catch logs that.
                        if ((int)cmbUnits.SelectedValue == 1) UnitSystem = GARDENIA.UnitSystems.DefineSystemSI();
                        else UnitSystem = GARDENIA.UnitSystems.DefineSystemFPS();
                        // The force and length lists depend on the unit system, so they are
                        // rebound only when the system differs from the one the text is currently
                        // expressed in.
                        if (UnitSystem.uSysID != PrevUnitSystem.uSysID)
                        {
                            // Rebinding changes the force and length combos' selection, which
                            // raises their SelectedIndexChanged. The flag makes the handler skip
                            // those nested calls until it is cleared below, so the value is
                            // converted only once.
                            isDataBinding = true;
                            // The part after the underscore names the quantity, e.g. "BasicStress"
                            // from "cmbUS_BasicStress"; an unknown suffix rebinds nothing.
                            switch (cmbUnits.Name.Split('_')[1])
                            {
                                case "BasicStress":
                                    BindForceUnits(this.cmbF_BasicStress, this.cmbUS_BasicStress);
                                    BindLenghtUnits(this.cmbL_BasicStress, this.cmbUS_BasicStress);
                                    break;
                                case "BSlmt":
                                    BindForceUnits(this.cmbF_BSlmt, this.cmbUS_BSlmt);
                                    BindLenghtUnits(this.cmbL_BSlmt, this.cmbUS_BSlmt);
                                    break;
                                case "Tensile":
                                    BindForceUnits(this.cmbF_Tensile, this.cmbUS_Tensile);
                                    BindLenghtUnits(this.cmbL_Tensile, this.cmbUS_Tensile);
                                    break;
                                case "ShearStress":
                                    BindForceUnits(this.cmbF_ShearStress, this.cmbUS_ShearStress);
                                    BindLenghtUnits(this.cmbL_ShearStress, this.cmbUS_ShearStress);
                                    break;
                                case "ShearStressLmt":
                                    BindForceUnits(this.cmbF_ShearStressLmt, this.cmbUS_ShearStressLmt);
                                    BindLenghtUnits(this.cmbL_ShearStressLmt, this.cmbUS_ShearStressLmt);
                                    break;
                                default:
                                    break;
                            }
                            isDataBinding = false;
                        }

                        // Read after rebinding, so these are the selections bound for the new unit
                        // system.
                        Cntrls = tabGenLimits.Controls.Find(cmbUnits.Name.Replace("cmbUS", "cmbF"), true);
                        if (Cntrls.Length > 0)
                            ForceUnit = Convert.ToInt32(((System.Windows.Forms.ComboBox)Cntrls[0]).SelectedValue);
                        Cntrls = tabGenLimits.Controls.Find(cmbUnits.Name.Replace("cmbUS", "cmbL"), true);
                        if (Cntrls.Length > 0)
                            LengthUnit = Convert.ToInt32(((System.Windows.Forms.ComboBox)Cntrls[0]).SelectedValue);
                        Cntrls = tabGenLimits.Controls.Find(cmbUnits.Name.Replace("cmbUS", "txt"), true);
                        if (Cntrls.Length > 0)
                            txtBox = (System.Windows.Forms.TextBox)Cntrls[0];
                        break;
                    default:
                        break;
                }
            }
            catch (Exception exc)
            {
                // Errors are logged, not rethrown; ref values keep whatever was assigned before
                // the failure, and the text box found so far, possibly null, is returned.
                ErrorSystem.TraceService("Error Message : " + exc.Message + ", Form Name : " + this.Name.ToString() +
                    " Method Name : " + System.Reflection.MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }
            // The caller reads Text from this result directly, without a null check.
            return txtBox;
        }

		// Converts the value of the matching text box when a unit combo box changes
		private void cmbUnits_SelectedIndexChanged(object sender, System.EventArgs e)
		{
            try
            {
                // Skips selection changes raised while combos are being rebound, which would
                // otherwise convert a value that has not yet been adjusted.
                if (!isDataBinding)
                {
                    ComboBox cmbUnits = (System.Windows.Forms.ComboBox)sender;
                    TextBox txtBox = null;
                    int LengthUnit = 0;
                    int ForceUnit = 0;
                    GARDENIA.UnitSystems.UnitSystem UnitSystem = default(GARDENIA.UnitSystems.UnitSystem);
                    // Call GetControlUnits_Values method
                    txtBox = GetControlUnits_Values(cmbUnits, ref UnitSystem, ref LengthUnit, ref ForceUnit);
                    // Conversion will be done
                    double currentValue = Convert.ToDouble(txtBox.Text);
                    // If no text box was found or its text is not a number, the parse above
                    // throws. The catch then logs it and the Prev fields stay unchanged, so the
                    // next change still converts from the old units.
                    switch (cmbUnits.Name.Split('_')[1])
                    {
                        case "BasicStress":
                            // ConvertStress gets the value with the previous force unit, length
                            // unit and system plus the new ones; its result is stored in the
                            // matching field and its value is shown in the text box. The cases
                            // below follow the same pattern.
                            BasicStress = GARDENIA.UnitSystems.ConvertStress(currentValue, (GARDENIA.UnitSystems.ForceUnits)PrevForceUnitID, (GARDENIA.UnitSystems.LengthUnits)PrevLengthUnitID,
                                (GARDENIA.UnitSystems.ForceUnits)ForceUnit, (GARDENIA.UnitSystems.LengthUnits)LengthUnit, PrevUnitSystem, UnitSystem);
                            this.txt_BasicStress.Text = BasicStress.value.ToString();
                            break;
                        case "BSlmt":
                            StressBSlmt = GARDENIA.UnitSystems.ConvertStress(currentValue, (GARDENIA.UnitSystems.ForceUnits)PrevForceUnitID, (GARDENIA.UnitSystems.LengthUnits)PrevLengthUnitID,
                                (GARDENIA.UnitSystems.ForceUnits)ForceUnit, (GARDENIA.UnitSystems.LengthUnits)LengthUnit, PrevUnitSystem, UnitSystem);
                            this.txt_BSlmt.Text = StressBSlmt.value.ToString();
                            break;
                        case "Tensile":
                            StressTensile = GARDENIA.UnitSystems.ConvertStress(currentValue, (GARDENIA.UnitSystems.ForceUnits)PrevForceUnitID, (GARDENIA.UnitSystems.LengthUnits)PrevLengthUnitID,
                                (GARDENIA.UnitSystems.ForceUnits)ForceUnit, (GARDENIA.UnitSystems.LengthUnits)LengthUnit, PrevUnitSystem, UnitSystem);
                            this.txt_Tensile.Text = StressTensile.value.ToString();
                            break;
                        case "ShearStress":
                            ShearStress = GARDENIA.UnitSystems.ConvertStress(currentValue, (GARDENIA.UnitSystems.ForceUnits)PrevForceUnitID, (GARDENIA.UnitSystems.LengthUnits)PrevLengthUnitID,
                                (GARDENIA.UnitSystems.ForceUnits)ForceUnit, (GARDENIA.UnitSystems.LengthUnits)LengthUnit, PrevUnitSystem, UnitSystem);
                            this.txt_ShearStress.Text = ShearStress.value.ToString();
                            break;
                        case "ShearStressLmt":
                            ShearStressLmt = GARDENIA.UnitSystems.ConvertStress(currentValue, (GARDENIA.UnitSystems.ForceUnits)PrevForceUnitID, (GARDENIA.UnitSystems.LengthUnits)PrevLengthUnitID,
                                (GARDENIA.UnitSystems.ForceUnits)ForceUnit, (GARDENIA.UnitSystems.LengthUnits)LengthUnit, PrevUnitSystem, UnitSystem);
                            this.txt_ShearStressLmt.Text = ShearStressLmt.value.ToString();
                            break;
                        default:
                            break;
                    }
                    // The new units become the baseline for the next conversion. These three
                    // fields are shared by all quantity groups on the form, not kept per group.
                    PrevForceUnitID = ForceUnit;
                    PrevLengthUnitID = LengthUnit;
                    PrevUnitSystem = UnitSystem;
                }
            }
            catch (Exception exc)
            {
                // A failed conversion leaves the text box holding its old text and the baseline
                // units unchanged.
                ErrorSystem.TraceService("Error Message : " + exc.Message + ", Form Name : " + this.Name.ToString() +
                    " Method Name : " + System.Reflection.MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }
		}
	}
}
