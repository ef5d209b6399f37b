/*
 * Builds AutoCAD solids for railings and parapet walls through the COM interop API, reading paths
 * and profiles from the building dataset. For each railing row, AddBlockToPath draws the path
 * polyline and sweeps a rail section along it at the base level. It then calls Railing3D to
 * redefine the "Railing" block from stacked profile rows, inserts that block at every vertex and
 * at even spacing along each straight edge, and sweeps a second rail at the height Railing3D
 * returned. Perepate3D sweeps a rectangular section along each active parapet path and writes the
 * solid's volume back to its row, and AddPerapateWall creates such rows from a polyline the user
 * picks. Vertex strings are x;y values joined with a trailing ';', which is why each parser drops
 * the last split element.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using Microsoft.Win32;
using System.IO;
using System.Data;
using System.Net;
using Microsoft.VisualBasic;
using TerrainLib;
using AEC.DelaunayTriangulator;
using static MelnoNix.BuildingDBase;
using RCDesigner;
using System.Linq;
namespace MelnoNix
{
    public partial class AutoCADUtil
    {

        #region Opening Window

        /// <summary>
        /// Replaces any block named OpeningImage with a new definition at the origin holding the
        /// Window.jpg raster from the application folder, at scale 1 and rotation 0. Any COM
        /// failure is swallowed, so the caller gets no signal.
        /// </summary>
        public static void CreateImageBlock(ref Autodesk.AutoCAD.Interop.IAcadApplication objACAD, out Autodesk.AutoCAD.Interop.Common.AcadBlockReference MainBarColBlkRef)
        {
            Autodesk.AutoCAD.Interop.Common.AcadBlock objAcadBlock = null;
            double[] insPt = { 0, 0, 0 };
            MainBarColBlkRef = null;
            try
            {
                foreach (Autodesk.AutoCAD.Interop.Common.AcadBlock ExistingBlock in objACAD.ActiveDocument.Blocks)
                {
                    if (ExistingBlock.Name == "OpeningImage")
                        ExistingBlock.Delete();
                }

                objAcadBlock = objACAD.ActiveDocument.Blocks.Add(insPt, "OpeningImage");

                objAcadBlock.AddRaster(Application.StartupPath + @"\Window.jpg", insPt, 1, 0);
            }
            catch
            {
            }
        }

        #endregion

        #region Railing

        /// <summary>
        /// Redefines the "Railing" block from the profile rows tied to this railing's path and
        /// returns the top of the stack. Profiles are stacked in the order Select returns them:
        /// each starts at the running height, which then grows by its P. Example: LF 0.9, BT 0.05
        /// and profiles with P 0.1 and 0.6 start at 0.95 and 1.05, and 1.65 is returned.
        /// </summary>
        public static double Railing3D(ref Autodesk.AutoCAD.Interop.IAcadApplication objACAD, RailngRow drRailing)
        {

            Autodesk.AutoCAD.Interop.Common.AcadBlock ColBlkTempRef = null;
            Autodesk.AutoCAD.Interop.Common.AcadLWPolyline tplRef = null;
            double[] MainPtR = new double[3];
            double[] insPt = { 0, 0, 0 };
            double MainHeightR = 0;

            try
            {
                // Clearing the name lets the Blocks.Add below create the new definition under
                // "Railing".
                foreach (Autodesk.AutoCAD.Interop.Common.AcadBlock ExistingBlock in objACAD.ActiveDocument.Blocks)
                {
                    if (ExistingBlock.Name == "Railing")
                    {
                        try
                        {
                            ExistingBlock.Delete();
                        }
                        catch
                        {
                            // Still referenced by earlier posts: keep it under its own name.
                            ExistingBlock.Name = "Railing" + ExistingBlock.Handle;
                        }
                    }
                }
            }
            catch
            {
            }
            // Profiles are the PLINE rows in category Railing whose Self equals this railing's
            // path row ID.
            PLINERow[] TPLdr = (PLINERow[])ProESTMDI.ME.dsbuildingDBase.PLINE.Select("Cat='Railing' and Self='" + drRailing.PLINERow.ID + "'");

            ColBlkTempRef = objACAD.ActiveDocument.Blocks.Add(insPt, "Railing");
            // The stack starts at LF plus BT, the section size also used for the rail
            // AddBlockToPath sweeps at LF.
            double height = drRailing.LF + drRailing.BT;
            for (int i = 0; i < TPLdr.Length; i++)
            {
                // Revolve rows go to ThreeDArchColumns and the rest to ExtrudeRectangle with their
                // P; both receive the new block by ref.
                tplRef = ConvertPLineRowToAcadLWPolyline(ref Program.objACAD, ref TPLdr[i], 0, 0);

                if (TPLdr[i].Type == "Revolve")
                {
                    ThreeDArchColumns(ref Program.objACAD, TPLdr[i], height, ref ColBlkTempRef, ref MainHeightR);
                }
                else
                {
                    ExtrudeRectangle(ref Program.objACAD, tplRef, height, TPLdr[i].P, ref ColBlkTempRef, ref MainHeightR);
                }
                height = height + TPLdr[i].P;


            }
            return height;

        }
        /// <summary>
        /// Same stacking as the other overload, but the block name is prefixed with RailingName and
        /// every SRailing row is used, with no filter by path. The stack starts at 0, so the return
        /// value is the sum of the P values. VolRailing is reset to 0 here and handed by ref to
        /// each drawing helper, which is how its value reaches the caller.
        /// </summary>
        public static double Railing3D(ref Autodesk.AutoCAD.Interop.IAcadApplication objACAD, string RailingName,out double VolRailing)
        {

            Autodesk.AutoCAD.Interop.Common.AcadBlock ColBlkTempRef = null;
            Autodesk.AutoCAD.Interop.Common.AcadLWPolyline tplRef = null;
            double[] MainPtR = new double[3];
            double[] insPt = { 0, 0, 0 };
            VolRailing = 0;
            try
            {
                foreach (Autodesk.AutoCAD.Interop.Common.AcadBlock ExistingBlock in objACAD.ActiveDocument.Blocks)
                {
                    if (ExistingBlock.Name == RailingName + "Railing")
                    {
                        try
                        {
                            ExistingBlock.Delete();
                        }
                        catch
                        {
                            // Still referenced by earlier posts: keep it under its own name.
                            ExistingBlock.Name = RailingName + "Railing" + ExistingBlock.Handle;
                        }
                    }
                }
            }
            catch
            {
            }
            PLINERow[] TPLdr = (PLINERow[])ProESTMDI.ME.dsbuildingDBase.PLINE.Select("Cat='SRailing'");

            ColBlkTempRef = objACAD.ActiveDocument.Blocks.Add(insPt, RailingName + "Railing");
            double height = 0;
            for (int i = 0; i < TPLdr.Length; i++)
            {
                tplRef = ConvertPLineRowToAcadLWPolyline(ref Program.objACAD, ref TPLdr[i], 0, 0);

                if (TPLdr[i].Type == "Revolve")
                {
                    ThreeDArchColumns(ref Program.objACAD, TPLdr[i], height, ref ColBlkTempRef, ref VolRailing);
                }
                else
                {
                    ExtrudeRectangle(ref Program.objACAD, tplRef, height, TPLdr[i].P, ref ColBlkTempRef, ref VolRailing);
                }
                height = height + TPLdr[i].P;


            }
            return height;

        }

        #endregion

        #region PathAndRailing

        // This function draws all the polylines specified in the PLine table which are classified as railings. 
        // It extrudes these polylines into 3D solids and inserts it into the drawing at the specific locations.
        public static void AddBlockToPath(ref Autodesk.AutoCAD.Interop.IAcadApplication objACAD)
        {
            PLINERow TempRAILdr = null;
            Autodesk.AutoCAD.Interop.Common.AcadLWPolyline objCorner1Polyline = null;
            Autodesk.AutoCAD.Interop.Common.AcadRegion objCorner1Region = null;
            double TempLF = 0;
            Top_View(ref objACAD);
            // Each row redefines the shared Railing block before inserting it, so one row's posts
            // use that row's profiles; a definition still referenced is renamed rather than
            // deleted, which keeps earlier rows' posts intact.
            foreach (RailngRow drRailing in ProESTMDI.ME.dsbuildingDBase.Railng.Rows)
            {
                TempRAILdr = drRailing.PLINERow;
                // Vtx ends with ';', so the last split element is empty and is dropped: "0;0;5;0;"
                // gives 5 parts and the 4 values (0,0) (5,0). At least two vertices are needed
                // because Temp[2] and Temp[3] are read below.
                string[] value = TempRAILdr.Vtx.Split(';');
                double[] Temp = new double[value.Length - 1];

                //First Railing Polyline
                for (int i = 0; i < value.Length - 1; i++)
                {
                    Temp[i] = Convert.ToDouble(value[i]);
                }

                objCorner1Polyline = ((Autodesk.AutoCAD.Interop.Common.IAcadModelSpace)objACAD.ActiveDocument.ModelSpace).AddLightWeightPolyline(Temp);
                objCorner1Polyline.Closed = TempRAILdr.B2;
                // The section is built at the first vertex raised to LF, then turned to the first
                // segment's direction before the sweep.
                regionAddFromRailingPolyLine(ref objACAD, drRailing.BB, drRailing.BT, out objCorner1Region,
                        new double[] { Temp[0], Temp[1], drRailing.LF });
                double[] Coord1 = { Temp[0], Temp[1], 0 };
                double[] Coord2 = { Temp[2], Temp[3], 0 };
                // The slope is multiplied by PI/180, so it is taken as degrees and turned into
                // radians; only the first segment sets the start orientation, and the sweep
                // follows the rest of the path.
                double Rot = TerrainLib.MathFunctions.GetSlopeOfLine2D(Coord1, Coord2) * PI / 180;
                RotRegAbtXYZ(ref objACAD, new double[] { Temp[0], Temp[1], drRailing.LF }, ref objCorner1Region, Rot);
                // Inserting Corner 1 Railing Top profile 
                ((Autodesk.AutoCAD.Interop.Common.IAcadModelSpace)objACAD.ActiveDocument.ModelSpace).AddExtrudedSolidAlongPath(objCorner1Region, objCorner1Polyline);

                //Adding other railing sections
                TempLF = Railing3D(ref objACAD,drRailing);
                // Railing3D must run before the two insert calls, because they insert the block by
                // the name Railing that it has just defined.
                double height = TempLF;
                RailingAtCorners(Temp, "Railing", ref objACAD);
                // DI is the spacing between intermediate posts; corner posts come from
                // RailingAtCorners.
                DistributeRailingOnLine(objCorner1Polyline, ref objACAD, drRailing.DI);
                // Same section, orientation and path as the first sweep, only raised to the
                // returned stack height.
                regionAddFromRailingPolyLine(ref objACAD, drRailing.BB, drRailing.BT, out objCorner1Region,
                           new double[] { Temp[0], Temp[1], height });
                Coord1 = new double[] { Temp[0], Temp[1], 0 };
                Coord2 = new double[] { Temp[2], Temp[3], 0 };
                Rot = TerrainLib.MathFunctions.GetSlopeOfLine2D(Coord1, Coord2) * PI / 180;
                RotRegAbtXYZ(ref objACAD, new double[] { Temp[0], Temp[1], height }, ref objCorner1Region, Rot);
                //Adding Corner 1 Railing Bottom Quadmullion
                ((Autodesk.AutoCAD.Interop.Common.IAcadModelSpace)objACAD.ActiveDocument.ModelSpace).AddExtrudedSolidAlongPath(objCorner1Region, objCorner1Polyline);

            }
        }

        // This function draws all the polylines specified in the PLine table which are classified as parapate walls. 
        // It extrudes these polylines into 3D solids and stores the volumne of these 3D bodies in PWall table.
        public static void Perepate3D(ref Autodesk.AutoCAD.Interop.IAcadApplication objACAD)
        {

            PLINERow TempRAILdr = null;
            Autodesk.AutoCAD.Interop.Common.AcadLWPolyline objCorner1Polyline = null;
            Autodesk.AutoCAD.Interop.Common.AcadRegion objCorner1Region = null;
            // All parapet solids go on a red layer named Perepate3D, set up with the shared
            // Program corner points.
            ManagerLayer(ref objACAD, "Perepate3D", Autodesk.AutoCAD.Interop.Common.AcColor.acRed,
                        Program.TopLeftPoint, Program.BottomRightPoint);
            foreach (PWallRow drPWAll in ProESTMDI.ME.dsbuildingDBase.PWall.Rows)
            {
                // Inactive rows are skipped and keep their previous Ext value.
                if (drPWAll.Act)
                {
                    TempRAILdr = drPWAll.PLINERow;
                    string[] value = TempRAILdr.Vtx.Split(';');
                    double[] Temp = new double[value.Length - 1];

                    //First Railing Polyline
                    for (int i = 0; i < value.Length - 1; i++)
                    {
                        Temp[i] = Convert.ToDouble(value[i]);
                    }

                    objCorner1Polyline = ((Autodesk.AutoCAD.Interop.Common.IAcadModelSpace)objACAD.ActiveDocument.ModelSpace).AddLightWeightPolyline(Temp);

                    // The section is Th by LT-LF, placed at level LF on the first vertex; the
                    // swept solid's Volume goes to Ext, e.g. 0.2 by 1.0 along a straight 5-unit
                    // path gives 1.0.
                    regionAddFromRailingPolyLine(ref objACAD, drPWAll.Th, drPWAll.LT - drPWAll.LF, out objCorner1Region,
                            new double[] { Temp[0], Temp[1], drPWAll.LF });
                    double[] Coord1 = { Temp[0], Temp[1], 0 };
                    double[] Coord2 = { Temp[2], Temp[3], 0 };
                    double Rot = TerrainLib.MathFunctions.GetSlopeOfLine2D(Coord1, Coord2) * PI / 180;
                    RotRegAbtXYZ(ref objACAD, new double[] { Temp[0], Temp[1], drPWAll.LF }, ref objCorner1Region, Rot);
                    // Inserting Corner 1 Railing Top profile 
                    drPWAll.Ext = ((Autodesk.AutoCAD.Interop.Common.IAcad3DSolid)((Autodesk.AutoCAD.Interop.Common.IAcadModelSpace)objACAD.ActiveDocument.ModelSpace)
                        .AddExtrudedSolidAlongPath(objCorner1Region, objCorner1Polyline)).Volume;

                }
            }

        }





        #endregion


        # region AddBlocks


        /// <summary>
        /// Inserts the Railing block at each x,y pair of a flat coordinate list, at z 0, unit scale
        /// and a quarter-turn rotation. With an odd-length list, the trailing value is left out by
        /// the loop bound.
        /// </summary>
        public static void RailingAtCorners(double[] CoordsMainBarPL, string MainBarColBlkName, ref Autodesk.AutoCAD.Interop.IAcadApplication objAcad)
        {
            try
            {
                int ArryCounter = 0;
                double[] InsertionPoint = new double[3];
                Autodesk.AutoCAD.Interop.Common.AcadBlockReference MainBarColBlkRef = null;
                //Insert Railing at every corner of the polyline.
                for (ArryCounter = 0; ArryCounter < CoordsMainBarPL.Length - 1; ArryCounter = ArryCounter + 2)
                {
                    InsertionPoint[0] = CoordsMainBarPL[ArryCounter];
                    InsertionPoint[1] = CoordsMainBarPL[ArryCounter + 1];
                    InsertionPoint[2] = 0;
                    MainBarColBlkRef = (Autodesk.AutoCAD.Interop.Common.AcadBlockReference)objAcad.ActiveDocument.ModelSpace.InsertBlock(InsertionPoint, "Railing", 1, 1, 1, Math.PI * 0.5, (object)System.Reflection.Missing.Value);
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
        /// <summary>
        /// Fills codsR with the polyline's vertices plus the first point appended when the list
        /// doesn't already end on it: (0,0)(5,0)(5,5) becomes (0,0)(5,0)(5,5)(0,0). The ends are
        /// compared exactly with !=, and when they match codsR keeps whatever the caller passed.
        /// </summary>
        public static void IncrementVertices(Autodesk.AutoCAD.Interop.Common.AcadLWPolyline ColPL, ref double[] codsR)
        {
            double[] codsRef = null;
            int hj = 0;
            try
            {
                codsRef = (double[])ColPL.Coordinates;
                if (codsRef[0] != codsRef[codsRef.Length - 2] || codsRef[1] != codsRef[codsRef.Length - 1])
                {
                    codsR = new double[codsRef.Length + 2];
                    for (hj = 0; hj < codsRef.Length - 1; hj += 2)
                    {
                        codsR[hj] = codsRef[hj];
                        codsR[hj + 1] = codsRef[hj + 1];
                        if (hj == codsRef.Length - 2)
                        {
                            codsR[hj + 2] = codsRef[0];
                            codsR[hj + 3] = codsRef[1];
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }


        //Function to distribute the railing along a line parallel to the edges on the railing.
        public static void SetLineDistributeRailingOnLine(double[] CoordsR1, double Gap, string BlkName, Autodesk.AutoCAD.Interop.Common.AcadLWPolyline Line, ref Autodesk.AutoCAD.Interop.IAcadApplication objAcad)
        {

            int i = 0;
            double[] pnt1 = new double[3];      // First point of the corner of the path.
            double[] pnt2 = new double[3];      //Second Point of the corner of the path.
            Autodesk.AutoCAD.Interop.Common.AcadLine ln;
            double[] linepnt = new double[6];
            // l1 and l2 are computed outside the try, so a list of fewer than three points throws
            // to the caller.
            double l1 = Math.Sqrt(Math.Pow(CoordsR1[i] - CoordsR1[i + 2], 2) + Math.Pow(CoordsR1[i + 1] - CoordsR1[i + 3], 2));
            double l2 = Math.Sqrt(Math.Pow(CoordsR1[i + 2] - CoordsR1[i + 4], 2) + Math.Pow(CoordsR1[i + 3] - CoordsR1[i + 5], 2));
            int count = 0;

            try
            {
                int ArryCounter = 0;
                // Draws four consecutive edges as red lines from the first point on, so it needs
                // five points, such as a rectangle with its first point repeated; with fewer, the
                // index error ends drawing early and is swallowed.
                for (ArryCounter = 0; ArryCounter <= 3; ArryCounter++)
                {

                    if (l1 < l2)
                    {
                        pnt1[0] = CoordsR1[i];
                        pnt1[1] = CoordsR1[i + 1];
                        pnt1[2] = 0;
                        pnt2[0] = CoordsR1[i + 2];
                        pnt2[1] = CoordsR1[i + 3];
                        pnt2[2] = 0;
                        double Gap1 = Math.Sqrt(Math.Pow(pnt2[1] - pnt1[1], 2) + Math.Pow(pnt2[0] - pnt1[0], 2));
                        count = Convert.ToInt32(Gap1 / Gap) + 1;

                    }
                    else
                    {
                        pnt1[0] = CoordsR1[i];
                        pnt1[1] = CoordsR1[i + 1];
                        pnt1[2] = 0;
                        pnt2[0] = CoordsR1[i + 2];
                        pnt2[1] = CoordsR1[i + 3];
                        pnt2[2] = 0;
                        double Gap2 = Math.Sqrt(Math.Pow(pnt2[1] - pnt1[1], 2) + Math.Pow(pnt2[0] - pnt1[0], 2));
                        count = Convert.ToInt32(Gap2 / Gap) + 1;
                    }
                    ln = ((Autodesk.AutoCAD.Interop.Common.IAcadModelSpace)objAcad.ActiveDocument.ModelSpace).AddLine(pnt1, pnt2);
                    ln.color = (Autodesk.AutoCAD.Interop.Common.ACAD_COLOR)1;

                    i = i + 2;
                }
            }
            catch
            {
            }


        }

        // Distribute the railing along the entire length of all the edges of railing.
        public static void DistributeRailingOnLine(Autodesk.AutoCAD.Interop.Common.AcadLWPolyline BoVaPL, ref Autodesk.AutoCAD.Interop.IAcadApplication objAcad, double Gap)
        {
            int count;

            double[] pntn = new double[3];
            double[] pntn1 = new double[3];
            double[] pnt1 = new double[3];      // First point of the corner of the path.
            double[] pnt2 = new double[3];      //Second Point of the corner of the path.
            Autodesk.AutoCAD.Interop.Common.AcadBlockReference RailingBlkRef = null;
            object[] Curves = null;
            object Curve = null;
            // Explode yields the polyline's segments; arc segments fail the AcadLine cast and are
            // skipped by the catch, so bulged edges get no intermediate posts.
            Curve = BoVaPL.Explode();
            Curves = (object[])Curve;
            Autodesk.AutoCAD.Interop.Common.AcadLine ln = null;

            foreach (object c in Curves)
            {
                try
                {
                    ln = (Autodesk.AutoCAD.Interop.Common.AcadLine)c;
                    pntn = (double[])ln.StartPoint;
                    pntn1 = (double[])ln.EndPoint;
                    double l1 = Math.Sqrt(Math.Pow(pntn1[1] - pntn[1], 2) + Math.Pow(pntn1[0] - pntn[0], 2));
                    // round(length/Gap) - 1 posts go strictly between the endpoints.
                    // Convert.ToInt32 rounds half to even. A Gap of 0 makes the ratio infinite,
                    // the conversion throws, and the segment is skipped.
                    count = Convert.ToInt32(l1 / Gap) - 1;


                    // Posts sit at z/(count+1) of the way along, splitting the edge into count+1
                    // equal gaps: length 10 with Gap 2 gives count 4 and posts at 2, 4, 6, 8. A
                    // count of 0 or less inserts nothing; count 1 takes the else branch, whose
                    // midpoint is where the loop would put it.
                    if (count != 1)
                    {
                        for (int z = 1; z <= count; z++)
                        {
                            double c1 = z, c2 = count;
                            double d = c1 / (c2 + 1);
                            pnt1[0] = pntn[0] - (pntn[0] - pntn1[0]) * d;
                            pnt1[1] = pntn[1] - (pntn[1] - pntn1[1]) * d;
                            pnt1[2] = 0;
                            RailingBlkRef = (Autodesk.AutoCAD.Interop.Common.AcadBlockReference)objAcad.ActiveDocument.ModelSpace.InsertBlock(pnt1, "Railing", 1, 1, 1, Math.PI * 0.5, (object)System.Reflection.Missing.Value);


                        }
                    }
                    else
                    {
                        pnt1[0] = pntn[0] - (pntn[0] - pntn1[0]) * 0.5;
                        pnt1[1] = pntn[1] - (pntn[1] - pntn1[1]) * 0.5;
                        pnt1[2] = 0;
                        RailingBlkRef = (Autodesk.AutoCAD.Interop.Common.AcadBlockReference)objAcad.ActiveDocument.ModelSpace.InsertBlock(pnt1, "Railing", 1, 1, 1, Math.PI * 0.5, (object)System.Reflection.Missing.Value);

                    }
                }
                catch
                {
                }
            }
        }
        #endregion

        #region  Functions for Path




        /// <summary>
        /// Sweeps a Breadth by LT-LF rectangle along drLine's path, with the section centred at
        /// mid-height over the first vertex. Failures at any step are swallowed, so a missing solid
        /// gives no signal.
        /// </summary>
        public static void AddPath(ref Autodesk.AutoCAD.Interop.IAcadApplication objACAD, PLINERow drLine,
           double LF, double LT,double Breadth)
        {
            // First add a region of the given breadth and height, then extrude it along the path.
            try
            {
                Autodesk.AutoCAD.Interop.Common.AcadLine objCorner1Line = null;
           
                Autodesk.AutoCAD.Interop.Common.AcadRegion objCorner1Region = null;
                double[] Edge1 = new double[3];
                double[] Edge2 = new double[3];
                double[] pEntMins = null;
                double[] axis = new double[3];
                double[] vertex = new double[3];
                // Resets the shared Program.TopLeftPoint to the origin, where the region is
                // created; Perepate3D passes the same field to ManagerLayer.
                Program.TopLeftPoint = new double[3];
                double RW = 0;
                try
                {
                    RW = LT - LF;
                    regionAddFromWH(ref objACAD, Breadth, RW, out objCorner1Region, Program.TopLeftPoint);

                    Autodesk.AutoCAD.Interop.Common.AcadLWPolyline objIndividualRailPolyline = ConvertPLineRowToAcadLWPolylineUnclosed(ref objACAD, ref drLine, LF, LT);

                    // Get user defined profile and add the custom height to it
                    string[] value = drLine.Vtx.Split(';');
                    // The target point is the first path vertex lifted to mid-height, e.g. LF 3
                    // and LT 4 give z 3.5.
                    vertex[0] = Convert.ToDouble(value[0]);
                    vertex[1] = Convert.ToDouble(value[1]);
                    vertex[2] = LF + (RW) / 2;

                    // Get centriod to move object to center before inserting path
                    pEntMins = (double[])((Autodesk.AutoCAD.Interop.Common.IAcadRegion)objCorner1Region).Centroid;
                    // The move source is built explicitly with z 0 rather than by using the
                    // Centroid array directly, so Move gets a full 3D point.
                    axis[0] = pEntMins[0];
                    axis[1] = pEntMins[1];
                    axis[2] = 0;
                    ((Autodesk.AutoCAD.Interop.Common.IAcadRegion)objCorner1Region).Move(axis, vertex);

                    // Placing profile at required location before extruding
                    Edge1[0] = Convert.ToDouble(value[0]);
                    Edge1[1] = Convert.ToDouble(value[1]);
                    Edge1[2] = LF;
                    Edge2[0] = Convert.ToDouble(value[0 + 2]);
                    Edge2[1] = Convert.ToDouble(value[1 + 2]);
                    Edge2[2] = LF;
                    GetAcadStatus(ref objACAD);
                    // A temporary line along the first segment supplies its direction through
                    // Angle; the region is rotated about its new centre by that angle, and the
                    // line is deleted before the sweep.
                    objCorner1Line = ((Autodesk.AutoCAD.Interop.Common.IAcadModelSpace)objACAD.ActiveDocument.ModelSpace).AddLine(Edge1, Edge2);
                    GetAcadStatus(ref objACAD);
                    RotRegAbtXYZ(ref objACAD, vertex, ref objCorner1Region, objCorner1Line.Angle);
                    GetAcadStatus(ref objACAD);

                    objCorner1Line.Delete();
                    ((Autodesk.AutoCAD.Interop.Common.IAcadModelSpace)objACAD.ActiveDocument.ModelSpace).AddExtrudedSolidAlongPath(objCorner1Region, objIndividualRailPolyline);
                }
                catch
                {
                }

            }
            catch
            {
            }
        }
       /// <summary>
       /// Asks the user to pick a lightweight polyline, then stores its vertices and bulges as a
       /// pwall PLINE row and adds a PWall row for it with fixed starting values; Perepate3D later
       /// turns active rows into solids.
       /// </summary>
       public static void AddPerapateWall(ref Autodesk.AutoCAD.Interop.IAcadApplication objACAD)
        {
            double[] TopLeftPoint = new double[3];
            try
            {
                #region User selecting Railing Path Polyline and manual height

                Object obj1 = null, obj2 = null, obj3 = null, res = null;
                obj1 = "Pickup the Axis Line of Raling in Elevation";
                Autodesk.AutoCAD.Interop.Common.AcadLWPolyline cv = null;
                Autodesk.AutoCAD.Interop.Common.AcadPolyline cb = null;
                double[] vert = null;
                string CBulge = "", CVertex = "";
                int cnt = 0;
                int err = 0;
                double[] TopRightCorner = null;
                double[] BotRightCorner = null;

                obj3 = "Get Railing Path Polyline";
                obj2 = null;

                //Get the User Input:
                
                PEWizard.iMsgBox("Draw Parapate Wall Polyline.");

                // The condition assigns true, so the loop ends only through break: after a valid
                // pick, or when the retry box is cancelled.
                for (bool anotherpt = true; anotherpt = true;)
                {
                    try
                    {
                        ((Autodesk.AutoCAD.Interop.IAcadUtility)objACAD.ActiveDocument.Utility).GetEntity(out obj2, out obj1, obj3);

                        // Picking anything other than a lightweight polyline makes this cast throw
                        // and leads to the retry prompt.
                        cv = (Autodesk.AutoCAD.Interop.Common.AcadLWPolyline)obj2;
                        vert = (double[])(cv.Coordinates);

                        CVertex = "";
                        CBulge = "";
                        cnt = 0;

                        // Two vertices give CVertex "x0;y0;x1;y1;" and CBulge "b0;b1;", one bulge
                        // being read on each even index.
                        for (int i = 0; i < vert.Length; i++)
                        {
                            CVertex = CVertex + vert[i] + ";";
                            if (i % 2 == 0)
                            {
                                CBulge = CBulge + cv.GetBulge(cnt) + ";";
                                cnt++;
                            }
                        }
                        break;

                    }
                    catch
                    {
                        if (PEWizard.ariMsgBox("Selected object is not a polyline.") == DialogResult.Cancel) break;
                    }
                }

                // If no polyline was picked, cv is still null, the Handle access throws, and the
                // outer catch leaves both tables unchanged.
                PLINERow dr;
                dr = ProESTMDI.ME.dsbuildingDBase.PLINE.AddPLINERow("pwall", CVertex, CBulge, (cv.Handle),
                                cv.Area, 0, cv.Length, 0, "", "", "", 0, ""
                                , 0, 0, 0, 0, 0, false, cv.Closed, "et", "", true);
                ProESTMDI.ME.dsbuildingDBase.PWall.AddPWallRow(dr, 3.75, 6, 0.16, 0,true);
                #endregion

            }
            catch
            {
            }
        }
        #endregion

        #region Selection Set Maaging
        /// <summary>
        /// Returns an empty selection set under the given name, deleting any set already using it
        /// first; when none exists, the Item lookup throws and the empty catch absorbs it.
        /// </summary>
        public static Autodesk.AutoCAD.Interop.AcadSelectionSet CreateSelectionSet(ref Autodesk.AutoCAD.Interop.IAcadApplication objACAD, string SelectionName)
        {
            try
            {
                objACAD.ActiveDocument.SelectionSets.Item(SelectionName).Delete();
            }
            catch
            {
            }

            Autodesk.AutoCAD.Interop.AcadSelectionSet SelGroup = objACAD.ActiveDocument.SelectionSets.Add(SelectionName);

            return SelGroup;
        }

        #endregion

        /// <summary>
        /// Returns the lowest z over a Vtx string's vertices after each x,y point, starting at z 0,
        /// is passed by ref to GetPlaneInnerPoint with the terrain triangle list. No vertices
        /// returns Double.MaxValue, and an odd value count throws on the missing y.
        /// </summary>
        public static double vtxTocoordinates(string Vtx)
        {
            string[] value = Vtx.Split(';');
            double[] Temp = new double[value.Length - 1];
            double[] pnt1 = new double[3];
            double res = Double.MaxValue;
            //First Railing Polyline
            for (int i = 0; i < value.Length - 1; i++)
            {
                Temp[i] = Convert.ToDouble(value[i]);
            }

            for (int i = 0; i <= Temp.Length - 1; i += 2)
            {
                pnt1[0] = Temp[i];
                pnt1[1] = Temp[i + 1];
                pnt1[2] = 0;
                TerrainLib.MathFunctions.GetPlaneInnerPoint(ref pnt1, TerrainLib.BL.TriangleList, 100);
                if (pnt1[2] < res)
                    res = pnt1[2];
            }
            return res;
        }

        #region AcadAcCmColor
        /// <summary>
        /// The ProgID ends in the text of Version before its first '.'; a Version without '.' makes
        /// Substring throw.
        /// </summary>
        public static Autodesk.AutoCAD.Interop.Common.AcadAcCmColor GetAcadAcCmColor(int Rc, int Gc, int Bc)
        {
             
            Autodesk.AutoCAD.Interop.Common.AcadAcCmColor objColor = (Autodesk.AutoCAD.Interop.Common.AcadAcCmColor)Program.objACAD.GetInterfaceObject("AutoCAD.AcCmColor." + Program.objACAD.Version.ToString().Substring(0, Program.objACAD.Version.ToString().IndexOf(".")));
            objColor = (Autodesk.AutoCAD.Interop.Common.AcadAcCmColor)Program.objACAD.GetInterfaceObject("AutoCAD.AcCmColor." + Program.objACAD.Version.ToString().Substring(0, Program.objACAD.Version.ToString().IndexOf(".")));
            
            objColor.SetRGB(Rc, Gc, Bc);
            return objColor;
        }
        #endregion

    }
}
