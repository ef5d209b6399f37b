/*
 * Fills WinForms combo boxes from GARDENIA.UnitSystems lists, showing each item's Symbol and
 * storing its Value, and reads a combo's selected value back as an integer. For force and length
 * lists, another combo's selected index picks which unit system's units appear. So the system
 * combo's selection must be set before those lists are bound.
 */
using System;
using System.Reflection;
using System.Diagnostics.CodeAnalysis;
using System.Windows.Forms;

using MelnoNix;


namespace MelnoNix
  {
    public class UnitSystemClass : GARDENIA.UnitSystems
      {
        public static void BindLenghtUnits(ComboBox DestComboBox)
          {
            try {
                #region " AEC.UnitSystems.GetLengthUnits(); "
                DestComboBox.DataSource = GARDENIA.UnitSystems.GetLengthUnits();
                DestComboBox.DisplayMember = "Symbol";
                DestComboBox.ValueMember = "Value";
                #endregion
              }
            catch (Exception error) {
                // Failures are reported through ErrorSystem.TraceService with the message, method
                // name and current time, and are not rethrown.
                ErrorSystem.TraceService(
                      "Error Message : " + error.Message +
                      ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() +
                      ", Time : " + DateTime.Now
                      );
              }
          }
        public static void BindUnits(ComboBox DestComboBox, ComboBox UnitSysComboBox, string FundUnitType)
          {
            try {
                // An unmatched type string leaves DataSource unchanged. A null FundUnitType throws
                // here, and the empty catch discards that exception.
                switch (FundUnitType.ToString()) {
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
              }
            catch {}
          }
        public static int cmbUnits_Enter(object sender, EventArgs e)
          {
            ComboBox cmb = (ComboBox)sender;
            // A null SelectedValue gives 0, while a non-numeric value throws uncaught.
            int sysID = Convert.ToInt32(cmb.SelectedValue);
            return sysID;
          }
      }
  }
