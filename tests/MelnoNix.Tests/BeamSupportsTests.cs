using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;
using Xunit;

namespace MelnoNix.Tests
{
    // A captured storey with four columns (0.4 along x, 0.3 along y, or round of 0.4, their
    // centres 4.5 x 6 apart) and the beams between their faces, all added from the Members menu.
    public class BeamSupportsTests : IDisposable
    {
        private readonly string dir = Path.Combine(Path.GetTempPath(), "beams" + Guid.NewGuid().ToString("N"));
        private readonly string savedPath = ProESTMDI.strApplicationPath;
        private readonly Func<string, string, MessageBoxButtons, MessageBoxIcon, DialogResult> savedShow = PEWizard.Show;
        private readonly ProESTMDI form;
        private readonly BuildingDBase.FDRow fd;
        private readonly AcadModelSpace ms;
        // Half the columns' size along y, where the beams along y start and end.
        private double halfY = 0.15;

        public BeamSupportsTests()
        {
            Directory.CreateDirectory(dir);
            ProESTMDI.strApplicationPath = dir + Path.DirectorySeparatorChar;
            form = new ProESTMDI();
            form.SavePath = Path.Combine(dir, "Bay.3rb");
            ProESTMDI.LoadReBarTypesData();
            Program.objACAD = new AcadApplication();
            ms = Program.objACAD.ActiveDocument.ModelSpace;
            AcadPicks.Clear();
            form.dsDefaults.Options[0].StoreyHt = 3;
            DBOptions.GeometrySpecRow geometry = form.dsReBarOptions.GeometrySpec[0];
            geometry.BeamMinW = 0.23; geometry.BeamMinD = 0.45; geometry.SlabMinD = 0.15;
            // The beams are drawn from face to face while the extra beams' step is up.
            PEWizard.Show = (text, caption, buttons, icon) =>
            {
                if (text.Contains("Current Step: Draw extra beam lines"))
                    foreach (double[] l in new[] { new[] { 0.2, 0, 4.3, 0 }, new[] { 0.2, 6, 4.3, 6 }, new[] { 0, halfY, 0, 6 - halfY }, new[] { 4.5, halfY, 4.5, 6 - halfY } })
                        ms.AddLine(new[] { l[0], l[1], 0 }, new[] { l[2], l[3], 0 }).Layer = "AEC_ScratchPad";
                return buttons == MessageBoxButtons.OK ? DialogResult.OK : DialogResult.No;
            };
            fd = Capture();
        }

        // Each column's outline picked with its centre through the item, then Members > Add > Beam.
        private void Bay(string item, Func<double, double, AcadEntity> outline)
        {
            foreach (double[] c in new[] { new[] { 0.0, 0 }, new[] { 4.5, 0 }, new[] { 0.0, 6 }, new[] { 4.5, 6 } })
            {
                AcadPicks.AddEntity(outline(c[0], c[1]));
                AcadPicks.AddPoint(c[0], c[1]);
                MainMenu.Click(form, item);
            }
            MainMenu.Click(form, "Members > Add > Beam");
        }

        private void RectangularBay()
        {
            Bay("Members > Add > Column", (x, y) =>
            {
                AcadLWPolyline outline = ms.AddLightWeightPolyline(new[] { x - 0.2, y - 0.15, x + 0.2, y - 0.15, x + 0.2, y + 0.15, x - 0.2, y + 0.15 });
                outline.Closed = true;
                return (AcadEntity)outline;
            });
        }

        // Direction, then the start and end columns' widths along the beam, of each beam.
        private string[] Supports()
        {
            return fd.GetBEAMRows().OrderBy(b => b.BN).Select(b => string.Join(" ", new[] { b.AngleinDeg, b.StaringSupprotWidth, b.EndingSupprotWidth }.Select(v => Math.Round(v, 6)))).ToArray();
        }

        // Members > Add > Slab on an outline round the bay, then Design > Slabs > Current Floor:
        // the corners of the one panel.
        private double[] Panel()
        {
            var ask = InputBox.Ask;
            InputBox.Ask = (prompt, title, answer) => new InputBoxResult { ReturnCode = DialogResult.OK, Text = "S1" };
            try
            {
                AcadLWPolyline outline = ms.AddLightWeightPolyline(new[] { -0.2, -0.2, 4.7, -0.2, 4.7, 6.2, -0.2, 6.2 });
                outline.Closed = true;
                AcadPicks.AddEntity(outline);
                MainMenu.Click(form, "Members > Add > Slab");
            }
            finally
            {
                InputBox.Ask = ask;
            }
            form.Show();
            using (var lm = new LevelManager { MdiParent = form })
            {
                lm.Show();
                MainMenu.Click(form, "Members > Slab");
                MainMenu.Click(form, "Design > Slabs > Current Floor");
            }
            return fd.GetSlabPitsRows().Single().Coordinates;
        }

        // The capture wizard's first step: a storey from the window's corners, on the highest.
        private static BuildingDBase.FDRow Capture()
        {
            AcadPicks.AddPoint(-10, 10);
            AcadPicks.AddPoint(10, -10);
            using (var wizard = new StandardDWGWizard())
                wizard.RunStep(0);
            return ProESTMDI.ME.dsbuildingDBase.FD.FindByID(int.Parse(Program.CurrentFloor));
        }

        public void Dispose()
        {
            PEWizard.Show = savedShow;
            AcadPicks.Clear();
            form.Dispose();
            Program.objACAD = null;
            ProESTMDI.strApplicationPath = savedPath;
            Directory.Delete(dir, true);
        }

        [Fact]
        public void ExtraBeamsTakeTheirEndColumnsWidthsAlongThemAndTheirDirection()
        {
            RectangularBay();
            Assert.Equal(new[] { "0 0.4 0.4", "0 0.4 0.4", "90 0.3 0.3", "90 0.3 0.3" }, Supports());
        }

        // Members > Add Column > General Columns on circles 0.4 across, drawn on layer 0 (each
        // run clears the columns' layer, which the last run left current).
        private void RoundBay()
        {
            halfY = 0.2;
            Bay("Members > Add Column > General Columns", (x, y) =>
            {
                AcadCircle circle = ms.AddCircle(new[] { x, y, 0 }, 0.2);
                circle.Layer = "0";
                return (AcadEntity)circle;
            });
        }

        [Fact]
        public void RoundColumnsAreCirclesAsWideAsTheirDiameterUnderEveryBeamAndHoldThePanel()
        {
            RoundBay();
            Assert.All(fd.GetCOLRows(), c => Assert.Equal("Circle", c.Shape));
            Assert.Equal(new[] { "0 0.4 0.4", "0 0.4 0.4", "90 0.4 0.4", "90 0.4 0.4" }, Supports());
            Assert.Equal(new[] { 4.5, 6, 0, 6, 0, 0, 4.5, 0 }, Panel());
        }

        [Fact]
        public void RoundColumnsGoToStaadAndDxfAsCylindersOfTheirDiameter()
        {
            RoundBay();
            // A storey above (the export takes the wind's levels from the second storey).
            Capture();
            Program.CurrentFloor = fd.ID.ToString();
            Assert.Contains("1001 To 1004 PRIS YD 0.4000", StaadTests.Export(dir));
            MainMenu.Click(form, "Project > DXF > All");
            // Each column's INSERT: the unit cylinder at its centre, scaled 0.4 x 0.4 x 3.
            string[] dxf = File.ReadAllLines(Path.Combine(dir, "BBS Files", "AEC3DReBar_DXF_All.dxf")).Select(l => l.Trim()).ToArray();
            var cylinders = Enumerable.Range(0, dxf.Length - 18).Where(k => dxf[k] == "INSERT" && dxf[k + 4] == "Cylinder_Block")
                .Select(k => string.Join(" ", dxf[k + 6], dxf[k + 8], dxf[k + 12], dxf[k + 14], dxf[k + 16])).ToArray();
            Assert.Equal(new[] { "0 0 0.4 0.4 3", "4.5 0 0.4 0.4 3", "0 6 0.4 0.4 3", "4.5 6 0.4 0.4 3" }, cylinders);
        }

        [Fact]
        public void SlabOnTheBeamsGetsItsPanelBetweenTheBeamsCentreLines()
        {
            RectangularBay();
            Assert.Equal(new[] { 4.5, 6, 0, 6, 0, 0, 4.5, 0 }, Panel());
            Assert.True(File.Exists(Path.Combine(dir, "BBS Files", "Slab Design (" + fd.FN + ").html")));
        }

        [Fact]
        public void BeamBetweenTwoColumnsIsScheduledWithItsCrank()
        {
            RectangularBay();
            // A storey above (the export takes the wind's levels from the second storey).
            Capture();
            Program.CurrentFloor = fd.ID.ToString();
            StaadTests.Export(dir);
            BuildingDBase.BEAMRow beam = fd.GetBEAMRows().OrderBy(b => b.BN).First();
            string m = beam.GetBeamMemberRows().Single().CMID.ToString();
            StaadTests.Import(dir, new[]
            {
                "   91. PRINT FORCE ENVELOPE NSECTION 2 LIST " + m,
                "  MEMBER FORCE ENVELOPE",
                " MEMB       DIST     FY    LD      MZ    LD",
                "   " + m + " MAX  0.000  80.00    5   10.00    5",
                "        MIN  0.000  10.00    5  -60.00    5",
                "        MAX  2.050  10.00    5   45.00    5",
                "        MIN  2.050 -10.00    5    0.00    5",
                "        MAX  4.100 -10.00    5   10.00    5",
                "        MIN  4.100 -80.00    5  -60.00    5",
            });
            MainMenu.Click(form, "Design > Beams");
            MainMenu.Click(form, "BBS > Beams > Current Floor");
            // One 12 mm bar, as Design > Beams gives the 230 x 450 beam's top bars, cranked at a
            // quarter of the 4.1 m span by 450 - 2 x 25 cover - 2 x 8 stirrup - 12 = 372 mm (at
            // 45 degrees, 526 mm), run 400 - 25 into each column and down 110 mm to the
            // anchorage length 0.87 x 415 x 12 / (4 x 1.6 x 1.4) = 485 mm; 5.39 m at 0.89 kg/m.
            string[] crank = DetailingTests.Rows(File.ReadAllText(Path.Combine(dir, "BBS Files", "Beam Scheduling.html"))).Single(r => r[3] == "Crank");
            Assert.Equal(new[] { "12", "1", "4.797" }, crank.Skip(4).Take(3));
            Assert.Equal("110; 1400; 530; 1310; 530; 1400; 110;  [Total: 5390]", crank[9]);
        }
    }
}
