using System;
using System.Linq;
using Xunit;

namespace MelnoNix.Tests
{
    public class SlabDesignTests
    {
        // An n x n grid of 7.5 m panels between 230 wide beams, one beam a span, in one slab
        // whose outline lies margin (1 m) outside the outer beams' centre lines.
        static BuildingDBase.SLABRow Grid(ProESTMDI form, int n, double margin = 1)
        {
            var db = form.dsbuildingDBase;
            var fd = db.FD.NewFDRow(); fd.FN = "GF"; fd.SLF = 3; fd.SLT = 3.25; db.FD.AddFDRow(fd);
            double s = -margin, e = 7.5 * n + margin;
            var pl = db.PLINE.AddPLINERow("Slab", s + ";" + s + ";" + e + ";" + s + ";" + e + ";" + e + ";" + s + ";" + e + ";", "0;0;0;0;", "", (e - s) * (e - s), 4 * (e - s), 0, 0, "Slab1", "", "", 0, "", 0, 0, 0, 0, 0, false, false, "G1", "Slab1", true);
            var slab = db.SLAB.AddSLABRow(fd, "Slab1", 3, 3.25, pl.P, pl.A, true, 0.25 * pl.A, "SLAB", "", pl, "Total Area", 80);
            for (int i = 0; i <= n; i++)
                for (int j = 0; j < n; j++)
                    foreach (var l in new[] {
                        db.LINE.AddLINERow("Beam", 7.5 * i, 7.5 * j, 0, 7.5 * i, 7.5 * j + 7.5, 0, "", "V", "", 7.5, 0, 0, 0, "", "", "", "", "", Math.PI / 2, 0, 0, 0, 0, false, false, true),
                        db.LINE.AddLINERow("Beam", 7.5 * j, 7.5 * i, 0, 7.5 * j + 7.5, 7.5 * i, 0, "", "H", "", 7.5, 0, 0, 0, "", "", "", "", "", 0, 0, 0, 0, 0, false, false, true) })
                    {
                        var b = db.BEAM.AddBEAMRow(fd, "Line", l.ID, "B" + l.ID, 2.75, 3.25, 7.5, 0.23, "", 0, 0, 0, 0, 0, "", "", "", "", "", 0, 0, 120, 0, 0, false, false, true, false, false, 0.5);
                        b.StaringSupprotWidth = 0.115; b.EndingSupprotWidth = 0.115;
                    }
            return slab;
        }

        [Fact]
        public void InteriorPanelTakesTheCodesCoefficientsMomentsAndSteel()
        {
            using (var form = new ProESTMDI())
            {
                var db = form.dsbuildingDBase;
                // Finishes 2 and live load 4 kN/m2, whatever the options in force hold.
                form.dsReBarOptions.General[0].DeadLoad = 2;
                form.dsReBarOptions.General[0].LiveLoad = 4;
                var slab = Grid(form, 3);
                var fd = slab.FDRow;
                ProESTMDI.GetSlabPits(fd, slab);

                var pits = fd.GetSlabPitsRows();
                Assert.Equal(Enumerable.Range(1, 9).Select(n => n.ToString("00")), pits.Select(p => p.SPN).OrderBy(n => n));
                var mid = pits.Single(p => p.Coordinates[2] == 7.5 && p.Coordinates[5] == 7.5);
                var left = pits.Single(p => p.Coordinates[2] == 0 && p.Coordinates[5] == 7.5);
                // Depth: 7500 / 32 up to 50 mm, 250. IS 456 Table 26, interior panel, ly/lx = 1:
                // 0.024 at mid span, 0.032 over the edges; wu = 1.5 x (2 + 0.25 x 25 + 4) = 18.375 kN/m2.
                Assert.Equal(250, (double)mid["C52"]);
                Assert.Equal(new[] { 0.024, 0.024, 0.032, 0.032, 0.032, 0.032 }, new[] { mid.LxBM, mid.LyBM, mid.LBM, mid.RBM, mid.BBM, mid.FBM });
                Assert.Equal(0.032 * 18.375 * 7.5 * 7.5, mid.LM, 6);
                Assert.Equal(0.024 * 18.375 * 7.5 * 7.5, mid.LxM, 6);
                // Ast = 0.5 fck/fy (1 - sqrt(1 - 4.6 Mu / (fck b d2))) b d, d = 250 - 15 - 8 / 2, but
                // not under 0.15 % of 1000 x 250 = 375; 8 mm bars then at 1000 / (Ast / 50.3) to 10 mm.
                Assert.Equal(408.8, mid.LDS, 1);
                Assert.Equal(375, mid.LxDS);
                Assert.Equal(120, mid.LDSP);
                Assert.Equal(130, mid.LxDSP);
                // One bar set over the shared edge: the closer spacing of the two panels.
                Assert.Equal(Math.Min(mid.LDSP, left.RDSP), mid.LFD);
                Assert.Equal(mid.LFD, left.RFD);
                Assert.Equal("#8@" + mid.LFD, db.BarMark.FindByID(db.FinalDetailingL.Single(r => r.SPID == mid.SPID).BMID).Display);
                // A corner panel's outer edges carry no moment, so only the minimum steel.
                var corner = pits.Single(p => p.Coordinates[2] == 0 && p.Coordinates[5] == 0);
                Assert.Equal(0, corner.LBM);
                Assert.Equal(375, corner.LDS);
            }
        }

        [Fact]
        public void AllFloorsDesignGeneratesThePanelsAndReportsEach()
        {
            string dir = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "slabs" + Guid.NewGuid().ToString("N")) + "/";
            var ask = PEWizard.Show;
            PEWizard.Show = (m, c, b, i) => System.Windows.Forms.DialogResult.No;
            try
            {
                using (var form = new ProESTMDI())
                {
                    form.SavePath = dir.Replace("/", "\\") + "p.3rb";
                    var slab = Grid(form, 2);
                    MainMenu.Click(form, "Design > Slabs > All Floors");
                    Assert.Equal(4, slab.GetSlabPitsRows().Length);
                }
                string html = System.IO.File.ReadAllText(dir + "BBS Files/Slab Design (All Floors).html");
                // Every panel goes into the one file, with the loads its row holds.
                Assert.Equal(4, System.Text.RegularExpressions.Regex.Matches(html, @"DESIGN OF SLAB \(Panel Reference: 0[1-4]\)").Count);
                Assert.Contains("=250/1000*25", html);
                // Where the minimum steel (0.15 % of 1000 x 234 = 351 mm2) already resists the moment,
                // it is the steel: 8 mm bars at 1000 / (351 / 50.3) = 143, to 150.
                Assert.Contains("Provide #8@150</td>", html);
            }
            finally
            {
                PEWizard.Show = ask;
                if (System.IO.Directory.Exists(dir)) System.IO.Directory.Delete(dir, true);
            }
        }

        [Fact]
        public void SlabDrawnOnItsBeamsCentreLinesGetsThePanelsOfOneDrawnOutsideThem()
        {
            Func<double, string[]> panels = margin =>
            {
                using (var form = new ProESTMDI())
                {
                    var slab = Grid(form, 2, margin);
                    ProESTMDI.GetSlabPits(slab.FDRow, slab);
                    // Each panel's corners and the continuity of its left, right, front and back edges.
                    return slab.GetSlabPitsRows().Select(p => string.Join(",", p.Coordinates) + " " + p.IsLeftContinuity + p.IsRightContinuity + p.IsFrontContinuity + p.IsBackContinuity).ToArray();
                }
            };
            // The beams on the outline's top and right edges support the slab as those on its
            // bottom and left edges do.
            string[] onCentreLines = panels(0);
            Assert.Equal(4, onCentreLines.Length);
            Assert.Equal(panels(1), onCentreLines);
        }
    }
}
