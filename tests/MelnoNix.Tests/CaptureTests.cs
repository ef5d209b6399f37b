using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Autodesk.AutoCAD.Interop;
using Xunit;

namespace MelnoNix.Tests
{
    public class CaptureTests
    {
        private class DxfReader : ReadDXF
        {
            public static bool Read(string path, bool isBrowse) { return ReadDXFFile(path, isBrowse); }
        }

        [Fact]
        public void ADxfPlanImportedAndCapturedGivesTheFloorItsColumnsAndTheBeamsBetweenThem()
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
            string path = Path.Combine(Path.GetTempPath(), "melnonix_capture.dxf");
            File.WriteAllLines(path, dxf);
            ImportFromDXF.BoundaryPoint = new double[] { -3, -3, 8, -3, 8, 7, -3, 7 };
            ImportFromDXF.BasePoint = new double[] { 0, 0, 0 };
            ImportFromDXF.Scalling = 1;
            ImportFromDXF.ColumnLayerName = "COL";
            ImportFromDXF.SlabLayerName = "SLAB";
            Assert.True(DxfReader.Read(path, false));

            var show = PEWizard.Show;
            PEWizard.Show = (m, t, b, i) => DialogResult.OK;
            try
            {
                using (var mdi = new ProESTMDI())
                {
                    Program.objACAD = new AcadApplication();
                    ImportFromDXF.DrawImported(Program.objACAD);
                    // The floor's window: top left, then bottom right.
                    AcadPicks.AddPoint(-2, 6);
                    AcadPicks.AddPoint(7, -2);
                    var wizard = new StandardDWGWizard();
                    for (int step = 0; step < 4; step++)
                        wizard.RunStep(step);

                    Assert.Equal("Ground Floor", mdi.dsbuildingDBase.FD.Single().FN);
                    Assert.Equal(4, mdi.dsbuildingDBase.PLINE.Count(r => r.Cat == "Column"));
                    var beams = mdi.dsbuildingDBase.LINE.Where(r => r.Cat == "Beam")
                        .Select(r => string.Join(",", new[] { r.SX, r.SY, r.EX, r.EY }.Select(v => Math.Round(v, 3) + 0.0)))
                        .Distinct().OrderBy(s => s).ToArray();
                    // Each side of the bay, from column face to column face.
                    Assert.Equal(new[] { "0,0.25,0,3.75", "0.25,0,4.75,0", "0.25,4,4.75,4", "5,0.25,5,3.75" }, beams);
                }
            }
            finally
            {
                PEWizard.Show = show;
                Program.objACAD = null;
                ImportFromDXF.SlabLayerName = "None";
            }
        }
    }
}
