/*
 * Gives two foundation rows the same closed 2 x 2 polyline footprint, runs the footing excavation
 * through a `BackgroundWorker`, and waits for it to finish. It then checks the dug volume of each
 * row, with straight sides for F1 and sloped sides for F2.
 */
using System.ComponentModel;
using System.Threading;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;
using Xunit;

namespace MelnoNix.Tests
{
    public class TerrainTests
    {
        [Fact]
        public void FootingExcavationDigsEachFootprintFromTheGroundToItsLevel()
        {
            var acad = new AcadApplication();
            TerrainLib.BL.objACAD = acad;
            // The `TerrainLib.BL` state is static, so it is cleared here before use.
            TerrainLib.BL.TriangleList.Clear();
            AcadLWPolyline square = acad.ActiveDocument.ModelSpace.AddLightWeightPolyline(new double[] { 0, 0, 2, 0, 2, 2, 0, 2 });
            square.Closed = true;
            TerrainLib.BL.dsTerrainData.FoundationBoundary.Rows.Clear();
            TerrainLib.BL.dsTerrainData.FoundationBoundary.AddFoundationBoundaryRow("F1", square.Handle, 0, 0, -1.5, 0, 0.0, square.Area);
            TerrainLib.BL.dsTerrainData.FoundationBoundary.AddFoundationBoundaryRow("F2", square.Handle, 0, 0, -1.0, 0.5, 0.0, square.Area);
            TerrainLib.BL.FoundationsSurface = TerrainLib.BL.GetAcadAcCmColor(250, 200, 12);

            var worker = new BackgroundWorker();
            var done = new ManualResetEvent(false);
            worker.RunWorkerCompleted += (s, e) => { Assert.Null(e.Error); done.Set(); };
            TerrainLib.BL.FootingExcavation(worker);
            // Waits at most 10 s. The completion handler has already asserted that the worker
            // raised no error.
            Assert.True(done.WaitOne(10000));

            // Straight sides: 4 m2 of footprint x 1.5 m depth = 6 m3.
            Assert.Equal(6.0, TerrainLib.BL.dsTerrainData.FoundationBoundary[0].Volume, 6);
            // Sides sloping out 0.5 per metre over 1 m: a frustum from 2x2 up to 3x3.
            Assert.Equal((4 + 9 + 6) / 3.0, TerrainLib.BL.dsTerrainData.FoundationBoundary[1].Volume, 6);
            // Depth is measured from the ground down to the row's level, -1.0.
            Assert.Equal(1.0, TerrainLib.BL.dsTerrainData.FoundationBoundary[1].Depth, 9);
        }
    }
}
