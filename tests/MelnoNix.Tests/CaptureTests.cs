using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;
using Xunit;

namespace MelnoNix.Tests
{
    public class CaptureTests
    {
        private class DxfReader : ReadDXF
        {
            public static bool Read(string path, bool isBrowse) { return ReadDXFFile(path, isBrowse); }
        }

        // A DXF plan imported and captured by the wizard's first four steps: one storey. The
        // column at 5,4 may get arcs of the given bulge for its second and fourth sides.
        private static void CaptureBay(double bulge = 0)
        {
            // Four 0.5 x 0.5 columns at the corners of a 5 x 4 bay, on layer COL.
            var dxf = new List<string> { "0", "SECTION", "2", "ENTITIES" };
            foreach (double[] c in new[] { new[] { 0.0, 0 }, new[] { 5.0, 0 }, new[] { 0.0, 4 }, new[] { 5.0, 4 } })
            {
                dxf.AddRange(new[] { "0", "POLYLINE", "8", "COL", "66", "1" });
                foreach (int[] d in new[] { new[] { -1, -1 }, new[] { 1, -1 }, new[] { 1, 1 }, new[] { -1, 1 }, new[] { -1, -1 } })
                    dxf.AddRange(new[] { "0", "VERTEX", "8", "COL", "10", (c[0] + d[0] * 0.25).ToString(), "20", (c[1] + d[1] * 0.25).ToString(), "30", "0.0" });
                dxf.AddRange(new[] { "0", "SEQEND" });
            }
            // The slab's outline round them, on layer SLAB: it must not be taken for a column.
            dxf.AddRange(new[] { "0", "POLYLINE", "8", "SLAB", "66", "1" });
            foreach (double[] v in new[] { new[] { -0.25, -0.25 }, new[] { 5.25, -0.25 }, new[] { 5.25, 4.25 }, new[] { -0.25, 4.25 }, new[] { -0.25, -0.25 } })
                dxf.AddRange(new[] { "0", "VERTEX", "8", "SLAB", "10", v[0].ToString(), "20", v[1].ToString(), "30", "0.0" });
            dxf.AddRange(new[] { "0", "SEQEND" });
            dxf.AddRange(new[] { "0", "ENDSEC", "0", "EOF" });
            string path = Path.Combine(Path.GetTempPath(), "melnonix_capture" + Guid.NewGuid().ToString("N") + ".dxf");
            File.WriteAllLines(path, dxf);
            ImportFromDXF.BoundaryPoint = new double[] { -3, -3, 8, -3, 8, 7, -3, 7 };
            ImportFromDXF.BasePoint = new double[] { 0, 0, 0 };
            ImportFromDXF.Scalling = 1;
            ImportFromDXF.ColumnLayerName = "COL";
            ImportFromDXF.SlabLayerName = "SLAB";
            Assert.True(DxfReader.Read(path, false));
            File.Delete(path);
            Program.objACAD = new AcadApplication();
            ImportFromDXF.DrawImported(Program.objACAD);
            if (bulge != 0)
            {
                AcadLWPolyline column = Program.objACAD.ActiveDocument.ModelSpace.Cast<AcadEntity>().OfType<AcadLWPolyline>().Single(p => ((double[])p.Coordinates)[0] == 4.75 && ((double[])p.Coordinates)[1] == 3.75);
                column.SetBulge(1, bulge);
                column.SetBulge(3, bulge);
            }
            // The floor's window: top left, then bottom right.
            AcadPicks.AddPoint(-2, 6);
            AcadPicks.AddPoint(7, -2);
            var wizard = new StandardDWGWizard();
            for (int step = 0; step < 4; step++)
                wizard.RunStep(step);
        }

        // The message boxes answered OK or No. While the box of Members > Add > Beam is open the
        // user draws the bay's four sides on its centre lines.
        private static DialogResult Answer(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon)
        {
            if (text.Contains("Draw extra beam lines"))
                foreach (double[] l in new[] { new[] { 0.0, 0, 5, 0 }, new[] { 0.0, 4, 5, 4 }, new[] { 0.0, 0, 0, 4 }, new[] { 5.0, 0, 5, 4 } })
                    Program.objACAD.ActiveDocument.ModelSpace.AddLine(new[] { l[0], l[1], 0 }, new[] { l[2], l[3], 0 });
            return buttons == MessageBoxButtons.OK ? DialogResult.OK : DialogResult.No;
        }

        // A main window for the job, its message boxes answered, and the capture's settings put back.
        private static void WithMainWindow(Action<ProESTMDI> job)
        {
            var show = PEWizard.Show;
            PEWizard.Show = Answer;
            try
            {
                using (var mdi = new ProESTMDI())
                    job(mdi);
            }
            finally
            {
                PEWizard.Show = show;
                Program.objACAD = null;
                ImportFromDXF.SlabLayerName = "None";
            }
        }

        private static void Click(Control parent, string name)
        {
            Control b = parent.Controls.Find(name, true).Single();
            typeof(Button).GetMethod("OnClick", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(b, new object[] { EventArgs.Empty });
        }

        [Fact]
        public void ADxfPlanCapturedGivesTheFloorItsColumnsAndEachReferenceAndBeamLineOnceAndASlabAddedOnItRisesToItsTop()
        {
            string dir = Path.Combine(Path.GetTempPath(), "capture" + Guid.NewGuid().ToString("N")) + "/";
            var ask = InputBox.Ask;
            InputBox.Ask = (p, t, d) => new InputBoxResult { ReturnCode = DialogResult.OK, Text = "S1" };
            try
            {
                WithMainWindow(mdi =>
                {
                    mdi.SavePath = dir.Replace("/", "\\") + "p.3rb";
                    mdi.dsDefaults.Options[0].StoreyHt = 3;
                    mdi.dsReBarOptions.GeometrySpec[0].SlabMinD = 0.1;
                    CaptureBay();
                    Assert.Equal("Ground Floor", mdi.dsbuildingDBase.FD.Single().FN);
                    Assert.Equal(4, mdi.dsbuildingDBase.PLINE.Count(r => r.Cat == "Column"));
                    // Each reference line once (the columns' X-Lines give each twice), so each
                    // side of the bay once, from column face to column face.
                    Assert.Equal(new[] { "ALL", "C01", "C02", "R01", "R02" }, mdi.dsbuildingDBase.RfLines.Select(r => (string)r["C0"]).OrderBy(n => n));
                    var beams = mdi.dsbuildingDBase.LINE.Where(r => r.Cat == "Beam")
                        .Select(r => string.Join(",", new[] { r.SX, r.SY, r.EX, r.EY }.Select(v => Math.Round(v, 3) + 0.0)))
                        .OrderBy(s => s).ToArray();
                    Assert.Equal(new[] { "0,0.25,0,3.75", "0.25,0,4.75,0", "0.25,4,4.75,4", "5,0.25,5,3.75" }, beams);

                    // Members > Add Slab on its outline: from the storey's slab level up to its top.
                    AcadLWPolyline outline = Program.objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline(new double[] { -0.25, -0.25, 5.25, -0.25, 5.25, 4.25, -0.25, 4.25 });
                    outline.Closed = true;
                    AcadPicks.AddEntity(outline);
                    MainMenu.Click(mdi, "Members > Add Slab");
                    BuildingDBase.SLABRow slab = mdi.dsbuildingDBase.SLAB.Single();
                    Assert.Equal(new[] { 2.9, 3, 0.1 * 5.5 * 4.5 }, new[] { slab.LF, slab.LT, (double)slab["C7"] }.Select(v => Math.Round(v, 6)));
                    // Its beams by Members > Extra Beams, then Design > Slabs > Current Floor on the
                    // storey's slabs in the project's window: the panel stands at the slab's top.
                    MainMenu.Click(mdi, "Members > Extra Beams");
                    mdi.Show();
                    mdi.ShowBuildingWindow();
                    MainMenu.Click(mdi, "Members > Slab");
                    MainMenu.Click(mdi, "Design > Slabs > Current Floor");
                    BuildingDBase.SlabPitsRow pit = slab.GetSlabPitsRows().Single();
                    Assert.Equal(3, pit.LT);
                    Assert.True(pit.LF < pit.LT);
                });
            }
            finally
            {
                InputBox.Ask = ask;
                if (Directory.Exists(dir)) Directory.Delete(dir, true);
            }
        }

        // A column whose first side is straight and second an arc: its X-Lines are laid, the
        // later columns too, and each row and column line of the bay is named once.
        [Fact]
        public void ACurvedColumnIsCapturedWithTheBaysRowsAndColumns()
        {
            WithMainWindow(mdi =>
            {
                CaptureBay(0.2);
                Assert.Equal(4, mdi.dsbuildingDBase.PLINE.Count(r => r.Cat == "Column"));
                Assert.Equal(new[] { "ALL", "C01", "C02", "R01", "R02" }, mdi.dsbuildingDBase.RfLines.Select(r => (string)r["C0"]).OrderBy(n => n));
            });
        }

        // Step 5 (external walls) on a storey whose beams step was skipped: the failure is told and
        // the step stays, to be run again or skipped.
        [Fact]
        public void AFailedExternalWallsStepIsToldAndStays()
        {
            var show = PEWizard.Show;
            string said = "";
            PEWizard.Show = (m, t, b, i) =>
            {
                said += m + "\n";
                if (m.Contains("Current Step: Draw closed polylines"))
                {
                    AcadLWPolyline outline = Program.objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline(new double[] { 0, 0, 5, 0, 5, 4, 0, 4 });
                    outline.Closed = true;
                    outline.Layer = "AEC_ScratchPad";
                }
                return b == MessageBoxButtons.YesNo ? (m.StartsWith("Click Yes to draw") ? DialogResult.Yes : DialogResult.No) : DialogResult.OK;
            };
            try
            {
                using (var mdi = new ProESTMDI())
                {
                    Program.objACAD = new AcadApplication();
                    AcadPicks.AddPoint(-2, 6);
                    AcadPicks.AddPoint(7, -2);
                    var wizard = new StandardDWGWizard();
                    MethodInfo next = typeof(StandardDWGWizard).GetMethod("btnNext_Click", BindingFlags.NonPublic | BindingFlags.Instance);
                    next.Invoke(wizard, new object[] { null, EventArgs.Empty });
                    // Skip, three times: to step 5.
                    for (int k = 0; k < 3; k++)
                        typeof(StandardDWGWizard).GetMethod("NextStep", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(wizard, null);
                    next.Invoke(wizard, new object[] { null, EventArgs.Empty });
                    Assert.Contains("The step was not completed", said);
                    Assert.StartsWith("Step 5 ", wizard.Controls.OfType<Label>().First().Text);
                }
            }
            finally
            {
                PEWizard.Show = show;
                Program.objACAD = null;
            }
        }

        // A DXF file of a 10 x 8 site from the origin on layer BOUNDARY, then a line on the given
        // layer from x1,1 to x2,1.
        private static string SiteDxf(string layer, string x1, string x2)
        {
            var dxf = new List<string> { "0", "SECTION", "2", "ENTITIES", "0", "POLYLINE", "8", "BOUNDARY", "66", "1" };
            foreach (string[] v in new[] { new[] { "0.0", "0.0" }, new[] { "10.0", "0.0" }, new[] { "10.0", "8.0" }, new[] { "0.0", "8.0" } })
                dxf.AddRange(new[] { "0", "VERTEX", "8", "BOUNDARY", "10", v[0], "20", v[1], "30", "0.0" });
            dxf.AddRange(new[] { "0", "SEQEND", "0", "LINE", "8", layer, "10", x1, "20", "1.0", "11", x2, "21", "1.0", "0", "ENDSEC", "0", "EOF" });
            string path = Path.Combine(Path.GetTempPath(), "melnonix_site" + Guid.NewGuid().ToString("N") + ".dxf");
            File.WriteAllLines(path, dxf);
            return path;
        }

        [Fact]
        public void BrowsingADxfKeepsEachBoundaryCornerAtZeroInItsOwnSlot()
        {
            string path = SiteDxf("WALL", "1.0", "2.0");
            Assert.True(DxfReader.Read(path, true));
            File.Delete(path);
            Assert.Equal(new double[] { 0, 0, 10, 0, 10, 8, 0, 8 }, ImportFromDXF.BoundaryPoint);
        }

        [Fact]
        public void ADxfImportedAtTwiceItsSizeKeepsTheStaircaseLineInsideItsBoundary()
        {
            // A staircase line inside the site from 6,1 to 8,1.
            string path = SiteDxf("STAIR", "6.0", "8.0");
            ImportFromDXF.BasePoint = new double[] { 0, 0, 0 };
            ImportFromDXF.StaircaseLayerName = "STAIR";
            ImportFromDXF.Scalling = 2;
            try
            {
                Assert.True(DxfReader.Read(path, true));
                Assert.True(DxfReader.Read(path, false));
            }
            finally
            {
                File.Delete(path);
                ImportFromDXF.StaircaseLayerName = "None";
                ImportFromDXF.Scalling = 1;
            }
            // Scale 2 about the base point: 12,2 to 16,2, inside the site at the same scale.
            Assert.Equal(new[] { "12;2;0;", "16;2;0;" }, ImportFromDXF.dtTotalLines.Rows.Cast<System.Data.DataRow>().SelectMany(r => new[] { r[0].ToString(), r[1].ToString() }));
        }

        [Fact]
        public void AStoreyAddedInTheStoreysGridStandsOnTheCapturedOneAndCopyUpFillsItAtItsLevels()
        {
            WithMainWindow(mdi =>
            {
                mdi.dsDefaults.Options[0].StoreyHt = 3;
                DBOptions.GeometrySpecRow geometry = mdi.dsReBarOptions.GeometrySpec[0];
                geometry.BeamMinW = 0.23; geometry.BeamMinD = 0.45; geometry.SlabMinD = 0.15;
                CaptureBay();
                // Members > Add Column > General Columns on each captured column, then Members > Add > Beam.
                foreach (AcadLWPolyline c in Program.objACAD.ActiveDocument.ModelSpace.Cast<AcadEntity>().OfType<AcadLWPolyline>().Where(x => x.Layer == "AEC_Column").ToArray())
                {
                    double[] xy = (double[])c.Coordinates;
                    AcadPicks.AddEntity(c);
                    AcadPicks.AddPoint(xy.Where((v, k) => k % 2 == 0).Average(), xy.Where((v, k) => k % 2 == 1).Average());
                    MainMenu.Click(mdi, "Members > Add Column > General Columns");
                }
                MainMenu.Click(mdi, "Members > Add > Beam");
                BuildingDBase.FDRow ground = mdi.dsbuildingDBase.FD.Single();
                Assert.Equal(new[] { 4, 4 }, new[] { ground.GetCOLRows().Length, ground.GetBEAMRows().Length });
                mdi.Show();
                using (var lm = new LevelManager())
                {
                    lm.MdiParent = mdi;
                    lm.Show();
                    // Storeys: the name typed in the grid's new row.
                    Click(lm, "btnStoreys");
                    DataGridView grid = LevelManager.dgvCurrent;
                    grid.CurrentCell = grid.Rows[grid.NewRowIndex].Cells["FN"];
                    grid.BeginEdit(false);
                    grid.EditingControl.Text = "First Floor";
                    grid.EndEdit();
                    BuildingDBase.FDRow first = mdi.dsbuildingDBase.FD.FindByID(2);
                    Assert.Equal("First Floor", first.FN);
                    Assert.Equal(new[] { 3, 6, 5.55, 6, 0.23 }, new[] { first.CLF, first.CLT, first.BLF, first.BLT, first.BT }.Select(v => Math.Round(v, 6)));
                    Assert.Equal(new[] { 5.85, 6 }, new[] { first.SLF, first.SLT }.Select(v => Math.Round(v, 6)));
                    ComboBox floors = (ComboBox)lm.Controls.Find("cmbFloors", true).Single();
                    Assert.Equal(new[] { "Ground Floor", "First Floor" }, floors.Items.Cast<object>().Select(x => x.ToString()));
                    // The ground floor's columns, then its beams: Members > Copy Storey Data > Copy Up.
                    floors.SelectedIndex = 0;
                    Click(lm, "btnColumns");
                    MainMenu.Click(mdi, "Members > Copy Storey Data > Copy Up");
                    Click(lm, "btnBeam");
                    MainMenu.Click(mdi, "Members > Copy Storey Data > Copy Up");
                    Assert.Equal(4, first.GetCOLRows().Length);
                    Assert.All(first.GetCOLRows(), c => Assert.Equal(new[] { 3.0, 6 }, new[] { c.LF, c.LT }.Select(v => Math.Round(v, 6))));
                    Assert.Equal(4, first.GetBEAMRows().Length);
                    Assert.All(first.GetBEAMRows(), b => Assert.Equal(new[] { 5.55, 6 }, new[] { b.LF, b.LT }.Select(v => Math.Round(v, 6))));
                }
                // 3D Model > Columns > All Storeys: each storey's columns from its floor to its top.
                MainMenu.Click(mdi, "3D Model > Columns > All Storeys");
                foreach (BuildingDBase.FDRow fd in mdi.dsbuildingDBase.FD)
                {
                    var solids = Program.objACAD.ActiveDocument.ModelSpace.Cast<AcadEntity>().OfType<Acad3DSolid>().Where(x => x.Layer == "AEC_" + fd.FN + "_Columns").ToArray();
                    Assert.Equal(4, solids.Length);
                    foreach (Acad3DSolid solid in solids)
                    {
                        object lo, hi;
                        solid.GetBoundingBox(out lo, out hi);
                        Assert.Equal(new[] { fd.CLF, fd.CLT }, new[] { ((double[])lo)[2], ((double[])hi)[2] }.Select(v => Math.Round(v, 6)));
                    }
                }
            });
        }

        [Fact]
        public void SlabScheduleOfAllFloorsIsWrittenForTheCapturedStorey()
        {
            string dir = Path.Combine(Path.GetTempPath(), "melnonix-" + Guid.NewGuid().ToString("N"));
            var ask = InputBox.Ask;
            InputBox.Ask = (prompt, title, answer) => new InputBoxResult { ReturnCode = DialogResult.OK, Text = "S1" };
            try
            {
                WithMainWindow(mdi =>
                {
                    mdi.SavePath = dir.Replace('/', '\\') + "\\p.3rb";
                    CaptureBay();
                    // Members > Add > Beam, Members > Add > Slab on an outline drawn on the beams,
                    // Design > Slabs > All Floors, then the schedule.
                    MainMenu.Click(mdi, "Members > Add > Beam");
                    AcadLWPolyline outline = Program.objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline(new double[] { 0, 0, 5, 0, 5, 4, 0, 4 });
                    outline.Closed = true;
                    AcadPicks.AddEntity(outline);
                    MainMenu.Click(mdi, "Members > Add > Slab");
                    MainMenu.Click(mdi, "Design > Slabs > All Floors");
                    MainMenu.Click(mdi, "BBS > Slabs > All Floors");
                });
                List<string[]> rows = DetailingTests.Rows(File.ReadAllText(Path.Combine(dir, "BBS Files", "Slab Scheduling.html")));
                Assert.NotEmpty(rows);
                Assert.All(rows, r => Assert.Equal(new[] { "S1", "Ground Floor" }, r.Take(2)));
            }
            finally
            {
                InputBox.Ask = ask;
                if (Directory.Exists(dir)) Directory.Delete(dir, true);
            }
        }

        [Fact]
        public void CapturedStoreyStartsFromTheStoreyHeightAndTheLevelsEnteredInTheLevelManagerReachItsColumns()
        {
            var show = PEWizard.Show;
            string said = "";
            PEWizard.Show = (m, t, b, i) => { said += m + "\n"; return b == MessageBoxButtons.YesNo ? DialogResult.No : b == MessageBoxButtons.RetryCancel ? DialogResult.Cancel : DialogResult.OK; };
            try
            {
                using (var mdi = new ProESTMDI())
                {
                    Program.objACAD = new AcadApplication();
                    AcadPicks.Clear();
                    mdi.dsDefaults.Options[0].StoreyHt = 3.2;
                    DBOptions.GeometrySpecRow geometry = mdi.dsReBarOptions.GeometrySpec[0];
                    geometry.BeamMinW = 0.23; geometry.BeamMinD = 0.45; geometry.SlabMinD = 0.15;
                    var wizard = new StandardDWGWizard();
                    MethodInfo next = typeof(StandardDWGWizard).GetMethod("btnNext_Click", BindingFlags.NonPublic | BindingFlags.Instance);

                    // Step 1, Next, the window's first corner cancelled with Esc: no floor, step 1 again.
                    next.Invoke(wizard, new object[] { null, EventArgs.Empty });
                    Assert.Contains("The step was not completed", said);
                    Assert.Empty(mdi.dsbuildingDBase.FD);
                    Assert.StartsWith("Step 1 ", wizard.Controls.OfType<Label>().First().Text);
                    // Both corners picked: the floor from 0 to the storey height, beams and slab at its top.
                    AcadPicks.AddPoint(-10, 10);
                    AcadPicks.AddPoint(10, -10);
                    next.Invoke(wizard, new object[] { null, EventArgs.Empty });
                    Assert.StartsWith("Step 2 ", wizard.Controls.OfType<Label>().First().Text);
                    BuildingDBase.FDRow fd = mdi.dsbuildingDBase.FD.Single();
                    Assert.Equal(new[] { 0, 3.2, 2.75, 3.2, 3.05, 3.2, 0.23 },
                        new[] { fd.CLF, fd.CLT, fd.BLF, fd.BLT, fd.SLF, fd.SLT, fd.BT }.Select(v => Math.Round(v, 6)));

                    // Level manager > Storeys: the storey's columns typed as from 0.45 to 4.05.
                    mdi.Show();
                    using (var lm = new LevelManager())
                    {
                        lm.MdiParent = mdi;
                        lm.Show();
                        Click(lm, "btnStoreys");
                        DataGridView grid = LevelManager.dgvCurrent;
                        Assert.Equal("dgvStoreys", grid.Name);
                        grid.Rows[0].Cells["CLF"].Value = 0.45;
                        grid.Rows[0].Cells["CLT"].Value = 4.05;
                        grid.EndEdit();
                    }

                    // Members > Add Column > General Columns (a 0.4 square), then 3D Model > Active Storey.
                    AcadLWPolyline outline = Program.objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline(new double[] { -0.2, -0.2, 0.2, -0.2, 0.2, 0.2, -0.2, 0.2 });
                    outline.Closed = true;
                    AcadPicks.AddEntity(outline);
                    AcadPicks.AddPoint(0, 0);
                    MainMenu.Click(mdi, "Members > Add Column > General Columns");
                    BuildingDBase.COLRow col = fd.GetCOLRows().Single();
                    Assert.Equal(new[] { 0.45, 4.05 }, new[] { col.LF, col.LT });
                    MainMenu.Click(mdi, "3D Model > Active Storey");
                    Acad3DSolid solid = Program.objACAD.ActiveDocument.ModelSpace.Cast<AcadEntity>().OfType<Acad3DSolid>().Single(x => x.Layer == "AEC_Ground Floor_Columns");
                    Assert.Equal(0.16 * 3.6, solid.Volume, 6);
                }
            }
            finally
            {
                PEWizard.Show = show;
                Program.objACAD = null;
            }
        }
    }
}
