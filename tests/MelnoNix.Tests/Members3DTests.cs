using System;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;
using Xunit;

namespace MelnoNix.Tests
{
    // Members picked on the stand-in and their 3D solids, through the calls the Members and
    // 3D Model handlers make.
    public partial class MembersTests
    {
        private IAcadApplication Acad { get { return Program.objACAD; } }

        private Acad3DSolid[] Solids(string layer)
        {
            return Acad.ActiveDocument.ModelSpace.Cast<AcadEntity>().OfType<Acad3DSolid>().Where(s => s.Layer == layer).ToArray();
        }

        // A menu item's handler of the main window, as its click runs it.
        private void Menu(string handler)
        {
            typeof(ProESTMDI).GetMethod(handler, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(form, new object[] { null, EventArgs.Empty });
        }

        // The handlers' first step: the drawing window's corners picked on screen.
        private void SetOnScreenWindow()
        {
            Program.isSetOnScreenWinPoints = false;
            AcadPicks.AddPoint(-50, 50);
            AcadPicks.AddPoint(50, -50);
            AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);
        }

        [Fact]
        public void SlabPickedAsClosedPolylineGetsItsAreaAndThePlinthSlabLosesItsBeams()
        {
            ground.FN = "Plinth";
            Program.CurrentFloor = ground.ID.ToString();
            var savedAsk = InputBox.Ask;
            InputBox.Ask = (prompt, title, answer) => new InputBoxResult { ReturnCode = DialogResult.OK, Text = "S1" };
            PEWizard.Show = (text, caption, buttons, icon) => buttons == MessageBoxButtons.YesNo ? DialogResult.No : DialogResult.OK;
            try
            {
                SetOnScreenWindow();
                AcadLWPolyline outline = Acad.ActiveDocument.ModelSpace.AddLightWeightPolyline(new double[] { 0, 0, 6, 0, 6, 4, 0, 4 });
                outline.Closed = true;
                AcadPicks.AddEntity(outline);
                Menu("addSlabToolStripMenuItem_Click");
            }
            finally
            {
                InputBox.Ask = savedAsk;
            }
            BuildingDBase.SLABRow slab = ground.GetSLABRows().Single();
            Assert.Equal("S1", slab.SN);
            Assert.Equal(24.0, slab.A, 6);
            Assert.Equal(24.0 * 0.15, (double)slab["C7"], 6);

            // A plinth beam 0.23 wide from 2.55 to 3.0 runs along the slab at y = 2.
            BuildingDBase.LINERow l = ds.LINE.AddLINERow("Beam", 0, 2, 0, 6, 2, 0, "", "B1", "", 6, 0, 0, 0, "", "", "", "", "", 0, 0, 0, 0, 0, false, false, true);
            ds.BEAM.AddBEAMRow(ground, "Line", l.ID, l.LN, ground.BLF, ground.BLT, l.L, ground.BT, "", 0, 0, 0, 0, 0, "", "", "", "", "", 0, 1, 0, 0, 0, false, false, true, true, true, ground.BLT - ground.BLF);
            // 3D Model > Slabs > Active Storey.
            Menu("activeToolStripMenuItem1_Click");
            Acad3DSolid solid = Solids("AEC_Plinth_SLAB").Single();
            Assert.Equal(24 * 0.15 - 6 * 0.23 * 0.15, solid.Volume, 6);
        }

        [Fact]
        public void FoundationOfPickedFootingsIsExtrudedWithItsPcc()
        {
            AddColumn(ground, "C1", 0);
            var savedAsk = InputBox.Ask;
            InputBox.Ask = (prompt, title, answer) => new InputBoxResult { ReturnCode = DialogResult.OK, Text = answer };
            PEWizard.Show = (text, caption, buttons, icon) => buttons == MessageBoxButtons.YesNo ? DialogResult.No : DialogResult.OK;
            try
            {
                SetOnScreenWindow();
                AcadLWPolyline outline = Acad.ActiveDocument.ModelSpace.AddLightWeightPolyline(new double[] { -1, -1, 1, -1, 1, 1, -1, 1 });
                outline.Closed = true;
                AcadPicks.AddEntity(outline);
                Menu("tsmMembersAddFooting_Click");
            }
            finally
            {
                InputBox.Ask = savedAsk;
            }
            Menu("foundationToolStripMenuItem_Click");
            // The extrusion adds the specification's thickness (mm) to the footing's 0.3 depth.
            Assert.Equal(4 * (0.3 + form.dsReBarOptions.FootingSpec[0].Thick / 1000), ds.Footings.Single().Vol, 6);
            Assert.Equal(4 * 0.1, Solids("AEC_3DPCC").Single().Volume, 6);
        }

        [Fact]
        public void RampsOfTheStoreyAreExtrudedAndTheirQuantityWrittenBack()
        {
            Program.CurrentFloor = first.ID.ToString();
            SetOnScreenWindow();
            AcadLine path = (AcadLine)Acad.ActiveDocument.ModelSpace.AddLine(new double[] { 0, 0, 0 }, new double[] { 8, 0, 0 });
            Ramp.AddRamp(first, path, "R1", 1.5, 0.2, 3.0, 4.5);
            Menu("activeStoreyToolStripMenuItem4_Click");
            BuildingDBase.RampRow ramp = first.GetRampRows().Single();
            Assert.Equal(1.5 * 0.2 * Math.Sqrt(8 * 8 + 1.5 * 1.5), ramp.Qty, 6);
        }
    }
}
