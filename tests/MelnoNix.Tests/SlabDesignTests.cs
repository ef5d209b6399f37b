using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using Xunit;

namespace MelnoNix.Tests
{
    public class SlabDesignTests
    {
        [Fact]
        public void InteriorPanelTakesTheCodesCoefficientsMomentsAndSteel()
        {
            using (var form = new ProESTMDI())
            {
                var db = form.dsbuildingDBase;
                var fd = db.FD.NewFDRow(); fd.FN = "GF"; fd.SLF = 3; fd.SLT = 3.15; db.FD.AddFDRow(fd);
                var pl = db.PLINE.AddPLINERow("Slab", "0;0;18;0;18;18;0;18;", "0;0;0;0;", "", 324, 72, 0, 0, "Slab1", "", "", 0, "", 0, 0, 0, 0, 0, false, false, "G1", "Slab1", true);
                var slab = db.SLAB.AddSLABRow(fd, "Slab1", 3, 3.15, 72, 324, true, 48.6, "SLAB", "", pl, "Total Area", 80);
                // A 3 x 3 grid of 6 m panels, 150 thick, between beam lines at 0, 6, 12 and 18 m.
                BuildingDBase.LINERow[,] v = new BuildingDBase.LINERow[4, 3], h = new BuildingDBase.LINERow[4, 3];
                for (int i = 0; i < 4; i++)
                    for (int j = 0; j < 3; j++)
                    {
                        v[i, j] = db.LINE.AddLINERow("Beam", 6 * i, 6 * j, 0, 6 * i, 6 * j + 6, 0, "", "V", "", 6, 0, 0, 0, "", "", "", "", "", Math.PI / 2, 0, 0, 0, 0, false, false, true);
                        h[i, j] = db.LINE.AddLINERow("Beam", 6 * j, 6 * i, 0, 6 * j + 6, 6 * i, 0, "", "H", "", 6, 0, 0, 0, "", "", "", "", "", 0, 0, 0, 0, 0, false, false, true);
                    }
                var spec = form.dsReBarOptions.SlabSpec[0];
                var seen = new Hashtable(); var beams = new ArrayList();
                for (int i = 0; i < 3; i++)
                    for (int j = 0; j < 3; j++)
                        ProESTMDI.AddRightBlockPit(fd, 1, ref seen, new List<BuildingDBase.LINERow> { v[i + 1, j], h[j, i], v[i, j], h[j + 1, i] }, spec, 150, 0, slab, 0, ref beams);
                ProESTMDI.AddRightBlockPit(fd, 1, ref seen, new List<BuildingDBase.LINERow> { v[0, 0], h[0, 0], v[1, 0], h[1, 0] }, spec, 150, 0, slab, 0, ref beams);
                Assert.Equal(9, fd.GetSlabPitsRows().Length);
                foreach (var p in fd.GetSlabPitsRows())
                {
                    ProESTMDI.GetCoeficients(p, false); ProESTMDI.GetLoads(p); ProESTMDI.GetMoments(p, false);
                    ProESTMDI.GetDesignSteel(p, false); ProESTMDI.GetDesignSpacing(p, false); ProESTMDI.GetFinalDetailing(p, false);
                }
                // IS 456 Table 26, interior panel, ly/lx = 1: 0.024 at mid span, 0.032 over the edges.
                // wu = 1.5 x (2 finishes + 0.15 x 25 + 4 live) = 14.625 kN/m2; d = 150 - 15 - 8/2 = 131.
                var mid = fd.GetSlabPitsRows().Single(p => p.Coordinates[2] == 6 && p.Coordinates[5] == 6);
                Assert.Equal(new[] { 0.024, 0.024, 0.032, 0.032, 0.032, 0.032 }, new[] { mid.LxBM, mid.LyBM, mid.LBM, mid.RBM, mid.BBM, mid.FBM });
                Assert.Equal(0.032 * 14.625 * 36, mid.LM, 6);
                Assert.Equal(0.024 * 14.625 * 36, mid.LxM, 6);
                // Ast = 0.5 fck/fy (1 - sqrt(1 - 4.6 Mu / (fck b d2))) b d; long span bars 8 higher.
                Assert.Equal(374.1, mid.LDS, 1);
                Assert.Equal(277.0, mid.LxDS, 1);
                Assert.Equal(296.5, mid.LyDS, 1);
                Assert.Equal(130, mid.LDSP);
                // The left neighbour (an edge panel, 0.039) needs #8@110 over the shared edge.
                Assert.Equal(110, mid.LFD);
                Assert.Equal("#8@110", db.BarMark.FindByID(db.FinalDetailingL.Single(r => r.SPID == mid.SPID).BMID).Display);
                // A corner panel's outer edges carry no moment: the minimum 0.15 % of 1000 x 150.
                var corner = fd.GetSlabPitsRows().Single(p => p.Coordinates[2] == 0 && p.Coordinates[5] == 0);
                Assert.Equal(0, corner.LBM);
                Assert.Equal(225, corner.LDS);
            }
        }
    }
}
