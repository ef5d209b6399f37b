/*
 * Builds railing geometry in AutoCAD through COM interop, and records railing polylines in the
 * building dataset for later rebuilding. The interactive commands ask the user to pick lines and
 * lightweight polylines, turn closed profiles into regions, and then revolve, extrude or sweep
 * those regions into 3D solids. SlabRailing builds the whole railing on the spot: it makes a post
 * from half profiles, copies it along the first path segment, and sweeps top and bottom rail
 * profiles along the path. RailingPost and RailingPath do not build solids. They serialise the
 * picked polylines into PLINE rows, and RailingPath links each profile row to a stored path row
 * and a Railng row. ThreeDArchColumns and ExtrudeRectangle build solids from stored rows or
 * polylines into a block and add each solid's volume to a running total that the caller passes by
 * reference.
 */
using System;
using System.Windows.Forms;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;
using Microsoft.Win32;
using Type = MelnoNix.Railings.Type;
namespace MelnoNix
{
    public partial class AutoCADUtil
    {
        /// <summary>
        /// Runs the full on-screen railing build in this order: pick the elevation axis line, the
        /// bottom rail profile, the top rail profile, one or more post half-profiles, and then the
        /// path polyline. Every profile is read in elevation with Y pointing up, so each solid is
        /// tipped a quarter turn about an X-parallel axis before it is placed in plan.
        /// </summary>
        public static void SlabRailing(ref IAcadApplication objACAD, object TopLeftPoint, object BottomRightPoint)
        {
            // Any failure, such as a pick whose entity type breaks a cast or a cancelled pick,
            // ends the method silently. Solids and regions created before the failure stay in
            // model space.
            try
            {
                object MinP, MaxP;
                object v0, v1, v2, v3, v4;
                string prompt;
                v0 = null; v1 = null; v2 = null; v3 = null; v4 = null;
                // Origin is the world origin and XAxis is the unit X direction. Together they form
                // the axis used to stand flat rectangles upright.
                double[] Origin = new double[3];
                double[] XAxis = new double[3];
                XAxis[0] = 1;
                double[] LL = new double[3];
                // RP holds the picked half-profiles and has room for three, so a fourth pick
                // throws and falls through to the catch.
                AcadLWPolyline[] RP = new AcadLWPolyline[3];

                prompt = "Pickup the Axis Line of Raling in Elevation";

                AcadLine PLA = null;
                objACAD.ActiveDocument.Utility.GetEntity(out v3, out v4, prompt);
                PLA = (AcadLine) v3; // Side view Axis Line of the Raling.
                // The minimum corner of the axis line's bounding box becomes start_pt. The posts
                // are revolved about this base point, and every post copy is moved from it.
                PLA.GetBoundingBox(out MinP, out MaxP); // Get coordinates
                double[] start_pt = new double[3];
                double[] yy = new double[3];
                yy = (double[]) MinP;
                start_pt[0] = yy[0];
                start_pt[1] = yy[1];
                start_pt[2] = yy[2];

                PEWizard.iMsgBox("Select Bottom Profile");
                prompt = "Select Ployline Profile at the BOTTOM of Railing; This will extrude along the Railing";
                v0 = null; v1 = null; v2 = null; v3 = null; v4 = null;
                objACAD.ActiveDocument.Utility.GetEntity(out v3, out v4, prompt);
                AcadLWPolyline BPL = (AcadLWPolyline)v3; // Bottom Profile Line - Left

                PEWizard.iMsgBox("Select Top Profile");
                prompt = "Select Ployline Profile at the TOP of Railing; This will extrude along the Railing";
                v0 = null; v1 = null; v2 = null; v3 = null; v4 = null;
                objACAD.ActiveDocument.Utility.GetEntity(out v3, out v4, prompt);
                AcadLWPolyline TPL = (AcadLWPolyline)v3; // Top Profile Line - Left

                object[] objRegion = null;
                AcadRegion acadRegion = null;
                int LC = 0; // LC We Don't Know Which one will be selected first. 
                bool Closed = true;
                // Collects half-profiles until the user answers No. LC ends as the index of the
                // last one picked, so the build loop below runs from 0 to LC inclusive.
                while (Closed)
                {
                    prompt = "Select Architectural HALF Revolving Veritical Polyline Profile on the axis of vertical post ";
                    v0 = null; v1 = null; v2 = null; v3 = null; v4 = null;
                    objACAD.ActiveDocument.Utility.GetEntity(out v3, out v4, prompt);
                    RP[LC] = (AcadLWPolyline)v3;
                    if (PEWizard.cMsgBox("Do you want to select another HALF Revolving Veritical Polyline Profile ?") == DialogResult.Yes)
                    {
                        Closed = true;
                        LC = LC + 1;
                    }
                    else
                    {
                        Closed = false;
                    }
                }
                double[] Vert1 = new double[3];
                // Vert1 is the Y direction. Because the profiles are drawn in elevation, revolving
                // about the Y axis through start_pt turns each half-profile into a round post
                // piece.
                Vert1[0] = 0; Vert1[1] = 1; Vert1[2] = 0;
                double[] StartDirPtDown = new double[3];
                // StartDirPtDown lies one unit along X from start_pt. The line between the two
                // points is the axis that tips Y-up elevation solids into Z-up plan.
                StartDirPtDown[0] = start_pt[0] + 1; StartDirPtDown[1] = start_pt[1]; StartDirPtDown[2] = start_pt[2];
                double[] StartDirPt = new double[3];
                double[] B1P = new double[3];
                // StartDirPt lies on the axis at the highest Y of the bottom profile. For example,
                // an axis minimum of (10,0,0) and a bottom profile top of 0.15 give (10,0.15,0).
                // It anchors the bottom rail.
                BPL.GetBoundingBox(out MinP, out MaxP);
                double[] MaxPT = new double[3];
                MaxPT = (double[])MaxP;
                StartDirPt[0] = start_pt[0];
                StartDirPt[1] = MaxPT[1];
                StartDirPt[2] = start_pt[2];
                TPL.GetBoundingBox(out MinP, out MaxP);
                double[] MinPT = new double[3];
                MinPT = (double[])MinP;
                // B1P lies on the axis at the lowest Y of the top profile and anchors the top rail
                // in the same way.
                B1P[0] = start_pt[0];
                B1P[1] = MinPT[1];
                B1P[2] = start_pt[2];

                double[] TheHE = new double[3];
                double[] TheLE = new double[3];
                AcadLWPolyline TheP = null;
                Acad3DSolid the3DSolidS = null;
                AcadEntity[] acadEntities = new AcadEntity[1];
                for (int o = 0; o <= LC; o++)
                {
                    acadEntities[0] = RP[o];
                    // Each half-profile becomes a region, is revolved a full turn about Y through
                    // start_pt, and then the region is deleted. The pieces are later unioned into
                    // the3DSolidS, giving one post solid.
                    objRegion = (object[])objACAD.ActiveDocument.ModelSpace.AddRegion(acadEntities);
                    acadRegion = (AcadRegion)objRegion[0];
                    Acad3DSolid downVertSolid = objACAD.ActiveDocument.ModelSpace.AddRevolvedSolid(acadRegion, start_pt, Vert1, (2 * System.Math.PI));
                    acadRegion.Delete();

                    RP[o].GetBoundingBox(out MinP, out MaxP);

                    double[] LowEle = new double[3];
                    LowEle = (double[])MinP;
                    // TheHE sits on the axis at the piece's lowest Y, and TheLE keeps the piece's
                    // highest corner.
                    TheHE[0] = start_pt[0]; TheHE[1] = LowEle[1]; TheHE[2] = LowEle[2];
                    double[] HighEle = new double[3];
                    HighEle = (double[])MaxP;
                    TheLE[0] = HighEle[0]; TheLE[1] = HighEle[1]; TheLE[2] = HighEle[2];

                    if (LL[o] != 0)
                    {
                        AddRectangleAtOrigin(ref  objACAD, LL[o], LL[o], TheP);
                        acadEntities[0] = TheP;
                        objRegion = (object[])objACAD.ActiveDocument.ModelSpace.AddRegion(acadEntities);
                        acadRegion = (AcadRegion)objRegion[0];
                        acadRegion.Rotate3D(Origin, XAxis, System.Math.PI / 2);
                        if (o == 0)
                        {
                            acadRegion.Move(Origin, TheHE);
                            Acad3DSolid rec1BSolid = objACAD.ActiveDocument.ModelSpace.AddExtrudedSolid(acadRegion, LowEle[o] - StartDirPt[1], 0);
                            acadRegion.Delete();

                            the3DSolidS = downVertSolid;
                            the3DSolidS.Boolean(AcBooleanType.acUnion, rec1BSolid);
                        }
                        else
                        {
                            acadRegion.Move(Origin, TheHE);
                            Acad3DSolid rec1BSolid = objACAD.ActiveDocument.ModelSpace.AddExtrudedSolid(acadRegion, LowEle[o] - TheLE[o - 1], 0);
                            acadRegion.Delete();
                            the3DSolidS.Boolean(AcBooleanType.acUnion, downVertSolid);
                            the3DSolidS.Boolean(AcBooleanType.acUnion, rec1BSolid);
                        }
                    }
                    else
                    {
                        // When there is no connecting block, the first piece starts the combined
                        // post and each later piece is unioned into it.
                        if (o == 0)
                            the3DSolidS = downVertSolid;
                        else
                            the3DSolidS.Boolean(AcBooleanType.acUnion, downVertSolid);
                    }
                }

                prompt = "Get Railing Path Polyline";
                objACAD.ActiveDocument.Utility.GetEntity(out v3, out v4, prompt);
                AcadLWPolyline AXPL = (AcadLWPolyline)v3;
                // Lightweight polyline coordinates come as x,y pairs, and only the first two pairs
                // are read. So the temporary line TheM spans just the first path segment and
                // supplies the length and angle for placing posts.
                object xy = AXPL.Coordinates;

                double[] Point1 = new double[3];
                double[] Point2 = new double[3];
                double[] PP = new double[3];
                double[] TheMP = new double[3];
                double[] plVert = new double[6];
                plVert = (double[])xy;
                Point1[0] = plVert[0];
                Point1[1] = plVert[1];
                Point1[2] = 0;
                Point2[0] = plVert[2];
                Point2[1] = plVert[3];
                Point2[2] = 0;
                AcadLine TheM = objACAD.ActiveDocument.ModelSpace.AddLine(Point1, Point2);
                double LineRes = 1;
                // Len is the segment length in LineRes steps, rounded, plus one, and the loop runs
                // Len-1 times. For a 4.4-unit segment, Len is 5 and posts are placed at 0, 1, 2
                // and 3 units from Point1.
                double Len = System.Math.Round(TheM.Length / LineRes, 0) + 1;

                for (int i = 0; i < (Len - 1); i++)
                {
                    // Each copy is tipped upright about the X line through start_pt and moved so
                    // that start_pt lands on the spacing point measured along X from Point1. It is
                    // then turned about a vertical axis through Point1 by the segment angle, so
                    // the row of posts follows the segment's direction.
                    Acad3DSolid tR1 = (Acad3DSolid)the3DSolidS.Copy();
                    tR1.Rotate3D(start_pt, StartDirPtDown, System.Math.PI / 2);
                    TheMP[0] = Point1[0] + (i * LineRes); TheMP[1] = Point1[1]; TheMP[2] = Point1[2];
                    tR1.Move(start_pt, TheMP);
                    // and then Rotate.
                    StartDirPtDown[0] = Point1[0]; StartDirPtDown[1] = Point1[1]; StartDirPtDown[2] = Point1[2] + 1;
                    tR1.Rotate3D(Point1, StartDirPtDown, TheM.Angle);
                    // Restores StartDirPtDown to the X-axis point, because the vertical-axis
                    // rotation overwrote it and the next copy needs the original tipping axis.
                    StartDirPtDown[0] = start_pt[0] + 1; StartDirPtDown[1] = start_pt[1]; StartDirPtDown[2] = start_pt[2];
                }
                // Deletes the template post once all copies are placed, so only the positioned
                // posts remain.
                the3DSolidS.Delete();

                acadEntities[0] = BPL;
                objRegion = (object[])objACAD.ActiveDocument.ModelSpace.AddRegion(acadEntities);
                acadRegion = (AcadRegion)objRegion[0];
                PP[0] = StartDirPt[0] + 1; PP[1] = StartDirPt[1]; PP[2] = StartDirPt[2];
                // Tips the bottom profile upright about X through StartDirPt, then turns it about
                // the vertical by the segment angle plus a quarter turn. This sets the profile's
                // plane across the path direction, which the sweep needs.
                acadRegion.Rotate3D(StartDirPt, PP, System.Math.PI / 2);
                PP[0] = StartDirPt[0]; PP[2] = StartDirPt[2] + 1;
                acadRegion.Rotate3D(StartDirPt, PP, (TheM.Angle + System.Math.PI / 2));
                // Lifts the target point by the height of StartDirPt above the axis base. For
                // example, a rail at Y 0.15 with the axis base at Y 0 is swept at Z 0.15 over
                // Point1.
                Point1[2] = StartDirPt[1] - start_pt[1];
                acadRegion.Move(StartDirPt, Point1);
                Acad3DSolid X1 = objACAD.ActiveDocument.ModelSpace.AddExtrudedSolidAlongPath(acadRegion, AXPL);

                acadEntities[0] = TPL;
                objRegion = (object[])objACAD.ActiveDocument.ModelSpace.AddRegion(acadEntities);
                acadRegion = (AcadRegion)objRegion[0];
                PP[0] = B1P[0] + 1; PP[1] = B1P[1]; PP[2] = B1P[2];
                // Repeats the bottom-rail placement for the top profile, using B1P as the anchor
                // so the top rail is swept at its own height above the axis base.
                acadRegion.Rotate3D(B1P, PP, System.Math.PI / 2);
                PP[0] = B1P[0]; PP[2] = B1P[2] + 1;
                acadRegion.Rotate3D(B1P, PP, (TheM.Angle + System.Math.PI / 2));
                Point1[2] = B1P[1] - start_pt[1];
                acadRegion.Move(B1P, Point1);
                Acad3DSolid X2 = objACAD.ActiveDocument.ModelSpace.AddExtrudedSolidAlongPath(acadRegion, AXPL);
                acadRegion.Delete();
            }
            catch (Exception)
            {
            }
        }
        /// <summary>
        /// Builds a closed four-vertex polyline centred on the origin, going counter-clockwise from
        /// the upper right. For width 2 and height 1, the vertices are (1,0.5), (-1,0.5), (-1,-0.5)
        /// and (1,-0.5).
        /// </summary>
        public static void AddRectangleAtOrigin(ref IAcadApplication objACAD, double width, double height, AcadLWPolyline PL)
        {
            double[] P1 = new double[3];
            double[] PL1 = new double[8];
            PL1[0] = P1[0] + width / 2;
            PL1[1] = P1[1] + height / 2;
            PL1[2] = P1[0] - width / 2;
            PL1[3] = P1[1] + height / 2;
            PL1[4] = P1[0] - width / 2;
            PL1[5] = P1[1] - height / 2;
            PL1[6] = P1[0] + width / 2;
            PL1[7] = P1[1] - height / 2;
            PL = objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline(PL1);
            PL.Closed = true;
        }
        /// <summary>
        /// AddRegion needs a closed boundary, so an open polyline is closed after telling the user.
        /// The first region that AddRegion returns is handed back through reg.
        /// </summary>
        public static void ConvertPolylineToRegion(ref IAcadApplication objACAD, AcadLWPolyline PL, ref AcadRegion reg)
        {
            Autodesk.AutoCAD.Interop.Common.AcadEntity Thepl = default(Autodesk.AutoCAD.Interop.Common.AcadEntity);
            object ret;
            if (PL.Closed == false)
            {
                PEWizard.iMsgBox("The polyline is not closed; ProEST+ closes them and process your action");
                PL.Closed = true;
            }
            Thepl = (Autodesk.AutoCAD.Interop.Common.AcadEntity)PL;
            ret = objACAD.ActiveDocument.ModelSpace.AddRegion(Thepl);
            reg = (AcadRegion)((object[])ret)[0];
        }
        /// <summary>
        /// Rebuilds a stored profile row as a polyline and turns it into a region. It then moves a
        /// copy so that the row's base point (BX,BY,BZ) lands at (0,0,LevelFrom) and tips it
        /// upright about an X-parallel axis at that level. Finally it revolves the copy a full turn
        /// about Z into acBlock and adds the solid's volume to VolRailing.
        /// </summary>
        public static void ThreeDArchColumns(ref IAcadApplication objACAD, BuildingDBase.PLINERow drLine, double LevelFrom, ref AcadBlock acBlock, ref double VolRailing)
        {
            try
            {
                double[] StartDirPt = new double[3];
                double[] StartDirPtDown = new double[3];
                double[] strt_Pt = new double[3];
                double[] StartDirPt2 = new double[3];

                GetAcadStatus(ref objACAD);

                AcadLWPolyline dbedUpperRailing = null;
                AcadRegion LcRegion = null;
                AcadRegion LcRegionRev = null;
                object[] objRegion = null;
                dbedUpperRailing = ConvertPLineRowToAcadLWPolyline(ref objACAD, ref drLine, 0, 0);
                AcadEntity[] acadEntities = new AcadEntity[1];
                acadEntities[0] = dbedUpperRailing;
                objRegion = (object[])objACAD.ActiveDocument.ModelSpace.AddRegion(acadEntities);
                LcRegion = (AcadRegion)objRegion[0];
                StartDirPt[0] = 0;
                StartDirPt[1] = 0;
                StartDirPt[2] = 0;
                StartDirPtDown[0] = 0;
                StartDirPtDown[1] = 0;
                // StartDirPtDown is the unit Z direction here, so the revolution axis is vertical
                // through (0,0,LevelFrom).
                StartDirPtDown[2] = 1;
                double[] xx1 = new double[3];
                double[] xyz = new double[3];
                double[] p2 = new double[3];

                xyz[0] = drLine.BX;
                xyz[1] = drLine.BY;
                xyz[2] = drLine.BZ;

                StartDirPt[2] = LevelFrom;

                LcRegionRev = (AcadRegion)LcRegion.Copy();
                LcRegionRev.Move(xyz, StartDirPt);
                p2[0] = 1; p2[1] = 0; p2[2] = LevelFrom;
                LcRegionRev.Rotate3D(StartDirPt, p2, System.Math.PI / 2);
                VolRailing = VolRailing + acBlock.AddRevolvedSolid(LcRegionRev, StartDirPt, StartDirPtDown, (2 * System.Math.PI)).Volume;
                // The original region, its moved copy and the temporary polyline are all deleted,
                // so only the revolved solid in the block remains. A failure anywhere is
                // swallowed, and VolRailing then stays unchanged unless the solid was already
                // added.
                LcRegion.Delete();
                LcRegionRev.Delete();
                dbedUpperRailing.Delete();
            }
            catch
            {
            }
        }
        /// <summary>
        /// Makes a region from the polyline and moves it so that its centroid, taken at the
        /// polyline's elevation, lands at (0,0,LF). It then extrudes the region straight up by
        /// Height with no taper into acBlock and adds the volume. There is no try block here, so
        /// errors reach the caller, and the source polyline is left in place.
        /// </summary>
        public static void ExtrudeRectangle(ref IAcadApplication objACAD, AcadLWPolyline acPoly, double LF, double Height, ref AcadBlock acBlock, ref double VolRailing)// For Parapet
        {
            AcadRegion acPolyRegion = null;
            AcadEntity[] entTmp = new AcadEntity[1];
            entTmp[0] = acPoly;

            double[] Movept = null;
            double[] Movept2 = null;
            double[] axis = new double[3];

            GetAcadStatus(ref objACAD);

            object[] objRegion = (object[])objACAD.ActiveDocument.ModelSpace.AddRegion(entTmp);
            acPolyRegion = (AcadRegion)objRegion[0];
            double[] Cent = (double[])acPolyRegion.Centroid;
            Movept = new double[3];
            Movept2 = new double[3];
            Movept[0] = Cent[0]; Movept[1] = Cent[1]; Movept[2] = acPoly.Elevation;
            axis[2] = LF;

            acPolyRegion.Move(Movept, axis);
            VolRailing = VolRailing + acBlock.AddExtrudedSolid(acPolyRegion, Height, 0).Volume;
            acPolyRegion.Delete();
        }
        /// <summary>
        /// Repeatedly asks for a profile type through the Type form, then a polyline, and stores
        /// each pick as an "SRailing" PLINE row until the user stops. No solids are built.
        /// </summary>
        public static void RailingPost(ref IAcadApplication objACAD)
        {
            string IsItRevolve = "";
            object xvv = null;
            object v0 = null; object v1 = null; object v2 = null; object v3 = null;
            int pi = 0; // Just a counter for bulge variable
            xvv = "Pickup the Axis Line of Raling in Elevation";
            AcadLWPolyline tPL = null;
            double[] tPL1 = null;
            string Coords = "";
            string BULGES = "";
            double THICK = 0;
            BuildingDBase.PLINERow PL1 = default(BuildingDBase.PLINERow);
            bool Repeat = true;
            double[] TheRevVertexPoint = null;
            PEWizard.sMsgBox("Do not press OK/Close this message until you edit the drawing." + Environment.NewLine + "Current Step: Draw staircase Railing.");
            GetAcadStatus(ref objACAD);
            while (Repeat == true)
            {
                Type myform = new Type();
                if (myform.ShowDialog() == DialogResult.OK)
                {
                    // If the form is not confirmed with OK, THICK and IsItRevolve keep their
                    // values from the previous pass. On the first pass those values are 0 and an
                    // empty string.
                    THICK = myform.Thickness;
                    if (myform.Normal == true)
                    {
                        IsItRevolve = "Normal";
                    }
                    else
                    {
                        IsItRevolve = "Revolve";
                    }
                }
                try
                {
                    // Step 1 - User Selects Vertex and Bulge Polyline.
                    objACAD.ActiveDocument.Utility.GetEntity(out v2, out v3, xvv);
                    tPL = (AcadLWPolyline)v2;
                    //Step 2 - Get Coords and Bulge from selected polyline.
                    tPL1 = (double[])tPL.Coordinates;
                    Coords = ""; BULGES = ""; pi = 0;
                    // Coordinates alternate x and y, so a bulge is read at each even index, giving
                    // one bulge per vertex. For example, three vertices give "x0;y0;x1;y1;x2;y2;"
                    // and three bulge entries.
                    for (int ii = 0; ii < tPL1.Length; ii++)
                    {
                        Coords = Coords + tPL1[ii].ToString() + ";";
                        if (ii % 2 == 0)
                        {
                            BULGES = BULGES + tPL.GetBulge(pi) + ";";
                            pi = pi + 1;
                        }
                    }
                    // Normal profiles keep the base point (0,0,0). Only Revolve profiles ask the
                    // user for a point, which ThreeDArchColumns later moves to the block origin.
                    TheRevVertexPoint = new double[3];
                    if (IsItRevolve == "Revolve")
                    {
                        PEWizard.iMsgBox("Select base point of railing profile.");
                        TheRevVertexPoint = (double[])objACAD.ActiveDocument.Utility.GetPoint(v3, "Select base point of profile");
                    }
                    PL1 = ProESTMDI.ME.dsbuildingDBase.PLINE.AddPLINERow("SRailing", Coords, BULGES, tPL.Handle, tPL.Area, THICK, tPL.Length, 0, IsItRevolve, "", "", 0, "", TheRevVertexPoint[0], TheRevVertexPoint[1], TheRevVertexPoint[2], 0, 0, false, false, "et", "", true);
                    // Answering Yes loops back to the form for another profile, and any other
                    // answer ends the command.
                    if (PEWizard.cMsgBox("Do you want to continue?") == DialogResult.Yes)
                    {
                        Repeat = true;
                    }
                    else
                    {
                        Repeat = false;
                    }
                }
                catch { if (PEWizard.ariMsgBox("Selected object is not a polyline.") == DialogResult.Cancel) Repeat = false; }
            }
        }
        /// <summary>
        /// First stores a named path polyline as a "Railingpath" row together with a Railng row
        /// that uses fixed numeric values. It then loops over profile picks, storing each one as a
        /// "Railing" row linked to the path by PathRow.ID.
        /// </summary>
        public static void RailingPath(ref IAcadApplication objACAD, object TopLeftPoint, object BottomRightPoint)
        {
            try
            {
                InputBoxResult ibr = null;
                double THICK = 0;
                double[] TheRevVertexPoint = { 0, 0, 0 };
                string IsItRevolve = "";
                Boolean Repeat = true;
                BuildingDBase.PLINERow PL1 = default(BuildingDBase.PLINERow);
                BuildingDBase.PLINERow PathRow = default(BuildingDBase.PLINERow);
                object v0 = null; object v1 = null; object v2 = null;
                AcadLWPolyline tPL = null;
                AcadLWPolyline tPL2 = null;
                double[] tPL1 = null;
                string Coords = "";
                string BULGES = "";
                int pi = 0; // Just a counter for bulge variable
                double[] tPL21 = null;

                // The entered text names the path row, the Railng row and every profile row, which
                // ties them together by name.
                ibr = InputBox.Show("Enter name of Railng.", Program.Version, "Railng");
                v0 = "Get Railing Path Polyline";
                v1 = null;
                Repeat = true;
                // Repeats until a polyline is read successfully or the user cancels. After a
                // cancel, tPL may still be null, so storing the path row throws and the outer
                // catch ends the method.
                while (Repeat == true)
                {
                    try
                    {
                        // Step 1 - User Selects Vertex and Bulge Polyline.
                        objACAD.ActiveDocument.Utility.GetEntity(out v1, out v2, v0);
                        tPL = (AcadLWPolyline)v1;
                        //Step 2 - Get Coords and Bulge from selected polyline.
                        tPL1 = (double[])tPL.Coordinates;
                        Coords = "";
                        BULGES = "";
                        pi = 0;
                        for (int ii = 0; ii < tPL1.Length; ii++)
                        {
                            Coords = Coords + tPL1[ii].ToString() + ";";
                            if (ii % 2 == 0)
                            {
                                BULGES = BULGES + tPL.GetBulge(pi) + ";";
                                pi = pi + 1;
                            }
                        }
                        Repeat = false;
                    }
                    catch
                    {
                        if (PEWizard.ariMsgBox("Selected object is not a polyline.") == DialogResult.Cancel)
                            Repeat = false;
                    }
                }
                #region "Store Axis Points"
                // THICK is still 0 here because the profile form has not yet been shown. The
                // path's closed state is stored so it can be rebuilt correctly.
                PathRow = ProESTMDI.ME.dsbuildingDBase.PLINE.AddPLINERow("Railingpath", Coords, BULGES, tPL.Handle, tPL.Area, THICK, tPL.Length, 0, "", "", "", 0, "", 0, 0, 0, 0, 0, false, tPL.Closed, "et", ibr.Text, true);
                #endregion
                ProESTMDI.ME.dsbuildingDBase.Railng.AddRailngRow(ibr.Text, PathRow, 3.75, 0.5, 0.15, 0.1, 0.15, 0.15, true);
                Repeat = true;
                while (Repeat == true)
                {
                    #region "Get Profile"
                    Type myform = new Type();
                    if (myform.ShowDialog() == DialogResult.OK)
                    {
                        THICK = myform.Thickness;
                        if (myform.Normal == true)
                        {
                            IsItRevolve = "Normal";
                        }
                        else
                        {
                            IsItRevolve = "Revolve";
                        }
                    }

                    try
                    {
                        // Step 1 - User Selects Vertex and Bulge Polyline.
                        objACAD.ActiveDocument.Utility.GetEntity(out v1, out v2, v0);
                        tPL2 = (AcadLWPolyline)v1;

                        //Step 2 - Get Coords and Bulge from selected polyline.
                        tPL21 = (double[])tPL2.Coordinates;
                        Coords = "";
                        BULGES = "";

                        pi = 0;
                        for (int ii = 0; ii < tPL21.Length; ii++)
                        {
                            Coords = Coords + tPL21[ii].ToString() + ";";
                            if (ii % 2 == 0)
                            {
                                BULGES = BULGES + tPL2.GetBulge(pi) + ";";
                                pi = pi + 1;
                            }
                        }
                        // Resets the base point on every pass so that a Normal profile does not
                        // inherit the previous Revolve profile's point.
                        TheRevVertexPoint = new double[3];
                        if (IsItRevolve == "Revolve")
                        {
                            PEWizard.iMsgBox("Select base point of railing profile.");
                            TheRevVertexPoint = (double[])objACAD.ActiveDocument.Utility.GetPoint(v2, "Select base point of profile");
                        }
                        // Storing PathRow.ID on each profile row is what links the profile to the
                        // path it will follow.
                        PL1 = ProESTMDI.ME.dsbuildingDBase.PLINE.AddPLINERow("Railing", Coords, BULGES, tPL2.Handle, tPL2.Area, THICK, tPL2.Length, 0, IsItRevolve, "", "", PathRow.ID, "", TheRevVertexPoint[0], TheRevVertexPoint[1], TheRevVertexPoint[2], 0, 0, false, false, "et", ibr.Text, true);

                        if (PEWizard.cMsgBox("Do you want to continue?") == DialogResult.Yes)
                        {
                            Repeat = true;
                        }
                        else
                        {
                            Repeat = false;
                        }
                    }
                    catch { if (PEWizard.ariMsgBox("Selected object is not a polyline.") == DialogResult.Cancel) Repeat = false; }

                    #endregion
                }
            }
            catch { }
        }
    }
}
