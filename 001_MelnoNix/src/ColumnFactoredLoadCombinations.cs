/*
 * Lists the factored load-combination forces of one column member and, when they exist, of the
 * members directly above and below it. It marks each member's largest absolute force and moment,
 * and hands the marked rows to the column design. GetLoadCombinations rebuilds the shared
 * dtLoadCase table by calling PublicClass.GetFactoredLoads once per member stage, binds it to the
 * grid and fills the combination list. The combination and member lists narrow the grid through
 * dtLoadCase's DefaultView. Critical and Design Now copy the marked rows into the shared table
 * field, which every reload clears. IsLoad and IsCmbBind stop grid and list events from acting
 * while rows are rebuilt.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Data;
using System.Drawing;
using RCDesigner;

namespace MelnoNix
{
    public partial class ColumnFactoredLoadCombinations : System.Windows.Forms.Form
    {
        /// <summary>
        /// Column member whose forces are listed. Grid rows are matched against it through the
        /// Member cell, and Design Now looks up its ColumnMember and COLDesignForces rows by this
        /// id.
        /// </summary>
        int MemberID;
        /// <summary>
        /// Floor of the column. Rows for the member above are selected at FloorID + 1 and rows for
        /// the member below at FloorID - 1.
        /// </summary>
        int FloorID;
        /// <summary>
        /// Column name compared, after Trim, with the CN field in every ClmWrostLoadCases
        /// selection.
        /// </summary>
        string ColumnName;
        /// <summary>
        /// Member above, or 0 when there is none. A 0 skips its load stage and leaves it out of the
        /// member list.
        /// </summary>
        int TopMember;
        /// <summary>
        /// Member below, where 0 has the same meaning as for TopMember.
        /// </summary>
        int BottomMember;
        /// <summary>
        /// Only stores the ids and name. No data is read until the form's Load event runs
        /// GetLoadCombinations.
        /// </summary>
        public ColumnFactoredLoadCombinations(int MID, int FID ,string CN,int TID,int BID)
        {
            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();

            MemberID = MID;
            FloorID = FID;
            ColumnName = CN;
            TopMember = TID;
            BottomMember = BID;
        }

        /// <summary>
        /// Loads the rows before filling the member list, so the list's first selection can reload
        /// on top of a table that already exists.
        /// </summary>
        private void ColumnFactoredLoadCombinations_Load(object sender, System.EventArgs e)
        {
            try
            {
                // Set before loading so that CellEnter events raised while the grid binds do not
                // start the colouring.
                IsLoad = true;
                // The first fill uses no factor options and an empty filter.
                GetLoadCombinations(false, false, "");

                // Items go in the order ALL, member above, this member, member below, so index 0
                // always holds ALL.
                cmbMember.Items.Add("ALL");
                if (TopMember != 0)
                    cmbMember.Items.Add(TopMember.ToString());
                cmbMember.Items.Add(MemberID.ToString());
                if (BottomMember != 0)
                    cmbMember.Items.Add(BottomMember.ToString());
                // Selecting index 0 raises cmbMember_SelectedIndexChanged, which sees ALL and
                // calls GetLoadCombinations again with the current check box states.
                cmbMember.SelectedIndex = 0;

                // GetLoadCombinations has already cleared the flag at its end; this leaves
                // colouring enabled for later cell entries.
                IsLoad = false;
            }
            catch
            {
            }
        }

        /// <summary>
        /// Builds a new dtLoadCase in up to three stages: member above, this member, member below.
        /// Each stage selects the column's ClmWrostLoadCases rows for one floor and each load
        /// table. PublicClass.GetFactoredLoads then receives those rows together with dtt and the
        /// new dtLoadCase. ShowNoFactors and Show0_9Factors are passed unchanged to every stage.
        /// </summary>
        private void GetLoadCombinations(bool ShowNoFactors, bool Show0_9Factors, string Filter)
        {
            // Keeps CellEnter quiet until the grid has been rebound at the end of this method.
            IsLoad = true;
            double Load = 0;
            // One array each for the DL, LL, first EQ, first WL and second EQ and WL selections.
            // The same table counts decide every stage, so an array is either selected again in
            // each stage or stays null in all of them.
            DataRow[] DRdl = null;
            DataRow[] DRll = null;
            DataRow[] DReq = null;
            DataRow[] DReq1 = null;
            DataRow[] DRwl = null;
            DataRow[] DRwl1 = null;

            // A new table on every call, so rows never pile up across reloads. Later filters and
            // the colouring work on this instance.
            dtLoadCase = new BuildingDBase.ClmWrostLoadCasesDataTable();
            // Clearing the critical set makes Design Now collect a fresh one from the reloaded
            // rows instead of reusing rows from an earlier load.
            table = null;
            // Only a starting value; it is set again from the table counts before each
            // GetFactoredLoads call.
            int GenCaseNo = 13;
            DataTable dtt = new DataTable();
            // dtt collects the combination names later bound to cmbCombination through its Comb
            // column.
            DataColumn dclman = new DataColumn("Comb", typeof(System.String), "", MappingType.Element);
            dtt.Columns.Add(dclman);
            // Adding the constraint with primaryKey true makes Comb the key. The table therefore
            // refuses a second row with the same text instead of listing it twice.
            dtt.Constraints.Add("Constraint1", dclman, true);
            dclman.AllowDBNull = false;
            dclman.Unique = true;
            DataRow dr = null;
            BuildingDBase.ClmWrostLoadCasesRow drbuilding = null;
            BuildingDBase.ClmWrostLoadCasesRow drbuilding1 = null;
            // Stage for the member above, whose rows are stored under the next floor up.
            if (TopMember != 0)
            {
                // DL rows are taken as a range. Load must lie between the second field of the
                // first DL row and the second field of the last DL row, both ends included.
                if (ProESTMDI.ME.dsbuildingDBase.DL.Rows.Count > 0)
                    DRdl = ProESTMDI.ME.dsbuildingDBase.ClmWrostLoadCases.Select("CN='" + ColumnName.ToString().Trim() + "'AND FID ='" + (FloorID + 1).ToString() + "'AND Load >='" + ProESTMDI.ME.dsbuildingDBase.DL.Rows[0].ItemArray[1] + "' AND Load <='" + ProESTMDI.ME.dsbuildingDBase.DL.Rows[ProESTMDI.ME.dsbuildingDBase.DL.Rows.Count - 1].ItemArray[1] + "'");
                // LL, EQ and WL rows match Load exactly. EQ and WL add a second selection from
                // their second row only when that row exists.
                if (ProESTMDI.ME.dsbuildingDBase.LL.Rows.Count > 0)
                    DRll = ProESTMDI.ME.dsbuildingDBase.ClmWrostLoadCases.Select("CN='" + ColumnName.ToString().Trim() + "'AND FID ='" + (FloorID + 1).ToString() + "'AND Load ='" + ProESTMDI.ME.dsbuildingDBase.LL.Rows[0].ItemArray[1] + "'");
                if (ProESTMDI.ME.dsbuildingDBase.EQ.Rows.Count > 0)
                    DReq = ProESTMDI.ME.dsbuildingDBase.ClmWrostLoadCases.Select("CN='" + ColumnName.ToString().Trim() + "'AND FID ='" + (FloorID + 1).ToString() + "'AND Load ='" + ProESTMDI.ME.dsbuildingDBase.EQ.Rows[0].ItemArray[1] + "'");
                if (ProESTMDI.ME.dsbuildingDBase.EQ.Rows.Count > 1)
                    DReq1 = ProESTMDI.ME.dsbuildingDBase.ClmWrostLoadCases.Select("CN='" + ColumnName.ToString().Trim() + "'AND FID ='" + (FloorID + 1).ToString() + "'AND Load ='" + ProESTMDI.ME.dsbuildingDBase.EQ.Rows[1].ItemArray[1] + "'");
                if (ProESTMDI.ME.dsbuildingDBase.WL.Rows.Count > 0)
                    DRwl = ProESTMDI.ME.dsbuildingDBase.ClmWrostLoadCases.Select("CN='" + ColumnName.ToString().Trim() + "'AND FID ='" + (FloorID + 1).ToString() + "'AND Load ='" + ProESTMDI.ME.dsbuildingDBase.WL.Rows[0].ItemArray[1] + "'");
                if (ProESTMDI.ME.dsbuildingDBase.WL.Rows.Count > 1)
                    DRwl1 = ProESTMDI.ME.dsbuildingDBase.ClmWrostLoadCases.Select("CN='" + ColumnName.ToString().Trim() + "'AND FID ='" + (FloorID + 1).ToString() + "'AND Load ='" + ProESTMDI.ME.dsbuildingDBase.WL.Rows[1].ItemArray[1] + "'");
                // Case count from which load tables have rows: 13 when EQ and WL both do, 9 when
                // only one does, 5 when neither does. For example, two EQ rows and no WL rows give
                // 9.
                if (ProESTMDI.ME.dsbuildingDBase.EQ.Rows.Count != 0 && ProESTMDI.ME.dsbuildingDBase.WL.Rows.Count != 0)
                    GenCaseNo = 13;
                else if (ProESTMDI.ME.dsbuildingDBase.EQ.Rows.Count != 0 || ProESTMDI.ME.dsbuildingDBase.WL.Rows.Count != 0)
                    GenCaseNo = 9;
                else
                    GenCaseNo = 5;
                // GenCaseNo and Load are passed by ref, so they may come back changed. The case
                // count is recomputed from the tables before the next stage.
                PublicClass.GetFactoredLoads(ShowNoFactors, Show0_9Factors, ref Load, DRdl, DRll, DReq, DReq1, DRwl, DRwl1, ref GenCaseNo, dtt, dr, drbuilding, drbuilding1, TopMember, dtLoadCase, FloorID, ColumnName,false);

            }
            // Stage for this member on its own floor. It always runs, even when there are no
            // members above or below.
            if (ProESTMDI.ME.dsbuildingDBase.DL.Rows.Count > 0)
                DRdl = ProESTMDI.ME.dsbuildingDBase.ClmWrostLoadCases.Select("CN='" + ColumnName.ToString().Trim() + "'AND FID ='" + FloorID.ToString() + "'AND Load >='" + ProESTMDI.ME.dsbuildingDBase.DL.Rows[0].ItemArray[1] + "' AND Load <='" + ProESTMDI.ME.dsbuildingDBase.DL.Rows[ProESTMDI.ME.dsbuildingDBase.DL.Rows.Count - 1].ItemArray[1] + "'");

            if (ProESTMDI.ME.dsbuildingDBase.LL.Rows.Count > 0)
                DRll = ProESTMDI.ME.dsbuildingDBase.ClmWrostLoadCases.Select("CN='" + ColumnName.ToString().Trim() + "'AND FID ='" + FloorID.ToString() + "'AND Load ='" + ProESTMDI.ME.dsbuildingDBase.LL.Rows[0].ItemArray[1] + "'");
            if (ProESTMDI.ME.dsbuildingDBase.EQ.Rows.Count > 0)
                DReq = ProESTMDI.ME.dsbuildingDBase.ClmWrostLoadCases.Select("CN='" + ColumnName.ToString().Trim() + "'AND FID ='" + FloorID.ToString() + "'AND Load ='" + ProESTMDI.ME.dsbuildingDBase.EQ.Rows[0].ItemArray[1] + "'");
            if (ProESTMDI.ME.dsbuildingDBase.EQ.Rows.Count > 1)
                DReq1 = ProESTMDI.ME.dsbuildingDBase.ClmWrostLoadCases.Select("CN='" + ColumnName.ToString().Trim() + "'AND FID ='" + FloorID.ToString() + "'AND Load ='" + ProESTMDI.ME.dsbuildingDBase.EQ.Rows[1].ItemArray[1] + "'");
            if (ProESTMDI.ME.dsbuildingDBase.WL.Rows.Count > 0)
                DRwl = ProESTMDI.ME.dsbuildingDBase.ClmWrostLoadCases.Select("CN='" + ColumnName.ToString().Trim() + "'AND FID ='" + FloorID.ToString() + "'AND Load ='" + ProESTMDI.ME.dsbuildingDBase.WL.Rows[0].ItemArray[1] + "'");
            if (ProESTMDI.ME.dsbuildingDBase.WL.Rows.Count > 1)
                DRwl1 = ProESTMDI.ME.dsbuildingDBase.ClmWrostLoadCases.Select("CN='" + ColumnName.ToString().Trim() + "'AND FID ='" + FloorID.ToString() + "'AND Load ='" + ProESTMDI.ME.dsbuildingDBase.WL.Rows[1].ItemArray[1] + "'");
            if (ProESTMDI.ME.dsbuildingDBase.EQ.Rows.Count != 0 && ProESTMDI.ME.dsbuildingDBase.WL.Rows.Count != 0)
                GenCaseNo = 13;
            else if (ProESTMDI.ME.dsbuildingDBase.EQ.Rows.Count != 0 || ProESTMDI.ME.dsbuildingDBase.WL.Rows.Count != 0)
                GenCaseNo = 9;
            else
                GenCaseNo = 5;

            // This member's rows are added to the same dtLoadCase after the rows of the member
            // above.
            PublicClass.GetFactoredLoads(ShowNoFactors, Show0_9Factors, ref Load, DRdl, DRll, DReq, DReq1, DRwl, DRwl1, ref GenCaseNo, dtt, dr, drbuilding, drbuilding1, MemberID, dtLoadCase, FloorID, ColumnName,false);

            // Recomputed because the call above can change GenCaseNo through ref. The member-below
            // stage uses this value.
            if (ProESTMDI.ME.dsbuildingDBase.EQ.Rows.Count != 0 && ProESTMDI.ME.dsbuildingDBase.WL.Rows.Count != 0)
                GenCaseNo = 13;
            else if (ProESTMDI.ME.dsbuildingDBase.EQ.Rows.Count != 0 || ProESTMDI.ME.dsbuildingDBase.WL.Rows.Count != 0)
                GenCaseNo = 9;
            else
                GenCaseNo = 5;
            
            // Stage for the member below, read from FloorID - 1. It is skipped when BottomMember
            // is 0.
            if (BottomMember != 0)
            {
                if (ProESTMDI.ME.dsbuildingDBase.DL.Rows.Count > 0)
                    DRdl = ProESTMDI.ME.dsbuildingDBase.ClmWrostLoadCases.Select("CN='" + ColumnName.ToString().Trim() + "'AND FID ='" + (FloorID - 1).ToString() + "'AND Load >='" + ProESTMDI.ME.dsbuildingDBase.DL.Rows[0].ItemArray[1] + "' AND Load <='" + ProESTMDI.ME.dsbuildingDBase.DL.Rows[ProESTMDI.ME.dsbuildingDBase.DL.Rows.Count - 1].ItemArray[1] + "'");

                if (ProESTMDI.ME.dsbuildingDBase.LL.Rows.Count > 0)
                    DRll = ProESTMDI.ME.dsbuildingDBase.ClmWrostLoadCases.Select("CN='" + ColumnName.ToString().Trim() + "'AND FID ='" + (FloorID - 1).ToString() + "'AND Load ='" + ProESTMDI.ME.dsbuildingDBase.LL.Rows[0].ItemArray[1] + "'");
                if (ProESTMDI.ME.dsbuildingDBase.EQ.Rows.Count > 0)
                    DReq = ProESTMDI.ME.dsbuildingDBase.ClmWrostLoadCases.Select("CN='" + ColumnName.ToString().Trim() + "'AND FID ='" + (FloorID - 1).ToString() + "'AND Load ='" + ProESTMDI.ME.dsbuildingDBase.EQ.Rows[0].ItemArray[1] + "'");
                if (ProESTMDI.ME.dsbuildingDBase.EQ.Rows.Count > 1)
                    DReq1 = ProESTMDI.ME.dsbuildingDBase.ClmWrostLoadCases.Select("CN='" + ColumnName.ToString().Trim() + "'AND FID ='" + (FloorID - 1).ToString() + "'AND Load ='" + ProESTMDI.ME.dsbuildingDBase.EQ.Rows[1].ItemArray[1] + "'");
                if (ProESTMDI.ME.dsbuildingDBase.WL.Rows.Count > 0)
                    DRwl = ProESTMDI.ME.dsbuildingDBase.ClmWrostLoadCases.Select("CN='" + ColumnName.ToString().Trim() + "'AND FID ='" + (FloorID - 1).ToString() + "'AND Load ='" + ProESTMDI.ME.dsbuildingDBase.WL.Rows[0].ItemArray[1] + "'");
                if (ProESTMDI.ME.dsbuildingDBase.WL.Rows.Count > 1)
                    DRwl1 = ProESTMDI.ME.dsbuildingDBase.ClmWrostLoadCases.Select("CN='" + ColumnName.ToString().Trim() + "'AND FID ='" + (FloorID - 1).ToString() + "'AND Load ='" + ProESTMDI.ME.dsbuildingDBase.WL.Rows[1].ItemArray[1] + "'");
                // The bottom member's rows end up in the same dtLoadCase, so an unfiltered grid
                // shows all three members together.
                PublicClass.GetFactoredLoads(ShowNoFactors, Show0_9Factors, ref Load, DRdl, DRll, DReq, DReq1, DRwl, DRwl1, ref GenCaseNo, dtt, dr, drbuilding, drbuilding1, BottomMember, dtLoadCase, FloorID, ColumnName,false);
            }
            // The count covers the rows of every stage together.
            lblNoOfRows.Text = "No Of Rows : " + dtLoadCase.Rows.Count.ToString();



            // Setting DataSource raises SelectedIndexChanged. IsCmbBind makes that handler ignore
            // the event, which would otherwise filter on a list still being bound or, for ALL,
            // call this method again.
            IsCmbBind = true;
            cmbCombination.DataSource = dtt;
            cmbCombination.DisplayMember = "Comb";
            IsCmbBind = false;
            // Rebinding here also replaces any filtered DataView or critical table the grid was
            // showing before.
            clmWrostLoadCasesBindingSource.DataSource = dtLoadCase;
            // From here on, CellEnter recolours the rows.
            IsLoad = false;
        }

        #region ComboBox Events

        /// <summary>
        /// Reloads with the current factor check boxes and the selected combination text.
        /// </summary>
        private void btnSearch_Click(object sender, System.EventArgs e)
        {
            try
            {
                GetLoadCombinations(chkShowNoFactors.Checked, chkShow0_9Factors.Checked, cmbCombination.Text);
            }
            catch
            {

            }
        }

        /// <summary>
        /// Narrows the grid to one combination, or reloads all rows when ALL is chosen.
        /// </summary>
        private void cmbCombination_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            try
            {
                // Skips events raised while GetLoadCombinations binds the list.
                if (IsCmbBind == false)
                {
                    if (cmbCombination.Text.ToString().Trim() != "ALL")
                    {
                        // dtLoadCase.DefaultView is also used by cmbMember_SelectedIndexChanged.
                        // Setting RowFilter here replaces a member filter set there, and the other
                        // way round; the last choice wins.
                        DataView dv = new DataView();
                        dv = dtLoadCase.DefaultView;
                        // Matches the LoadCase field, which the grid shows under the Combination
                        // header.
                        dv.RowFilter = "LoadCase='" + cmbCombination.Text.ToString().Trim() + "'";

                        // Shows the number of filtered rows, not the table total.
                        lblNoOfRows.Text = "No Of Rows : " + dv.Count.ToString();
                        clmWrostLoadCasesBindingSource.DataSource = dv;
                    }
                    else
                    {
                        // ALL rebuilds the rows from scratch instead of clearing the filter, which
                        // also resets the critical set.
                        GetLoadCombinations(chkShowNoFactors.Checked, chkShow0_9Factors.Checked, cmbCombination.Text);
                    }
                }
            }
            catch
            {
            }

        }
        
        #endregion

        /// <summary>
        /// Moving between cells refreshes the highlighting. The IsLoad check keeps this from
        /// running while rows are rebuilt.
        /// </summary>
        private void dgvclmWLC_CellEnter(object sender, DataGridViewCellEventArgs e)
        {
            try
            {
                // During GetLoadCombinations, IsLoad is true, so entries raised by binding are
                // ignored.
                if (IsLoad == false)
                {
                    ChangeMaxCellsColor();
                }
            }
            catch
            { 
            }
        }

        /// <summary>
        /// For each of the member above, this member and the member below, finds the row with the
        /// largest absolute FX, FY, FZ, MX, MY and MZ. It shades those rows, turns the winning cell
        /// red and sets IsMax. Shading is Yellow normally; with Critical checked it is LightCyan,
        /// LightGreen or LightGray for above, this member and below.
        /// </summary>
        private void ChangeMaxCellsColor()
        {
            try
            {
                // With a single combination filtered, the method returns at once, and colours and
                // IsMax values stay as they were.
                if (cmbCombination.Text.ToString().Trim() != "ALL")
                    return;

                // Variable to keep track of the maximum value
                int MaxFXRowIndex = -1, MaxFYRowIndex = -1, MaxFZRowIndex = -1, MaxMXRowIndex = -1, MaxMYRowIndex = -1, MaxMZRowIndex = -1;
                // Index groups: the unsuffixed set is for the member above, suffix 1 for this
                // member, suffix 2 for the member below. A value of -1 means no row of that member
                // was seen.
                int MaxFXRowIndex1 = -1, MaxFYRowIndex1 = -1, MaxFZRowIndex1 = -1, MaxMXRowIndex1 = -1, MaxMYRowIndex1 = -1, MaxMZRowIndex1 = -1;
                int MaxFXRowIndex2 = -1, MaxFYRowIndex2 = -1, MaxFZRowIndex2 = -1, MaxMXRowIndex2 = -1, MaxMYRowIndex2 = -1, MaxMZRowIndex2 = -1;
                // The field suffixes differ from the index suffixes. Max*1 holds the member above,
                // the unsuffixed Max* holds this member, and Max*2 holds the member below. All
                // start at MinValue, so the first absolute value scanned always wins.
                MaxFx1 = double.MinValue;
                MaxFy1 = double.MinValue;
                MaxFz1 = double.MinValue;
                MaxMx1 = double.MinValue;
                MaxMy1 = double.MinValue;
                MaxMz1 = double.MinValue;
                MaxFx = double.MinValue;
                MaxFy = double.MinValue;
                MaxFz = double.MinValue;
                MaxMx = double.MinValue;
                MaxMy = double.MinValue;
                MaxMz = double.MinValue;
                MaxFx2 = double.MinValue;
                MaxFy2 = double.MinValue;
                MaxFz2 = double.MinValue;
                MaxMx2 = double.MinValue;
                MaxMy2 = double.MinValue;
                MaxMz2 = double.MinValue;

                // Provide color to the selecetd cell
                dgvclmWLC.DefaultCellStyle.SelectionBackColor = Color.LightSteelBlue;

                // Every visible row is reset before scanning, so marks from an earlier pass or
                // filter do not linger.
                foreach (DataGridViewRow row in dgvclmWLC.Rows)
                {
                    row.DefaultCellStyle.ForeColor = Color.Black;
                    row.DefaultCellStyle.BackColor = Color.White;

                    // Reset text color for all force and moment cells
                    row.Cells["FX"].Style.ForeColor = Color.Black;
                    row.Cells["FY"].Style.ForeColor = Color.Black;
                    row.Cells["FZ"].Style.ForeColor = Color.Black;
                    row.Cells["MX"].Style.ForeColor = Color.Black;
                    row.Cells["MY"].Style.ForeColor = Color.Black;
                    row.Cells["MZ"].Style.ForeColor = Color.Black;
                    // IsMax is cleared here and set again only on winning rows; Critical and
                    // Design Now read it to pick rows.
                    row.Cells["IsMax"].Value = false;
                    // Get the values of the cell
                    if (TopMember == Convert.ToDouble(row.Cells["Member"].Value))
                    {
                        if (Math.Abs(Convert.ToDouble(row.Cells["FX"].Value)) > MaxFx1)
                        {
                            // Strict > keeps the first of equal values. FX values -12.5, 8 and
                            // 12.5 give absolutes 12.5, 8 and 12.5, so the first row stays the
                            // winner.
                            MaxFXRowIndex = row.Index;
                            MaxFx1 = Math.Abs(Convert.ToDouble(row.Cells["FX"].Value));
                        }
                        if (Math.Abs(Convert.ToDouble(row.Cells["FY"].Value)) > MaxFy1)
                        {
                            MaxFYRowIndex = row.Index;
                            MaxFy1 = Math.Abs(Convert.ToDouble(row.Cells["FY"].Value));
                        }
                        if (Math.Abs(Convert.ToDouble(row.Cells["FZ"].Value)) > MaxFz1)
                        {
                            MaxFZRowIndex = row.Index;
                            MaxFz1 = Math.Abs(Convert.ToDouble(row.Cells["FZ"].Value));
                        }
                        if (Math.Abs(Convert.ToDouble(row.Cells["MX"].Value)) > MaxMx1)
                        {
                            MaxMXRowIndex = row.Index;
                            MaxMx1 = Math.Abs(Convert.ToDouble(row.Cells["MX"].Value));
                        }
                        if (Math.Abs(Convert.ToDouble(row.Cells["MY"].Value)) > MaxMy1)
                        {
                            MaxMYRowIndex = row.Index;
                            MaxMy1 = Math.Abs(Convert.ToDouble(row.Cells["MY"].Value));
                        }
                        if (Math.Abs(Convert.ToDouble(row.Cells["MZ"].Value)) > MaxMz1)
                        {
                            MaxMZRowIndex = row.Index;
                            MaxMz1 = Math.Abs(Convert.ToDouble(row.Cells["MZ"].Value));
                        }
                    }
                    else if (MemberID == Convert.ToDouble(row.Cells["Member"].Value))
                    {
                        // Same search for this member, kept in the unsuffixed Max fields and the
                        // suffix-1 indices.
                        if (Math.Abs(Convert.ToDouble(row.Cells["FX"].Value)) > MaxFx)
                        {
                            MaxFXRowIndex1 = row.Index;
                            MaxFx = Math.Abs(Convert.ToDouble(row.Cells["FX"].Value));
                        }
                        if (Math.Abs(Convert.ToDouble(row.Cells["FY"].Value)) > MaxFy)
                        {
                            MaxFYRowIndex1 = row.Index;
                            MaxFy = Math.Abs(Convert.ToDouble(row.Cells["FY"].Value));
                        }
                        if (Math.Abs(Convert.ToDouble(row.Cells["FZ"].Value)) > MaxFz)
                        {
                            MaxFZRowIndex1 = row.Index;
                            MaxFz = Math.Abs(Convert.ToDouble(row.Cells["FZ"].Value));
                        }
                        if (Math.Abs(Convert.ToDouble(row.Cells["MX"].Value)) > MaxMx)
                        {
                            MaxMXRowIndex1 = row.Index;
                            MaxMx = Math.Abs(Convert.ToDouble(row.Cells["MX"].Value));
                        }
                        if (Math.Abs(Convert.ToDouble(row.Cells["MY"].Value)) > MaxMy)
                        {
                            MaxMYRowIndex1 = row.Index;
                            MaxMy = Math.Abs(Convert.ToDouble(row.Cells["MY"].Value));
                        }
                        if (Math.Abs(Convert.ToDouble(row.Cells["MZ"].Value)) > MaxMz)
                        {
                            MaxMZRowIndex1 = row.Index;
                            MaxMz = Math.Abs(Convert.ToDouble(row.Cells["MZ"].Value));
                        }
                    }
                    else if (BottomMember == Convert.ToDouble(row.Cells["Member"].Value))
                    {
                        // Same search for the member below, kept in the Max*2 fields and the
                        // suffix-2 indices.
                        if (Math.Abs(Convert.ToDouble(row.Cells["FX"].Value)) > MaxFx2)
                        {
                            MaxFXRowIndex2 = row.Index;
                            MaxFx2 = Math.Abs(Convert.ToDouble(row.Cells["FX"].Value));
                        }
                        if (Math.Abs(Convert.ToDouble(row.Cells["FY"].Value)) > MaxFy2)
                        {
                            MaxFYRowIndex2 = row.Index;
                            MaxFy2 = Math.Abs(Convert.ToDouble(row.Cells["FY"].Value));
                        }
                        if (Math.Abs(Convert.ToDouble(row.Cells["FZ"].Value)) > MaxFz2)
                        {
                            MaxFZRowIndex2 = row.Index;
                            MaxFz2 = Math.Abs(Convert.ToDouble(row.Cells["FZ"].Value));
                        }
                        if (Math.Abs(Convert.ToDouble(row.Cells["MX"].Value)) > MaxMx2)
                        {
                            MaxMXRowIndex2 = row.Index;
                            MaxMx2 = Math.Abs(Convert.ToDouble(row.Cells["MX"].Value));
                        }
                        if (Math.Abs(Convert.ToDouble(row.Cells["MY"].Value)) > MaxMy2)
                        {
                            MaxMYRowIndex2 = row.Index;
                            MaxMy2 = Math.Abs(Convert.ToDouble(row.Cells["MY"].Value));
                        }
                        if (Math.Abs(Convert.ToDouble(row.Cells["MZ"].Value)) > MaxMz2)
                        {
                            MaxMZRowIndex2 = row.Index;
                            MaxMz2 = Math.Abs(Convert.ToDouble(row.Cells["MZ"].Value));
                        }
                    }
                }
                // Shading for the member above. The Critical colour is LightCyan instead of
                // Yellow.
                if (chkCritical.Checked == false)
                {
                    // Shade the corresponding rows with the maximum value
                    if (MaxFXRowIndex != -1)
                        dgvclmWLC.Rows[MaxFXRowIndex].DefaultCellStyle.BackColor = Color.Yellow;
                    if (MaxFYRowIndex != -1)
                        dgvclmWLC.Rows[MaxFYRowIndex].DefaultCellStyle.BackColor = Color.Yellow;
                    if (MaxFZRowIndex != -1)
                        dgvclmWLC.Rows[MaxFZRowIndex].DefaultCellStyle.BackColor = Color.Yellow;
                    if (MaxMXRowIndex != -1)
                        dgvclmWLC.Rows[MaxMYRowIndex].DefaultCellStyle.BackColor = Color.Yellow;
                    if (MaxMYRowIndex != -1)
                        dgvclmWLC.Rows[MaxMZRowIndex].DefaultCellStyle.BackColor = Color.Yellow;
                    if (MaxMZRowIndex != -1)
                        dgvclmWLC.Rows[MaxMXRowIndex].DefaultCellStyle.BackColor = Color.Yellow;
                }
                else
                {
                    // Shade the corresponding rows with the maximum value
                    if (MaxFXRowIndex != -1)
                        dgvclmWLC.Rows[MaxFXRowIndex].DefaultCellStyle.BackColor = Color.LightCyan;
                    if (MaxFYRowIndex != -1)
                        dgvclmWLC.Rows[MaxFYRowIndex].DefaultCellStyle.BackColor = Color.LightCyan;
                    if (MaxFZRowIndex != -1)
                        dgvclmWLC.Rows[MaxFZRowIndex].DefaultCellStyle.BackColor = Color.LightCyan;
                    if (MaxMXRowIndex != -1)
                        dgvclmWLC.Rows[MaxMYRowIndex].DefaultCellStyle.BackColor = Color.LightCyan;
                    if (MaxMYRowIndex != -1)
                        dgvclmWLC.Rows[MaxMZRowIndex].DefaultCellStyle.BackColor = Color.LightCyan;
                    if (MaxMZRowIndex != -1)
                        dgvclmWLC.Rows[MaxMXRowIndex].DefaultCellStyle.BackColor = Color.LightCyan;
                }
                // Change the font color of the force and moment cells in the row with the maximum values
                if (MaxFXRowIndex != -1)
                {
                    // Only the cell that holds the maximum turns red. A row that wins several
                    // components gets several red cells, and IsMax just stays true.
                    dgvclmWLC.Rows[MaxFXRowIndex].Cells["FX"].Style.ForeColor = Color.Red;
                    dgvclmWLC.Rows[MaxFXRowIndex].Cells["IsMax"].Value = true;
                }
                if (MaxFYRowIndex != -1)
                {
                    dgvclmWLC.Rows[MaxFYRowIndex].Cells["FY"].Style.ForeColor = Color.Red;
                    dgvclmWLC.Rows[MaxFYRowIndex].Cells["IsMax"].Value = true;
                }
                if (MaxFZRowIndex != -1)
                {
                    dgvclmWLC.Rows[MaxFZRowIndex].Cells["FZ"].Style.ForeColor = Color.Red;
                    dgvclmWLC.Rows[MaxFZRowIndex].Cells["IsMax"].Value = true;
                }
                if (MaxMXRowIndex != -1)
                {
                    dgvclmWLC.Rows[MaxMXRowIndex].Cells["MX"].Style.ForeColor = Color.Red;
                    dgvclmWLC.Rows[MaxMXRowIndex].Cells["IsMax"].Value = true;
                }
                if (MaxMYRowIndex != -1)
                {
                    dgvclmWLC.Rows[MaxMYRowIndex].Cells["MY"].Style.ForeColor = Color.Red;
                    dgvclmWLC.Rows[MaxMYRowIndex].Cells["IsMax"].Value = true;
                }
                if (MaxMZRowIndex != -1)
                {
                    dgvclmWLC.Rows[MaxMZRowIndex].Cells["MZ"].Style.ForeColor = Color.Red;
                    dgvclmWLC.Rows[MaxMZRowIndex].Cells["IsMax"].Value = true;
                }
                // Shading for this member. The Critical colour is LightGreen.
                if (chkCritical.Checked == false)
                {
                    // Shade the corresponding rows with the maximum value
                    if (MaxFXRowIndex1 != -1)
                        dgvclmWLC.Rows[MaxFXRowIndex1].DefaultCellStyle.BackColor = Color.Yellow;
                    if (MaxFYRowIndex1 != -1)
                        dgvclmWLC.Rows[MaxFYRowIndex1].DefaultCellStyle.BackColor = Color.Yellow;
                    if (MaxFZRowIndex1 != -1)
                        dgvclmWLC.Rows[MaxFZRowIndex1].DefaultCellStyle.BackColor = Color.Yellow;
                    if (MaxMXRowIndex1 != -1)
                        dgvclmWLC.Rows[MaxMXRowIndex1].DefaultCellStyle.BackColor = Color.Yellow;
                    if (MaxMYRowIndex1 != -1)
                        dgvclmWLC.Rows[MaxMYRowIndex1].DefaultCellStyle.BackColor = Color.Yellow;
                    if (MaxMZRowIndex1 != -1)
                        dgvclmWLC.Rows[MaxMZRowIndex1].DefaultCellStyle.BackColor = Color.Yellow;
                }
                else
                {
                    // Shade the corresponding rows with the maximum value
                    if (MaxFXRowIndex1 != -1)
                        dgvclmWLC.Rows[MaxFXRowIndex1].DefaultCellStyle.BackColor = Color.LightGreen;
                    if (MaxFYRowIndex1 != -1)
                        dgvclmWLC.Rows[MaxFYRowIndex1].DefaultCellStyle.BackColor = Color.LightGreen;
                    if (MaxFZRowIndex1 != -1)
                        dgvclmWLC.Rows[MaxFZRowIndex1].DefaultCellStyle.BackColor = Color.LightGreen;
                    if (MaxMXRowIndex1 != -1)
                        dgvclmWLC.Rows[MaxMXRowIndex1].DefaultCellStyle.BackColor = Color.LightGreen;
                    if (MaxMYRowIndex1 != -1)
                        dgvclmWLC.Rows[MaxMYRowIndex1].DefaultCellStyle.BackColor = Color.LightGreen;
                    if (MaxMZRowIndex1 != -1)
                        dgvclmWLC.Rows[MaxMZRowIndex1].DefaultCellStyle.BackColor = Color.LightGreen;
                }
                // Change the font color of the force and moment cells in the row with the maximum values
                if (MaxFXRowIndex1 != -1)
                {
                    // Red marks the winning cell of this member's rows, and IsMax records the row
                    // for copying.
                    dgvclmWLC.Rows[MaxFXRowIndex1].Cells["FX"].Style.ForeColor = Color.Red;
                    dgvclmWLC.Rows[MaxFXRowIndex1].Cells["IsMax"].Value = true;
                }
                if (MaxFYRowIndex1 != -1)
                {
                    dgvclmWLC.Rows[MaxFYRowIndex1].Cells["FY"].Style.ForeColor = Color.Red;
                    dgvclmWLC.Rows[MaxFYRowIndex1].Cells["IsMax"].Value = true;
                }
                if (MaxFZRowIndex1 != -1)
                {
                    dgvclmWLC.Rows[MaxFZRowIndex1].Cells["FZ"].Style.ForeColor = Color.Red;
                    dgvclmWLC.Rows[MaxFZRowIndex1].Cells["IsMax"].Value = true;
                }
                if (MaxMXRowIndex1 != -1)
                {
                    dgvclmWLC.Rows[MaxMXRowIndex1].Cells["MX"].Style.ForeColor = Color.Red;
                    dgvclmWLC.Rows[MaxMXRowIndex1].Cells["IsMax"].Value = true;
                }
                if (MaxMYRowIndex1 != -1)
                {
                    dgvclmWLC.Rows[MaxMYRowIndex1].Cells["MY"].Style.ForeColor = Color.Red;
                    dgvclmWLC.Rows[MaxMYRowIndex1].Cells["IsMax"].Value = true;
                }
                if (MaxMZRowIndex1 != -1)
                {
                    dgvclmWLC.Rows[MaxMZRowIndex1].Cells["MZ"].Style.ForeColor = Color.Red;
                    dgvclmWLC.Rows[MaxMZRowIndex1].Cells["IsMax"].Value = true;
                }
                // Shading for the member below. The Critical colour is LightGray.
                if (chkCritical.Checked == false)
                {
                    // Shade the corresponding rows with the maximum value
                    if (MaxFXRowIndex2 != -1)
                        dgvclmWLC.Rows[MaxFXRowIndex2].DefaultCellStyle.BackColor = Color.Yellow;
                    if (MaxFYRowIndex2 != -1)
                        dgvclmWLC.Rows[MaxFYRowIndex2].DefaultCellStyle.BackColor = Color.Yellow;
                    if (MaxFZRowIndex2 != -1)
                        dgvclmWLC.Rows[MaxFZRowIndex2].DefaultCellStyle.BackColor = Color.Yellow;
                    if (MaxMXRowIndex2 != -1)
                        dgvclmWLC.Rows[MaxMYRowIndex2].DefaultCellStyle.BackColor = Color.Yellow;
                    if (MaxMYRowIndex2 != -1)
                        dgvclmWLC.Rows[MaxMZRowIndex2].DefaultCellStyle.BackColor = Color.Yellow;
                    if (MaxMZRowIndex2 != -1)
                        dgvclmWLC.Rows[MaxMXRowIndex2].DefaultCellStyle.BackColor = Color.Yellow;
                }
                else
                {
                    // Shade the corresponding rows with the maximum value
                    if (MaxFXRowIndex2 != -1)
                        dgvclmWLC.Rows[MaxFXRowIndex2].DefaultCellStyle.BackColor = Color.LightGray;
                    if (MaxFYRowIndex2 != -1)
                        dgvclmWLC.Rows[MaxFYRowIndex2].DefaultCellStyle.BackColor = Color.LightGray;
                    if (MaxFZRowIndex2 != -1)
                        dgvclmWLC.Rows[MaxFZRowIndex2].DefaultCellStyle.BackColor = Color.LightGray;
                    if (MaxMXRowIndex2 != -1)
                        dgvclmWLC.Rows[MaxMYRowIndex2].DefaultCellStyle.BackColor = Color.LightGray;
                    if (MaxMYRowIndex2 != -1)
                        dgvclmWLC.Rows[MaxMZRowIndex2].DefaultCellStyle.BackColor = Color.LightGray;
                    if (MaxMZRowIndex2 != -1)
                        dgvclmWLC.Rows[MaxMXRowIndex2].DefaultCellStyle.BackColor = Color.LightGray;
                }
                // Change the font color of the force and moment cells in the row with the maximum values
                if (MaxFXRowIndex2 != -1)
                {
                    // Red marks the winning cell of the member below, with IsMax set as for the
                    // other groups.
                    dgvclmWLC.Rows[MaxFXRowIndex2].Cells["FX"].Style.ForeColor = Color.Red;
                    dgvclmWLC.Rows[MaxFXRowIndex2].Cells["IsMax"].Value = true;
                }
                if (MaxFYRowIndex2 != -1)
                {
                    dgvclmWLC.Rows[MaxFYRowIndex2].Cells["FY"].Style.ForeColor = Color.Red;
                    dgvclmWLC.Rows[MaxFYRowIndex2].Cells["IsMax"].Value = true;
                }
                if (MaxFZRowIndex2 != -1)
                {
                    dgvclmWLC.Rows[MaxFZRowIndex2].Cells["FZ"].Style.ForeColor = Color.Red;
                    dgvclmWLC.Rows[MaxFZRowIndex2].Cells["IsMax"].Value = true;
                }
                if (MaxMXRowIndex2 != -1)
                {
                    dgvclmWLC.Rows[MaxMXRowIndex2].Cells["MX"].Style.ForeColor = Color.Red;
                    dgvclmWLC.Rows[MaxMXRowIndex2].Cells["IsMax"].Value = true;
                }
                if (MaxMYRowIndex2 != -1)
                {
                    dgvclmWLC.Rows[MaxMYRowIndex2].Cells["MY"].Style.ForeColor = Color.Red;
                    dgvclmWLC.Rows[MaxMYRowIndex2].Cells["IsMax"].Value = true;
                }
                if (MaxMZRowIndex2 != -1)
                {
                    dgvclmWLC.Rows[MaxMZRowIndex2].Cells["MZ"].Style.ForeColor = Color.Red;
                    dgvclmWLC.Rows[MaxMZRowIndex2].Cells["IsMax"].Value = true;
                }
            }
            catch
            {               
            }
        }

        /// <summary>
        /// Having a handler stops the grid from showing its default error dialog for bad cell data;
        /// the event is otherwise ignored.
        /// </summary>
        private void dgvclmWLC_DataError(object sender, DataGridViewDataErrorEventArgs e)
        {
            
        }

        /// <summary>
        /// Click is raised after the box has toggled, so Checked already holds the new state.
        /// </summary>
        private void chkCritical_Click(object sender, EventArgs e)
        {
            try
            {
                if (chkCritical.Checked == true)
                {
                    // Sets IsMax on the winning rows first. Under Critical the row colours are not
                    // Yellow, so the copy below picks rows through IsMax. If a single combination
                    // is filtered, this call changes nothing.
                    ChangeMaxCellsColor();
                    // In a DropDownList, setting Text selects the ALL item. If another member was
                    // selected, this raises cmbMember_SelectedIndexChanged, and that handler
                    // reloads the rows.
                    cmbMember.Text = "ALL";
                    DataGridView dgv = dgvclmWLC;
                    // Columns are added by name only, so they take the default string type. Naming
                    // them by DataPropertyName lets the grid's bound columns find them when the
                    // grid is rebound to this table.
                    table = new DataTable("Critical");
                    for (int iCol = 0; iCol < dgv.Columns.Count; iCol++)
                    {
                        table.Columns.Add(dgv.Columns[iCol].DataPropertyName);
                    }
                    foreach (DataGridViewRow row in dgv.Rows)
                    {
                        // Rows are kept when they are Yellow or carry IsMax, which covers both the
                        // normal and the Critical colouring.
                        if (row.DefaultCellStyle.BackColor == Color.Yellow || Convert.ToBoolean(row.Cells["IsMax"].Value) == true)
                        {
                            DataRow dRow = table.NewRow();
                            for (int iCol = 0; iCol < dgv.Columns.Count; iCol++)
                            {
                                // Values are copied by position. This works because the table's
                                // columns were added in the grid's column order.
                                dRow[iCol] = row.Cells[iCol].Value;
                            }
                            table.Rows.Add(dRow);

                        }

                    }

                    lblNoOfRows.Text = "No Of Rows : " + table.Rows.Count.ToString();
                    // The grid now shows only the marked rows. The table stays available to Design
                    // Now until the next reload sets it to null.
                    clmWrostLoadCasesBindingSource.DataSource = table;
                }
                else
                {
                    // Unchecking reloads all rows, which also discards the critical table.
                    GetLoadCombinations(chkShowNoFactors.Checked, chkShow0_9Factors.Checked, cmbCombination.Text);
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// Shows one member's rows, or reloads everything for ALL.
        /// </summary>
        private void cmbMember_SelectedIndexChanged(object sender, EventArgs e)
        {
            try
            {
                if (cmbMember.Text == "ALL")
                {
                    GetLoadCombinations(chkShowNoFactors.Checked, chkShow0_9Factors.Checked, cmbCombination.Text);
                }
                else
                {
                    // Setting Checked in code does not raise Click, so chkCritical_Click does not
                    // run. The box only changes its display before the grid is rebound to the
                    // filtered view.
                    chkCritical.Checked = false;
                    DataView dv = new DataView();
                    dv = dtLoadCase.DefaultView;
                    // Filters on MID, the field the Member column displays; the value is the
                    // member id text from the list.
                    dv.RowFilter = "MID='" + cmbMember.Text.ToString().Trim()+ "'";
                    lblNoOfRows.Text = "No Of Rows : " + dv.Count.ToString();
                    // Binding to the view replaces a critical table the grid may have been
                    // showing.
                    clmWrostLoadCasesBindingSource.DataSource = dv;
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// Runs the column design for MemberID, using the critical rows as design forces.
        /// </summary>
        private void btnDesign_Click(object sender, EventArgs e)
        {
            try
            {
                // Refreshes IsMax and the colours on the current grid rows before they may be
                // copied.
                ChangeMaxCellsColor();
                // A set built earlier by Critical is reused as it is until the rows are reloaded.
                // A fresh set is collected only when none exists or it is empty.
                if (table == null || table.Rows.Count == 0)
                {
                    DataGridView dgv = dgvclmWLC;
                    table = new DataTable("Critical");
                    for (int iCol = 0; iCol < dgv.Columns.Count; iCol++)
                    {
                        table.Columns.Add(dgv.Columns[iCol].DataPropertyName);
                    }
                    foreach (DataGridViewRow row in dgv.Rows)
                    {
                        if (row.DefaultCellStyle.BackColor == Color.Yellow || Convert.ToBoolean(row.Cells["IsMax"].Value) == true)
                        {
                            DataRow dRow = table.NewRow();
                            for (int iCol = 0; iCol < dgv.Columns.Count; iCol++)
                            {
                                dRow[iCol] = row.Cells[iCol].Value;
                            }
                            table.Rows.Add(dRow);
                        }
                    }
                }

                // Every options row is read at index 0. An empty table throws there, and the catch
                // ends the click without running the design.
                DBOptions.ColumnSpecRow ColSpecDBOption = ProESTMDI.ME.dsReBarOptions.ColumnSpec[0];
                // FindByCMID looks up by primary key and returns null when no row has this id.
                BuildingDBase.ColumnMemberRow ColMDBRow = ProESTMDI.ME.dsbuildingDBase.ColumnMember.FindByCMID(MemberID);
                // Select returns an array. Indexing [0] throws when no COLDesignForces row has
                // this CMID, and the catch then ends the click silently.
                BuildingDBase.COLDesignForcesRow COLDFRow = (BuildingDBase.COLDesignForcesRow)(ProESTMDI.ME.dsbuildingDBase.COLDesignForces.Select("CMID='" + MemberID + "'")[0]);
                DBOptions.UnitSysColumnSpecRow UnitColSpec = ProESTMDI.ME.dsReBarOptions.UnitSysColumnSpec[0];
                DBOptions.UnitSysGeneralSpecsRow UnitGenSpec = ProESTMDI.ME.dsReBarOptions.UnitSysGeneralSpecs[0];
                DBOptions.GeneralSpecsRow GenSpec = ProESTMDI.ME.dsReBarOptions.GeneralSpecs[0];
                DBOptions.GeneralRow dbG = ProESTMDI.ME.dsReBarOptions.General[0];
                string strUnEqForce = "";
                string strUnEqMom = "";
                object colCalcs = null;
                object colSummary = null;
                // A new ties table, passed by ref so ColumnDesign can fill or replace it.
                MyTables.tSteelTiesDataTable ST = new MyTables.tSteelTiesDataTable();

                // The critical table is passed as the force set, together with the column's
                // options and member rows. The string and object results come back by ref into
                // locals of this method.
                AutoCADUtil.ColumnDesign(ColSpecDBOption, ColMDBRow, COLDFRow, UnitColSpec, UnitGenSpec, GenSpec, dbG, table, true, ref strUnEqForce, ref ST, ref strUnEqMom, ref colCalcs, ref colSummary);

            }
            catch
            {
                
            }
        }
    }
    
}
