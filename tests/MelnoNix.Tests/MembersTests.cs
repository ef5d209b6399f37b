/*
 * Member forms and menu items run here against a fresh main window for each test. The constructor
 * points the static application path at a new temporary folder, builds the window, replaces the
 * AutoCAD application object, records message texts into said, and adds Ground (0 to 3) and First
 * (3 to 6). Dispose restores the message hook and the path. AddFloor and AddColumn write rows
 * straight into the data set, and tests then check the rows, grids and solids the handlers leave.
 */
using System;
using System.ComponentModel;
using System.Threading;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;
using Xunit;

namespace MelnoNix.Tests
{
    // The member forms (level manager, ramp) on the main window's data and the AutoCAD stand-in,
    // with the message boxes answered by the test.
    public partial class MembersTests : IDisposable
    {
        private readonly ProESTMDI form;
        /// <summary>
        /// Field initialisers run before the constructor body, so this keeps the path from before
        /// the test; Dispose writes it back because the path is static.
        /// </summary>
        private readonly string savedPath = ProESTMDI.strApplicationPath;
        /// <summary>
        /// The message-box hook as it was before the test, restored in Dispose, including for tests
        /// that assign their own hook.
        /// </summary>
        private readonly Func<string, string, MessageBoxButtons, MessageBoxIcon, DialogResult> savedShow = PEWizard.Show;
        private readonly BuildingDBase ds;
        private readonly BuildingDBase.FDRow ground, first;
        /// <summary>
        /// Every text shown through the default hook, each followed by a newline. A test that
        /// assigns its own hook stops adding to it.
        /// </summary>
        private string said = "";

        public MembersTests()
        {
            // The folder is unique to the test, so startup files come from an empty folder. The
            // trailing separator matters because file names are appended to the path directly.
            ProESTMDI.strApplicationPath = Path.Combine(Path.GetTempPath(), "melnonix-" + Guid.NewGuid().ToString("N")) + Path.DirectorySeparatorChar;
            Directory.CreateDirectory(ProESTMDI.strApplicationPath);
            // Built only after the path is set, since construction already reads or writes the
            // defaults file there.
            form = new ProESTMDI();
            ds = form.dsbuildingDBase;
            Program.objACAD = new AcadApplication();
            AcadPicks.Clear();
            // OK-only boxes get OK, and any other button set gets Yes.
            PEWizard.Show = (text, caption, buttons, icon) => { said += text + "\n"; return buttons == MessageBoxButtons.OK ? DialogResult.OK : DialogResult.Yes; };
            // Ground spans 0 to 3 and First 3 to 6, so First lies directly above Ground for the
            // copy items.
            ground = AddFloor("Ground", 0.0);
            first = AddFloor("First", 3.0);
            Program.CurrentFloor = null;
        }

        public void Dispose()
        {
            PEWizard.Show = savedShow;
            AcadPicks.Clear();
            form.Dispose();
            ProESTMDI.strApplicationPath = savedPath;
        }

        /// <summary>
        /// The storey's levels all derive from its base: columns span the full 3, slab 2.85 to 3,
        /// beams 2.55 to 3, and BT is 0.23. For level 3 this gives CLF 3, CLT 6, SLF 5.85, SLT 6,
        /// BLF 5.55 and BLT 6.
        /// </summary>
        private BuildingDBase.FDRow AddFloor(string name, double level)
        {
            BuildingDBase.FDRow fd = ds.FD.NewFDRow();
            fd.FN = name; fd.CLF = level; fd.CLT = level + 3.0; fd.SLF = level + 2.85; fd.SLT = level + 3.0; fd.BLF = level + 2.55; fd.BLT = level + 3.0; fd.BT = 0.23;
            ds.FD.AddFDRow(fd);
            return fd;
        }

        /// <summary>
        /// Adds a General column 0.3 by 0.4 centred on (x, 0), with an outline row of area 0.12 and
        /// perimeter 1.4, and levels and height from the storey's column range. For x = 6 the
        /// vertices are 5.85;-0.2;6.15;-0.2;6.15;0.2;5.85;0.2;.
        /// </summary>
        private BuildingDBase.COLRow AddColumn(BuildingDBase.FDRow fd, string name, double x)
        {
            string vtx = (x - 0.15) + ";-0.2;" + (x + 0.15) + ";-0.2;" + (x + 0.15) + ";0.2;" + (x - 0.15) + ";0.2;";
            BuildingDBase.PLINERow pl = ds.PLINE.AddPLINERow("Column", vtx, "0;0;0;0;", "", 0.12, 1.4, 0.3, 0.4, "", name, "", 0, "", 0, 0, 0, 0, 0, false, true, "G1", name, true);
            return ds.COL.AddCOLRow(fd, name, fd.CLF, fd.CLT, pl.A, vtx, pl, x, 0, 0, 0, "", "", "General", "", "", 0.3, 0.4, 0, 1, 0, false, false, true, fd.CLT - fd.CLF);
        }

        /// <summary>
        /// Finds exactly one control of that name among all descendants and calls Button's
        /// protected OnClick on it, which runs its Click handlers.
        /// </summary>
        private static void Click(Control parent, string name)
        {
            Control b = parent.Controls.Find(name, true).Single();
            typeof(Button).GetMethod("OnClick", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(b, new object[] { EventArgs.Empty });
        }

        [Fact]
        public void LevelManagerShowsTheStoreysColumnsAndCopiesThemUpWithTheirLevels()
        {
            AddColumn(ground, "C1", 0);
            BuildingDBase.COLRow c2 = AddColumn(ground, "C2", 6);
            form.Show();
            using (var lm = new LevelManager())
            {
                lm.MdiParent = form;
                lm.Show();
                // The lowest storey is chosen first and is the current floor.
                Assert.Equal(ground.ID.ToString(), Program.CurrentFloor);
                Click(lm, "btnColumns");
                DataGridView g = LevelManager.dgvCurrent;
                Assert.Equal("dgvColumns", g.Name);
                Assert.Equal(2, g.Rows.Count);
                // Moving the current cell to the second row is what sets CurColID to C2's row.
                g.CurrentCell = g.Rows[1].Cells[0];
                Assert.Equal(c2.ID, LevelManager.CurColID);

                // Members > Copy Storey Data > Copy Down, then Copy Up.
                Menu("Members > Copy Storey Data > Copy Down");
                // Ground is the lowest storey, so Copy Down has nowhere to copy to and says so.
                Assert.Contains("no storey below Ground", said);
                Menu("Members > Copy Storey Data > Copy Up");
                BuildingDBase.COLRow[] copied = first.GetCOLRows();
                Assert.Equal(new[] { "C1", "C2" }, copied.Select(c => c.CN).OrderBy(n => n).ToArray());
                // The copies take First's column range, 3 to 6, not Ground's 0 to 3.
                Assert.All(copied, c => { Assert.Equal(3.0, c.LF, 6); Assert.Equal(6.0, c.LT, 6); });
                // A copy points at the original's outline row rather than at a new one.
                Assert.Same(c2.PLINERow, copied.Single(c => c.CN == "C2").PLINERow);
                Assert.Equal(2, ground.GetCOLRows().Length);
            }
        }

        [Fact]
        public void ColumnsWithoutRebarGetTheSpecificationsLeastBarsAndTies()
        {
            BuildingDBase.COLRow c = AddColumn(ground, "C1", 0);
            form.dsReBarOptions.ColumnSpec[0].LsMnDia = 20;
            // Called twice: the single bar and tie rows that follow show the second call adds none
            // to a column that already has them.
            LevelManager.LoadColumnBarsTies();
            LevelManager.LoadColumnBarsTies();
            BuildingDBase.BarsRow bar = c.GetBarsRows().Single();
            Assert.Equal(0.020, bar.Dia, 6);
            Assert.Equal(form.dsReBarOptions.ColumnSpec[0].LsMnBarsPl, bar.Nr);
            Assert.Equal(c.LT, bar.LT);
            BuildingDBase.TiesRow tie = c.GetTiesRows().Single();
            // A quarter of 20 mm (the specification's least tie diameter is 5 mm), and the least
            // of 16 x 20 mm, 300 mm and the 300 mm side.
            Assert.Equal(0.005, tie.Dia, 6);
            Assert.Equal(0.3, tie.Sp, 6);
        }

        [Fact]
        public void RampFormTurnsThePickedLineIntoARampOfTheStorey()
        {
            // First is current, so the ramp form starts from First's base level, 3.
            Program.CurrentFloor = first.ID.ToString();
            AcadLine path = (AcadLine)Program.objACAD.ActiveDocument.ModelSpace.AddLine(new double[] { 0, 0, 0 }, new double[] { 8, 0, 0 });
            AcadPicks.AddEntity(path);
            using (var r = new Ramp())
            {
                Assert.Equal("3", r.Controls["txtLF"].Text);
                r.Controls["txtRW"].Text = "1.2";
                // Pick takes the queued line, 8 long, and closes the form with OK.
                Click(r, "btnPick");
                Assert.Equal(DialogResult.OK, r.DialogResult);
            }
            BuildingDBase.RampRow ramp = first.GetRampRows().Single();
            Assert.Equal("Ramp1", ramp.Name);
            Assert.Equal(1.2, ramp.RW);
            Assert.Equal(8.0, ramp.LINERow.L, 6);
            Assert.Equal(path.Handle, ramp.LINERow.H);
            Assert.True(ramp.Required);
            Assert.Null(ramp.ARCRow);
        }

        [Fact]
        public void FootingPickedAroundAColumnIsExtrudedDetailedAndDugOut()
        {
            AddColumn(ground, "C1", 0);
            var savedAsk = InputBox.Ask;
            // Every prompt is answered with its own default text, every Yes/No question with No
            // and everything else with OK.
            InputBox.Ask = (prompt, title, answer) => new InputBoxResult { ReturnCode = DialogResult.OK, Text = answer };
            PEWizard.Show = (text, caption, buttons, icon) => buttons == MessageBoxButtons.YesNo ? DialogResult.No : DialogResult.OK;
            SetOnScreenWindow();
            // A closed 2 x 2 square around the column at the origin, so the footing's area is 4.
            AcadLWPolyline outline = Program.objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline(new double[] { -1, -1, 1, -1, 1, 1, -1, 1 });
            outline.Closed = true;
            AcadPicks.AddEntity(outline);
            try
            {
                Menu("Members > Add > Footing");
            }
            finally
            {
                InputBox.Ask = savedAsk;
            }
            // Named after the column inside it; one 0.3 step under the ground storey, 0.1 PCC below.
            BuildingDBase.FootingsRow footing = ds.Footings.Single();
            Assert.Equal("C1", footing.CN);
            Assert.Equal(-0.3, footing.LF, 6);
            Assert.Equal(0.0, footing.LT, 6);
            Assert.Equal(4.0, footing.A, 6);
            Assert.Equal(-0.4, ds.PCC.Single().LF, 6);
            BuildingDBase.ExcavationRow excavation = ds.Excavation.Single();
            Assert.Same(footing.PLINERow, excavation.PLINERow);

            // 3D Model > Foundation: the extrusion adds the specification's thickness (mm) to the
            // footing's depth.
            Menu("3D Model > Foundation");
            // The footing's own depth is 0.3 (from -0.3 to 0). The specification's thickness is in
            // mm, hence the division by 1000.
            Assert.Equal(4 * (0.3 + form.dsReBarOptions.FootingSpec[0].Thick / 1000), footing.Vol, 6);
            Assert.Equal(4 * 0.1, Solids("AEC_3DPCC").Single().Volume, 6);

            // 3D Detailing > Footings > All Footings: the footing first gets its detailing row
            // (plan sizes in mm, the specification's bars), then its bars.
            Menu("Detailing > 3D Detailing > Footings > All Footings");
            Assert.Contains(Acad.ActiveDocument.ModelSpace.Cast<AcadEntity>().OfType<AcadBlockReference>(), r => r.Layer == "AEC_RebarFootings" && r.Name == "FootingShortSpanBar");
            BuildingDBase.FootingDetailingRow detailing = footing.GetFootingDetailingRows().Single();
            Assert.Equal(2000.0, detailing.Lx);
            Assert.Equal("#" + form.dsReBarOptions.FootingSpec[0].XBarDia + "@200", detailing.LxR);
            Assert.Equal("C1", detailing.FootingMemberRow.COLRow.CN);

            // 3D Model > Footing Excavation: the excavation rows become the terrain library's
            // boundaries, dug on the main window's worker from level 0 (no terrain) down to the
            // PCC's bottom. The forms made before leave their synchronization context on this
            // thread, which nothing pumps here: the worker reports to the thread pool instead.
            TerrainLib.BL.TriangleList.Clear();
            var context = SynchronizationContext.Current;
            SynchronizationContext.SetSynchronizationContext(null);
            // The worker is private. It is fetched so its completion can be awaited, with the
            // handler attached before the menu item starts it.
            var worker = (BackgroundWorker)typeof(ProESTMDI).GetField("bgFootings", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(form);
            var done = new ManualResetEvent(false);
            // If the work raised, the assertion throws before Set, so the wait below times out and
            // the test fails.
            worker.RunWorkerCompleted += (sender, e) => { Assert.Null(e.Error); done.Set(); };
            Menu("3D Model > Footing Excavation");
            Assert.True(done.WaitOne(10000));
            SynchronizationContext.SetSynchronizationContext(context);
            TerrainLib.TerrainData.FoundationBoundaryRow pit = TerrainLib.BL.dsTerrainData.FoundationBoundary[0];
            // The depth 0.4 runs from level 0 down to the PCC's bottom at -0.4. The volume is the
            // area, 4, times that depth.
            Assert.Equal(0.4, pit.Depth, 6);
            Assert.Equal(4 * 0.4, pit.Volume, 6);
        }

        [Fact]
        public void LevelManagerCopiesTheStoreysBeamsDownAndToAllOtherStoreys()
        {
            BuildingDBase.FDRow second = AddFloor("Second", 6.0);
            BuildingDBase.LINERow l = ds.LINE.AddLINERow("Beam", 0, 0, 0, 6, 0, 0, "", "B1", "", 6, 0, 0, 0, "", "", "", "", "", 0, 0, 0, 0, 0, false, false, true);
            // A beam on First spanning its beam range, 5.55 to 6.
            ds.BEAM.AddBEAMRow(first, "Line", l.ID, l.LN, first.BLF, first.BLT, l.L, first.BT, "", 0, 0, 0, 0, 0, "", "", "", "", "", 0, 1, 0, 0, 0, false, false, true, true, true, first.BLT - first.BLF);
            Program.CurrentFloor = first.ID.ToString();
            form.Show();
            using (var lm = new LevelManager())
            {
                lm.MdiParent = form;
                lm.Show();
                Click(lm, "btnBeam");
                // Members > Copy Storey Data > Copy Down, then Copy to All.
                Menu("Members > Copy Storey Data > Copy Down");
                // The copy on Ground takes Ground's beam base, 2.55.
                Assert.Equal(new[] { ground.BLF }, ground.GetBEAMRows().Select(b => b.LF).ToArray());
                Menu("Members > Copy Storey Data > Copy to All");
            }
            // Ground now holds the copy from Copy Down plus one from Copy to All.
            Assert.Equal(2, ground.GetBEAMRows().Length);
            Assert.Equal(new[] { second.BLF }, second.GetBEAMRows().Select(b => Math.Round(b.LF, 6)).ToArray());
            Assert.Single(first.GetBEAMRows());
            Assert.Contains("2 row(s) of First copied to 2 storey(s).", said);
        }
    }
}
