using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Windows.Forms;

namespace MelnoNix
{
    /// <summary>
    /// The project's member grids, a child of the main window. The storey chosen in its list is
    /// Program.CurrentFloor; each member button (and the Members menu through the sd*() methods)
    /// shows the grid of that member table for the storey. The grid last shown or entered is
    /// dgvCurrent, and its selected row gives CurColID, CurBeamID, CurSlabID and CurSlabPitID,
    /// which the detailing, design and schedule commands read. ControlDownCopy copies the shown
    /// members of the storey to the storey below, above, or all others. The Storeys button shows
    /// every storey's levels (FD) for editing; members added afterwards take them. A name typed
    /// in the Storeys grid's new row adds a storey on top of the highest.
    /// </summary>
    public partial class LevelManager : Form
    {
        public static DataGridView dgvCurrent = new DataGridView();
        public static int CurColID;
        public static int CurBeamID;
        public static int CurSlabID;
        public static int CurSlabPitID;

        public Button btnFootings;
        public Button btnColumns;
        public Button btnBeam;
        public Button btnWalls;
        public Button btnDoors;
        public Button btnSlab;
        public Button btnStairCase;
        public Button btnStoreys;
        private ComboBox cmbFloors;
        private Panel pnlGrids;
        private DataGridView dgvStoreys, dgvFootings, dgvColumns, dgvCaps, dgvBeams, dgvOuterWalls, dgvWalls, dgvOpenings, dgvSlab, dgvSlabPits, dgvStairCase;
        private readonly List<DataGridView> grids = new List<DataGridView>();

        public LevelManager()
        {
            InitializeComponent();
            LoadFloors();
        }

        private static BuildingDBase DB { get { return ProESTMDI.ME.dsbuildingDBase; } }

        #region Storeys
        private void LoadFloors()
        {
            cmbFloors.Items.Clear();
            int select = -1;
            foreach (BuildingDBase.FDRow dr in DB.FD.Select("", "CLF"))
            {
                int i = cmbFloors.Items.Add(new FloorItem(dr));
                if (Convert.ToString(dr.ID) == Program.CurrentFloor || (select < 0 && Math.Abs(dr.CLF) < 1e-9)) select = i;
            }
            if (cmbFloors.Items.Count > 0)
                cmbFloors.SelectedIndex = select < 0 ? 0 : select;
        }

        private class FloorItem
        {
            public readonly BuildingDBase.FDRow Row;
            public FloorItem(BuildingDBase.FDRow row) { Row = row; }
            public override string ToString() { return Row.FN; }
        }

        private void cmbFloors_SelectedIndexChanged(object sender, EventArgs e)
        {
            FloorItem item = cmbFloors.SelectedItem as FloorItem;
            if (item == null) return;
            Program.CurrentFloor = item.Row.ID.ToString();
            foreach (DataGridView g in grids)
            {
                DataView dv = g.DataSource as DataView;
                if (dv != null && dv.Table.Columns.Contains("FID"))
                    dv.RowFilter = "FID = " + item.Row.ID;
            }
            ReadCurrentIDs(dgvCurrent);
        }
        #endregion

        #region Grids
        private DataGridView NewGrid(string name, DataTable table)
        {
            DataGridView g = new DataGridView
            {
                Name = name,
                Dock = DockStyle.Fill,
                Visible = false,
                AllowUserToAddRows = false,
                SelectionMode = DataGridViewSelectionMode.RowHeaderSelect,
                DataSource = new DataView(table)
            };
            g.Enter += delegate { dgvCurrent = g; ReadCurrentIDs(g); };
            g.SelectionChanged += delegate { if (g == dgvCurrent) ReadCurrentIDs(g); };
            g.CellDoubleClick += delegate { OpenCurrent(g); };
            grids.Add(g);
            pnlGrids.Controls.Add(g);
            return g;
        }

        /// <summary>
        /// A double click on a slab makes its panels when it has none yet; on a column it opens
        /// the factored load combinations of its analysed member with the members above and below.
        /// </summary>
        private static void OpenCurrent(DataGridView g)
        {
            ReadCurrentIDs(g);
            if (g.Name == "dgvSlab")
            {
                BuildingDBase.SLABRow slb = DB.SLAB.FindByID(CurSlabID);
                if (slb != null && slb.GetSlabPitsRows().Length == 0)
                    ProESTMDI.GetSlabPits(slb.FDRow, slb);
            }
            else if (g.Name == "dgvColumns")
            {
                BuildingDBase.COLRow col = DB.COL.FindByID(CurColID);
                if (col == null) return;
                Func<int, BuildingDBase.ColumnMemberRow> member = fid =>
                {
                    foreach (BuildingDBase.ColumnMemberRow m in DB.ColumnMember)
                        if (m.RowState != DataRowState.Deleted && m.CN == col.CN && m.FID == fid) return m;
                    return null;
                };
                BuildingDBase.ColumnMemberRow cm = member(col.FID), top = member(col.FID + 1), bottom = member(col.FID - 1);
                if (cm == null)
                    PEWizard.wMsgBox("Recently Exported STAAD data is not Imported!");
                else
                    new ColumnFactoredLoadCombinations(cm.CMID, cm.FID, cm.CN, top == null ? 0 : top.CMID, bottom == null ? 0 : bottom.CMID).Show();
            }
        }

        /// <summary>The IDs of the member in the grid's selected row.</summary>
        private static void ReadCurrentIDs(DataGridView g)
        {
            if (g == null || g.CurrentRow == null) return;
            DataRowView drv = g.CurrentRow.DataBoundItem as DataRowView;
            if (drv == null) return;
            DataRow dr = drv.Row;
            switch (g.Name)
            {
                case "dgvColumns": CurColID = (int)dr["ID"]; break;
                case "dgvBeams": CurBeamID = (int)dr["ID"]; break;
                case "dgvSlab": CurSlabID = (int)dr["ID"]; break;
                case "dgvSlabPits":
                    if (!dr.IsNull("SID")) CurSlabID = Convert.ToInt32(dr["SID"]);
                    CurSlabPitID = Convert.ToInt32(dr["SPID"]);
                    break;
            }
        }

        /// <summary>Shows the given grids (the first above the others) and makes the first current.</summary>
        private void ShowGrids(params DataGridView[] shown)
        {
            foreach (DataGridView g in grids)
            {
                g.Visible = Array.IndexOf(shown, g) >= 0;
                g.Dock = DockStyle.Fill;
            }
            for (int i = 1; i < shown.Length; i++)
            {
                shown[i].Dock = DockStyle.Bottom;
                shown[i].Height = pnlGrids.Height / 2;
            }
            dgvCurrent = shown[0];
            ReadCurrentIDs(dgvCurrent);
        }

        private void MarkButton(Button btn)
        {
            foreach (Button b in new Button[] { btnStoreys, btnFootings, btnColumns, btnBeam, btnWalls, btnDoors, btnSlab, btnStairCase })
            {
                b.BackColor = SystemColors.Control;
                b.ForeColor = SystemColors.ControlText;
            }
            if (btn == null) return;
            btn.BackColor = Color.AliceBlue;
            btn.ForeColor = Color.OrangeRed;
        }

        /// <summary>
        /// The Storeys grid shows every storey's levels (FD) as they are now, and writes what is
        /// typed there back to the storey. A name typed in the grid's new row adds a storey: it
        /// takes the next ID and stands on the highest storey as a captured one does.
        /// </summary>
        public void sdStoreys()
        {
            dgvStoreys.Rows.Clear();
            foreach (BuildingDBase.FDRow fd in DB.FD.Select("", "CLF"))
            {
                DataGridViewRow row = new DataGridViewRow { Tag = fd };
                row.CreateCells(dgvStoreys, fd.ItemArray);
                dgvStoreys.Rows.Add(row);
            }
            ShowGrids(dgvStoreys);
        }

        private void dgvStoreys_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex < 0) return;
            DataGridViewRow row = dgvStoreys.Rows[e.RowIndex];
            BuildingDBase.FDRow fd = row.Tag as BuildingDBase.FDRow;
            if (fd != null)
            {
                fd[e.ColumnIndex] = row.Cells[e.ColumnIndex].Value ?? DBNull.Value;
                return;
            }
            // The new row gives its cells' values only once it is a row of the grid (under Mono,
            // after the edit): the name is read as it was typed.
            string name = Convert.ToString(row.Cells[e.ColumnIndex].EditedFormattedValue).Trim();
            if (dgvStoreys.Columns[e.ColumnIndex].Name != "FN" || name == "") return;
            fd = DB.FD.NewFDRow();
            fd.FN = name;
            StandardDWGWizard.StartLevels(fd);
            DB.FD.AddFDRow(fd);
            foreach (DataGridViewCell cell in row.Cells)
                if (cell.ColumnIndex != e.ColumnIndex) cell.Value = fd[cell.ColumnIndex];
            row.Tag = fd;
            LoadFloors();
        }

        public void sdFooting() { ShowGrids(dgvFootings); }
        public void sdColumns() { ShowGrids(dgvColumns); }
        public void sdColumnCpitals() { MarkButton(null); ShowGrids(dgvCaps); }
        public void sdBeams() { ShowGrids(dgvBeams); }
        public void sdOuterWalls() { ShowGrids(dgvOuterWalls); }
        public void sdInnerWalls() { ShowGrids(dgvWalls); }
        public void sdOpenigs() { ShowGrids(dgvOpenings); }
        public void sdSlab() { ShowGrids(dgvSlab, dgvSlabPits); }
        public void sdStairCase() { ShowGrids(dgvStairCase); }
        #endregion

        #region Copy to other storeys
        /// <summary>
        /// Copies the current storey's rows of the shown member table to the storey below
        /// ("DOWN"), above ("UP") or to every other storey ("All"). The copies keep the plan
        /// geometry (same polyline/line rows) and have their levels moved by the difference of the
        /// storeys' floor levels. Gives the number of rows added.
        /// </summary>
        public int ControlDownCopy(string Direction)
        {
            DataView dv = dgvCurrent == null ? null : dgvCurrent.DataSource as DataView;
            int id;
            if (dv == null || !dv.Table.Columns.Contains("FID") || !int.TryParse(Program.CurrentFloor, out id))
            {
                PEWizard.wMsgBox("Show the members of a storey to copy.");
                return 0;
            }
            BuildingDBase.FDRow cur = DB.FD.FindByID(id);
            List<BuildingDBase.FDRow> floors = new List<BuildingDBase.FDRow>();
            foreach (BuildingDBase.FDRow dr in DB.FD.Select("", "CLF")) floors.Add(dr);
            int at = floors.IndexOf(cur);
            List<BuildingDBase.FDRow> targets = new List<BuildingDBase.FDRow>();
            if (Direction == "DOWN" && at > 0) targets.Add(floors[at - 1]);
            else if (Direction == "UP" && at >= 0 && at < floors.Count - 1) targets.Add(floors[at + 1]);
            else if (Direction == "All") { targets.AddRange(floors); targets.Remove(cur); }
            if (targets.Count == 0)
            {
                PEWizard.wMsgBox("There is no storey " + (Direction == "UP" ? "above" : "below") + " " + cur.FN + ".");
                return 0;
            }
            DataTable t = dv.Table;
            DataRow[] source = t.Select("FID = " + id);
            int added = 0;
            foreach (BuildingDBase.FDRow target in targets)
            {
                double shift = target.CLF - cur.CLF;
                foreach (DataRow dr in source)
                {
                    DataRow copy = t.NewRow();
                    foreach (DataColumn c in t.Columns)
                    {
                        if (c.AutoIncrement || c.ReadOnly) continue;
                        copy[c] = dr[c];
                    }
                    copy["FID"] = target.ID;
                    foreach (string lv in new string[] { "LF", "LT" })
                        if (t.Columns.Contains(lv) && !dr.IsNull(lv)) copy[lv] = Convert.ToDouble(dr[lv]) + shift;
                    t.Rows.Add(copy);
                    added++;
                }
            }
            PEWizard.iMsgBox(added + " row(s) of " + cur.FN + " copied to " + targets.Count + " storey(s).");
            return added;
        }
        #endregion

        #region Rebar defaults
        /// <summary>
        /// Gives each column that has no bars or ties the least the column specification allows:
        /// its minimum number of bars (rectangular or circular) of the minimum diameter over the
        /// column's height, and single ties with 135 degree hooks of the specification's share of
        /// the bar diameter (its least tie diameter at least) at the least of the column's smaller
        /// side, 16 bar diameters and the specification's maximum spacing. A column designed by
        /// Design > Columns has the bars ("n#dia") and ties ("#dia@spacing", mm) of its design row.
        /// Diameters and spacings are in metres.
        /// </summary>
        public static void LoadColumnBarsTies()
        {
            DBOptions.ColumnSpecRow spec = ProESTMDI.ME.dsReBarOptions.ColumnSpec[0];
            foreach (BuildingDBase.COLRow col in DB.COL.Rows)
            {
                double dia = spec.LsMnDia / 1000;
                bool circular = !col.IsNull("Shape") && col.Shape.ToLower().StartsWith("circ");
                string[] mainRf = new string[0], tieRf = new string[0];
                foreach (BuildingDBase.COLDesignForcesRow design in col.GetCOLDesignForcesRows())
                {
                    mainRf = design.MainRf.Split(new char[] { '#', '@' }, StringSplitOptions.RemoveEmptyEntries);
                    tieRf = design.TieRf.Split(new char[] { '#', '@' }, StringSplitOptions.RemoveEmptyEntries);
                }
                if (col.GetBarsRows().Length == 0)
                {
                    BuildingDBase.BarsRow bar = DB.Bars.NewBarsRow();
                    bar.COLRow = col;
                    bar.Dia = dia;
                    bar.Nr = circular ? Convert.ToInt32(DBOptionsValue(spec, "C3", 6)) : spec.LsMnBarsPl;
                    bar.LF = col.LF;
                    bar.LT = col.LT;
                    bar.Ty = 1;
                    bar.Pos = 1;
                    DB.Bars.AddBarsRow(bar);
                }
                if (mainRf.Length > 1)
                {
                    col.GetBarsRows()[0].Nr = Convert.ToInt32(mainRf[0]);
                    col.GetBarsRows()[0].Dia = Convert.ToDouble(mainRf[1]) / 1000;
                }
                if (col.GetTiesRows().Length == 0)
                {
                    BuildingDBase.BarsRow first = col.GetBarsRows()[0];
                    double side = col.B;
                    if (!col.IsNull("D5") && Convert.ToDouble(col["D5"]) > 0) side = Math.Min(side, Convert.ToDouble(col["D5"]));
                    double sp = Math.Min(16 * first.Dia, spec.LsMxSpcing / 1000);
                    if (side > 0) sp = Math.Min(sp, side);
                    BuildingDBase.TiesRow tie = DB.Ties.NewTiesRow();
                    tie.COLRow = col;
                    tie.Dia = Math.Max(Convert.ToDouble(DBOptionsValue(spec, "C10", 0.25)) * first.Dia, spec.LtMnDia / 1000);
                    tie.Sp = Math.Round(sp, 3);
                    tie.LF = col.LF;
                    tie.Hty = 2;
                    tie.Ty = 1;
                    DB.Ties.AddTiesRow(tie);
                }
                if (tieRf.Length > 1)
                {
                    col.GetTiesRows()[0].Dia = Convert.ToDouble(tieRf[0]) / 1000;
                    col.GetTiesRows()[0].Sp = Convert.ToDouble(tieRf[1]) / 1000;
                }
            }
        }

        private static object DBOptionsValue(DataRow dr, string column, object otherwise)
        {
            return dr.Table.Columns.Contains(column) && !dr.IsNull(column) ? dr[column] : otherwise;
        }

        /// <summary>
        /// Gives each footing that has no detailing row one: the footing's plan sizes (mm, from
        /// its polyline) and the footing specification's bar diameters at the footing defaults'
        /// spacing, as "#dia@spacing". The row hangs off the footing and off the footing member
        /// of the footing's column (the lowest column of the same name), made when missing.
        /// </summary>
        public static void LoadRebarFootingsDefaults()
        {
            DBOptions.FootingSpecRow spec = ProESTMDI.ME.dsReBarOptions.FootingSpec[0];
            int spacing = 200;
            if (ProESTMDI.ME.dsReBarOptions.FootingDefaults.Rows.Count > 0)
                spacing = Convert.ToInt32(ProESTMDI.ME.dsReBarOptions.FootingDefaults.Rows[0]["C10"]);
            foreach (BuildingDBase.FootingsRow ft in DB.Footings.Rows)
            {
                if (ft.GetFootingDetailingRows().Length > 0) continue;
                DataRow[] cols = DB.COL.Select("CN='" + ft.CN.Replace("'", "''") + "'", "FID Asc");
                if (cols.Length == 0 || ft.PLINERow == null) continue;
                BuildingDBase.COLRow col = (BuildingDBase.COLRow)cols[0];
                BuildingDBase.FootingMemberRow fm = col.GetFootingMemberRows().Length > 0 ? col.GetFootingMemberRows()[0] : DB.FootingMember.AddFootingMemberRow(col, "", "");
                double[] xy = ft.PLINERow.Coordinates;
                double minX = double.MaxValue, maxX = double.MinValue, minY = double.MaxValue, maxY = double.MinValue;
                for (int i = 0; i + 1 < xy.Length; i += 2)
                {
                    minX = Math.Min(minX, xy[i]); maxX = Math.Max(maxX, xy[i]);
                    minY = Math.Min(minY, xy[i + 1]); maxY = Math.Max(maxY, xy[i + 1]);
                }
                BuildingDBase.FootingDetailingRow fd = DB.FootingDetailing.NewFootingDetailingRow();
                fd.FootingsRow = ft;
                fd.FootingMemberRow = fm;
                fd.Lx = Math.Round((maxX - minX) * 1000);
                fd.Ly = Math.Round((maxY - minY) * 1000);
                fd.LxR = "#" + spec.XBarDia + "@" + spacing;
                fd.LyR = "#" + spec.YBarDia + "@" + spacing;
                DB.FootingDetailing.AddFootingDetailingRow(fd);
            }
        }
        #endregion

        private Button NewButton(string name, string text, Action show)
        {
            Button b = new Button { Name = name, Text = text, Dock = DockStyle.Top, Height = 30 };
            b.Click += delegate { MarkButton(b); show(); };
            return b;
        }

        private void InitializeComponent()
        {
            Panel pnlLeft = new Panel { Name = "pnlLeft", Dock = DockStyle.Left, Width = 130 };
            pnlGrids = new Panel { Name = "pnlGrids", Dock = DockStyle.Fill };
            cmbFloors = new ComboBox { Name = "cmbFloors", Dock = DockStyle.Top, DropDownStyle = ComboBoxStyle.DropDownList };
            cmbFloors.SelectedIndexChanged += new EventHandler(cmbFloors_SelectedIndexChanged);
            btnStoreys = NewButton("btnStoreys", "Storeys", sdStoreys);
            btnFootings = NewButton("btnFootings", "Footings", sdFooting);
            btnColumns = NewButton("btnColumns", "Columns", sdColumns);
            btnBeam = NewButton("btnBeam", "Beams", sdBeams);
            btnWalls = NewButton("btnWalls", "Walls", sdInnerWalls);
            btnDoors = NewButton("btnDoors", "Openings", sdOpenigs);
            btnSlab = NewButton("btnSlab", "Slabs", sdSlab);
            btnStairCase = NewButton("btnStairCase", "Staircases", sdStairCase);
            // Docked to the top in reverse order, so the list shows first and the buttons below it.
            pnlLeft.Controls.AddRange(new Control[] { btnStairCase, btnSlab, btnDoors, btnWalls, btnBeam, btnColumns, btnFootings, btnStoreys, cmbFloors });
            Controls.Add(pnlGrids);
            Controls.Add(pnlLeft);
            if (ProESTMDI.ME != null && ProESTMDI.ME.dsbuildingDBase != null)
            {
                dgvStoreys = NewGrid("dgvStoreys", DB.FD);
                // The Storeys grid holds rows of its own (sdStoreys), not a view of FD: bound to a
                // view, Mono's grid adds an empty storey as soon as its new row is entered.
                dgvStoreys.DataSource = null;
                dgvStoreys.AllowUserToAddRows = true;
                foreach (DataColumn c in DB.FD.Columns)
                    dgvStoreys.Columns.Add(new DataGridViewTextBoxColumn { Name = c.ColumnName, HeaderText = c.ColumnName, ValueType = c.DataType, ReadOnly = c.AutoIncrement });
                dgvStoreys.CellValueChanged += dgvStoreys_CellValueChanged;
                dgvStoreys.UserDeletingRow += delegate (object sender, DataGridViewRowCancelEventArgs e) { if (e.Row.Tag != null) ((DataRow)e.Row.Tag).Delete(); };
                dgvFootings = NewGrid("dgvFootings", DB.Footings);
                dgvColumns = NewGrid("dgvColumns", DB.COL);
                dgvCaps = NewGrid("dgvCaps", DB.CAPS);
                dgvBeams = NewGrid("dgvBeams", DB.BEAM);
                dgvOuterWalls = NewGrid("dgvOuterWalls", DB.ExtWall);
                dgvWalls = NewGrid("dgvWalls", DB.WALL);
                dgvOpenings = NewGrid("dgvOpenings", DB.Opens);
                dgvSlab = NewGrid("dgvSlab", DB.SLAB);
                dgvSlabPits = NewGrid("dgvSlabPits", DB.SlabPits);
                dgvStairCase = NewGrid("dgvStairCase", DB.StairCase);
            }
            ClientSize = new Size(760, 420);
            Name = "LevelManager";
            Text = "Level Manager";
        }
    }
}
