/*
 * Caches the first row of four option tables when the class first initializes, adds pairs of
 * worst-load-case rows for a column, and records combination names without duplicates.
 */
using System;
using System.Linq;
using System.Data;
namespace MelnoNix
{
    public partial class PublicClass
    {
        /// <summary>
        /// These static fields read row 0 during type initialization, so each options table must
        /// already hold a row by then.
        /// </summary>
        static DBOptions.GeneralRow drGen = ProESTMDI.ME.dsReBarOptions.General[0];
        static DBOptions.EarthQuakeDetailsRow drEarthQuake = ProESTMDI.ME.dsReBarOptions.EarthQuakeDetails[0];
        static DBOptions.WindK3Row drk3 = ProESTMDI.ME.dsReBarOptions.WindK3[0];
        static DBOptions.Windk1Row drWind = ProESTMDI.ME.dsReBarOptions.Windk1[0];

        public static void GetNewRow(BuildingDBase.ClmWrostLoadCasesDataTable dtLoadCase, ref BuildingDBase.ClmWrostLoadCasesRow dr, ref BuildingDBase.ClmWrostLoadCasesRow dr1, ref int Load, string Combination, int MID, int FloorID, string ColumnName)
        {
            BuildingDBase.ColumnMemberRow drColummProp = ProESTMDI.ME.dsbuildingDBase.ColumnMember.FindByCMID(MID);
            // Both rows get the same Load number, a factor of 1, zero values and false, and return
            // through the ref parameters.
            dr = dtLoadCase.AddClmWrostLoadCasesRow(drColummProp, FloorID, ColumnName, Combination, Load, (double)1, (double)0, (double)0, (double)0, (double)0, (double)0, (double)0, false);
            dr1 = dtLoadCase.AddClmWrostLoadCasesRow(drColummProp, FloorID, ColumnName, Combination, Load, (double)1, (double)0, (double)0, (double)0, (double)0, (double)0, (double)0, false);
            // Load rises once per pair, so Load 5 gives both rows 5 and leaves the caller with 6.
            Load = Load + 1;
        }

        public static void BindCombinations(DataTable dtComb, DataRow drComb, string Combination)
        {
            try
            {
                // Rows.Contains searches the primary key, so dtComb needs one; any exception is
                // swallowed below.
                bool Found = dtComb.Rows.Contains(Combination.ToString().Trim());
                if (Found == false)
                {
                    // drComb is passed by value, so the caller never sees this new row.
                    drComb = dtComb.NewRow();
                    drComb[0] = Combination;
                    dtComb.Rows.Add(drComb);
                }
            }
            catch
            {
            }
        }
    }
}
