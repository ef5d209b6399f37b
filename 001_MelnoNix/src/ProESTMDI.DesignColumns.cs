/*
 * Designs the columns of the current floor when its menu item is clicked, and only for a floor
 * that has no ClmAECDesign rows yet. For each column member on the floor, the members directly
 * below and above it are found through COLDesignForces. PublicClass.GetFactoredLoads is then
 * called for each of the three members with the shared dtLoadCase table. A scan of that table
 * picks, for each member, the row with the largest absolute value of each of the six force and
 * moment components. Those rows feed AutoCADUtil.ColumnDesign, whose bar and tie text goes into a
 * new ClmAECDesign row and back onto the column's COLDesignForces row.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;

namespace MelnoNix
{
public partial class ProESTMDI : Form
{
private void tsmDesignColumns_Click(object sender, EventArgs e)
{
try {
int num = 0;
int num3 = 0;
// FindByID returns null when Program.CurrentFloor matches no floor ID, so the row.ID read that
// follows throws and ends in the outer catch with a message box.
BuildingDBase.FDRow row = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));
DataRow[] rowArray = null;
DataRow[] rowArray2 = null;
DataRow[] rowArray3 = null;
DataRow[] rowArray4 = null;
DataRow[] rowArray5 = null;
DataRow[] rowArray6 = null;
double num2 = 0.0;
int num4 = 0;
BuildingDBase.ClmWrostLoadCasesRow row2 = null;
BuildingDBase.ClmWrostLoadCasesRow row3 = null;
// The field is replaced once per click, not once per column, and the same table is passed to every
// GetFactoredLoads call. The scan further down reads all of its rows and keeps only those whose
// MID is one of the three members of the column in hand.
dtLoadCase = new BuildingDBase.ClmWrostLoadCasesDataTable();
// The maxima and row IDs fall into three groups of six (FX, FY, FZ, MX, MY, MZ): num10 to num15
// with num22 to num27 for the member above, d and num5 to num9 with num28 to num33 for the current
// member, and num16 to num21 with num34 to num39 for the member below.
double d = double.MinValue;
double num5 = double.MinValue;
double num6 = double.MinValue;
double num7 = double.MinValue;
double num8 = double.MinValue;
double num9 = double.MinValue;
double num10 = double.MinValue;
double num11 = double.MinValue;
double num12 = double.MinValue;
double num13 = double.MinValue;
double num14 = double.MinValue;
double num15 = double.MinValue;
double num16 = double.MinValue;
double num17 = double.MinValue;
double num18 = double.MinValue;
double num19 = double.MinValue;
double num20 = double.MinValue;
double num21 = double.MinValue;
int num22 = -1;
int num23 = -1;
int num24 = -1;
int num25 = -1;
int num26 = -1;
int num27 = -1;
int num28 = -1;
int num29 = -1;
int num30 = -1;
int num31 = -1;
int num32 = -1;
int num33 = -1;
int num34 = -1;
int num35 = -1;
int num36 = -1;
int num37 = -1;
int num38 = -1;
int num39 = -1;
// Once a floor holds any ClmAECDesign row, clicking again does nothing, including after a run that
// stopped partway.
if (ME.dsbuildingDBase.ClmAECDesign.Select("FID=" + row.ID).Length == 0)
{
foreach (BuildingDBase.ColumnMemberRow m in ME.dsbuildingDBase.ColumnMember.Select("FID=" + row.ID))
{
string cN = m.CN;
// Members are selected by FID equal to the floor's ID, so qS is the current floor ID, and qS + 1
// and qS - 1 below address the floors above and below.
int qS = m.FID;
num = 0;
num3 = 0;
// Fetches this column's force rows on the floor below, this floor and the floor above. The second
// item of each row is read as a member ID and is later looked up with FindByCMID. With only one
// row, both neighbours stay 0.
DataRow[] rowArray7 = ME.dsbuildingDBase.COLDesignForces.Select("CN='" + m.CN + "'AND FID <='" + (row.ID + 1) + "'AND FID >='" + (row.ID - 1) + "'");
// Two rows mean the column exists on only one neighbouring floor. The first row is taken as the
// member below when its FID is lower than the current floor, and the second row as the member
// above when its FID is higher, which assumes the rows come back in ascending FID order.
if ((rowArray7.Length == 2) && (Convert.ToInt32(rowArray7[0]["FID"]) < row.ID))
{
num3 = Convert.ToInt32(rowArray7[0].ItemArray[1]);
}
if ((rowArray7.Length == 2) && (Convert.ToInt32(rowArray7[1]["FID"]) > row.ID))
{
num = Convert.ToInt32(rowArray7[1].ItemArray[1]);
}
// With three rows, the first is taken as the member below and the third as the member above, again
// relying on ascending FID order.
if (rowArray7.Length == 3)
{
num3 = Convert.ToInt32(rowArray7[0].ItemArray[1]);
}
if (rowArray7.Length == 3)
{
num = Convert.ToInt32(rowArray7[2].ItemArray[1]);
}
// num and num3 are reset for each column and set only when the matching case fires, so 0 means
// the column has no member on that side.
if (num != 0)
{
// Load cases for the member above are read at FID qS + 1. Dead load takes every Load between the
// second items of the first and last DL rows. Live load takes only the first LL row. Earthquake
// and wind take up to two rows each.
if (ME.dsbuildingDBase.DL.Rows.Count > 0)
{
rowArray = ME.dsbuildingDBase.ClmWrostLoadCases.Select("CN='" + cN.ToString().Trim() + "'AND FID ='" + (qS + 1) + "'AND Load >='" + ME.dsbuildingDBase.DL.Rows[0].ItemArray[1] + "' AND Load <='" + ME.dsbuildingDBase.DL.Rows[ME.dsbuildingDBase.DL.Rows.Count - 1].ItemArray[1] + "'");
}
if (ME.dsbuildingDBase.LL.Rows.Count > 0)
{
rowArray2 = ME.dsbuildingDBase.ClmWrostLoadCases.Select("CN='" + cN.ToString().Trim() + "'AND FID ='" + (qS + 1) + "'AND Load ='" + ME.dsbuildingDBase.LL.Rows[0].ItemArray[1] + "'");
}
if (ME.dsbuildingDBase.EQ.Rows.Count > 0)
{
rowArray3 = ME.dsbuildingDBase.ClmWrostLoadCases.Select("CN='" + cN.ToString().Trim() + "'AND FID ='" + (qS + 1) + "'AND Load ='" + ME.dsbuildingDBase.EQ.Rows[0].ItemArray[1] + "'");
}
if (ME.dsbuildingDBase.EQ.Rows.Count > 1)
{
rowArray5 = ME.dsbuildingDBase.ClmWrostLoadCases.Select("CN='" + cN.ToString().Trim() + "'AND FID ='" + (qS + 1) + "'AND Load ='" + ME.dsbuildingDBase.EQ.Rows[1].ItemArray[1] + "'");
}
if (ME.dsbuildingDBase.WL.Rows.Count > 0)
{
rowArray4 = ME.dsbuildingDBase.ClmWrostLoadCases.Select("CN='" + cN.ToString().Trim() + "'AND FID ='" + (qS + 1) + "'AND Load ='" + ME.dsbuildingDBase.WL.Rows[0].ItemArray[1] + "'");
}
if (ME.dsbuildingDBase.WL.Rows.Count > 1)
{
rowArray6 = ME.dsbuildingDBase.ClmWrostLoadCases.Select("CN='" + cN.ToString().Trim() + "'AND FID ='" + (qS + 1) + "'AND Load ='" + ME.dsbuildingDBase.WL.Rows[1].ItemArray[1] + "'");
}
// The factored cases are requested for the member above, whose ID is num.
PublicClass.GetFactoredLoads(false, false, ref num2, rowArray, rowArray2, rowArray3, rowArray5, rowArray4, rowArray6, ref num4, null, null, row2, row3, num, dtLoadCase, qS, cN, true);
}
// The same queries are made on the current floor, for the current member, whenever its CMID is
// non-zero.
if (m.CMID != 0)
{
if (ME.dsbuildingDBase.DL.Rows.Count > 0)
{
rowArray = ME.dsbuildingDBase.ClmWrostLoadCases.Select("CN='" + cN.ToString().Trim() + "'AND FID ='" + qS + "'AND Load >='" + ME.dsbuildingDBase.DL.Rows[0].ItemArray[1] + "' AND Load <='" + ME.dsbuildingDBase.DL.Rows[ME.dsbuildingDBase.DL.Rows.Count - 1].ItemArray[1] + "'");
}
if (ME.dsbuildingDBase.LL.Rows.Count > 0)
{
rowArray2 = ME.dsbuildingDBase.ClmWrostLoadCases.Select("CN='" + cN.ToString().Trim() + "'AND FID ='" + qS + "'AND Load ='" + ME.dsbuildingDBase.LL.Rows[0].ItemArray[1] + "'");
}
if (ME.dsbuildingDBase.EQ.Rows.Count > 0)
{
rowArray3 = ME.dsbuildingDBase.ClmWrostLoadCases.Select("CN='" + cN.ToString().Trim() + "'AND FID ='" + qS + "'AND Load ='" + ME.dsbuildingDBase.EQ.Rows[0].ItemArray[1] + "'");
}
if (ME.dsbuildingDBase.EQ.Rows.Count > 1)
{
rowArray5 = ME.dsbuildingDBase.ClmWrostLoadCases.Select("CN='" + cN.ToString().Trim() + "'AND FID ='" + qS + "'AND Load ='" + ME.dsbuildingDBase.EQ.Rows[1].ItemArray[1] + "'");
}
if (ME.dsbuildingDBase.WL.Rows.Count > 0)
{
rowArray4 = ME.dsbuildingDBase.ClmWrostLoadCases.Select("CN='" + cN.ToString().Trim() + "'AND FID ='" + qS + "'AND Load ='" + ME.dsbuildingDBase.WL.Rows[0].ItemArray[1] + "'");
}
if (ME.dsbuildingDBase.WL.Rows.Count > 1)
{
rowArray6 = ME.dsbuildingDBase.ClmWrostLoadCases.Select("CN='" + cN.ToString().Trim() + "'AND FID ='" + qS + "'AND Load ='" + ME.dsbuildingDBase.WL.Rows[1].ItemArray[1] + "'");
}
PublicClass.GetFactoredLoads(false, false, ref num2, rowArray, rowArray2, rowArray3, rowArray5, rowArray4, rowArray6, ref num4, null, null, row2, row3, m.CMID, dtLoadCase, qS, cN, true);
}
// The same queries are made on the floor below, for the member below.
if (num3 != 0)
{
if (ME.dsbuildingDBase.DL.Rows.Count > 0)
{
rowArray = ME.dsbuildingDBase.ClmWrostLoadCases.Select("CN='" + cN.ToString().Trim() + "'AND FID ='" + (qS - 1) + "'AND Load >='" + ME.dsbuildingDBase.DL.Rows[0].ItemArray[1] + "' AND Load <='" + ME.dsbuildingDBase.DL.Rows[ME.dsbuildingDBase.DL.Rows.Count - 1].ItemArray[1] + "'");
}
if (ME.dsbuildingDBase.LL.Rows.Count > 0)
{
rowArray2 = ME.dsbuildingDBase.ClmWrostLoadCases.Select("CN='" + cN.ToString().Trim() + "'AND FID ='" + (qS - 1) + "'AND Load ='" + ME.dsbuildingDBase.LL.Rows[0].ItemArray[1] + "'");
}
if (ME.dsbuildingDBase.EQ.Rows.Count > 0)
{
rowArray3 = ME.dsbuildingDBase.ClmWrostLoadCases.Select("CN='" + cN.ToString().Trim() + "'AND FID ='" + (qS - 1) + "'AND Load ='" + ME.dsbuildingDBase.EQ.Rows[0].ItemArray[1] + "'");
}
if (ME.dsbuildingDBase.EQ.Rows.Count > 1)
{
rowArray5 = ME.dsbuildingDBase.ClmWrostLoadCases.Select("CN='" + cN.ToString().Trim() + "'AND FID ='" + (qS - 1) + "'AND Load ='" + ME.dsbuildingDBase.EQ.Rows[1].ItemArray[1] + "'");
}
if (ME.dsbuildingDBase.WL.Rows.Count > 0)
{
rowArray4 = ME.dsbuildingDBase.ClmWrostLoadCases.Select("CN='" + cN.ToString().Trim() + "'AND FID ='" + (qS - 1) + "'AND Load ='" + ME.dsbuildingDBase.WL.Rows[0].ItemArray[1] + "'");
}
if (ME.dsbuildingDBase.WL.Rows.Count > 1)
{
rowArray6 = ME.dsbuildingDBase.ClmWrostLoadCases.Select("CN='" + cN.ToString().Trim() + "'AND FID ='" + (qS - 1) + "'AND Load ='" + ME.dsbuildingDBase.WL.Rows[1].ItemArray[1] + "'");
}
PublicClass.GetFactoredLoads(false, false, ref num2, rowArray, rowArray2, rowArray3, rowArray5, rowArray4, rowArray6, ref num4, null, null, row2, row3, num3, dtLoadCase, qS, cN, true);
}
// The maxima and IDs are reset for every column, so a governing row found for one column never
// carries over to the next.
num10 = double.MinValue;
num11 = double.MinValue;
num12 = double.MinValue;
num13 = double.MinValue;
num14 = double.MinValue;
num15 = double.MinValue;
d = double.MinValue;
num5 = double.MinValue;
num6 = double.MinValue;
num7 = double.MinValue;
num8 = double.MinValue;
num9 = double.MinValue;
num16 = double.MinValue;
num17 = double.MinValue;
num18 = double.MinValue;
num19 = double.MinValue;
num20 = double.MinValue;
num21 = double.MinValue;
num22 = -1;
num23 = -1;
num24 = -1;
num25 = -1;
num26 = -1;
num27 = -1;
num28 = -1;
num29 = -1;
num30 = -1;
num31 = -1;
num32 = -1;
num33 = -1;
num34 = -1;
num35 = -1;
num36 = -1;
num37 = -1;
num38 = -1;
num39 = -1;
// The scan clears IsMax on every row it visits, so each row copied into table2 carries IsMax as
// false.
foreach (BuildingDBase.ClmWrostLoadCasesRow row4 in dtLoadCase.Rows)
{
row4.IsMax = false;
// A row is tested against the above, current and below members in that order and counts only for
// the first it matches. Rows matching none are ignored.
if (num == Convert.ToInt32(row4.MID))
{
// The comparison is strict, so on a tie the first row seen wins. For example, FX values of -50, 30
// and 50 give a maximum of 50 and keep the ID of the -50 row. Starting from double.MinValue, the
// first matching row always sets every component.
if (Math.Abs(row4.FX) > num10)
{
num10 = Math.Abs(row4.FX);
num22 = row4.ID;
}
if (Math.Abs(row4.FY) > num11)
{
num11 = Math.Abs(row4.FY);
num23 = row4.ID;
}
if (Math.Abs(row4.FZ) > num12)
{
num12 = Math.Abs(row4.FZ);
num24 = row4.ID;
}
if (Math.Abs(row4.MX) > num13)
{
num13 = Math.Abs(row4.MX);
num25 = row4.ID;
}
if (Math.Abs(row4.MY) > num14)
{
num14 = Math.Abs(row4.MY);
num26 = row4.ID;
}
if (Math.Abs(row4.MZ) > num15)
{
num15 = Math.Abs(row4.MZ);
num27 = row4.ID;
}
continue;
}
if (m.CMID == row4.MID)
{
if (Math.Abs(row4.FX) > d)
{
d = Math.Abs(row4.FX);
num28 = row4.ID;
}
if (Math.Abs(row4.FY) > num5)
{
num5 = Math.Abs(row4.FY);
num29 = row4.ID;
}
if (Math.Abs(row4.FZ) > num6)
{
num6 = Math.Abs(row4.FZ);
num30 = row4.ID;
}
if (Math.Abs(row4.MX) > num7)
{
num7 = Math.Abs(row4.MX);
num31 = row4.ID;
}
if (Math.Abs(row4.MY) > num8)
{
num8 = Math.Abs(row4.MY);
num32 = row4.ID;
}
if (Math.Abs(row4.MZ) > num9)
{
num9 = Math.Abs(row4.MZ);
num33 = row4.ID;
}
continue;
}
// Rows that belong to neither the above nor the current member and whose MID is not num3 are
// skipped here.
if (num3 != row4.MID)
{
continue;
}
if (Math.Abs(row4.FX) > num16)
{
num16 = Math.Abs(row4.FX);
num34 = row4.ID;
}
if (Math.Abs(row4.FY) > num17)
{
num17 = Math.Abs(row4.FY);
num35 = row4.ID;
}
if (Math.Abs(row4.FZ) > num18)
{
num18 = Math.Abs(row4.FZ);
num36 = row4.ID;
}
if (Math.Abs(row4.MX) > num19)
{
num19 = Math.Abs(row4.MX);
num37 = row4.ID;
}
if (Math.Abs(row4.MY) > num20)
{
num20 = Math.Abs(row4.MY);
num38 = row4.ID;
}
if (Math.Abs(row4.MZ) > num21)
{
num21 = Math.Abs(row4.MZ);
num39 = row4.ID;
}
}
// table2 holds the governing rows for this column only and is created anew for each column.
BuildingDBase.ClmWrostLoadCasesDataTable table2 = new BuildingDBase.ClmWrostLoadCasesDataTable();
BuildingDBase.ClmWrostLoadCasesRow row5 = null;
// values keeps the IDs already copied. A load case that governs several components is added once,
// so table2 holds between 0 and 18 rows. For example, if one row governs both FX and MZ of the
// current member, only one copy is added.
List<int> values = new List<int>();
BuildingDBase.ColumnMemberRow member = null;
BuildingDBase.ColumnMemberRow row9 = null;
// member and row9 stay null when there is no member above or below. Rows from the above group are
// then added with a null member row.
if (num != 0)
{
member = ME.dsbuildingDBase.ColumnMember.FindByCMID(num);
}
if (num3 != 0)
{
row9 = ME.dsbuildingDBase.ColumnMember.FindByCMID(num3);
}
// The groups are copied above first, then current, then below. A row ID already added under an
// earlier group is not added again under a later one.
if ((num22 != -1) && !values.Contains(num22))
{
values.Add(num22);
row5 = dtLoadCase.FindByID(num22);
table2.AddClmWrostLoadCasesRow(member, row5.FID, row5.CN, row5.LoadCase, row5.Load, row5.JT, row5.FX, row5.FY, row5.FZ, row5.MX, row5.MY, row5.MZ, row5.IsMax);
}
if ((num23 != -1) && !values.Contains(num23))
{
values.Add(num23);
row5 = dtLoadCase.FindByID(num23);
table2.AddClmWrostLoadCasesRow(member, row5.FID, row5.CN, row5.LoadCase, row5.Load, row5.JT, row5.FX, row5.FY, row5.FZ, row5.MX, row5.MY, row5.MZ, row5.IsMax);
}
if ((num24 != -1) && !values.Contains(num24))
{
values.Add(num24);
row5 = dtLoadCase.FindByID(num24);
table2.AddClmWrostLoadCasesRow(member, row5.FID, row5.CN, row5.LoadCase, row5.Load, row5.JT, row5.FX, row5.FY, row5.FZ, row5.MX, row5.MY, row5.MZ, row5.IsMax);
}
if ((num25 != -1) && !values.Contains(num25))
{
values.Add(num25);
row5 = dtLoadCase.FindByID(num25);
table2.AddClmWrostLoadCasesRow(member, row5.FID, row5.CN, row5.LoadCase, row5.Load, row5.JT, row5.FX, row5.FY, row5.FZ, row5.MX, row5.MY, row5.MZ, row5.IsMax);
}
if ((num26 != -1) && !values.Contains(num26))
{
values.Add(num26);
row5 = dtLoadCase.FindByID(num26);
table2.AddClmWrostLoadCasesRow(member, row5.FID, row5.CN, row5.LoadCase, row5.Load, row5.JT, row5.FX, row5.FY, row5.FZ, row5.MX, row5.MY, row5.MZ, row5.IsMax);
}
if ((num27 != -1) && !values.Contains(num27))
{
values.Add(num27);
row5 = dtLoadCase.FindByID(num27);
table2.AddClmWrostLoadCasesRow(member, row5.FID, row5.CN, row5.LoadCase, row5.Load, row5.JT, row5.FX, row5.FY, row5.FZ, row5.MX, row5.MY, row5.MZ, row5.IsMax);
}
if ((num28 != -1) && !values.Contains(num28))
{
values.Add(num28);
row5 = dtLoadCase.FindByID(num28);
table2.AddClmWrostLoadCasesRow(m, row5.FID, row5.CN, row5.LoadCase, row5.Load, row5.JT, row5.FX, row5.FY, row5.FZ, row5.MX, row5.MY, row5.MZ, row5.IsMax);
}
if ((num29 != -1) && !values.Contains(num29))
{
values.Add(num29);
row5 = dtLoadCase.FindByID(num29);
table2.AddClmWrostLoadCasesRow(m, row5.FID, row5.CN, row5.LoadCase, row5.Load, row5.JT, row5.FX, row5.FY, row5.FZ, row5.MX, row5.MY, row5.MZ, row5.IsMax);
}
if ((num30 != -1) && !values.Contains(num30))
{
values.Add(num30);
row5 = dtLoadCase.FindByID(num30);
table2.AddClmWrostLoadCasesRow(m, row5.FID, row5.CN, row5.LoadCase, row5.Load, row5.JT, row5.FX, row5.FY, row5.FZ, row5.MX, row5.MY, row5.MZ, row5.IsMax);
}
if ((num31 != -1) && !values.Contains(num31))
{
values.Add(num31);
row5 = dtLoadCase.FindByID(num31);
table2.AddClmWrostLoadCasesRow(m, row5.FID, row5.CN, row5.LoadCase, row5.Load, row5.JT, row5.FX, row5.FY, row5.FZ, row5.MX, row5.MY, row5.MZ, row5.IsMax);
}
if ((num32 != -1) && !values.Contains(num32))
{
values.Add(num32);
row5 = dtLoadCase.FindByID(num32);
table2.AddClmWrostLoadCasesRow(m, row5.FID, row5.CN, row5.LoadCase, row5.Load, row5.JT, row5.FX, row5.FY, row5.FZ, row5.MX, row5.MY, row5.MZ, row5.IsMax);
}
if ((num33 != -1) && !values.Contains(num33))
{
values.Add(num33);
row5 = dtLoadCase.FindByID(num33);
table2.AddClmWrostLoadCasesRow(m, row5.FID, row5.CN, row5.LoadCase, row5.Load, row5.JT, row5.FX, row5.FY, row5.FZ, row5.MX, row5.MY, row5.MZ, row5.IsMax);
}
if ((num34 != -1) && !values.Contains(num34))
{
values.Add(num34);
row5 = dtLoadCase.FindByID(num34);
table2.AddClmWrostLoadCasesRow(row9, row5.FID, row5.CN, row5.LoadCase, row5.Load, row5.JT, row5.FX, row5.FY, row5.FZ, row5.MX, row5.MY, row5.MZ, row5.IsMax);
}
if ((num35 != -1) && !values.Contains(num35))
{
values.Add(num35);
row5 = dtLoadCase.FindByID(num35);
table2.AddClmWrostLoadCasesRow(row9, row5.FID, row5.CN, row5.LoadCase, row5.Load, row5.JT, row5.FX, row5.FY, row5.FZ, row5.MX, row5.MY, row5.MZ, row5.IsMax);
}
if ((num36 != -1) && !values.Contains(num36))
{
values.Add(num36);
row5 = dtLoadCase.FindByID(num36);
table2.AddClmWrostLoadCasesRow(row9, row5.FID, row5.CN, row5.LoadCase, row5.Load, row5.JT, row5.FX, row5.FY, row5.FZ, row5.MX, row5.MY, row5.MZ, row5.IsMax);
}
if ((num37 != -1) && !values.Contains(num37))
{
values.Add(num37);
row5 = dtLoadCase.FindByID(num37);
table2.AddClmWrostLoadCasesRow(row9, row5.FID, row5.CN, row5.LoadCase, row5.Load, row5.JT, row5.FX, row5.FY, row5.FZ, row5.MX, row5.MY, row5.MZ, row5.IsMax);
}
if ((num38 != -1) && !values.Contains(num38))
{
values.Add(num38);
row5 = dtLoadCase.FindByID(num38);
table2.AddClmWrostLoadCasesRow(row9, row5.FID, row5.CN, row5.LoadCase, row5.Load, row5.JT, row5.FX, row5.FY, row5.FZ, row5.MX, row5.MY, row5.MZ, row5.IsMax);
}
if ((num39 != -1) && !values.Contains(num39))
{
values.Add(num39);
row5 = dtLoadCase.FindByID(num39);
table2.AddClmWrostLoadCasesRow(row9, row5.FID, row5.CN, row5.LoadCase, row5.Load, row5.JT, row5.FX, row5.FY, row5.FZ, row5.MX, row5.MY, row5.MZ, row5.IsMax);
}
// Every options row used for the design is the first row of its DBOptions table.
DBOptions.ColumnSpecRow row10 = ME.dsReBarOptions.ColumnSpec[0];
BuildingDBase.ColumnMemberRow row11 = ME.dsbuildingDBase.ColumnMember.FindByCMID(m.CMID);
// A column with no COLDesignForces row for its CMID is skipped and gets no ClmAECDesign row.
DataRow[] forceRows = ME.dsbuildingDBase.COLDesignForces.Select("CMID='" + m.CMID + "'");
if (forceRows.Length == 0)
{
continue;
}
// Only the first COLDesignForces row of the member is designed and updated.
BuildingDBase.COLDesignForcesRow row12 = (BuildingDBase.COLDesignForcesRow)forceRows[0];
DBOptions.UnitSysColumnSpecRow row13 = ME.dsReBarOptions.UnitSysColumnSpec[0];
DBOptions.UnitSysGeneralSpecsRow row14 = ME.dsReBarOptions.UnitSysGeneralSpecs[0];
DBOptions.GeneralSpecsRow row15 = ME.dsReBarOptions.GeneralSpecs[0];
DBOptions.GeneralRow row16 = ME.dsReBarOptions.General[0];
string output = "";
string str3 = "";
object obj2 = null;
object designBars = null;
RCDesigner.MyTables.tSteelTiesDataTable table3 = new RCDesigner.MyTables.tSteelTiesDataTable();
// ColumnDesign sits outside the inner try, so an exception from it goes to the outer catch and
// stops the remaining columns. ClmAECDesign rows already added for earlier columns stay.
AutoCADUtil.ColumnDesign(row10, row11, row12, row13, row14, row15, row16, table2, false, ref output, ref table3, ref str3, ref obj2, ref designBars);
try
{
// Any exception in this block is discarded. The column then gets no ClmAECDesign row, TieRf may
// already have been changed, and the loop moves on to the next column.
string str4 = "";
string str5 = "";
// The first tie row gives the first tie text. For example, Legs 4, Dia 10 and Spa 150 give
// "L4#10@150", and TieRf becomes "#10@150". When ColumnDesign returns no ties, both tie texts stay
// empty.
if (((DataTable)table3).Rows.Count > 0)
{
RCDesigner.MyTables.tSteelTiesRow row17 = (RCDesigner.MyTables.tSteelTiesRow)((DataTable)table3).Rows[0];
str4 = string.Concat(new object[] { "L", row17.Legs, "#", row17.Dia, "@", row17.Spa });
// The column's detailing, schedules and 3D rebar read the first ties from its design row as
// "#dia@spacing".
row12.TieRf = string.Concat(new object[] { "#", row17.Dia, "@", row17.Spa });
// The second tie text is filled only when ColumnDesign returns more than one tie row.
if (((DataTable)table3).Rows.Count > 1)
{
row17 = (RCDesigner.MyTables.tSteelTiesRow)((DataTable)table3).Rows[1];
str5 = string.Concat(new object[] { "L", row17.Legs, "#", row17.Dia, "@", row17.Spa });
}
}
// Removes the "&Phi;" entity and turns "-" into "#", so that the bar text uses the same "#"
// separator as the tie specs.
string str6 = output.Replace("&Phi;", "").Replace("-", "#");
// The new design row links the member, the floor row and the member's CID. It carries the bar
// text, both tie texts, the column name and the floor's FN.
ME.dsbuildingDBase.ClmAECDesign.AddClmAECDesignRow(m, str6, str4, str5, m.CN, row, m.CID, row.FN);
// MainRf is written only after the design row is added, so a failure while adding the row leaves
// MainRf unchanged.
row12.MainRf = str6;
}
catch
{
}
}
}
}
catch (Exception ex)
{
// The message is shown once and the click ends. Columns designed before the failure keep their
// rows, so the floor guard then skips this floor on the next click.
PEWizard.wMsgBox(ex.Message);
}
}
}
}
