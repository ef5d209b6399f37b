using System;
using System.ComponentModel;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;

namespace TerrainLib
{
    /// <summary>
    /// The terrain logic that works in the drawing: footing excavation.
    /// </summary>
    public static partial class BL
    {
        /// <summary>The AutoCAD the terrain library draws in (the program's).</summary>
        public static IAcadApplication objACAD;

        /// <summary>The footprints to excavate.</summary>
        public static TerrainData dsTerrainData = new TerrainData();

        /// <summary>The colour the excavation solids are drawn in.</summary>
        public static AcadAcCmColor FoundationsSurface;

        /// <summary>A true colour of the running AutoCAD.</summary>
        public static AcadAcCmColor GetAcadAcCmColor(int Red, int Green, int Blue)
        {
            string version = objACAD.Version.ToString();
            AcadAcCmColor color = (AcadAcCmColor)objACAD.GetInterfaceObject("AutoCAD.AcCmColor." + version.Substring(0, version.IndexOf(".")));
            color.SetRGB(Red, Green, Blue);
            return color;
        }

        /// <summary>
        /// Digs every footprint of dsTerrainData on the given worker: from the ground (the
        /// terrain under the footprint's centre, or level 0 where there is none) down to
        /// the foundation level, the sides sloping out by Cut per unit of depth. Each pit is drawn
        /// as a solid in FoundationsSurface and its ground level, depth and volume are written
        /// back to the row; progress goes to the worker in percent.
        /// </summary>
        public static void FootingExcavation(BackgroundWorker Worker)
        {
            Worker.WorkerReportsProgress = true;
            Worker.DoWork -= Excavate;
            Worker.DoWork += Excavate;
            if (!Worker.IsBusy)
                Worker.RunWorkerAsync();
        }

        private static void Excavate(object sender, DoWorkEventArgs e)
        {
            BackgroundWorker worker = (BackgroundWorker)sender;
            int count = dsTerrainData.FoundationBoundary.Rows.Count;
            for (int i = 0; i < count; i++)
            {
                TerrainData.FoundationBoundaryRow row = dsTerrainData.FoundationBoundary[i];
                AcadLWPolyline footprint = (AcadLWPolyline)objACAD.ActiveDocument.HandleToObject(row.Handle);
                double[] coords = (double[])footprint.Coordinates;

                double[] ground = { 0, 0, 0 };
                for (int k = 0; k < coords.Length; k += 2)
                {
                    ground[0] += coords[k] * 2 / coords.Length;
                    ground[1] += coords[k + 1] * 2 / coords.Length;
                }
                MathFunctions.GetPlaneInnerPoint(ref ground, TriangleList, ScanRadius);
                double depth = ground[2] - row.Level;
                if (depth > 0)
                {
                    AcadLWPolyline outline = (AcadLWPolyline)footprint.Copy();
                    outline.Closed = true;
                    outline.Elevation = row.Level;
                    object[] regions = (object[])objACAD.ActiveDocument.ModelSpace.AddRegion(new object[] { outline });
                    // A negative taper widens the pit upward by Cut per unit of depth.
                    Acad3DSolid pit = objACAD.ActiveDocument.ModelSpace.AddExtrudedSolid((AcadRegion)regions[0], depth, -Math.Atan(row.Cut));
                    if (FoundationsSurface != null)
                        pit.TrueColor = FoundationsSurface;
                    ((AcadRegion)regions[0]).Delete();
                    outline.Delete();
                    row.Volume = pit.Volume;
                }
                else
                {
                    row.Volume = 0;
                }
                row.GroundLevel = ground[2];
                row.Depth = Math.Max(depth, 0);
                worker.ReportProgress((i + 1) * 100 / count);
            }
        }
    }
}
