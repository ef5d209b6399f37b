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
            Menu("generalColumnsToolStripMenuItem_Click");
            // Slanted: 0.4 square at 5,1 leaning to 5.5,1.
            AcadPicks.AddEntity(Outline(4.8, 0.8, 5.2, 0.8, 5.2, 1.2, 4.8, 1.2));
            AcadPicks.AddPoint(5, 1);
            AcadPicks.AddPoint(5.5, 1);
            Menu("slantedColumnsToolStripMenuItem_Click");
            // Architectural: a half profile 0.2 wide and 3 high, its base point, the plan position.
            AcadPicks.AddEntity(Outline(20, 0, 20.2, 0, 20.2, 3, 20, 3));
            AcadPicks.AddPoint(20, 0);
            AcadPicks.AddPoint(9, 1);
            Menu("architecturalColumnsToolStripMenuItem_Click");
            // Tapered: 0.3 x 0.5 at 13,1.
            AcadPicks.AddEntity(Outline(12.85, 0.75, 13.15, 0.75, 13.15, 1.25, 12.85, 1.25));
            AcadPicks.AddPoint(13, 1);
            Menu("taperedColumnsToolStripMenuItem_Click");

            BuildingDBase.COLRow[] cols = ground.GetCOLRows();
            Assert.Equal(new[] { "General", "Slanted", "Architectural", "Tapered" }, cols.Select(c => c.Type));
            Assert.Equal(Math.PI * 0.0625, cols[0].A, 6);
            Assert.Equal(new[] { 5.5, 1.0 }, new[] { cols[1].PLINERow.BX, cols[1].PLINERow.BY });
            Assert.Equal(new[] { 9.0, 1.0 }, new[] { cols[2].CX, cols[2].CY });
            Assert.Equal(new[] { 0.3, 0.5 }, new[] { Math.Round(cols[3].L, 6), Math.Round(cols[3].B, 6) });

            // 3D Model > Active Storey.
            Menu("activeToolStripMenuItem_Click");
            // 3 m high: the circle; the square along its slant; the profile turned about its
            // axis; the tapered column's section.
            Assert.Equal(new[] { Math.PI * 0.0625 * 3, 0.16 * Math.Sqrt(9.25), Math.PI * 0.04 * 3, 0.15 * 3 }.Select(v => Math.Round(v, 6)),
                Solids("AEC_Ground_Columns").Select(x => Math.Round(x.Volume, 6)));
        }

        [Fact]
        public void OpenAreaExcavationDrawnOnTheScratchPadBecomesARegion()
        {
            SetOnScreenWindow();
            DrawsOnStep("Open Area Excavation", () => Outline(0, 0, 10, 0, 10, 8, 0, 8));
            // Members > Add Open Excavation.
            Menu("addOpenExcavationToolStripMenuItem_Click");
            BuildingDBase.AreaExcavationRow region = ds.AreaExcavation.Single();
            Assert.Equal(new object[] { "Region 1", 80.0, "0;0;10;0;10;8;0;8;" }, new object[] { region.CN, region.A, region["C4"] });
        }
    }
}
