using System;
using System.Linq;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;
using Xunit;

namespace MelnoNix.Tests
{
    // Columns and open excavations, picked or drawn on the stand-in through the Members handlers.
    public partial class MembersTests
    {
        [Fact]
        public void ColumnsOfEveryKindArePickedIntoTheStoreysRowsAndExtruded()
        {
            Program.CurrentFloor = ground.ID.ToString();
            DrawsOnStep("none", null);
            SetOnScreenWindow();
            // General: a circle 0.25 in radius at 1,1.
            AcadPicks.AddEntity(Acad.ActiveDocument.ModelSpace.AddCircle(new double[] { 1, 1, 0 }, 0.25));
            AcadPicks.AddPoint(1, 1);
            Menu("Members > Add Column > General Columns");
            // Slanted: 0.4 square at 5,1 leaning to 5.5,1.
            AcadPicks.AddEntity(Outline(4.8, 0.8, 5.2, 0.8, 5.2, 1.2, 4.8, 1.2));
            AcadPicks.AddPoint(5, 1);
            AcadPicks.AddPoint(5.5, 1);
            Menu("Members > Add Column > Slanted Columns");
            // Architectural: a half profile 0.2 wide and 3 high, its base point, the plan position.
            AcadPicks.AddEntity(Outline(20, 0, 20.2, 0, 20.2, 3, 20, 3));
            AcadPicks.AddPoint(20, 0);
            AcadPicks.AddPoint(9, 1);
            Menu("Members > Add Column > Architectural Columns");
            // Tapered: 0.3 x 0.5 at 13,1.
            AcadPicks.AddEntity(Outline(12.85, 0.75, 13.15, 0.75, 13.15, 1.25, 12.85, 1.25));
            AcadPicks.AddPoint(13, 1);
            Menu("Members > Add Column > Tapered Columns");

            BuildingDBase.COLRow[] cols = ground.GetCOLRows();
            Assert.Equal(new[] { "General", "Slanted", "Architectural", "Tapered" }, cols.Select(c => c.Type));
            Assert.Equal(Math.PI * 0.0625, cols[0].A, 6);
            Assert.Equal(new[] { 5.5, 1.0 }, new[] { cols[1].PLINERow.BX, cols[1].PLINERow.BY });
            Assert.Equal(new[] { 9.0, 1.0 }, new[] { cols[2].CX, cols[2].CY });
            Assert.Equal(new[] { 0.3, 0.5 }, new[] { Math.Round(cols[3].L, 6), Math.Round(cols[3].B, 6) });

            // 3D Model > Active Storey.
            Menu("3D Model > Active Storey");
            // 3 m high: the circle; the square along its slant; the profile turned about its
            // axis; the tapered column's section.
            Assert.Equal(new[] { Math.PI * 0.0625 * 3, 0.16 * Math.Sqrt(9.25), Math.PI * 0.04 * 3, 0.15 * 3 }.Select(v => Math.Round(v, 6)),
                Solids("AEC_Ground_Columns").Select(x => Math.Round(x.Volume, 6)));
        }

        [Fact]
        public void GeneralColumnsItemExtrudesEachColumnToItsOwnHeight()
        {
            ground.CLT = 3.5;
            Program.CurrentFloor = ground.ID.ToString();
            DrawsOnStep("none", null);
            SetOnScreenWindow();
            AcadPicks.AddEntity(Outline(-0.15, -0.2, 0.15, -0.2, 0.15, 0.2, -0.15, 0.2));
            AcadPicks.AddPoint(0, 0);
            // Members > Add General Columns on a storey 0 to 3.5, then 3D Model > Columns > General.
            Menu("Members > Add Column > General Columns");
            Menu("3D Model > Columns > General Columns");
            Assert.Equal(0.3 * 0.4 * 3.5, ground.GetCOLRows().Single().D5, 6);
            Assert.Equal(0.42, Acad.ActiveDocument.ModelSpace.Cast<AcadEntity>().OfType<Acad3DSolid>().Single().Volume, 6);
        }

        [Fact]
        public void GeneralColumnStoredAndNoOtherAddedIsReportedAsStored()
        {
            DrawsOnStep("none", null);
            SetOnScreenWindow();
            AcadPicks.AddEntity(Outline(-0.15, -0.2, 0.15, -0.2, 0.15, 0.2, -0.15, 0.2));
            AcadPicks.AddPoint(0, 0);
            // The General Columns item's call: one column picked, then No to adding another.
            Assert.True(AutoCADUtil.DrawGeneralColumns(ref Program.objACAD, ground, 0, "General", "General Columns"));
            Assert.Single(ground.GetCOLRows());
        }

        [Fact]
        public void SlantedColumnPickedAgainAfterAMissedPointKeepsOneOutline()
        {
            Program.CurrentFloor = ground.ID.ToString();
            SetOnScreenWindow();
            PEWizard.Show = (text, caption, buttons, icon) => buttons == System.Windows.Forms.MessageBoxButtons.RetryCancel ? System.Windows.Forms.DialogResult.Retry : System.Windows.Forms.DialogResult.OK;
            // The outline and its bottom point, a top point not picked (a distance given), Retry,
            // then the outline and both points again.
            AcadLWPolyline square = Outline(4.8, 0.8, 5.2, 0.8, 5.2, 1.2, 4.8, 1.2);
            AcadPicks.AddEntity(square); AcadPicks.AddPoint(5, 1); AcadPicks.AddDistance(1);
            AcadPicks.AddEntity(square); AcadPicks.AddPoint(5, 1); AcadPicks.AddPoint(5.5, 1);
            Menu("Members > Add Column > Slanted Columns");
            BuildingDBase.PLINERow pl = ground.GetCOLRows().Single().PLINERow;
            Assert.Equal(new[] { "4.8;0.8;5.2;0.8;5.2;1.2;4.8;1.2;", "0;0;0;0;" }, new[] { pl.Vtx, pl.Blg });
        }

        [Fact]
        public void WholeBuildingExtrudesTheMembersOfEveryStorey()
        {
            AddColumn(ground, "C1", 0);
            AddColumn(first, "C1", 0);
            BuildingDBase.PLINERow pl = ds.PLINE.AddPLINERow("Slab", "0;0;6;0;6;4;0;4;", "0;0;0;0;", "", 24, 20, 0, 0, "S1", "", "", 0, "", 0, 0, 0, 0, 0, false, true, "G1", "S1", true);
            ds.SLAB.AddSLABRow(first, "S1", first.SLF, first.SLT, pl.P, pl.A, true, 3.6, "SLAB", "", pl, "Total Area", form.dsDefaults.Options[0].RFSlab);
            SetOnScreenWindow();
            // 3D Model > Whole Building.
            Menu("3D Model > Whole Building");
            Assert.Equal(0.3 * 0.4 * 3, Solids("AEC_Ground_Columns").Single().Volume, 6);
            Assert.Equal(0.3 * 0.4 * 3, Solids("AEC_First_Columns").Single().Volume, 6);
            Assert.Equal(24 * 0.15, Solids("AEC_First_SLAB").Single().Volume, 6);
        }

        [Fact]
        public void AddRoofStaysBehindTheLicenceGate()
        {
            Program.CurrentFloor = ground.ID.ToString();
            AcadPicks.AddEntity(Outline(0, 0, 6, 0, 6, 4, 0, 4));
            // Members > Add Roof, unlicensed: the message, no roof and the pick left unused.
            Menu("Members > Add Roof");
            Assert.Contains(ProESTMDI.msgDongle, said);
            Assert.Empty(ds.RoofVally);
            Assert.Equal(1, AcadPicks.Count);
        }

        // A 6 x 4 outline on the first floor, its ridge 1 high along y = 2, one slope from each
        // corner to the nearer ridge end (as a licensed Add Roof leaves them).
        private BuildingDBase.RoofVallyRow GableRoof(string name)
        {
            BuildingDBase.PLINERow outline = ds.PLINE.AddPLINERow("Roof", "0;0;6;0;6;4;0;4;", "0;0;0;0;", "", 24, 20, 6, 4, "", "", "", 0, "", 0, 0, 0, 0, 0, false, true, "et", name, true);
            ds.LINE.AddLINERow("Ridge", 0, 2, 0, 6, 2, 0, "Roof", "R1", "", 6, outline.ID, 0, 0, "", "", "", "", "", 0, 0, 0, 1.0, 0, false, false, true);
            foreach (double[] c in new[] { new double[] { 0, 0, 0, 2 }, new double[] { 0, 4, 0, 2 }, new double[] { 6, 0, 6, 2 }, new double[] { 6, 4, 6, 2 } })
                ds.LINE.AddLINERow("Slope", c[0], c[1], 0, c[2], c[3], 0, "Roof", "S", "", 2, outline.ID, 0, 0, "", "", "", "", "", 0, 0, 0, 0, 0, false, false, true);
            return ds.RoofVally.AddRoofVallyRow(name, outline, first.ID, first.CLF, first.CLF + 1.0, 0, 0, 0, 0.1, true, 0);
        }

        [Fact]
        public void GableRoofIsBuiltFromItsOutlineRidgeAndSlopes()
        {
            BuildingDBase.RoofVallyRow roof = GableRoof("Roof1");
            SetOnScreenWindow();
            // 3D Model > Roofs: two slopes 6 x sqrt(5) and two gable ends 4 x 1 / 2.
            Menu("3D Model > Roofs > Roof");
            Assert.Equal(2 * 6 * Math.Sqrt(5) + 4, roof.A, 6);
            Assert.NotEmpty(Solids("AEC_3DRoof"));
        }

        [Fact]
        public void RoofWithAnArcedSideIsNotSaidExtrudedAndLeavesOnlyItsRidge()
        {
            GableRoof("Roof1").PLINERow.Blg = "0;0;0.2;0;";
            SetOnScreenWindow();
            // 3D Model > Roofs > Roof on an outline whose back side is an arc, which no face takes.
            Menu("3D Model > Roofs > Roof");
            Assert.DoesNotContain("extrudes all Roofs", said);
            Assert.Equal(new[] { "AcDbLine" }, Acad.ActiveDocument.ModelSpace.Cast<AcadEntity>().Select(e => e.ObjectName));
        }

        [Fact]
        public void AddRoofItemExtrudesOnlyTheRoofsNamedAddRoof()
        {
            BuildingDBase.RoofVallyRow other = GableRoof("Roof1"), added = GableRoof("Add Roof");
            SetOnScreenWindow();
            // 3D Model > Roofs > Add Roof.
            Menu("3D Model > Roofs > Add Roof");
            Assert.Equal(2 * 6 * Math.Sqrt(5) + 4, added.A, 6);
            Assert.Equal(0, other.A);
        }

        [Fact]
        public void FoundationLevelManagerEditsTheFootingsLevels()
        {
            BuildingDBase.FootingsRow f = ds.Footings.NewFootingsRow(); f.CN = "F1"; f.LF = -1.5; f.LT = -1.0; f.ACT = true; ds.Footings.AddFootingsRow(f);
            // Members > Foundation Level Manager: the footing's level from typed as -1.8.
            using (var manager = new FoundationLevelManager())
            {
                manager.Show();
                var grid = (System.Windows.Forms.DataGridView)manager.Controls.Find("dgvFootings", true).Single();
                Assert.Equal("F1", grid.Rows[0].Cells["CN"].Value);
                grid.Rows[0].Cells["LF"].Value = -1.8;
                grid.EndEdit();
                manager.BindingContext[grid.DataSource].EndCurrentEdit();
            }
            Assert.Equal(-1.8, f.LF);
        }

        [Fact]
        public void OpenAreaExcavationDrawnOnTheScratchPadBecomesARegion()
        {
            SetOnScreenWindow();
            DrawsOnStep("Open Area Excavation", () => Outline(0, 0, 10, 0, 10, 8, 0, 8));
            // Members > Add Open Excavation.
            Menu("Members > Add Open Excavation");
            BuildingDBase.AreaExcavationRow region = ds.AreaExcavation.Single();
            Assert.Equal(new object[] { "Region 1", 80.0, "0;0;10;0;10;8;0;8;" }, new object[] { region.CN, region.A, region["C4"] });
        }
    }
}
