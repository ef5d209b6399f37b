/*
 * Builds a fresh main window for each test, with its own temporary application folder and one
 * ground storey, and points the program's shared AutoCAD handle and drawing window at a new
 * AcadApplication. Each test then runs one drawing job and checks the window's data tables and the
 * entities left in model space. Message boxes are answered by swapping the static PEWizard.Show
 * delegate, and picks are queued in the static AcadPicks before the job runs. xUnit makes a new
 * instance per test, so the constructor sets up these shared statics and Dispose restores the
 * application path and the Show delegate and clears the pick queue.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;
using Xunit;

namespace MelnoNix.Tests
{
    // The drawing jobs through AutoCADUtil's own entry points, on the AutoCAD stand-in, with the
    // main window's data (ProESTMDI.ME) and the message boxes answered by the test.
    public class AutoCADUtilTests : IDisposable
    {
        private readonly ProESTMDI form;
        /// <summary>
        /// strApplicationPath is static and the constructor points it at a temporary folder, so the
        /// old value is kept here for Dispose to put back.
        /// </summary>
        private readonly string savedPath = ProESTMDI.strApplicationPath;
        /// <summary>
        /// The Show delegate is static too; Dispose restores it so answers scripted by one test do
        /// not reach the next.
        /// </summary>
        private readonly Func<string, string, MessageBoxButtons, MessageBoxIcon, DialogResult> savedShow = PEWizard.Show;
        private readonly IAcadApplication acad;
        private readonly BuildingDBase.FDRow floor;

        public AutoCADUtilTests()
        {
            // A new Guid gives each test a folder of its own, so files one job writes there are
            // never seen by another test; the path ends with a separator.
            ProESTMDI.strApplicationPath = Path.Combine(Path.GetTempPath(), "melnonix-" + Guid.NewGuid().ToString("N")) + Path.DirectorySeparatorChar;
            Directory.CreateDirectory(ProESTMDI.strApplicationPath);
            form = new ProESTMDI();
            acad = new AcadApplication();
            Program.objACAD = acad;
            // The drawing window is a 200 x 200 square centred on the origin; every entity the
            // tests draw, up to x = 28, lies inside it.
            Program.TopLeftPoint = new double[] { -100, 100, 0 };
            Program.BottomRightPoint = new double[] { 100, -100, 0 };
            // The pick queue is static; clearing it keeps picks left over by another test from
            // being replayed here.
            AcadPicks.Clear();
            floor = form.dsbuildingDBase.FD.NewFDRow();
            // The storey runs from CLF 0 to CLT 3.0, a height of 3.0 that the column volume test
            // uses; BLF 2.55 to BLT 3.0 gives the beam depth of 0.45 checked in the beam test.
            floor.FN = "Ground"; floor.CLF = 0; floor.CLT = 3.0; floor.BLF = 2.55; floor.BLT = 3.0; floor.BT = 0.23;
            form.dsbuildingDBase.FD.AddFDRow(floor);
            // The jobs that take a storey as a string read this, so it must be the ID of the row
            // just added.
            Program.CurrentFloor = floor.ID.ToString();
        }

        public void Dispose()
        {
            PEWizard.Show = savedShow;
            AcadPicks.Clear();
            form.Dispose();
            // If the folder cannot be deleted, the test still passes; the path is restored either
            // way.
            try { Directory.Delete(ProESTMDI.strApplicationPath, true); } catch (IOException) { }
            ProESTMDI.strApplicationPath = savedPath;
        }

        private IEnumerable<AcadEntity> ModelSpace()
        {
            // ToList takes a copy, so assertions can enumerate it while the jobs have already
            // changed model space.
            return acad.ActiveDocument.ModelSpace.Cast<AcadEntity>().ToList();
        }

        // Answers every box with Yes/OK; while the "draw, then press OK" box is up, draw() plays
        // the user drawing on the scratch pad.
        private void UserDraws(Action draw)
        {
            // The replacement shows nothing. The "Current Step" box is where the job waits for the
            // user, so running draw() inside it puts the entities in place before the job
            // continues; OK-only boxes get OK, all others Yes.
            PEWizard.Show = (text, caption, buttons, icon) =>
            {
                if (text.Contains("Current Step"))
                    draw();
                return buttons == MessageBoxButtons.OK ? DialogResult.OK : DialogResult.Yes;
            };
        }

        private AcadEntity OnScratchPad(AcadEntity e)
        {
            // The extra-member jobs collect what the user drew from this layer.
            e.Layer = "AEC_ScratchPad";
            return e;
        }

        [Fact]
        public void Draw3DColumnsMakesOneSolidPerColumnWithTheColumnsVolume()
        {
            BuildingDBase ds = form.dsbuildingDBase;
            foreach (double x in new[] { 0.0, 6.0 })
            {
                // The outline is four corners written as "x;y;" pairs: a 0.3 by 0.4 rectangle
                // centred on (x, 0). For x = 0 this gives
                // -0.15;-0.2;0.15;-0.2;0.15;0.2;-0.15;0.2;.
                string vtx = (x - 0.15) + ";-0.2;" + (x + 0.15) + ";-0.2;" + (x + 0.15) + ";0.2;" + (x - 0.15) + ";0.2;";
                BuildingDBase.PLINERow pl = ds.PLINE.AddPLINERow("Column", vtx, "0;0;0;0;", "", 0.12, 1.4, 0.3, 0.4, "", "C" + x, "", 0, "", 0, 0, 0, 0, 0, false, true, "G1", "C" + x, true);
                ds.COL.AddCOLRow(floor, "C" + x, floor.CLF, floor.CLT, pl.A, vtx, pl, x, 0, 0, 0, "", "", "General", "", "", 0.3, 0.4, 0, 1, 0, false, false, true, floor.CLT - floor.CLF);
            }

            // Each column should come out as its 0.3 x 0.4 section times the storey height CLT -
            // CLF = 3.0, a volume of 0.36.
            AutoCADUtil.Draw3DColumns(ref Program.objACAD, floor.ID, "");

            List<Acad3DSolid> solids = ModelSpace().OfType<Acad3DSolid>().ToList();
            Assert.Equal(2, solids.Count);
            Assert.All(solids, s => Assert.Equal(0.3 * 0.4 * 3.0, s.Volume, 6));
            Assert.All(solids, s => Assert.Equal("AEC_Ground_Columns", s.Layer));
        }

        [Fact]
        public void DrawExtraBeamsAddsALineAndABeamRowPerDrawnEntityAndNumbersOn()
        {
            BuildingDBase ds = form.dsbuildingDBase;
            // An existing "Ex.Beam 4" row means new beams must be numbered from 5 onwards.
            ds.LINE.AddLINERow("Beam", 0, 0, 0, 1, 0, 0, "", "Ex.Beam 4", "", 1, 0, 0, 0, "", "", "", "", "", 0, 0, 0, 0, 0, false, false, true);
            UserDraws(() =>
            {
                AcadModelSpace ms = acad.ActiveDocument.ModelSpace;
                // The lengths are 5 for the line from (0,0) to (3,4), 6 for the first segment
                // (10,0)-(10,6) of the next polyline and 8 for (20,0)-(28,0); later segments are
                // not counted.
                OnScratchPad(ms.AddLine(new double[] { 0, 0, 0 }, new double[] { 3, 4, 0 }));
                OnScratchPad(ms.AddLightWeightPolyline(new double[] { 10, 0, 10, 6, 12, 6 }));
                OnScratchPad(ms.AddLightWeightPolyline(new double[] { 20, 0, 28, 0, 28, 2 }));
            });

            AutoCADUtil.DrawExtraBeams(ref Program.objACAD, Program.CurrentFloor, Program.TopLeftPoint, Program.BottomRightPoint, true);

            BuildingDBase.LINERow[] rows = ds.LINE.Where(r => r.LN != "Ex.Beam 4").OrderBy(r => r.LN).ToArray();
            Assert.Equal(new[] { "Ex.Beam 5", "Ex.Beam 6", "Ex.Beam 7" }, rows.Select(r => r.LN));
            // A line keeps its length; a polyline is stored as its first segment.
            Assert.Equal(new[] { 5.0, 6.0, 8.0 }, rows.Select(r => Math.Round(r.L, 6)));
            Assert.Equal(new[] { 0.0, 10.0, 20.0 }, rows.Select(r => r.SX));
            Assert.Equal(3, ds.BEAM.Count);
            // Beam depth is BLT - BLF = 3.0 - 2.55 = 0.45.
            Assert.All(ds.BEAM, b => Assert.Equal(floor.BLT - floor.BLF, b.D, 6));
            Assert.Equal(new[] { 5.0, 6.0, 8.0 }, ds.BEAM.OrderBy(b => b.BN).Select(b => Math.Round(b.L, 6)));
            Assert.Equal(3, ModelSpace().OfType<AcadText>().Count(t => t.TextString.StartsWith("Ex.Beam ")));
            // Nothing is left on the scratch pad to be taken again by the next run.
            Assert.DoesNotContain(ModelSpace(), e => e.Layer == "AEC_ScratchPad");
        }

        [Fact]
        public void AddBeamOnAStoreyNoLongerInTheTableLogsItsError()
        {
            // ID + 1 names a storey that is not in the FD table, so the beam row for it cannot be
            // made.
            Program.CurrentFloor = (floor.ID + 1).ToString();
            UserDraws(() => OnScratchPad(acad.ActiveDocument.ModelSpace.AddLine(new double[] { 0, 0, 0 }, new double[] { 3, 4, 0 })));

            // The job is run through the menu so that its click handler catches the error and
            // writes it to the log under the handler's name.
            MainMenu.Click(form, "Members > Add > Beam");

            // The line's row is made, its beam row cannot be: the job is told and logs it.
            Assert.Empty(form.dsbuildingDBase.BEAM);
            Assert.Contains("Method Name : tsmMembersAddBeam_Click", File.ReadAllText(ErrorSystem.LogPath));
        }

        [Fact]
        public void ValueSortingGivesEachEntryOnceWhenTwoShareAValue()
        {
            // B1 and B2 share the value "3"; sorting must keep both and not repeat either, giving
            // three entries.
            var table = new System.Collections.Hashtable { { "B1", "3" }, { "B2", "3" }, { "B3", "1" } };
            List<AEC_AcadSort> sorted = AutoCADUtil.AECValueSorting(table);
            Assert.Equal(new[] { "1", "3", "3" }, sorted.Select(e => e.Value));
        }

        [Fact]
        public void DrawExtraWallsMovesTheWallsOffTheScratchPadWithLineAndWallRows()
        {
            BuildingDBase ds = form.dsbuildingDBase;
            UserDraws(() =>
            {
                AcadModelSpace ms = acad.ActiveDocument.ModelSpace;
                OnScratchPad(ms.AddLine(new double[] { 0, 0, 0 }, new double[] { 6, 0, 0 }));
                OnScratchPad(ms.AddLightWeightPolyline(new double[] { 0, 5, 4, 5, 4, 8 }));
            });

            AutoCADUtil.DrawExtraWalls(ref Program.objACAD, Program.CurrentFloor, Program.TopLeftPoint, Program.BottomRightPoint, true);

            // Each polyline segment is a wall of its own.
            BuildingDBase.LINERow[] rows = ds.LINE.OrderBy(r => r.LN).ToArray();
            Assert.Equal(new[] { "Ex.Wall 1", "Ex.Wall 2", "Ex.Wall 3" }, rows.Select(r => r.LN));
            // The line gives 6; the polyline's segments (0,5)-(4,5) and (4,5)-(4,8) give 4 and 3,
            // each its own wall.
            Assert.Equal(new[] { 6.0, 4.0, 3.0 }, rows.Select(r => Math.Round(r.L, 6)));
            Assert.Equal(3, ds.WALL.Count);
            Assert.All(ds.WALL, w =>
            {
                Assert.Same(floor, w.FDRow);
                Assert.Equal("Line", w.Tbl);
                Assert.Equal(ds.LINE.FindByID(w.RID).L, w.L);
                Assert.Equal(floor.CLF, w.LF);
                // Walls run from the storey's CLF of 0 up to the beam bottom BLF of 2.55.
                Assert.Equal(floor.BLF, w.LT);
            });
            Assert.DoesNotContain(ModelSpace(), e => e.Layer == "AEC_ScratchPad");
            Assert.Equal(3, ModelSpace().OfType<AcadLine>().Count(l => l.Layer == "AEC_IntWallCL"));
        }

        [Fact]
        public void BeamIn2DDrawsEachDetailedSectionWithItsTopAndBottomBars()
        {
            BuildingDBase ds = form.dsbuildingDBase;
            BuildingDBase.LINERow l = ds.LINE.AddLINERow("Beam", 0, 0, 0, 5, 0, 0, "", "B1", "", 5, 0, 0, 0, "", "", "", "", "", 0, 0, 0, 0, 0, false, false, true);
            BuildingDBase.BEAMRow b = ds.BEAM.AddBEAMRow(floor, "Line", l.ID, "B1", floor.BLF, floor.BLT, 5, 0.23, "", 0, 0, 0, 0, 0, "", "", "", "", "", 0, 1, 0, 0, 0, false, false, true, false, false, 0.45);
            b.ACT = true;
            // The design's final detailing: start, middle and end sections of member 1.
            foreach (double sec in new[] { 0.0, 2.5, 5.0 })
            {
                BuildingDBase.BeamFinalDetailingRow d = ds.BeamFinalDetailing.NewBeamFinalDetailingRow();
                // TR "2#16" means two top bars and BR "3#16" three bottom bars, both of size 16.
                // Over three sections this gives 2 x 3 top and 3 x 3 bottom bar blocks and one
                // "3#16" label per section.
                d.BEAMRow = b; d.FID = floor.ID; d.BMID = 1; d.BN = "B1"; d.Sec = sec; d.TR = "2#16"; d.BR = "3#16"; d.SR = "2L#8@150"; d.TA = 0; d.BA = 0;
                ds.BeamFinalDetailing.AddBeamFinalDetailingRow(d);
            }

            AutoCADUtil.DrawRebarBeam2DPolygon(AutoCADUtil.ReportMode.CAD2D, b, new double[] { 0, 0, 0 });

            // Bar blocks are named after the beam row's ID and the bar size, ending in _T for top
            // bars and _B for bottom bars.
            List<AcadBlockReference> bars = ModelSpace().OfType<AcadBlockReference>().Where(r => r.Name.StartsWith("BmCS_BID_" + b.ID + "_16D")).ToList();
            Assert.Equal(2 * 3, bars.Count(r => r.Name.EndsWith("_T")));
            Assert.Equal(3 * 3, bars.Count(r => r.Name.EndsWith("_B")));
            Assert.Equal(3, ModelSpace().OfType<AcadText>().Count(t => t.TextString == "3#16"));
        }

        [Fact]
        public void FindSlabNamesTheFirstSlabSlab1AfterAWrongPickIsRetried()
        {
            BuildingDBase ds = form.dsbuildingDBase;
            AcadModelSpace ms = acad.ActiveDocument.ModelSpace;
            // A line picked first, Retry, then the slab's closed outline.
            AcadPicks.AddEntity(ms.AddLine(new double[] { 0, 0, 0 }, new double[] { 6, 0, 0 }));
            AcadLWPolyline outline = ms.AddLightWeightPolyline(new double[] { 0, 0, 6, 0, 6, 4, 0, 4 });
            outline.Closed = true;
            AcadPicks.AddEntity(outline);
            // No sky opening, no staircase, no other slab.
            PEWizard.Show = (text, caption, buttons, icon) =>
                buttons == MessageBoxButtons.RetryCancel ? DialogResult.Retry : buttons == MessageBoxButtons.YesNo ? DialogResult.No : DialogResult.OK;

            AutoCADUtil.FindSlab(ref Program.objACAD, Program.TopLeftPoint, Program.BottomRightPoint);

            Assert.Equal("Slab1", ds.PLINE.Single(r => r.Cat == "Slab").PN);
        }

        [Fact]
        public void ExplodeBlockRefLeavesTheWindowWithTheBlocksLinesAndNoInsert()
        {
            AcadBlock block = acad.ActiveDocument.Blocks.Add(new double[] { 0, 0, 0 }, "Door");
            block.AddLine(new double[] { 0, 0, 0 }, new double[] { 1, 0, 0 });
            acad.ActiveDocument.ModelSpace.InsertBlock(new double[] { 5, 5, 0 }, "Door", 1, 1, 1, 0);

            // The window holds one insert; exploding it must end.
            IAcadApplication app = acad;
            // The job runs on a task with a 30-second limit, so a loop that never ends fails the
            // test instead of hanging the run.
            Assert.True(System.Threading.Tasks.Task.Run(() => AutoCADUtil.ExplodeBlockRef(ref app, Program.TopLeftPoint, Program.BottomRightPoint)).Wait(TimeSpan.FromSeconds(30)));

            Assert.DoesNotContain(ModelSpace(), e => e is AcadBlockReference);
            // The block held one line, so exploding its single insert must leave exactly that
            // line.
            Assert.Single(ModelSpace().OfType<AcadLine>());
        }

        [Fact]
        public void ConvertPolylineToRegionHandsBackTheRegionOfTheOutline()
        {
            AcadLWPolyline pl = acad.ActiveDocument.ModelSpace.AddLightWeightPolyline(new double[] { 0, 0, 4, 0, 4, 3, 0, 3 });
            pl.Closed = true;
            AcadRegion region = null;
            IAcadApplication app = acad;
            AutoCADUtil.ConvertPolylineToRegion(ref app, pl, ref region);
            // The closed outline is 4 x 3, so its region has an area of 12.
            Assert.Equal(12, region.Area, 6);
        }

        [Fact]
        public void ColumnsWithoutTheirColDataOnAReferenceLineFailTheBeamsStepAloud()
        {
            AcadModelSpace ms = acad.ActiveDocument.ModelSpace;
            // The reference line from x = -1 to x = 7 passes through both columns, centred at x =
            // 0 and x = 6.
            AcadLine refLine = ms.AddLine(new double[] { -1, 0, 0 }, new double[] { 7, 0, 0 });
            AcadSelectionSet columns = acad.ActiveDocument.SelectionSets.Add("Columns");
            foreach (double x in new[] { 0.0, 6.0 })
            {
                AcadLWPolyline c = ms.AddLightWeightPolyline(new double[] { x - 0.15, -0.2, x + 0.15, -0.2, x + 0.15, 0.2, x - 0.15, 0.2 });
                c.Closed = true;
                columns.AddItems(new AcadEntity[] { c });
            }
            // The beam centre-line layer must exist for the beam line to be drawn on it.
            acad.ActiveDocument.Layers.Add("AEC_BeamCL");

            // The span's beam line is drawn, then its name cannot be read: the caller is told.
            Assert.ThrowsAny<Exception>(() => AutoCADUtil.IdentifyColumnIntersectionPts_AndDrawGap3Dpolies_Beams(ref Program.objACAD, refLine, ref columns, new System.Collections.Hashtable()));
            Assert.Single(ModelSpace(), e => e.Layer == "AEC_BeamCL");
        }

        [Fact]
        public void AddStairCaseMakesAFlightRowPerPickedLineInTheNextGroup()
        {
            BuildingDBase ds = form.dsbuildingDBase;
            AcadLine flight = acad.ActiveDocument.ModelSpace.AddLine(new double[] { 0, 0, 0 }, new double[] { 3, 0, 0 });
            AcadPicks.AddEntity(flight);
            // After these two picks the queue is empty, and the job reads that as Esc.
            AcadPicks.AddEntity(acad.ActiveDocument.ModelSpace.AddCircle(new double[] { 9, 9, 0 }, 1));

            AutoCADUtil.AddStairCase(ref Program.objACAD, floor);

            // The circle is not a flight; the empty pick queue (Esc) ends the picking.
            BuildingDBase.StairCaseRow row = Assert.Single(ds.StairCase);
            Assert.Same(floor, row.FDRow);
            Assert.Equal(flight.Handle, row.LINERow.H);
            Assert.Equal("1", row.GP);
            Assert.Equal(floor.CLF, row.LF);
            Assert.Equal(floor.CLT, row.LT);
            // The riser height must not exceed the default standard height, and risers times steps
            // must make up the storey height of 3.0 to three decimals.
            Assert.True(row.R <= form.dsDefaults.Options[0].StdRaiserHt);
            Assert.Equal(floor.CLT - floor.CLF, row.R * row.NoOfSteps, 3);
            Assert.Equal("AEC_StairCaseLines", flight.Layer);
        }
    }
}
