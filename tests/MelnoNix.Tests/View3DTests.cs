/*
 * Builds a one-floor building holding one 300 by 600 column from height 0 to 3000. It then opens
 * the 3D view, picks Front from the view panel's context menu, and reads the column solids through
 * reflection. It checks that the only visible face is the nearest one, 300 wide and 3000 tall,
 * with its largest Y at 0.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Xunit;

namespace MelnoNix.Tests
{
    public class View3DTests
    {
        [Fact]
        public void FrontViewShowsAColumnAsItsWidthByItsHeight()
        {
            using (var main = new ProESTMDI())
            {
                BuildingDBase b = main.dsbuildingDBase;
                // Options row 0 is written directly, so the option table must already hold a row
                // when ProESTMDI is built.
                main.dsReBarOptions.Options[0]._3DShowColumns = true;
                var fd = b.FD.NewFDRow(); fd["FN"] = "Ground"; b.FD.Rows.Add(fd);
                Program.CurrentFloor = fd.ID.ToString();
                // Four x;y pairs, each ended by a semicolon, give a 300 by 600 rectangle.
                var pl = b.PLINE.NewPLINERow(); pl["Vtx"] = "0;0;300;0;300;600;0;600;"; b.PLINE.Rows.Add(pl);
                var col = b.COL.NewCOLRow();
                col["FID"] = fd.ID; col["PID"] = pl.ID; col["LF"] = 0.0; col["LT"] = 3000.0; col["ACT"] = true;
                b.COL.Rows.Add(col);

                using (var view = new View3D())
                {
                    view.Show();
                    Control panel = view.Controls.Find("pnlSecnalView", true)[0];
                    panel.ContextMenuStrip.Items.Cast<ToolStripItem>().First(i => i.Text == "Front").PerformClick();
                    // The field is private, so renaming it in View3D breaks this test only at run
                    // time.
                    var solids = (List<Solid3D>)typeof(View3D).GetField("grSolidColumns", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(view);

                    Solid3D solid = Assert.Single(solids);
                    // The one face seen is the nearest one (the column's front), not its back.
                    Polygon3D face = Assert.Single(solid.GetVisibleFaces);
                    Assert.Equal(solid.Faces.Max(f => f.MeanZ), face.MeanZ, 3);
                    var pts = face.Points;
                    // 300 is the rectangle's x extent, and 3000 is LT minus LF (3000 - 0).
                    Assert.Equal(300, pts.Max(p => p.X) - pts.Min(p => p.X), 3);
                    Assert.Equal(3000, pts.Max(p => p.Y) - pts.Min(p => p.Y), 3);
                    Assert.Equal(0, pts.Max(p => p.Y), 3);
                }
            }
        }
    }
}
