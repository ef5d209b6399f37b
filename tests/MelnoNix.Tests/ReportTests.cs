/*
 * Builds a small building straight into the main form's data set and checks the take-off
 * quantities that the reports derive from it. SmallBuilding adds a pit, the PCC under a footing,
 * the footing itself, a floor GF with a slab, and a beam. Its outline rows are tied to their
 * element rows through PID. Each test builds the form, makes the report or opens the menu or
 * window inside the same using block, and disposes the form afterwards. Sum adds the quantities of
 * one activity, so each expected value is a hand-worked volume, area or length.
 */
using System.Linq;
using Xunit;

namespace MelnoNix.Tests
{
    public class ReportTests
    {
        // One footing on its PCC in a 2 m deep pit (the excavation row holds its depth), and a 4 x 5 m slab 0.15 thick on floor GF.
        static ProESTMDI SmallBuilding()
        {
            var form = new ProESTMDI();
            var db = form.dsbuildingDBase;
            db.Temp.AddTempRow("0;0;0;", "", 0, 0, "", true, false);
            // The pit outline is 2.6 x 2.6, so its area is 6.76 and its perimeter 10.4, which are
            // the values passed after the bulges.
            var pit = db.PLINE.AddPLINERow("Excavation", "0;0;2.6;0;2.6;2.6;0;2.6;", "0;0;0;0;", "", 6.76, 10.4, 2.6, 2.6, "", "", "", 0, "", 0, 0, 0, 0, 0, false, false, "", "E1", true);
            // The footing outline is 2 x 2, set 0.3 inside the pit on each side, so its area is 4
            // and its perimeter 8.
            var ft = db.PLINE.AddPLINERow("Footing", "0.3;0.3;2.3;0.3;2.3;2.3;0.3;2.3;", "0;0;0;0;", "", 4, 8, 2, 2, "", "", "", 0, "", 0, 0, 0, 0, 0, false, false, "", "F1", true);
            // LF 2 and LT 0 give the pit a 2 m depth, and PID ties the excavation to the pit
            // outline.
            var ex = db.Excavation.NewExcavationRow(); ex.CN = "E1"; ex.A = 6.76; ex.LF = 2; ex.LT = 0; ex.ACT = true; ex.PID = pit.ID; db.Excavation.AddExcavationRow(ex);
            // The PCC is 0.1 thick (-2 to -1.9) and 2.2 x 2.2 = 4.84 in plan, so it reaches 0.1
            // past the footing on each side.
            var pcc = db.PCC.NewPCCRow(); pcc.CN = "P1"; pcc.A = 4.84; pcc.LF = -2; pcc.LT = -1.9; pcc.ACT = true; pcc.PID = pit.ID; db.PCC.AddPCCRow(pcc);
            // The footing is 0.5 deep, from -1.9 to -1.4, and sits on the PCC's top.
            var f = db.Footings.NewFootingsRow(); f.CN = "F1"; f.A = 4; f.LF = -1.9; f.LT = -1.4; f.ACT = true; f.PID = ft.ID; db.Footings.AddFootingsRow(f);
            var fd = db.FD.NewFDRow(); fd.FN = "GF"; fd.SLF = 3; fd.SLT = 3.15; db.FD.AddFDRow(fd);
            // The slab outline is 4 x 5, so its area is 20 and its perimeter 18.
            var sl = db.PLINE.AddPLINERow("Slab", "0;0;4;0;4;5;0;5;", "0;0;0;0;", "", 20, 18, 0, 0, "Slab1", "", "", 0, "", 0, 0, 0, 0, 0, false, false, "G1", "Slab1", true);
            // The slab spans levels 3 to 3.15, so it is 0.15 thick; the 3 and the 80 passed here
            // reappear as 3.0 * 80 in the steel-based report below.
            db.SLAB.AddSLABRow(fd, "Slab1", 3, 3.15, 18, 20, true, 3, "SLAB", "", sl, "Total Area", 80);
            // A 4 m beam, 230 x 400, on a floor without columns.
            db.BEAM.AddBEAMRow(fd, "", 0, "B1", 2.75, 3.15, 4, 0.23, "", 0, 0, 0, 0, 0, "", "", "", "", "", 0, 0, 120, 0, 0, false, false, true, false, false, 0.4);
            return form;
        }

        /// <summary>
        /// Adds the Quantity of every ProMan row whose Activity matches exactly, and gives 0 when
        /// no row matches.
        /// </summary>
        static double Sum(PubWeb.ProManDataTable t, string activity)
        {
            return t.Where(r => r.Activity == activity).Sum(r => r.Quantity);
        }

        [Fact]
        public void WebReportTakesOffFootingPitPccAndSlabConcrete()
        {
            using (SmallBuilding())
            {
                // The result is cast to PubWeb, so WebReport's declared return type is wider than
                // the table set read here.
                var rpt = (PubWeb)new Report().WebReport();
                // 6.76 m2 pit dug in a 1.5 m stage and a 0.5 m remainder.
                Assert.Equal(new[] { 10.14, 3.38 }, rpt.ProMan.Where(r => r.Activity == "Excavation in Foundation").Select(r => System.Math.Round(r.Quantity, 6)));
                Assert.Equal(4.84 * 0.1, Sum(rpt.ProMan, "Foundation Leveling Course"), 6);
                Assert.Equal(4 * 0.5, Sum(rpt.ProMan, "Foundation Footing Concrete"), 6);
                // Footing shuttering is the perimeter 8 times the 0.5 depth, which gives 4.
                Assert.Equal(4 * 2 * 0.5, Sum(rpt.ProMan, "Foundation Footing Shuttering"), 6);
                // Backfill: the pit less the PCC and footing placed in it.
                Assert.Equal(13.52 - 0.484 - 2.0, Sum(rpt.ProMan, "Foundation Backfilling"), 6);
                Assert.Equal(20 * 0.15, Sum(rpt.ProMan, "GFSlab"), 6);
                // A beam 4 long, 0.23 wide and 0.4 deep gives 0.368.
                Assert.Equal(4 * 0.23 * 0.4, Sum(rpt.ProMan, "GFBeams"), 6);
            }
        }

        [Fact]
        public void RoundFootingAndColumnAreShutteredRoundTheirDiameter()
        {
            using (var main = SmallBuilding())
            {
                // Round outlines (two vertices, each a half circle): a footing 1 across, 0.5 deep,
                // and a column 0.4 across from 0 to 3 on GF.
                var db = main.dsbuildingDBase;
                // Two vertices with a bulge of 1 each make a circle of diameter 1 between (5,1)
                // and (5,0), with area pi/4 and perimeter pi.
                var ft = db.PLINE.AddPLINERow("Footing", "5;1;5;0;", "1;1;", "", System.Math.PI / 4, System.Math.PI, 0, 0, "", "", "", 0, "", 0, 0, 0, 0, 0, false, false, "", "F2", true);
                var f = db.Footings.NewFootingsRow(); f.CN = "F2"; f.A = System.Math.PI / 4; f.LF = -1.9; f.LT = -1.4; f.ACT = true; f.PID = ft.ID; db.Footings.AddFootingsRow(f);
                // The column's circle has diameter 0.4, so its area is pi x 0.04 and its perimeter
                // pi x 0.4.
                var cl = db.PLINE.AddPLINERow("General Columns", "0;0.2;0;-0.2;", "1;1;", "", System.Math.PI * 0.04, System.Math.PI * 0.4, 0, 0, "", "Circle", "", 0, "", 0.2, 0, 0, 0, 0, false, false, "et", "General Columns", true);
                db.COL.AddCOLRow(db.FD[0], "General Columns1", 0, 3, cl.A, cl.Vtx, cl, 0, 0, 0, 0, "", "Circle", "General", "", "", 0, 0, 0, 0, 0, false, false, true, 3);
                var rpt = (PubWeb)new Report().WebReport();
                // The round footing adds its circumference pi times its 0.5 depth to the square
                // footing's 4 from the same table.
                Assert.Equal(4 * 2 * 0.5 + System.Math.PI * 0.5, Sum(rpt.ProMan, "Foundation Footing Shuttering"), 6);
                // Circumference pi x 0.4 times the 3 m height (levels 0 to 3) gives about 3.77.
                Assert.Equal(System.Math.PI * 0.4 * 3, Sum(rpt.ProMan, "GFColumn Shuttering Area"), 6);
            }
        }

        [Fact]
        public void OuterWallsLongFacesArePlasteredOverTheirLength()
        {
            using (var main = SmallBuilding())
            {
                // An outer wall 5 long, 0.23 thick, 3 high on GF, without openings or beams.
                var db = main.dsbuildingDBase;
                // FID ties the wall to GF, the only floor row.
                var w = db.ExtWall.NewExtWallRow(); w.WN = "W1"; w.L = 5; w.B = 0.23; w.LF = 0; w.LT = 3; w.ACT = true; w.FID = db.FD[0].ID; db.ExtWall.AddExtWallRow(w);
                var rpt = (PubWeb)new Report().WebReport();
                // As an inner wall's: the long faces 5 x 3 less the two ends 0.23 x 3 and the top 5 x 0.23.
                Assert.Equal(2 * 5 * 3 - 2 * 0.23 * 3 - 5 * 0.23, rpt.ProMan.Where(r => r.Activity == "GFInternal Plastering" && r.Desc == "W1").Sum(r => r.Quantity), 6);
            }
        }

        [Fact]
        public void CpwdExportWritesTheTakeOffBesideTheProject()
        {
            // The folder is written with forward slashes for the file checks, while SavePath is
            // given the same folder with backslashes, as the program forms its paths.
            string dir = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "cpwd" + System.Guid.NewGuid().ToString("N")) + "/";
            System.IO.Directory.CreateDirectory(dir);
            using (var main = SmallBuilding())
            {
                main.SavePath = dir.Replace("/", "\\") + "B1.3rb";
                // Reports > CPWD... with the project saved in dir.
                MainMenu.Click(main, "Reports > CPWD...");
            }
            var xml = new PubWeb();
            // Proman.xml in the project's folder holds the exported take-off, read here into a new
            // PubWeb.
            xml.ReadXml(dir + "Proman.xml");
            Assert.Equal(20 * 0.15, Sum(xml.ProMan, "GFSlab"), 6);
            System.IO.Directory.Delete(dir, true);
        }

        [Fact]
        public void QuantityReportsFilterAndSumTheTakeOff()
        {
            using (var main = SmallBuilding())
            {
                main.Show();
                // CurrentReport is static and is set before the window is made, so it chooses the
                // definition the new Reports window loads.
                ProESTMDI.CurrentReport = "MelnoNix.VolumeSummary.rdlc";
                var window = new Reports(true);
                window.Show();
                var viewer = window.Controls.OfType<Microsoft.Reporting.WinForms.ReportViewer>().Single();
                // The table is taken from the viewer's data source named ProMan, which is what the
                // report was given to show.
                var volume = (PubWeb.ProManDataTable)viewer.LocalReport.DataSources.Single(d => d.Name == "ProMan").Value;
                window.Close();
                // Unlike the web report's two stage rows, the volume report is expected to hold a
                // single row with the whole 6.76 x 2 = 13.52.
                Assert.Equal(13.52, Sum(volume, "Excavation in Foundation"), 6);
                Assert.Equal(1, volume.Count(r => r.Activity == "Excavation in Foundation"));
                Assert.True(volume.All(r => r.Unit == "Cum"));
                // ReportData is called statically with a report name and gives the filtered table
                // without a window.
                var steel = Reports.ReportData("MelnoNix.SteelBasedItems.rdlc");
                Assert.Equal(3.0 * 80, Sum(steel, "GFSlab"), 6);
                Assert.DoesNotContain(steel, r => r.Activity.StartsWith("Foundation"));
                Assert.True(Reports.ReportData("MelnoNix.Shuttering.rdlc").All(r => r.Activity.Contains("Shuttering")));
            }
        }
    }
}
